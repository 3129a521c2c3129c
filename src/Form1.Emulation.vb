Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Frames emulated without being drawn between two drawn ones.
    ''' </summary>
    Public frameskip As Integer = 0
    ''' <summary>
    ''' The window was closed during the frame loop: it closes when the loop has ended, since a
    ''' window closed inside the loop's DoEvents leaves Mono's message loop waiting for ever.
    ''' </summary>
    Private close_after_loop As Boolean = False

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Liste des fichiers récents: un chemin par ligne
        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\j_recent.ini") Then
            recent_files_array.AddRange(System.IO.File.ReadAllLines(Application.StartupPath & "\j_recent.ini"))
        End If
        UpdateMRU()
        mnuPalNewJade.PerformClick()
        labStatus.Text = "Prêt."
        timFPS.Start()
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ApplySizeFactor()
        ' NESEMU.exe game.nes starts with the game loaded.
        If My.Application.CommandLineArgs.Count > 0 Then LoadROM(My.Application.CommandLineArgs(0))
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If NES_CPU_State <> CPUState.Stopped Then
            e.Cancel = True
            close_after_loop = True
        End If
        StopEmulation()
        ' A close put off until the loop ends writes the list then.
        If e.Cancel Then Exit Sub
        Try
            System.IO.File.WriteAllLines(Application.StartupPath & "\j_recent.ini", recent_files_array)
        Catch ex As Exception
            MsgBox("Impossible d'enregistrer la liste des fichiers récents.", MsgBoxStyle.Critical, "Erreur")
        End Try
    End Sub

    Private Sub mnuOuvrirROM_Click(sender As Object, e As EventArgs) Handles mnuOuvrirROM.Click, tlbOpen.ButtonClick
        ' Loading happens in the FileOk handler, which a cancelled dialog never reaches.
        op1.ShowDialog()
    End Sub

    Private Sub op1_FileOk(sender As Object, e As ComponentModel.CancelEventArgs) Handles op1.FileOk
        LoadROM(op1.FileName)
    End Sub

    Private Sub mnuInfoROM_Click(sender As Object, e As EventArgs) Handles mnuInfoROM.Click, tlbInfoROM.Click
        MsgBox(NESROMInfo.Description, MsgBoxStyle.Information, "Informations ROM")
    End Sub

    Private Sub mnuFermerROM_Click(sender As Object, e As EventArgs) Handles mnuFermerROM.Click
        StopEmulation()
        NESROMInfo.IsLoaded = False
        mnuFermerROM.Enabled = False
        mnuInfoROM.Enabled = False
        mnuEmulation.Enabled = False
        labStatus.Text = "ROM fermée."
        p.Refresh()
    End Sub

    Private Sub mnuQuitter_Click(sender As Object, e As EventArgs) Handles mnuQuitter.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each toolbar button follows its menu twin.
    ''' </summary>
    Private Sub Menu_EnabledChanged(sender As Object, e As EventArgs) Handles mnuEmulation.EnabledChanged, mnuDemarrer.EnabledChanged, mnuPause.EnabledChanged, mnuHalt.EnabledChanged, mnuInfoROM.EnabledChanged
        tlbRun.Enabled = mnuEmulation.Enabled And mnuDemarrer.Enabled
        tlbPause.Enabled = mnuEmulation.Enabled And mnuPause.Enabled
        tlbStop.Enabled = mnuEmulation.Enabled And mnuHalt.Enabled
        tlbInfoROM.Enabled = mnuInfoROM.Enabled
    End Sub

    Private Sub UpdateEmulationMenus()
        Dim running As Boolean = NES_CPU_State <> CPUState.Stopped
        mnuDemarrer.Enabled = Not running
        mnuPause.Enabled = running
        mnuHalt.Enabled = running
        mnuHardReset.Enabled = running
        mnuSoftReset.Enabled = running
    End Sub

    ''' <summary>
    ''' Power-on of the loaded game, then the frame loop, until the emulation is stopped.
    ''' </summary>
    Private Sub mnuDemarrer_Click(sender As Object, e As EventArgs) Handles mnuDemarrer.Click, tlbRun.Click
        mnuHardReset_Click(sender, e)
        ' The game finds at $6000 what its .jsv held; without one, a trainer at $7000 stays.
        If NESROMInfo.UsesSRAM AndAlso System.IO.File.Exists(nes_save_path) Then Array.Copy(nes_save_ram, 0, nes_ram, &H6000, Math.Min(nes_save_ram.Length, &H2000))
        NES_CPU_State = CPUState.Running
        UpdateEmulationMenus()
        mnuScreenshot.Enabled = True
        labStatus.Text = "Émulation en cours."

        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim next_frame As Double = 0
        Dim skipped As Integer = 0
        Do While NES_CPU_State <> CPUState.Stopped
            If NES_CPU_State = CPUState.Running And Not mnuStepbyStep.Checked Then
                skipped += 1
                RunOneFrame(skipped > frameskip)
                If skipped > frameskip Then skipped = 0
                ' About 60 frames a second while the limiter is on, counted from when it was ticked,
                ' without catching up more than a few frames late.
                next_frame = If(mnuFPSlimit.Checked, Math.Max(next_frame + 1000 / 60, clock.Elapsed.TotalMilliseconds - 50), clock.Elapsed.TotalMilliseconds)
                Do While clock.Elapsed.TotalMilliseconds < next_frame
                    Threading.Thread.Sleep(1)
                Loop
            Else
                Threading.Thread.Sleep(10)
            End If
            Application.DoEvents()
        Loop
        If close_after_loop Then Me.Close()
    End Sub

    Private Sub RunOneFrame(draw As Boolean)
        EmulateFrame()
        If cpu_jammed And mnuJamCPU.Checked Then
            StopEmulation()
            labStatus.Text = "CPU bloqué à l'adresse $" & Hex(cpu_pc) & "."
        End If
        If draw Then
            PPU_FPS += 1
            p.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Ends the frame loop; a game that ran writes its save RAM back to its .jsv.
    ''' </summary>
    Private Sub StopEmulation()
        If NES_CPU_State <> CPUState.Stopped And NESROMInfo.UsesSRAM And nes_save_path <> Nothing Then
            nes_save_ram = New Byte(&H1FFF) {}
            Array.Copy(nes_ram, &H6000, nes_save_ram, 0, &H2000)
            Try
                System.IO.File.WriteAllBytes(nes_save_path, nes_save_ram)
            Catch ex As Exception
                MsgBox("Impossible d'enregistrer le fichier de type Jade save." + vbNewLine + vbNewLine + ex.Message, MsgBoxStyle.Critical, "Erreur")
            End Try
        End If
        NES_CPU_State = CPUState.Stopped
        mnuPause.Checked = False
        UpdateEmulationMenus()
        labStatus.Text = "Émulation arrêtée."
    End Sub

    Private Sub mnuHalt_Click(sender As Object, e As EventArgs) Handles mnuHalt.Click, tlbStop.Click
        StopEmulation()
    End Sub

    Private Sub mnuPause_Click(sender As Object, e As EventArgs) Handles mnuPause.Click
        mnuPause.Checked = Not mnuPause.Checked
    End Sub

    Private Sub tlbPause_Click(sender As Object, e As EventArgs) Handles tlbPause.Click
        mnuPause.PerformClick()
    End Sub

    Private Sub mnuPause_CheckedChanged(sender As Object, e As EventArgs) Handles mnuPause.CheckedChanged
        If mnuPause.Checked Then
            NES_CPU_State = CPUState.Paused
            labStatus.Text = "Émulation en pause."
        ElseIf NES_CPU_State = CPUState.Paused Then
            NES_CPU_State = CPUState.Running
            labStatus.Text = "Émulation en cours."
        End If
    End Sub

    ''' <summary>
    ''' Power-on: the 2 KB of RAM and the stack page are cleared; PRG, trainer and save RAM stay.
    ''' </summary>
    Private Sub mnuHardReset_Click(sender As Object, e As EventArgs) Handles mnuHardReset.Click
        Array.Clear(nes_ram, 0, &H800)
        Array.Clear(nes_stack, 0, &H100)
        Init6502()
        ResetPPU(True)
        Reset6502()
        labStatus.Text = "Hard reset effectué."
    End Sub

    Private Sub mnuSoftReset_Click(sender As Object, e As EventArgs) Handles mnuSoftReset.Click
        Reset6502()
        ResetPPU(False)
        labStatus.Text = "Soft reset effectué."
    End Sub

    Private Sub mnuNextframe_Click(sender As Object, e As EventArgs) Handles mnuNextframe.Click
        RunOneFrame(True)
    End Sub

    ''' <summary>
    ''' The option items are ticked and unticked by their own click; what the emulator reads
    ''' follows the ticks.
    ''' </summary>
    Private Sub OptionItem_Click(sender As Object, e As EventArgs) Handles mnuStepbyStep.Click, mnuFPSlimit.Click, mnuFPScounter.Click, mnuJamCPU.Click, mnuDisplayBg.Click, mnuDisplayFg.Click, mnuSprPriority.Click, mnuSpoofNESpalette.Click, mnuNESpalette.Click
        sender.Checked = Not sender.Checked
        mnuNextframe.Enabled = mnuStepbyStep.Checked
        labFPS.Visible = mnuFPScounter.Checked
        display_bg = mnuDisplayBg.Checked
        display_sprites = mnuDisplayFg.Checked
        sprite_priority = mnuSprPriority.Checked
        spoof_palette = mnuSpoofNESpalette.Checked
        p.Refresh()
    End Sub

    Private Sub timFPS_Tick(sender As Object, e As EventArgs) Handles timFPS.Tick
        labFPS.Text = PPU_FPS & " FPS"
        PPU_FPS = 0
    End Sub

    Private Sub mnuFrameskip_Click(sender As Object, e As EventArgs) Handles mnuAddFrameskip.Click, mnuReduceFrameskip.Click, mnuDefaultFrameskip.Click
        If sender Is mnuAddFrameskip Then
            frameskip += 1
        ElseIf sender Is mnuReduceFrameskip Then
            frameskip = Math.Max(frameskip - 1, 0)
        Else
            frameskip = 0
        End If
        labStatus.Text = "Saut d'images : " & frameskip & "."
        timNESmessage.Start()
    End Sub

    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        SetPadKey(e.KeyValue, True)
    End Sub

    Private Sub Form1_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        SetPadKey(e.KeyValue, False)
    End Sub

    Private Sub mnuNESkeys_Click(sender As Object, e As EventArgs) Handles mnuNESkeys.Click
        frmKeys.ShowDialog(Me)
    End Sub

    Private Sub mnuDebug_Click(sender As Object, e As EventArgs) Handles mnuDebug.Click, tlbDebug.Click
        MsgBox("A = $" & Hex(cpu_a) & "    X = $" & Hex(cpu_x) & "    Y = $" & Hex(cpu_y) & vbNewLine &
               "S = $" & Hex(cpu_s) & "    P = $" & Hex(GetP()) & "    PC = $" & Hex(cpu_pc) & vbNewLine & vbNewLine &
               "État : " & NES_CPU_State.ToString & vbNewLine &
               "Scanline : " & ppu_scanline, MsgBoxStyle.Information, "Débogueur")
    End Sub

End Class
