Imports System.Reflection

''' <summary>
''' Form1 as the program shows it, except that its Shown does not load the test runner's first
''' argument as a ROM; keys come in through OnKeyDown and OnKeyUp as from the keyboard.
''' </summary>
Public Class TestForm
    Inherits Form1

    Protected Overrides Sub OnShown(e As EventArgs)
    End Sub

    Public Sub Press(key As Keys)
        OnKeyDown(New KeyEventArgs(key))
    End Sub

    Public Sub Release(key As Keys)
        OnKeyUp(New KeyEventArgs(key))
    End Sub
End Class

''' <summary>
''' What the tests share: the programs and iNES files they write, the answering of message boxes
''' and the frame loop stopped from inside.
''' </summary>
Public Module TestSupport

    Public Function Bytes(hex As String) As Byte()
        Return hex.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(h) Convert.ToByte(h, 16)).ToArray()
    End Function

    ''' <summary>
    ''' An iNES file of one 16 KB PRG bank that starts with program, with the reset vector on $C000
    ''' and the NMI vector on nmi; chr holds its CHR banks, none when Nothing.
    ''' </summary>
    Public Function WriteRom(program As String, Optional flags6 As Byte = 0, Optional chr As Byte() = Nothing, Optional nmi As Integer = &HC000) As String
        Dim chr_banks As Integer = If(chr Is Nothing, 0, chr.Length \ &H2000)
        Dim image(16 + &H4000 + chr_banks * &H2000 - 1) As Byte
        Bytes("4E 45 53 1A 01").CopyTo(image, 0)
        image(5) = chr_banks
        image(6) = flags6
        Bytes(program).CopyTo(image, 16)
        image(16 + &H3FFA) = nmi And &HFF
        image(16 + &H3FFB) = nmi >> 8
        image(16 + &H3FFD) = &HC0
        If chr IsNot Nothing Then chr.CopyTo(image, 16 + &H4000)
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "nesemu-" & Guid.NewGuid().ToString("N") & ".nes")
        IO.File.WriteAllBytes(path, image)
        Return path
    End Function

    ''' <summary>
    ''' A fresh memory holding program at address, the reset vector on it, after power-on and reset.
    ''' </summary>
    Public Sub Boot(program As String, Optional address As Integer = &HC000)
        NESMOD.nes_ram = New Byte(&HFFFF) {}
        NESMOD.nes_stack = New Byte(&HFF) {}
        NESMOD.nes_vram = New Byte(&H3FFF) {}
        NESMOD.nes_spr_ram = New Byte(&HFF) {}
        Bytes(program).CopyTo(NESMOD.nes_ram, address)
        NESMOD.nes_ram(&HFFFC) = address And &HFF
        NESMOD.nes_ram(&HFFFD) = address >> 8
        NESMOD.Init6502()
        NESMOD.ResetPPU(True)
        NESMOD.Reset6502()
    End Sub

    ''' <summary>
    ''' Runs action, closing each message box that opens meanwhile; returns "caption|text" of each.
    ''' </summary>
    Public Function Answering(action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                       seen.Add(box.Text & "|" & box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box).ToString())
                                       box.Close()
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>
    ''' Clicks Démarrer; after the given time, inside the frame loop, runs during and clicks Arrêter.
    ''' </summary>
    Public Sub RunFor(form As Form1, milliseconds As Integer, Optional during As Action = Nothing)
        Using t As New Timer With {.Interval = milliseconds}
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   If during IsNot Nothing Then during()
                                   form.mnuHalt.PerformClick()
                               End Sub
            t.Start()
            form.mnuDemarrer.PerformClick()
        End Using
    End Sub

    ''' <summary>
    ''' What p shows: its painted image, read at the middle of NES pixel (x, y).
    ''' </summary>
    Public Function ShownColour(form As Form1, x As Integer, y As Integer) As Color
        Using image As New Bitmap(form.p.Width, form.p.Height)
            form.p.DrawToBitmap(image, New Rectangle(0, 0, form.p.Width, form.p.Height))
            Return Color.FromArgb(image.GetPixel(CInt((x + 0.5) * form.p.Width / 256), CInt((y + 0.5) * form.p.Height / 240)).ToArgb())
        End Using
    End Function

End Module
