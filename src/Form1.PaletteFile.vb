' Palette menu handlers fill the shared 64-entry nes_palette table, either from one of three
' hard-coded color tables or from a binary file chosen through openpal1. Each path writes indices
' 0 to 63, laid out as 4 rows of 16 colors. It then clears the check mark on every item in
' mnuPaletteManager's dropdown, checks the item that was used, and calls p.Refresh(). Loading a
' file takes two steps: the menu click only opens the dialog, and the FileOk handler reads,
' validates and updates the menu. A file that cannot be read or is too short leaves both the table
' and the check marks untouched.
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Overwrites all 64 entries, so nothing from the previous palette survives. Indices 13–15,
    ''' 29–31, 46–47 and 62–63 all get the same very dark blue (0, 0, 32), where the other built-in
    ''' tables use black.
    ''' </summary>
    Private Sub mnuPalOceanic_Click(sender As Object, e As EventArgs) Handles mnuPalOceanic.Click
        ' Définit comme palette de couleurs la palette Oceanic.
        nes_palette(0) = Color.FromArgb(81, 122, 232)
        nes_palette(1) = Color.FromArgb(0, 2, 255)
        nes_palette(2) = Color.FromArgb(7, 0, 255)
        nes_palette(3) = Color.FromArgb(33, 0, 255)
        nes_palette(4) = Color.FromArgb(63, 0, 186)
        nes_palette(5) = Color.FromArgb(64, 0, 22)
        nes_palette(6) = Color.FromArgb(52, 0, 0)
        nes_palette(7) = Color.FromArgb(28, 22, 0)
        nes_palette(8) = Color.FromArgb(1, 55, 0)
        nes_palette(9) = Color.FromArgb(0, 73, 0)
        nes_palette(10) = Color.FromArgb(0, 78, 0)
        nes_palette(11) = Color.FromArgb(0, 63, 44)
        nes_palette(12) = Color.FromArgb(0, 44, 199)
        nes_palette(13) = Color.FromArgb(0, 0, 32)
        nes_palette(14) = Color.FromArgb(0, 0, 32)
        nes_palette(15) = Color.FromArgb(0, 0, 32)
        nes_palette(16) = Color.FromArgb(158, 230, 255)
        nes_palette(17) = Color.FromArgb(0, 83, 255)
        nes_palette(18) = Color.FromArgb(57, 39, 255)
        nes_palette(19) = Color.FromArgb(98, 14, 255)
        nes_palette(20) = Color.FromArgb(137, 8, 255)
        nes_palette(21) = Color.FromArgb(143, 12, 186)
        nes_palette(22) = Color.FromArgb(129, 49, 0)
        nes_palette(23) = Color.FromArgb(98, 90, 0)
        nes_palette(24) = Color.FromArgb(62, 134, 0)
        nes_palette(25) = Color.FromArgb(3, 161, 0)
        nes_palette(26) = Color.FromArgb(0, 168, 0)
        nes_palette(27) = Color.FromArgb(0, 154, 149)
        nes_palette(28) = Color.FromArgb(0, 141, 255)
        nes_palette(29) = Color.FromArgb(0, 0, 32)
        nes_palette(30) = Color.FromArgb(0, 0, 32)
        nes_palette(31) = Color.FromArgb(0, 0, 32)
        nes_palette(32) = Color.FromArgb(207, 255, 255)
        nes_palette(33) = Color.FromArgb(68, 201, 255)
        nes_palette(34) = Color.FromArgb(120, 152, 255)
        nes_palette(35) = Color.FromArgb(162, 123, 255)
        nes_palette(36) = Color.FromArgb(205, 115, 255)
        nes_palette(37) = Color.FromArgb(206, 115, 255)
        nes_palette(38) = Color.FromArgb(206, 147, 186)
        nes_palette(39) = Color.FromArgb(183, 185, 36)
        nes_palette(40) = Color.FromArgb(151, 231, 0)
        nes_palette(41) = Color.FromArgb(82, 255, 0)
        nes_palette(42) = Color.FromArgb(49, 255, 113)
        nes_palette(43) = Color.FromArgb(34, 255, 255)
        nes_palette(44) = Color.FromArgb(28, 255, 255)
        nes_palette(45) = Color.FromArgb(51, 82, 161)
        nes_palette(46) = Color.FromArgb(0, 0, 32)
        nes_palette(47) = Color.FromArgb(0, 0, 32)
        nes_palette(48) = Color.FromArgb(207, 255, 255)
        nes_palette(49) = Color.FromArgb(158, 255, 255)
        nes_palette(50) = Color.FromArgb(184, 255, 255)
        nes_palette(51) = Color.FromArgb(200, 247, 255)
        nes_palette(52) = Color.FromArgb(207, 241, 255)
        nes_palette(53) = Color.FromArgb(207, 241, 255)
        nes_palette(54) = Color.FromArgb(207, 255, 255)
        nes_palette(55) = Color.FromArgb(206, 255, 255)
        nes_palette(56) = Color.FromArgb(198, 255, 255)
        nes_palette(57) = Color.FromArgb(165, 255, 255)
        nes_palette(58) = Color.FromArgb(154, 255, 255)
        nes_palette(59) = Color.FromArgb(149, 255, 255)
        nes_palette(60) = Color.FromArgb(147, 255, 255)
        nes_palette(61) = Color.FromArgb(157, 227, 255)
        nes_palette(62) = Color.FromArgb(0, 0, 32)
        nes_palette(63) = Color.FromArgb(0, 0, 32)
        ' Met à jour le menu.
        For Each mnu As ToolStripMenuItem In mnuPaletteManager.DropDownItems
            mnu.Checked = False
        Next
        ' Set after the loop, because in the reverse order the loop would clear this mark too when
        ' the item is one of the dropdown's items.
        mnuPalOceanic.Checked = True
        ' sender is typed Object, so .Text is resolved by late binding at run time. Through the
        ' Handles clause, it is the clicked menu item's caption.
        labStatus.Text = "Palette définie sur " & sender.Text & "."
        ' Called only once all 64 entries and the menu state have been updated.
        p.Refresh()
    End Sub

    ''' <summary>
    ''' Same sequence as the Oceanic handler with the FCEUX table; here the repeated filler slots
    ''' 13–15, 29–31, 46–47 and 62–63 are black.
    ''' </summary>
    Private Sub mnuPalFCEUX_Click(sender As Object, e As EventArgs) Handles mnuPalFCEUX.Click
        ' FCEUX PAL
        nes_palette(0) = Color.FromArgb(116, 116, 116)
        nes_palette(1) = Color.FromArgb(36, 24, 140)
        nes_palette(2) = Color.FromArgb(0, 0, 168)
        nes_palette(3) = Color.FromArgb(68, 0, 156)
        nes_palette(4) = Color.FromArgb(140, 0, 116)
        nes_palette(5) = Color.FromArgb(168, 0, 16)
        nes_palette(6) = Color.FromArgb(164, 0, 0)
        nes_palette(7) = Color.FromArgb(124, 8, 0)
        nes_palette(8) = Color.FromArgb(64, 44, 0)
        nes_palette(9) = Color.FromArgb(0, 68, 0)
        nes_palette(10) = Color.FromArgb(0, 80, 0)
        nes_palette(11) = Color.FromArgb(0, 60, 20)
        nes_palette(12) = Color.FromArgb(24, 60, 92)
        nes_palette(13) = Color.FromArgb(0, 0, 0)
        nes_palette(14) = Color.FromArgb(0, 0, 0)
        nes_palette(15) = Color.FromArgb(0, 0, 0)
        nes_palette(16) = Color.FromArgb(188, 188, 188)
        nes_palette(17) = Color.FromArgb(0, 112, 236)
        nes_palette(18) = Color.FromArgb(32, 56, 236)
        nes_palette(19) = Color.FromArgb(128, 0, 240)
        nes_palette(20) = Color.FromArgb(188, 0, 188)
        nes_palette(21) = Color.FromArgb(228, 0, 88)
        nes_palette(22) = Color.FromArgb(216, 40, 0)
        nes_palette(23) = Color.FromArgb(200, 76, 12)
        nes_palette(24) = Color.FromArgb(136, 112, 0)
        nes_palette(25) = Color.FromArgb(0, 148, 0)
        nes_palette(26) = Color.FromArgb(0, 168, 0)
        nes_palette(27) = Color.FromArgb(0, 144, 56)
        nes_palette(28) = Color.FromArgb(0, 128, 136)
        nes_palette(29) = Color.FromArgb(0, 0, 0)
        nes_palette(30) = Color.FromArgb(0, 0, 0)
        nes_palette(31) = Color.FromArgb(0, 0, 0)
        nes_palette(32) = Color.FromArgb(252, 252, 252)
        nes_palette(33) = Color.FromArgb(60, 188, 252)
        nes_palette(34) = Color.FromArgb(92, 148, 252)
        nes_palette(35) = Color.FromArgb(204, 136, 252)
        nes_palette(36) = Color.FromArgb(244, 120, 252)
        nes_palette(37) = Color.FromArgb(252, 116, 180)
        nes_palette(38) = Color.FromArgb(252, 116, 96)
        nes_palette(39) = Color.FromArgb(252, 152, 56)
        nes_palette(40) = Color.FromArgb(240, 188, 60)
        nes_palette(41) = Color.FromArgb(128, 208, 16)
        nes_palette(42) = Color.FromArgb(76, 220, 72)
        nes_palette(43) = Color.FromArgb(88, 248, 152)
        nes_palette(44) = Color.FromArgb(0, 232, 216)
        nes_palette(45) = Color.FromArgb(120, 120, 120)
        nes_palette(46) = Color.FromArgb(0, 0, 0)
        nes_palette(47) = Color.FromArgb(0, 0, 0)
        nes_palette(48) = Color.FromArgb(252, 252, 252)
        nes_palette(49) = Color.FromArgb(168, 228, 252)
        nes_palette(50) = Color.FromArgb(196, 212, 252)
        nes_palette(51) = Color.FromArgb(212, 200, 252)
        nes_palette(52) = Color.FromArgb(252, 196, 252)
        nes_palette(53) = Color.FromArgb(252, 196, 216)
        nes_palette(54) = Color.FromArgb(252, 188, 176)
        nes_palette(55) = Color.FromArgb(252, 216, 168)
        nes_palette(56) = Color.FromArgb(252, 228, 160)
        nes_palette(57) = Color.FromArgb(224, 252, 160)
        nes_palette(58) = Color.FromArgb(168, 240, 188)
        nes_palette(59) = Color.FromArgb(176, 252, 204)
        nes_palette(60) = Color.FromArgb(156, 252, 240)
        nes_palette(61) = Color.FromArgb(196, 196, 196)
        nes_palette(62) = Color.FromArgb(0, 0, 0)
        nes_palette(63) = Color.FromArgb(0, 0, 0)
        For Each mnu As ToolStripMenuItem In mnuPaletteManager.DropDownItems
            mnu.Checked = False
        Next
        mnuPalFCEUX.Checked = True
        labStatus.Text = "Palette définie sur " & sender.Text & "."
        p.Refresh()
    End Sub

    ''' <summary>
    ''' Only opens the file picker and ignores its result. The reading happens in openpal1_FileOk,
    ''' which fires only when the user confirms a file, so cancelling changes neither the palette
    ''' nor the menu.
    ''' </summary>
    Private Sub mnuPalLoader_Click(sender As Object, e As EventArgs) Handles mnuPalLoader.Click
        openpal1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Expects raw color triples with no header. It validates the size, fills nes_palette, then
    ''' updates the status and menu; any failure exits before the menu is touched.
    ''' </summary>
    Private Sub openpal1_FileOk(sender As Object, e As ComponentModel.CancelEventArgs) Handles openpal1.FileOk
        Dim data() As Byte
        Try
            ' Reads the whole file in one call. A missing file, denied access or other I/O error
            ' throws here and lands in the Catch before any entry is written.
            data = File.ReadAllBytes(openpal1.FileName)
            ' 4 rows × 16 colors × 3 bytes = 192 bytes are required. A shorter file is rejected
            ' before any entry changes, while bytes past the 192nd are ignored.
            If data.Length < (4 * 16 * 3) Then
                MsgBox("Fichier palette invalide.", MsgBoxStyle.Critical, "Erreur")
                Exit Sub
            End If

            ' Walks the first 192 bytes in steps of 3 and reads each triple as red, green, blue
            ' for entry i \ 3. For example, i = 0 fills entry 0 from bytes 0–2, and i = 189 fills
            ' entry 63 from bytes 189–191. Every Byte lies in 0–255, so FromArgb never rejects a
            ' value.
            For i As Integer = 0 To 16 * 4 * 3 - 1 Step 3
                nes_palette(i \ 3) = Color.FromArgb(data(i), data(i + 1), data(i + 2))
            Next
            ' A fixed status text is used because sender here is openpal1, not a menu item, unlike
            ' in the built-in palette handlers.
            labStatus.Text = "Palette personnalisée chargée en mémoire."
        Catch ex As Exception
            ' Shows a generic message box but puts the exception's own text in the status bar.
            ' Exit Sub then skips the menu update, so the previously chosen palette item stays
            ' checked.
            MsgBox("Impossible de charger le fichier.", MsgBoxStyle.Critical, "Erreur")
            labStatus.Text = ex.Message
            Exit Sub
        End Try

        For Each mnu As ToolStripMenuItem In mnuPaletteManager.DropDownItems
            mnu.Checked = False
        Next
        ' Reached only after the file was read and all 64 entries were written without an
        ' exception.
        mnuPalLoader.Checked = True
        p.Refresh()
    End Sub

    ''' <summary>
    ''' Same sequence with the WaveBeam table. Entries 45 and 61 are grays, while 13–15, 29–31,
    ''' 46–47 and 62–63 are black.
    ''' </summary>
    Private Sub mnuPalWavebeam_Click(sender As Object, e As EventArgs) Handles mnuPalWavebeam.Click
        ' WaveBeam
        nes_palette(0) = Color.FromArgb(107, 107, 107)
        nes_palette(1) = Color.FromArgb(0, 27, 135)
        nes_palette(2) = Color.FromArgb(33, 0, 154)
        nes_palette(3) = Color.FromArgb(64, 0, 140)
        nes_palette(4) = Color.FromArgb(96, 0, 103)
        nes_palette(5) = Color.FromArgb(100, 0, 30)
        nes_palette(6) = Color.FromArgb(89, 8, 0)
        nes_palette(7) = Color.FromArgb(70, 22, 0)
        nes_palette(8) = Color.FromArgb(38, 54, 0)
        nes_palette(9) = Color.FromArgb(0, 69, 0)
        nes_palette(10) = Color.FromArgb(0, 71, 8)
        nes_palette(11) = Color.FromArgb(0, 66, 29)
        nes_palette(12) = Color.FromArgb(0, 54, 89)
        nes_palette(13) = Color.FromArgb(0, 0, 0)
        nes_palette(14) = Color.FromArgb(0, 0, 0)
        nes_palette(15) = Color.FromArgb(0, 0, 0)
        nes_palette(16) = Color.FromArgb(180, 180, 180)
        nes_palette(17) = Color.FromArgb(21, 85, 206)
        nes_palette(18) = Color.FromArgb(67, 55, 234)
        nes_palette(19) = Color.FromArgb(113, 36, 218)
        nes_palette(20) = Color.FromArgb(156, 26, 182)
        nes_palette(21) = Color.FromArgb(170, 17, 100)
        nes_palette(22) = Color.FromArgb(168, 46, 0)
        nes_palette(23) = Color.FromArgb(135, 75, 0)
        nes_palette(24) = Color.FromArgb(102, 107, 0)
        nes_palette(25) = Color.FromArgb(33, 131, 0)
        nes_palette(26) = Color.FromArgb(0, 138, 0)
        nes_palette(27) = Color.FromArgb(0, 129, 68)
        nes_palette(28) = Color.FromArgb(0, 118, 145)
        nes_palette(29) = Color.FromArgb(0, 0, 0)
        nes_palette(30) = Color.FromArgb(0, 0, 0)
        nes_palette(31) = Color.FromArgb(0, 0, 0)
        nes_palette(32) = Color.FromArgb(255, 255, 255)
        nes_palette(33) = Color.FromArgb(99, 175, 255)
        nes_palette(34) = Color.FromArgb(130, 150, 255)
        nes_palette(35) = Color.FromArgb(192, 125, 254)
        nes_palette(36) = Color.FromArgb(233, 119, 255)
        nes_palette(37) = Color.FromArgb(245, 114, 205)
        nes_palette(38) = Color.FromArgb(244, 136, 107)
        nes_palette(39) = Color.FromArgb(221, 160, 41)
        nes_palette(40) = Color.FromArgb(189, 189, 10)
        nes_palette(41) = Color.FromArgb(137, 210, 14)
        nes_palette(42) = Color.FromArgb(92, 222, 62)
        nes_palette(43) = Color.FromArgb(75, 216, 134)
        nes_palette(44) = Color.FromArgb(77, 207, 210)
        nes_palette(45) = Color.FromArgb(80, 80, 80)
        nes_palette(46) = Color.FromArgb(0, 0, 0)
        nes_palette(47) = Color.FromArgb(0, 0, 0)
        nes_palette(48) = Color.FromArgb(255, 255, 255)
        nes_palette(49) = Color.FromArgb(190, 225, 255)
        nes_palette(50) = Color.FromArgb(212, 212, 255)
        nes_palette(51) = Color.FromArgb(227, 202, 255)
        nes_palette(52) = Color.FromArgb(240, 201, 255)
        nes_palette(53) = Color.FromArgb(255, 198, 227)
        nes_palette(54) = Color.FromArgb(255, 206, 201)
        nes_palette(55) = Color.FromArgb(244, 220, 175)
        nes_palette(56) = Color.FromArgb(235, 229, 161)
        nes_palette(57) = Color.FromArgb(210, 239, 162)
        nes_palette(58) = Color.FromArgb(190, 244, 181)
        nes_palette(59) = Color.FromArgb(184, 241, 208)
        nes_palette(60) = Color.FromArgb(184, 237, 241)
        nes_palette(61) = Color.FromArgb(189, 189, 189)
        nes_palette(62) = Color.FromArgb(0, 0, 0)
        nes_palette(63) = Color.FromArgb(0, 0, 0)
        For Each mnu As ToolStripMenuItem In mnuPaletteManager.DropDownItems
            mnu.Checked = False
        Next
        ' The check is placed after the clearing loop for the same ordering reason as in the
        ' Oceanic handler.
        mnuPalWavebeam.Checked = True
        labStatus.Text = "Palette définie sur " & sender.Text & "."
        p.Refresh()
    End Sub

End Class
