Imports NESEMU.NESMOD

Public Class PpuTests

    ''' <summary>
    ''' A ROM that sets the backdrop $0F, background colour 1 $16 and sprite colour 1 $2A, puts tile
    ''' 1 (solid colour 1 in CHR) at row 1 column 1 and sprite 0 (tile 1) at X 128, Y 64, then turns
    ''' rendering on.
    ''' </summary>
    Private Function LoadScene(f As Form1) As String
        ' CHR bytes 16-23 are tile 1's low bit plane; all ones with a zero high plane make every
        ' pixel of tile 1 colour 1.
        Dim chr(&H1FFF) As Byte
        For r As Integer = 16 To 23
            chr(r) = &HFF
        Next
        ' The program writes $0F and $16 to $3F00-$3F01 and $2A to $3F11 through $2006/$2007, puts
        ' tile 1 at name table $2021 (row 1, column 1), fills sprite 0 through $2003/$2004 with Y
        ' $40, tile 1, attribute 0 and X $80, zeroes the scroll, writes $1E to $2001 and loops on
        ' its own JMP at $C058.
        Dim path As String = WriteRom(
            "A9 3F 8D 06 20 A9 00 8D 06 20 A9 0F 8D 07 20 A9 16 8D 07 20 " &
            "A9 3F 8D 06 20 A9 11 8D 06 20 A9 2A 8D 07 20 " &
            "A9 20 8D 06 20 A9 21 8D 06 20 A9 01 8D 07 20 " &
            "A9 00 8D 03 20 A9 40 8D 04 20 A9 01 8D 04 20 A9 00 8D 04 20 A9 80 8D 04 20 " &
            "A9 00 8D 05 20 8D 05 20 A9 1E 8D 01 20 4C 58 C0", chr:=chr)
        f.LoadROM(path)
        ' Two single frames: the setup runs in the first and the second renders with it; leaving
        ' step mode then keeps that frame on screen.
        f.mnuStepbyStep.PerformClick()
        f.mnuNextframe.PerformClick()
        f.mnuNextframe.PerformClick()
        f.mnuStepbyStep.PerformClick()
        Return path
    End Function

    <Fact>
    Public Sub DrawsRomThroughTheFrameLoop()
        Using f As New TestForm()
            LoadScene(f)
            Assert.Equal({&H16, &H16, &HF, &H2A, &HF}, {nes_frame(8 * 256 + 8), nes_frame(15 * 256 + 15), nes_frame(16 * 256 + 8), nes_frame(65 * 256 + 128), nes_frame(64 * 256 + 128)})
            ' ShownColour samples the painted control, so these check that the indices became
            ' nes_palette colours on screen.
            Assert.Equal(nes_palette(&H16), ShownColour(f, 12, 12))
            Assert.Equal(nes_palette(&H2A), ShownColour(f, 130, 68))
            Assert.Equal(nes_palette(&HF), ShownColour(f, 200, 200))
        End Using
    End Sub

    <Fact>
    Public Sub PalettePresetRecoloursTheHeldFrame()
        Using f As New TestForm()
            LoadScene(f)
            f.mnuPalFCEUX.PerformClick()
            ' The preset changes the colour painted for index $16 without rendering again:
            ' nes_frame still holds $16.
            Assert.Equal(Color.FromArgb(216, 40, 0), ShownColour(f, 12, 12))
            Assert.Equal(&H16, nes_frame(8 * 256 + 8))
            f.mnuPalNewJade.PerformClick()
        End Using
    End Sub

    ''' <summary>
    ''' Tile 1 (colour 1) on the left half of the screen, the sprites given as {Y, tile, attribute,
    ''' X} and rendering on; the program ORs every $2002 read into $00.
    ''' </summary>
    Private Sub Scene(ParamArray sprites()() As Integer)
        ' The program reads $2002, ORs it into $00 and stores it back in a loop, so $00 gathers
        ' every status bit set during the frame, including sprite 0 hit ($40) and overflow ($20).
        Boot("AD 02 20 05 00 85 00 4C 00 C0")
        ' Tile 1 is solid colour 1 as in LoadScene; columns 0-15 of all 30 name table rows use it,
        ' so x 0-127 is opaque background and x 128-255 is backdrop.
        For r As Integer = 16 To 23
            nes_vram(r) = &HFF
        Next
        For row As Integer = 0 To 29
            For col As Integer = 0 To 15
                nes_vram(&H2000 + row * 32 + col) = 1
            Next
        Next
        nes_vram(&H3F00) = &HF : nes_vram(&H3F01) = &H16 : nes_vram(&H3F11) = &H2A
        ' Y $FF places every unused sprite below the screen.
        For i As Integer = 0 To 255
            nes_spr_ram(i) = &HFF
        Next
        For i As Integer = 0 To sprites.Length - 1
            For b As Integer = 0 To 3
                nes_spr_ram(i * 4 + b) = sprites(i)(b)
            Next
        Next
        ppu_mask = &H1E
        NESROMInfo.IsLoaded = True
    End Sub

    <Fact>
    Public Sub ScrollAndAddressShareOneLatch()
        Boot("EA")
        ' First write: the low 3 bits of $7D give fine X 5, and $7D >> 3 = $0F becomes coarse X in
        ' t.
        WriteMem(&H2005, &H7D)
        Assert.Equal({5, &HF}, {ppu_x, ppu_t And &H1F})
        ' Reading $2002 resets the shared write latch, so the next $2005 write is again an X
        ' write: $5E gives fine X 6.
        ReadMem(&H2002)
        WriteMem(&H2005, &H5E)
        Assert.Equal(6, ppu_x)
        ' Second write: $3D gives fine Y 5 in t bits 12-14 and coarse Y 7 in bits 5-9; the latch
        ' is back at first write, so the $2006 pair below is $21 then $08.
        WriteMem(&H2005, &H3D)
        Assert.Equal({5, 7}, {(ppu_t >> 12) And 7, (ppu_t >> 5) And 31})
        ' $2000 bits 0-1 go into t bits 10-11.
        WriteMem(&H2000, 3)
        Assert.Equal(3, (ppu_t >> 10) And 3)
        WriteMem(&H2006, &H21)
        WriteMem(&H2006, &H8)
        Assert.Equal(&H2108, ppu_v)
    End Sub

    <Fact>
    Public Sub DataPortBuffersReadsAndMirrorsThePalette()
        Dim chr_banks As Integer = NESROMInfo.CHR_Banks
        Try
            Boot("EA")
            For Each b As Integer In {&H20, 0, &HAA, &HBB}
                WriteMem(If(b = &HAA Or b = &HBB, &H2007, &H2006), b)
            Next
            WriteMem(&H2006, &H20) : WriteMem(&H2006, 0)
            ' Reads below palette space return the buffered byte from the previous read, so the
            ' first read gives the old buffer, here 0, and each later read is one byte behind.
            Assert.Equal({0, &HAA, &HBB}, {ReadMem(&H2007), ReadMem(&H2007), ReadMem(&H2007)})
            ' Palette: read at once; $3F10 is $3F00 and $3F14 is $3F04.
            WriteMem(&H2006, &H3F) : WriteMem(&H2006, &H10) : WriteMem(&H2007, &H15)
            WriteMem(&H2006, &H3F) : WriteMem(&H2006, &H4) : WriteMem(&H2007, &H16)
            WriteMem(&H2006, &H3F) : WriteMem(&H2006, 0)
            Assert.Equal(&H15, ReadMem(&H2007))
            WriteMem(&H2006, &H3F) : WriteMem(&H2006, &H14)
            Assert.Equal(&H16, ReadMem(&H2007))
            ' Increment 32, and pattern tables written only as CHR RAM.
            WriteMem(&H2000, 4)
            WriteMem(&H2006, 0) : WriteMem(&H2006, 0)
            ' With no CHR banks the pattern table is RAM and accepts the write; with one bank it
            ' is ROM and $20 stays 0.
            NESROMInfo.CHR_Banks = 0
            WriteMem(&H2007, &H55)
            NESROMInfo.CHR_Banks = 1
            WriteMem(&H2007, &H66)
            Assert.Equal({CByte(&H55), CByte(0), &H40}, {nes_vram(0), nes_vram(&H20), ppu_v})
        Finally
            NESROMInfo.CHR_Banks = chr_banks
        End Try
    End Sub

    <Fact>
    Public Sub EachMirroringModeMapsTheNameTables()
        Try
            NESROMInfo.Mirroring = NESMIR.Horizontal
            SetMirroring()
            ' Horizontal: $2400 shares $2000's table and $2C00 shares $2800's, stored at $2400;
            ' $3000 mirrors $2000.
            Assert.Equal({&H2000, &H2000, &H2400, &H2400, &H2000}, {VramIndex(&H2000), VramIndex(&H2400), VramIndex(&H2800), VramIndex(&H2C00), VramIndex(&H3000)})
            NESROMInfo.Mirroring = NESMIR.Vertical
            SetMirroring()
            ' Vertical: $2800 reuses $2000 and $2C00 reuses $2400.
            Assert.Equal({&H2000, &H2400, &H2000, &H2400}, {VramIndex(&H2000), VramIndex(&H2400), VramIndex(&H2800), VramIndex(&H2C00)})
            NESROMInfo.Mirroring = NESMIR.FourScreen
            SetMirroring()
            ' Four-screen keeps each table, and the offset inside it, as given.
            Assert.Equal({&H2000, &H2400, &H2800, &H2C05}, {VramIndex(&H2000), VramIndex(&H2400), VramIndex(&H2800), VramIndex(&H2C05)})
        Finally
            ' Mirroring is shared state, so horizontal mapping is set again even if an assertion
            ' fails.
            NESROMInfo.Mirroring = NESMIR.Horizontal
            SetMirroring()
        End Try
    End Sub

    <Fact>
    Public Sub SpriteZeroHitsOnlyOverOpaqueBackground()
        Scene({49, 1, 0, 100})
        EmulateFrame()
        Assert.Equal(&H40, nes_ram(0) And &H40)
        ' At X 200 it covers only backdrop, so no hit is reported; Scene boots fresh memory, so
        ' $00 starts at 0.
        Scene({49, 1, 0, 200})
        EmulateFrame()
        Assert.Equal(0, nes_ram(0) And &H40)
    End Sub

    <Fact>
    Public Sub EightSpritesALine()
        Scene(Enumerable.Range(0, 9).Select(Function(i) {20, 1, 0, i * 10 + 140}).ToArray())
        EmulateFrame()
        Assert.Equal({&H2A, &HF}, {nes_frame(21 * 256 + 215), nes_frame(21 * 256 + 225)})
        Assert.Equal(&H20, nes_ram(0) And &H20)
    End Sub

    <Fact>
    Public Sub PriorityAndDisplayTogglesActOnThePicture()
        Using f As New TestForm()
            ' Two sprites with the priority bit set: over the background and over nothing.
            Scene({49, 1, &H20, 100}, {49, 1, &H20, 200})
            Dim look As Func(Of Integer()) = Function()
                                                 EmulateFrame()
                                                 Return {nes_frame(50 * 256 + 100), nes_frame(50 * 256 + 200), nes_frame(10 * 256 + 10)}
                                             End Function
            ' By default both sprites show; with mnuSprPriority on, the one over background is
            ' hidden behind it. Each toggle is clicked again to restore it.
            Assert.Equal({&H2A, &H2A, &H16}, look())
            f.mnuSprPriority.PerformClick()
            Assert.Equal({&H16, &H2A, &H16}, look())
            f.mnuSprPriority.PerformClick()
            ' Without background, (10,10) shows the backdrop; without sprites, x 100 shows
            ' background and x 200 backdrop.
            f.mnuDisplayBg.PerformClick()
            Assert.Equal({&H2A, &H2A, &HF}, look())
            f.mnuDisplayBg.PerformClick()
            f.mnuDisplayFg.PerformClick()
            Assert.Equal({&H16, &HF, &H16}, look())
            f.mnuDisplayFg.PerformClick()
            ' Spoofed: palette RAM addresses in place of colours.
            f.mnuSpoofNESpalette.PerformClick()
            ' Spoofed output gives the palette RAM address: $11 for sprite colour 1 and 1 for
            ' background colour 1.
            Assert.Equal({&H11, &H11, 1}, look())
            f.mnuSpoofNESpalette.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub MonochromeAndPaletteViewsOnThePaint()
        Using f As New TestForm()
            Scene()
            EmulateFrame()
            ' Checked is set directly and read when ShownColour paints; monochrome shows $16 as
            ' $10, its value with the low four bits cleared.
            f.mnuPalMonochrome.Checked = True
            Assert.Equal(nes_palette(&H10), ShownColour(f, 10, 10))
            f.mnuPalMonochrome.Checked = False
            Assert.Equal(nes_palette(&H16), ShownColour(f, 10, 10))
            ' Colour 9 is cell (1, 1) of the 8×8 grid; palette RAM entry 1 is the strip's second cell.
            f.mnuShowPalette.PerformClick()
            ' The palette view is an 8×8 grid of the 64 colours, each cell 32 × 30 NES pixels, so
            ' (48,45) is column 1, row 1, index 9.
            Assert.Equal(nes_palette(9), ShownColour(f, 48, 45))
            f.mnuShowPalette.PerformClick()
            f.mnuNESpalette.PerformClick()
            ' The palette RAM strip runs along the bottom; x 12 falls in its second cell, entry 1,
            ' which holds $16.
            Assert.Equal(nes_palette(&H16), ShownColour(f, 12, 239))
            f.mnuNESpalette.PerformClick()
        End Using
    End Sub

End Class
