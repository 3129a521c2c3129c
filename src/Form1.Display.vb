Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The standard NTSC colours of the 2C02 PPU, as &amp;HRRGGBB: New Jade uses them as they are,
    ''' and the greyscale, pastel, posterized and cocktail party palettes are made from them.
    ''' </summary>
    Private ReadOnly new_jade_rgb() As Integer = {
        &H545454, &H1E74, &H81090, &H300088, &H440064, &H5C0030, &H540400, &H3C1800,
        &H202A00, &H83A00, &H4000, &H3C00, &H323C, &H0, &H0, &H0,
        &H989698, &H84CC4, &H3032EC, &H5C1EE4, &H8814B0, &HA01464, &H982220, &H783C00,
        &H545A00, &H287200, &H87C00, &H7628, &H6678, &H0, &H0, &H0,
        &HECEEEC, &H4C9AEC, &H787CEC, &HB062EC, &HE454EC, &HEC58B4, &HEC6A64, &HD48820,
        &HA0AA00, &H74C400, &H4CD020, &H38CC6C, &H38B4CC, &H3C3C3C, &H0, &H0,
        &HECEEEC, &HA8CCEC, &HBCBCEC, &HD4B2EC, &HECAEEC, &HECAED4, &HECB4B0, &HE4C490,
        &HCCD278, &HB4DE78, &HA8E290, &H98E2B4, &HA0D6E4, &HA0A2A0, &H0, &H0}

    ''' <summary>
    ''' Writes all 64 entries from the New Jade colours through derive, then ticks only item, as
    ''' the presets beside it do.
    ''' </summary>
    Private Sub SetPaletteFromNewJade(item As ToolStripMenuItem, derive As Func(Of Color, Color))
        For i As Integer = 0 To 63
            nes_palette(i) = derive(Color.FromArgb(&HFF000000 Or new_jade_rgb(i)))
        Next
        For Each c As ToolStripMenuItem In mnuPaletteManager.DropDownItems : c.Checked = False : Next
        item.Checked = True
        labStatus.Text = "Palette définie sur " & item.Text & "."
        p.Refresh()
    End Sub

    Private Function Luminance(c As Color) As Double
        Return 0.299 * c.R + 0.587 * c.G + 0.114 * c.B
    End Function

    Private Sub mnuPalNewJade_Click(sender As Object, e As EventArgs) Handles mnuPalNewJade.Click
        SetPaletteFromNewJade(mnuPalNewJade, Function(c) c)
    End Sub

    Private Sub mnuPalGrayscale_Click(sender As Object, e As EventArgs) Handles mnuPalGrayscale.Click
        SetPaletteFromNewJade(mnuPalGrayscale, Function(c) Color.FromArgb(CInt(Luminance(c)), CInt(Luminance(c)), CInt(Luminance(c))))
    End Sub

    Private Sub mnuPalPastel_Click(sender As Object, e As EventArgs) Handles mnuPalPastel.Click
        ' Each colour halfway to white.
        SetPaletteFromNewJade(mnuPalPastel, Function(c) Color.FromArgb((c.R + 255) \ 2, (c.G + 255) \ 2, (c.B + 255) \ 2))
    End Sub

    Private Sub mnuPalPosterized_Click(sender As Object, e As EventArgs) Handles mnuPalPosterized.Click
        ' Each channel rounded to 0, 85, 170 or 255.
        SetPaletteFromNewJade(mnuPalPosterized, Function(c) Color.FromArgb(CInt(Math.Round(c.R / 85)) * 85, CInt(Math.Round(c.G / 85)) * 85, CInt(Math.Round(c.B / 85)) * 85))
    End Sub

    Private Sub mnuPalWatermelon_Click(sender As Object, e As EventArgs) Handles mnuPalWatermelon.Click
        ' The luminance on a ramp from rind green (24, 92, 40), dark, to flesh pink (255, 160, 180),
        ' light.
        SetPaletteFromNewJade(mnuPalWatermelon, Function(c) Color.FromArgb(
            CInt(24 + (255 - 24) * Luminance(c) / 255), CInt(92 + (160 - 92) * Luminance(c) / 255), CInt(40 + (180 - 40) * Luminance(c) / 255)))
    End Sub

    ''' <summary>
    ''' The held frame in the colours of nes_palette, 256×240.
    ''' </summary>
    Private Function FrameBitmap() As Bitmap
        Dim colours(63) As Integer
        For i As Integer = 0 To 63
            colours(i) = nes_palette(i).ToArgb()
        Next
        Dim pixels(nes_frame.Length - 1) As Integer
        For i As Integer = 0 To pixels.Length - 1
            ' The PPU's greyscale mode keeps only the brightness column of the colour.
            pixels(i) = colours(If(is_monochrome, nes_frame(i) And &H30, nes_frame(i)))
        Next
        Dim bmp As New Bitmap(defSizeW, defSizeH, Imaging.PixelFormat.Format32bppArgb)
        Dim data As Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, defSizeW, defSizeH), Imaging.ImageLockMode.WriteOnly, bmp.PixelFormat)
        Runtime.InteropServices.Marshal.Copy(pixels, 0, data.Scan0, pixels.Length)
        bmp.UnlockBits(data)
        Return bmp
    End Function

    Private Sub p_Paint(sender As Object, e As PaintEventArgs) Handles p.Paint
        If NESROMInfo.IsLoaded Then
            e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
            Using frame As Bitmap = FrameBitmap()
                e.Graphics.DrawImage(frame, New Rectangle(0, 0, p.Width, p.Height))
            End Using
        End If
        If show_palette Then
            For i As Integer = 0 To 63
                DrawColourCell(e.Graphics, i, New Rectangle((i Mod 8) * p.Width \ 8, (i \ 8) * p.Height \ 8, p.Width \ 8, p.Height \ 8))
            Next
        End If
        If mnuNESpalette.Checked And nes_vram IsNot Nothing Then
            For i As Integer = 0 To 31
                DrawColourCell(e.Graphics, nes_vram(VramIndex(&H3F00 + i)), New Rectangle(i * p.Width \ 32, p.Height - 24, p.Width \ 32, 24))
            Next
        End If
    End Sub

    ''' <summary>
    ''' A cell of colour index, with the index in hex.
    ''' </summary>
    Private Sub DrawColourCell(g As Graphics, index As Integer, cell As Rectangle)
        Using fill As New SolidBrush(nes_palette(index))
            g.FillRectangle(fill, cell)
        End Using
        g.DrawString(Hex(index).PadLeft(2, "0"c), courier_font, If(nes_palette(index).GetBrightness() > 0.5, Brushes.Black, Brushes.White), cell.X + 1, cell.Y + 1)
    End Sub

    Private Sub mnuFullscreen_Click(sender As Object, e As EventArgs) Handles mnuFullscreen.Click
        For Each item As ToolStripMenuItem In mnuRenderSize.DropDownItems.OfType(Of ToolStripMenuItem)()
            item.Checked = item Is mnuFullscreen
        Next

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.WindowState = Windows.Forms.FormWindowState.Maximized
        ' Without a window manager, Maximized alone leaves the window as it was.
        Me.Bounds = Screen.FromControl(Me).Bounds
        Me.TopMost = True
        MenuStrip1.Hide()
        ToolStrip1.Hide()
        StatusStrip1.Hide()
        p.Location = New Point(0, 0)
        p.Size = Screen.FromControl(Me).Bounds.Size
        p.Refresh()
    End Sub

    Private Sub p_Click(sender As Object, e As EventArgs) Handles p.Click
        If mnuFullscreen.Checked Then ApplySizeFactor()
    End Sub

    ''' <summary>
    ''' Lays the window out as the size item of size_factor does.
    ''' </summary>
    Private Sub ApplySizeFactor()
        For Each item As ToolStripItem In mnuRenderSize.DropDownItems
            If Val(Mid(item.Text, 3)) = size_factor Then item.PerformClick()
        Next
    End Sub

    Private Sub mnuDisplayToolbar_Click(sender As Object, e As EventArgs) Handles mnuDisplayToolbar.Click
        mnuDisplayToolbar.Checked = Not mnuDisplayToolbar.Checked
        ToolStrip1.Visible = mnuDisplayToolbar.Checked
        p.Top = IIf(ToolStrip1.Visible, ToolStrip1.Height, 0) + MenuStrip1.Height
    End Sub

    Private Sub mnuScreenshot_Click(sender As Object, e As EventArgs) Handles mnuScreenshot.Click
        Dim n As Integer = 1
        Do While System.IO.File.Exists(System.IO.Path.Combine(Application.StartupPath, "capture" & n & ".png"))
            n += 1
        Loop
        Using frame As Bitmap = FrameBitmap()
            frame.Save(System.IO.Path.Combine(Application.StartupPath, "capture" & n & ".png"), Imaging.ImageFormat.Png)
        End Using
        labStatus.Text = "Capture d'écran enregistrée : capture" & n & ".png"
        timNESmessage.Start()
    End Sub

    Private Sub timNESmessage_Tick(sender As Object, e As EventArgs) Handles timNESmessage.Tick
        labStatus.Text = "Prêt."
        timNESmessage.Stop()
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click, tlbAboutProgram.Click
        ' The name and version are the ones the window title gives, before the ROM's name.
        MsgBox(Split(Me.Text, " - ")(0) & vbNewLine & vbNewLine & "Émulateur NES en Visual Basic .NET.", MsgBoxStyle.Information, "À propos de...")
    End Sub

End Class
