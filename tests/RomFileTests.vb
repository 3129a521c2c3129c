''' <summary>
''' Loads iNES files built by WriteRom through Form1.LoadROM and checks what a user sees: the status
''' text, the ROM description and message boxes captured by Answering, the memory and registers
''' NESMOD holds afterwards, and which menu items are enabled. Faulty files are made by patching
''' WriteRom's output bytes. The recent-file list is checked across two form instances through
''' j_recent.ini in the program folder, and the folder command through a shell script named explorer
''' placed first on PATH.
''' </summary>
Public Class RomFileTests

    <Fact>
    Public Sub OpensRomThroughLoadROM()
        Dim chr(&H1FFF) As Byte
        ' CHR byte 5 must arrive at nes_vram(5).
        chr(5) = &H5A
        ' PRG: LDA #$42 at $C000, and $EE at the bank's offset $100; vectors: NMI $C000, reset $C000.
        Dim path As String = WriteRom("A9 42", chr:=chr)
        Dim image() As Byte = IO.File.ReadAllBytes(path)
        ' Offset $100 of the only 16 KB PRG bank; it is read at both $8100 and $C100 because a
        ' single bank fills both halves.
        image(16 + &H100) = &HEE
        IO.File.WriteAllBytes(path, image)
        Using f As New TestForm()
            f.LoadROM(path)
            Assert.Equal("ROM chargée avec succès (Mapper #0, NROM).", f.labStatus.Text)
            Assert.Equal(&HEE, NESMOD.nes_ram(&H8100))
            Assert.Equal(&HEE, NESMOD.nes_ram(&HC100))
            Assert.Equal(&H5A, NESMOD.nes_vram(5))
            ' PC comes from the reset vector that WriteRom set to $C000, and S is $FD after reset.
            Assert.Equal(&HC000, NESMOD.cpu_pc)
            Assert.Equal(&HFD, NESMOD.cpu_s)
            Assert.Contains("1 banque(s) de données PRG-ROM", NESROMInfo.Description)
            Assert.Contains("Reset address: $C000", NESROMInfo.Description)
            Assert.True(f.mnuEmulation.Enabled And f.tlbRun.Enabled And f.tlbInfoROM.Enabled)

            Dim shown As List(Of String) = Answering(Sub() f.tlbInfoROM.PerformClick())
            ' Answering returns the info box as "caption|text".
            Assert.Equal({"Informations ROM|" & NESROMInfo.Description}, shown)

            f.mnuFermerROM.PerformClick()
            Assert.False(f.mnuFermerROM.Enabled Or f.mnuInfoROM.Enabled Or f.tlbInfoROM.Enabled Or f.mnuEmulation.Enabled Or f.tlbRun.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub RejectsBadSignatureAndUnsupportedMapper()
        Dim bad As String = WriteRom("EA")
        Dim image() As Byte = IO.File.ReadAllBytes(bad)
        ' Byte 3 must be $1A for the signature to match.
        image(3) = &H1B
        IO.File.WriteAllBytes(bad, image)
        ' Mapper 4 with two CHR banks, which LoadROM does not take for mapper 0.
        Dim mapper4 As String = WriteRom("EA", flags6:=&H40, chr:=New Byte(&H3FFF) {})
        Dim short_file As String = WriteRom("EA")
        ' Two bytes cannot hold the 16-byte header.
        IO.File.WriteAllBytes(short_file, {&H4E, &H45})
        Dim no_prg As String = WriteRom("EA")
        ' A valid signature with zero PRG banks is also refused as an invalid header.
        IO.File.WriteAllBytes(no_prg, Bytes("4E 45 53 1A 00 00 00 00 00 00 00 00 00 00 00 00"))
        ' The header declares one CHR bank that the file does not hold.
        Dim truncated As String = WriteRom("EA", chr:=New Byte(&H1FFF) {})
        ' The file is cut after the header and PRG, so the declared 8 KB of CHR are missing.
        IO.File.WriteAllBytes(truncated, IO.File.ReadAllBytes(truncated).Take(16 + &H4000).ToArray())
        ' Byte 7 with only its flag bits set (NES 2.0) is still mapper 0.
        Dim flags7 As String = WriteRom("EA", chr:=New Byte(&H3FFF) {})
        image = IO.File.ReadAllBytes(flags7)
        image(7) = &HB
        IO.File.WriteAllBytes(flags7, image)

        Using f As New TestForm()
            Dim shown As List(Of String) = Answering(Sub() f.LoadROM(bad))
            Assert.StartsWith("Erreur|Entête de fichier invalide.", shown.Single())
            Assert.Equal("Entête de fichier invalide.", f.labStatus.Text)
            shown = Answering(Sub() f.LoadROM(mapper4))
            Assert.Equal({"Erreur de chargement|Mapper #4 non-supporté."}, shown)
            For Each bad_header As String In {short_file, no_prg}
                shown = Answering(Sub() f.LoadROM(bad_header))
                Assert.StartsWith("Erreur|Entête de fichier invalide.", shown.Single())
            Next
            shown = Answering(Sub() f.LoadROM(truncated))
            ' A short file gets its own message and status, and leaves emulation and ROM info
            ' disabled.
            Assert.Equal({"Erreur|Le fichier '" & truncated & "' est plus court que ce qu'annonce son entête."}, shown)
            Assert.Equal("Fichier ROM incomplet.", f.labStatus.Text)
            Assert.False(f.mnuEmulation.Enabled Or f.mnuInfoROM.Enabled)
            ' No message box at all: the load succeeds.
            Assert.Empty(Answering(Sub() f.LoadROM(flags7)))
            Assert.Equal("ROM chargée avec succès (Mapper #0, NROM).", f.labStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RecentListSurvivesRestart()
        ' The recent list is kept in j_recent.ini in the program folder; Quitter writes it.
        Dim ini As String = IO.Path.Combine(Application.StartupPath, "j_recent.ini")
        Dim path As String = WriteRom("EA", chr:=New Byte(&H1FFF) {})
        Using f As New TestForm()
            f.Show()
            f.LoadROM(path)
            f.mnuQuitter.PerformClick()
        End Using
        Assert.Contains(path, IO.File.ReadAllLines(ini))

        ' A second form reads the list back on Show, into recent_files_array and the recent ROM
        ' menu.
        Using f As New TestForm()
            f.Show()
            Assert.Contains(path, f.recent_files_array)
            Assert.Contains(f.mnuRecentROM.DropDownItems.Cast(Of ToolStripItem)(), Function(item) item.Text = path)
            ' Effacer liste deletes the file.
            f.mnuRecentROM.DropDownItems.Cast(Of ToolStripItem)().Last().PerformClick()
            Assert.False(IO.File.Exists(ini))
            Assert.Empty(f.recent_files_array)
        End Using
    End Sub

    <Fact>
    Public Sub OpenFolderRunsExplorerOnTheProgramFolder()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "nesemu-explorer")
        IO.Directory.CreateDirectory(folder)
        ' The script called explorer writes its first argument to the file "called"; putting its
        ' folder first on PATH makes the command run it.
        IO.File.WriteAllText(IO.Path.Combine(folder, "explorer"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & folder & "/called" & vbLf)
        Process.Start("chmod", "+x " & folder & "/explorer").WaitForExit()
        Dim old_path As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", folder & ":" & old_path)
        Try
            Using f As New TestForm()
                f.AllerAuDossierToolStripMenuItem.PerformClick()
            End Using
            ' The process is started without waiting, so the test polls up to 50 × 100 ms for the
            ' file.
            For wait As Integer = 1 To 50
                If IO.File.Exists(folder & "/called") Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal(Application.StartupPath, IO.File.ReadAllText(folder & "/called").Trim())
        Finally
            ' PATH is process-wide, so it is restored even on failure.
            Environment.SetEnvironmentVariable("PATH", old_path)
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

End Class
