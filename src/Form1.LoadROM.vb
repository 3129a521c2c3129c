Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ClickMRU(sender As Object, e As EventArgs)
        ' Click recent file item -> load ROM
        LoadROM(sender.Text)
    End Sub

    Private Sub EraseMRU(sender As Object, e As EventArgs)
        ' Erase MRU list
        Try
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "\j_recent.ini") Then

                My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\j_recent.ini")
            End If

            ' The list is cleared only after the delete succeeds. If the delete throws, the
            ' in-memory list is kept.
            recent_files_array.Clear()
            UpdateMRU()

        Catch ex As Exception
            MsgBox("Impossible d'effacer la liste des fichiers récents.", MsgBoxStyle.Critical, "Erreur")
        End Try
    End Sub

    Private Sub UpdateMRU()
        ' Affiche les X derniers fichiers dans le menu fichiers
        tlbOpen.DropDownItems.Clear()
        mnuRecentROM.DropDownItems.Clear()

        Dim i As Integer
        For i = 0 To recent_files_array.Count - 1
            ' Comparing a string to Nothing is also true for "", so both null and empty entries
            ' are skipped.
            If Not recent_files_array(i) = Nothing Then
                ' Files that no longer exist are hidden from the menu but stay in
                ' recent_files_array.
                If My.Computer.FileSystem.FileExists(recent_files_array(i)) Then
                    Dim newMRU As New ToolStripMenuItem
                    newMRU.Text = recent_files_array(i)
                    ' The name uses the list index, so the numbering has gaps where entries were
                    ' skipped.
                    newMRU.Name = "mru" & i.ToString

                    AddHandler newMRU.Click, AddressOf ClickMRU

                    Me.tlbOpen.DropDownItems.Add(newMRU)
                End If
            End If
        Next

        For i = 0 To recent_files_array.Count - 1
            If Not recent_files_array(i) = Nothing Then
                If My.Computer.FileSystem.FileExists(recent_files_array(i)) Then
                    Dim newMRU As New ToolStripMenuItem
                    newMRU.Text = recent_files_array(i)
                    newMRU.Name = "mru" & i.ToString

                    AddHandler newMRU.Click, AddressOf ClickMRU

                    Me.mnuRecentROM.DropDownItems.Add(newMRU)
                End If
            End If
        Next

        ' The drop-down always ends with either a disabled "(vide)" item or a separator followed
        ' by the erase command.
        If Me.tlbOpen.DropDownItems.Count = 0 Then
            Dim menuVide As New ToolStripMenuItem
            menuVide.Text = "(vide)"
            menuVide.Name = "vide1"
            menuVide.Enabled = False
            Me.tlbOpen.DropDownItems.Add(menuVide)
        Else
            ' Si non vide, on rajoute la commande d'effacement
            Dim s As New ToolStripSeparator
            s.Name = "separator1"
            Me.tlbOpen.DropDownItems.Add(s)

            Dim erase_mru As New Windows.Forms.ToolStripMenuItem
            erase_mru.Text = "&Effacer liste"
            erase_mru.Name = "effliste1"
            AddHandler erase_mru.Click, AddressOf EraseMRU
            Me.tlbOpen.DropDownItems.Add(erase_mru)
        End If

        'ajoute aux menu principal NES
        If Me.mnuRecentROM.DropDownItems.Count = 0 Then
            Dim menuVide As New ToolStripMenuItem
            menuVide.Text = "(vide)"
            menuVide.Name = "vide1"
            menuVide.Enabled = False
            Me.mnuRecentROM.DropDownItems.Add(menuVide)
        Else
            ' Si non vide, on rajoute la commande d'effacement
            Dim s As New ToolStripSeparator
            s.Name = "separator1"
            Me.tlbOpen.DropDownItems.Add(s)
            Me.mnuRecentROM.DropDownItems.Add(s)

            Dim erase_mru As New Windows.Forms.ToolStripMenuItem
            erase_mru.Text = "&Effacer liste"
            erase_mru.Name = "effliste1"
            AddHandler erase_mru.Click, AddressOf EraseMRU
            Me.mnuRecentROM.DropDownItems.Add(erase_mru)
        End If

    End Sub


    Public Sub LoadROM(nes_file_name As String)
        ' Charge une ROM "nes_file" dans la mémoire émulée
        If (NESMOD.NES_CPU_State = NESMOD.CPUState.Running) Or (NESMOD.NES_CPU_State = NESMOD.CPUState.Paused) Then
            ' Execution is stopped, and its save RAM written, before the emulated memory arrays are
            ' replaced below.
            StopEmulation()
        End If

        ' Update le MRU
        If Not recent_files_array.Contains(nes_file_name) Then
            recent_files_array.Add(nes_file_name)
            UpdateMRU()
        End If

        NESMOD.Init6502()

        Dim skipped As Integer = 0

        ' Load ROM into array nes_file (raw ROM data)
        Try
            NESMOD.nes_file = System.IO.File.ReadAllBytes(nes_file_name)
        Catch ex As Exception
            Me.labStatus.Text = "Erreur d'ouverture du fichier."
            MsgBox("Impossible d'ouvrir le fichier '" & nes_file_name & "'." + vbNewLine + vbNewLine + "Erreur renvoyée: " & ex.Message, MsgBoxStyle.Critical, "Erreur")
            Exit Sub
        End Try

        ' The first four bytes of the 16-byte header must be the iNES signature "NES" followed by
        ' &H1A, and the header must declare a PRG bank. OrElse stops at the first failed test, so a
        ' file shorter than the header is reported as an invalid header.
        If NESMOD.nes_file.Length < 16 OrElse NESMOD.nes_file(0) <> &H4E OrElse NESMOD.nes_file(1) <> &H45 OrElse NESMOD.nes_file(2) <> &H53 OrElse NESMOD.nes_file(3) <> &H1A OrElse NESMOD.nes_file(4) = 0 Then
            Me.labStatus.Text = "Entête de fichier invalide."
            MsgBox("Entête de fichier invalide. Veuillez sélectionner une ROM au format iNES pour pouvoir commencer l'émulation.", MsgBoxStyle.Critical, "Erreur")
            Exit Sub
        Else
            NESROMInfo.PRG_Banks = NESMOD.nes_file(4)
            NESROMInfo.CHR_Banks = NESMOD.nes_file(5)

            ' The top four bits of byte 6 become the low nibble of the mapper number, so &H41 gives
            ' 4; the top four bits of byte 7 are its high nibble, and its flag bits are left out.
            NESROMInfo.Mapper = ((NESMOD.nes_file(6) And &HF0) \ 16) + (NESMOD.nes_file(7) And &HF0)

            ' An image with one CHR bank and one or two PRG banks is always treated as mapper 0,
            ' whatever its header says.
            If (NESROMInfo.Mapper <> 0) And NESROMInfo.CHR_Banks = 1 And NESROMInfo.PRG_Banks = 2 Then NESROMInfo.Mapper = 0
            If (NESROMInfo.Mapper <> 0) And NESROMInfo.CHR_Banks = 1 And NESROMInfo.PRG_Banks = 1 Then NESROMInfo.Mapper = 0

            ' Only mapper 0 gets past this point, so the mapper name lookups below always use
            ' index 0.
            If NESROMInfo.Mapper > 0 Then
                MsgBox("Mapper #" & NESROMInfo.Mapper.ToString & " non-supporté.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Erreur de chargement")
                Exit Sub
            End If

            ' The file must hold all that its header declares: the trainer, the PRG and CHR banks.
            If NESMOD.nes_file.Length < 16 + (NESMOD.nes_file(6) And &H4) * 128 + NESROMInfo.PRG_Banks * &H4000 + NESROMInfo.CHR_Banks * &H2000 Then
                Me.labStatus.Text = "Fichier ROM incomplet."
                MsgBox("Le fichier '" & nes_file_name & "' est plus court que ce qu'annonce son entête.", MsgBoxStyle.Critical, "Erreur")
                Exit Sub
            End If

            ' Clear memory before we load ROMs into it
            NESMOD.nes_ram = Nothing
            ' The VB bound is the last index, so this array holds 65536 bytes.
            NESMOD.nes_ram = New Byte(65535) {}
            For i As Integer = 0 To &HFFFF
                NESMOD.nes_ram(i) = 0
            Next

            NESMOD.nes_vram = Nothing
            NESMOD.nes_vram = New Byte(&H3FFF) {}
            NESMOD.nes_stack = Nothing
            NESMOD.nes_stack = New Byte(&HFF) {}
            NESMOD.nes_save_ram = Nothing
            NESMOD.nes_save_ram = New Byte(&H1FFF) {}
            NESMOD.nes_spr_ram = Nothing
            NESMOD.nes_spr_ram = New Byte(&HFF) {}
            NESMOD.nes_trainer = Nothing
            NESMOD.nes_trainer = New Byte(&H1FF) {}
            NESMOD.nes_vrom = Nothing
            ' When there are zero CHR banks the upper bound is -1, which gives an empty array.
            NESMOD.nes_vrom = New Byte((NESROMInfo.CHR_Banks * &H2000) - 1) {}

            For i As Integer = 0 To &HFF
                NESMOD.nes_stack(i) = 0
                NESMOD.nes_spr_ram(i) = 0
            Next
            For i As Integer = 0 To &H3FFF
                NESMOD.nes_vram(i) = 0
            Next
            For i As Integer = 0 To &H1FFF
                NESMOD.nes_save_ram(i) = 0
            Next

            NESROMInfo.Trainer = NESMOD.nes_file(6) And &H4
            NESROMInfo.Mirroring = NESMOD.nes_file(6) And &H1
            NESROMInfo.FourScreen = NESMOD.nes_file(6) And &H8
            NESROMInfo.UsesSRAM = NESMOD.nes_file(6) And &H2

            Dim fname As String = nes_file_name : Dim pos As Integer = -1
            If fname.Contains("\") Then
                pos = InStrRev(fname, "\")
                ' InStrRev is 1-based, so using it as a 0-based start skips the backslash. For
                ' "C:\roms\a.nes", pos is 8 and the result is "a.nes".
                fname = fname.Substring(pos, fname.Length - pos)
            End If

            ' The four-screen flag overrides the mirroring bit read from byte 6.
            If NESROMInfo.FourScreen = True Then NESROMInfo.Mirroring = NESMOD.NESMIR.FourScreen
            ' The size uses integer division by 1000, so a file of 40976 bytes shows as 40 Ko.
            NESROMInfo.Description = "Fichier iNES : " & fname & " (" & FileLen(nes_file_name) \ 1000 & " Ko)" & vbNewLine & vbNewLine &
                 "— " & NESROMInfo.PRG_Banks.ToString & " banque(s) de données PRG-ROM (16 Ko)" & vbNewLine &
                 "— " & NESROMInfo.CHR_Banks.ToString & " banque(s) de données CHR-ROM (8 Ko)" & vbNewLine &
                 "— Prise en compte du Mapper #" & NESROMInfo.Mapper.ToString & " (" & NESMOD.nes_mapper_names(NESROMInfo.Mapper) & ")" & vbNewLine &
                 "— Trainer: " & IIf(NESROMInfo.Trainer, "Oui", "Non") & vbNewLine &
                 "— Mirroring: " & NESROMInfo.Mirroring.ToString & vbNewLine &
                 "— SRAM utilisé: " & IIf(NESROMInfo.UsesSRAM, "Oui", "Non") & vbNewLine


            skipped = 16

            If NESROMInfo.Trainer Then
                For i As Integer = 0 To &H1FF
                    NESMOD.nes_trainer(i) = NESMOD.nes_file(skipped + i)
                    ' The trainer is also placed at $7000-$71FF of emulated memory.
                    NESMOD.nes_ram(&H7000 + i) = NESMOD.nes_trainer(i)
                Next
                skipped += 512
            End If

            ' Copy entire pages of consecutive PRG-ROM data into 
            ' nes_ram (the emulated memory). It is critical that
            ' $8000-$FFFF, the area pointed to by the reset vector,
            ' gets loaded with the PRG-ROM data, otherwise the
            ' Emulation will go unstable or may crash. This loading
            ' can be done into any bank starting at $8000.
            If NESROMInfo.PRG_Banks = 1 Then
                For i As Integer = 0 To &H3FFF
                    NESMOD.nes_ram(&H8000 + i) = NESMOD.nes_file(skipped + i)
                    ' A single 16 KB bank is mirrored into both halves so that the vectors at
                    ' $FFFA-$FFFF are filled in.
                    NESMOD.nes_ram(&HC000 + i) = NESMOD.nes_file(skipped + i)
                Next
            Else
                For i As Integer = 0 To &H3FFF
                    NESMOD.nes_ram(&H8000 + i) = NESMOD.nes_file(skipped + i)
                    ' With two or more banks, only the first 32 KB are mapped. The second bank
                    ' goes to $C000.
                    NESMOD.nes_ram(&HC000 + i) = NESMOD.nes_file(skipped + i + &H4000)
                Next
            End If

            ' The offset moves past every PRG bank, including ones that were not copied. With no
            ' trainer and 2 banks, CHR data starts at 16 + 32768 = 32784.
            skipped += (NESROMInfo.PRG_Banks * &H4000)

            If NESROMInfo.CHR_Banks > 0 Then
                ' There is CHR-ROM data to load, go ahead and copy it into
                ' the array nes_vrom
                For i As Integer = 0 To (NESROMInfo.CHR_Banks * &H2000) - 1
                    NESMOD.nes_vrom(i) = NESMOD.nes_file(skipped + i)
                Next

                For i As Integer = 0 To &H1FFF
                    ' Only the first 8 KB of CHR data is placed in the pattern area $0000-$1FFF.
                    NESMOD.nes_vram(i) = NESMOD.nes_vrom(i)
                Next
            End If

            ' Specify how the PPU VRAM is mapped.
            NESMOD.SetMirroring()

            ' Reset and initialize the 6502 CPU to idle. 
            NESMOD.Reset6502()

            ' Reset and initialize the PPU.
            NESMOD.ResetPPU(True)

            ' hand-made info: reset/brk/nmi stuff
            NESROMInfo.Description += "— Reset address: $" & Hex(NESMOD.nes_ram(&HFFFC) + (&H100 * NESMOD.nes_ram(&HFFFD))) & vbNewLine
            ' Vectors are little-endian, so a low byte of &H00 and a high byte of &H80 give $8000.
            ' They are read only after the PRG copy.
            NESROMInfo.Description += "— NMI address: $" & Hex(NESMOD.nes_ram(&HFFFA) + (&H100 * NESMOD.nes_ram(&HFFFB))) & vbNewLine
            NESROMInfo.Description += "— BRK address: $" & Hex(NESMOD.nes_ram(&HFFFE) + (&H100 * NESMOD.nes_ram(&HFFFF)))

            Me.labStatus.Text = "ROM chargée avec succès (Mapper #" & NESROMInfo.Mapper.ToString & ", " & NESMOD.nes_mapper_names(NESROMInfo.Mapper) & ")."


            Try
                Dim ext_nom As String = Nothing
                Dim c() As String = Split(nes_file_name, "\")
                ext_nom = c(c.Length - 1)

                Me.Text = "JadeNES v0.7a - " & ext_nom

            Catch ex As Exception
                Me.Text = "JadeNES v0.7a"
            End Try


            ' The save path is only ever this ROM's, never the one loaded before.
            NESMOD.nes_save_path = Nothing
            If LCase(nes_file_name).EndsWith(".nes") Then
                ' The last four characters are replaced, so "game.NES" gives "game.jsv"; the LCase
                ' check makes the extension test case-insensitive.
                NESMOD.nes_save_path = nes_file_name.Substring(0, nes_file_name.Length - 4) & ".jsv"

                Try
                    If My.Computer.FileSystem.FileExists(NESMOD.nes_save_path) Then
                        ' The save RAM is replaced by the file's contents, so its length is
                        ' whatever the file holds, not necessarily 8 KB.
                        NESMOD.nes_save_ram = System.IO.File.ReadAllBytes(NESMOD.nes_save_path)
                    End If
                Catch ex As Exception
                    MsgBox("Impossible d'importer le fichier de type Jade save." + vbNewLine + vbNewLine + ex.Message, MsgBoxStyle.Critical, "Erreur")
                End Try
            End If

            ' These menus are enabled only on a successful load. Every early exit above leaves
            ' them as they were.
            NESROMInfo.IsLoaded = True
            mnuFermerROM.Enabled = True
            mnuInfoROM.Enabled = True
            mnuEmulation.Enabled = True

        End If

    End Sub

End Class
