''' <summary>
''' Drives Form1 through its menus and toolbar buttons as a user would: WriteRom builds an iNES
''' file, LoadROM loads it, and RunFor clicks Démarrer, whose frame loop keeps running until a timer
''' tick fired inside that loop clicks Arrêter. Because the loop returns only once halted, anything
''' that must be seen while the emulator runs is captured in RunFor's during callback or in another
''' Timer's Tick. Memory, registers, CPU state and key bindings are shared NESMOD fields, so a test
''' that changes a binding puts it back in Finally. Message boxes are read and closed through
''' Answering.
''' </summary>
Public Class EmulationTests

    <Fact>
    Public Sub RunsRomFromDemarrer()
        ' LDA #$42 / STA $0300 / loop: INC $0301 / JMP loop
        Dim path As String = WriteRom("A9 42 8D 00 03 EE 01 03 4C 05 C0")
        Dim running() As Boolean = Nothing
        Dim fps As String = Nothing
        Using f As New TestForm()
            f.Show()
            f.LoadROM(path)
            ' The menu states are captured inside the frame loop, while the emulator is still
            ' Running; after RunFor returns, the loop has been halted and the opposite set of
            ' items is enabled.
            RunFor(f, 1300, Sub()
                                running = {f.mnuDemarrer.Enabled, f.tlbRun.Enabled, f.mnuPause.Enabled, f.tlbPause.Enabled, f.mnuHalt.Enabled, f.tlbStop.Enabled, f.mnuHardReset.Enabled, f.mnuSoftReset.Enabled}
                                fps = f.labFPS.Text
                            End Sub)
            ' $42 at $0300 shows that the program ran its first two instructions before entering
            ' the loop at $C005.
            Assert.Equal(&H42, NESMOD.nes_ram(&H300))
            Assert.Equal(NESMOD.CPUState.Stopped, NESMOD.NES_CPU_State)
            Assert.Equal({False, False, True, True, True, True, True, True}, running)
            Assert.Equal({True, True, False, False, False, False, False, False}, {f.mnuDemarrer.Enabled, f.tlbRun.Enabled, f.mnuPause.Enabled, f.tlbPause.Enabled, f.mnuHalt.Enabled, f.tlbStop.Enabled, f.mnuHardReset.Enabled, f.mnuSoftReset.Enabled})
            ' The FPS label must show a positive count, so at least one FPS update happened during
            ' the 1.3 s run.
            Assert.Matches("^[1-9][0-9]* FPS$", fps)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheWindowEndsTheLoop()
        Dim state As NESMOD.CPUState
        Using f As New TestForm()
            f.Show()
            f.LoadROM(WriteRom("4C 00 C0"))
            ' Quitter is clicked from inside the running loop; the state read straight after the
            ' click is already Stopped, and the form is disposed by the time RunFor returns.
            RunFor(f, 100, Sub()
                               f.mnuQuitter.PerformClick()
                               state = NESMOD.NES_CPU_State
                           End Sub)
            Assert.Equal(NESMOD.CPUState.Stopped, state)
            Assert.True(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub LimiterSwitchedBackOnKeepsDrawing()
        Dim drawn As Integer
        Using f As New TestForm()
            f.Show()
            f.LoadROM(WriteRom("4C 00 C0"))
            ' The first click turns the limiter off; the second timer turns it back on after 2 s.
            f.mnuFPSlimit.PerformClick()
            Using switch As New Timer With {.Interval = 2000}
                ' At 2 s the handler stops timFPS, zeroes PPU_FPS and re-enables the limiter, so
                ' the value read at RunFor's 3 s tick counts only frames drawn after the limiter
                ' came back on.
                AddHandler switch.Tick, Sub()
                                            switch.Stop()
                                            f.timFPS.Stop()
                                            f.PPU_FPS = 0
                                            f.mnuFPSlimit.PerformClick()
                                        End Sub
                switch.Start()
                RunFor(f, 3000, Sub() drawn = f.PPU_FPS)
            End Using
            Assert.True(f.mnuFPSlimit.Checked)
            Assert.True(drawn > 1, drawn & " frames drawn in the second after the limiter came back on")
        End Using
    End Sub

    <Fact>
    Public Sub PauseStepAndResets()
        ' LDA #$80 / STA $2000 / loop: INC $0301 / JMP loop; NMI at $C00B: INC $0310 / RTI
        Dim path As String = WriteRom("A9 80 8D 00 20 EE 01 03 4C 05 C0 EE 10 03 40", nmi:=&HC00B)
        Using f As New TestForm()
            f.LoadROM(path)
            ' In step-by-step mode each mnuNextframe click runs one frame, so three clicks leave
            ' $0310 at 3.
            f.mnuStepbyStep.PerformClick()
            Assert.True(f.mnuNextframe.Enabled)
            For i As Integer = 1 To 3
                f.mnuNextframe.PerformClick()
            Next
            Assert.Equal(3, NESMOD.nes_ram(&H310))
            f.mnuStepbyStep.PerformClick()
            Assert.False(f.mnuNextframe.Enabled)

            Dim frames_when_paused As Integer = -1
            Dim seen As New List(Of Object)
            Using pauser As New Timer With {.Interval = 200}
                ' At 200 ms the emulator is paused from inside the loop and the frame count
                ' recorded; by the 500 ms tick that count must not have moved.
                AddHandler pauser.Tick, Sub()
                                            pauser.Stop()
                                            f.tlbPause.PerformClick()
                                            frames_when_paused = NESMOD.nes_ram(&H310)
                                        End Sub
                pauser.Start()
                RunFor(f, 500, Sub()
                                   seen.AddRange({NESMOD.NES_CPU_State, NESMOD.nes_ram(&H310)})
                                   NESMOD.nes_ram(&H400) = &H99
                                   ' PC is moved off $C000 so that each reset visibly reloads it
                                   ' from the reset vector.
                                   NESMOD.cpu_pc = &HD000
                                   ' Soft reset keeps RAM ($99 stays at $0400) and leaves S at
                                   ' $FA, while hard reset clears RAM and puts S at $FD; both set
                                   ' PC to $C000.
                                   f.mnuSoftReset.PerformClick()
                                   seen.AddRange({NESMOD.cpu_pc, NESMOD.nes_ram(&H400), NESMOD.cpu_s})
                                   f.mnuHardReset.PerformClick()
                                   seen.AddRange({NESMOD.cpu_pc, NESMOD.nes_ram(&H400), NESMOD.cpu_s})
                                   ' Clicking Pause while paused resumes, so the state is Running
                                   ' and the item ends unchecked.
                                   f.mnuPause.PerformClick()
                                   seen.Add(NESMOD.NES_CPU_State)
                               End Sub)
            End Using
            Assert.True(frames_when_paused > 0)
            ' nes_ram values are boxed Bytes and Assert.Equal on Object arrays also compares
            ' element types, so expected RAM values use CByte while PC and S stay Integer.
            Assert.Equal(New Object() {NESMOD.CPUState.Paused, CByte(frames_when_paused),
                         &HC000, CByte(&H99), &HFA, &HC000, CByte(0), &HFD, NESMOD.CPUState.Running}, seen.ToArray())
            Assert.False(f.mnuPause.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub PadFollowsKeysSetInFrmKeys()
        Using f As New TestForm()
            Using t As New Timer With {.Interval = 50}
                ' mnuNESkeys opens frmKeys and its click returns only when the dialog closes, so
                ' this timer fills in the A binding and clicks OK from inside the dialog.
                AddHandler t.Tick, Sub()
                                       For Each keys As frmKeys In Application.OpenForms.OfType(Of frmKeys)().ToList()
                                           keys.txtBtnA.Text = CStr(Windows.Forms.Keys.A)
                                           keys.btnOK.PerformClick()
                                       Next
                                   End Sub
                t.Start()
                f.mnuNESkeys.PerformClick()
            End Using
            Try
                Assert.Equal(Keys.A, CType(NESMOD.nes_key_A, Keys))
                f.Press(Keys.A)
                f.Press(Keys.Left)
                ' Writing 1 then 0 to $4016 latches the pad; each read then returns the next
                ' button in bit 0, and after eight buttons the port returns 1.
                NESMOD.WriteMem(&H4016, 1)
                NESMOD.WriteMem(&H4016, 0)
                ' A, B, Select, Start, Up, Down, Left, Right, then 1s.
                Assert.Equal({1, 0, 0, 0, 0, 0, 1, 0, 1}, Enumerable.Range(0, 9).Select(Function(i) NESMOD.ReadMem(&H4016) And 1).ToArray())
                f.Release(Keys.A)
                NESMOD.WriteMem(&H4016, 1)
                NESMOD.WriteMem(&H4016, 0)
                ' After releasing A and strobing again, the first bit read, A, is 0.
                Assert.Equal(0, NESMOD.ReadMem(&H4016) And 1)
            Finally
                ' The binding and the pressed Left key are shared module state, so both are reset
                ' even when an assertion fails.
                NESMOD.nes_key_A = Keys.X
                f.Release(Keys.Left)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SaveRamComesBackOnTheNextRun()
        ' INC $6000 / loop: JMP loop, with battery-backed RAM.
        Dim path As String = WriteRom("EE 00 60 4C 03 C0", flags6:=2)
        Dim jsv As String = IO.Path.ChangeExtension(path, ".jsv")
        Using f As New TestForm()
            f.LoadROM(path)
            RunFor(f, 100)
            Assert.Equal(1, IO.File.ReadAllBytes(jsv)(0))
            ' Loading again brings the saved 1 back to $6000, so the next INC makes it 2; the file
            ' holds the whole $2000 bytes from $6000.
            f.LoadROM(path)
            RunFor(f, 100)
            Assert.Equal(2, IO.File.ReadAllBytes(jsv)(0))
            Assert.Equal(&H2000, IO.File.ReadAllBytes(jsv).Length)
        End Using
    End Sub

    <Fact>
    Public Sub FrameskipNeverBelowZero()
        Using f As New TestForm()
            f.mnuAddFrameskip.PerformClick()
            f.mnuAddFrameskip.PerformClick()
            Assert.Equal(2, f.frameskip)
            Assert.Equal("Saut d'images : 2.", f.labStatus.Text)
            ' Three reductions from 2 stop at 0 rather than going negative, and the default item
            ' brings 1 back to 0.
            For i As Integer = 1 To 3
                f.mnuReduceFrameskip.PerformClick()
            Next
            Assert.Equal(0, f.frameskip)
            f.mnuAddFrameskip.PerformClick()
            f.mnuDefaultFrameskip.PerformClick()
            Assert.Equal(0, f.frameskip)
        End Using
    End Sub

    <Fact>
    Public Sub DebuggerShowsRegisters()
        Using f As New TestForm()
            f.LoadROM(WriteRom("EA"))
            Dim shown As String = Answering(Sub() f.tlbDebug.PerformClick()).Single()
            Assert.StartsWith("Débogueur|A = $0 ", shown)
            Assert.Contains("S = $FD    P = $24    PC = $C000", shown)
            Assert.Contains("État : Stopped", shown)
        End Using
    End Sub

    <Fact>
    Public Sub KilJamsTheCpuAndStopsWhenDetected()
        ' NOP / KIL at $C001
        Dim path As String = WriteRom("EA 02")
        Using f As New TestForm()
            f.LoadROM(path)
            Dim state As NESMOD.CPUState
            ' The KIL at $C001 jams the CPU, but with jam detection off the loop keeps running.
            RunFor(f, 100, Sub() state = NESMOD.NES_CPU_State)
            Assert.Equal(NESMOD.CPUState.Running, state)
            Assert.True(NESMOD.cpu_jammed)

            ' With detection on, the loop stops itself and reports the jam address in the status
            ' bar; the second click turns detection back off.
            f.mnuJamCPU.PerformClick()
            RunFor(f, 3000)
            Assert.Equal("CPU bloqué à l'adresse $C001.", f.labStatus.Text)
            Assert.Equal(NESMOD.CPUState.Stopped, NESMOD.NES_CPU_State)
            f.mnuJamCPU.PerformClick()
        End Using
    End Sub

End Class
