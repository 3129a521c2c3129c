' Loads fixed colour presets into the shared nes_palette array from menu clicks, and opens the
' application folder in Explorer. Each preset handler first writes its 64 colours and then updates
' the menu. It clears the check mark on every item in the mnuPaletteManager drop-down, checks its
' own item, and reports the choice in labStatus using the clicked item's caption. Last, it calls
' p.Refresh so p repaints right after the array changes. The array must accept indices 0 through
' 63 before any preset runs.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles binds this to the Sleepy Night entry. Each preset
    ''' handler rewrites all 64 entries of nes_palette, indices 0 to 63, so no colour from the
    ''' previous preset survives. Dropping an assignment would leave that index with whatever the
    ''' last preset set.
    ''' </summary>
    Private Sub mnuPalSleepyNight_Click(sender As Object, e As EventArgs) Handles mnuPalSleepyNight.Click
        ' Sleepy Night
        nes_palette(0) = Color.FromArgb(156, 157, 227)
        ' Each entry is built with Color.FromArgb(red, green, blue), so alpha stays at 255 and
        ' each channel must lie between 0 and 255, or FromArgb throws before the rest of the
        ' palette is written.
        nes_palette(1) = Color.FromArgb(25, 25, 63)
        nes_palette(2) = Color.FromArgb(48, 48, 117)
        nes_palette(3) = Color.FromArgb(41, 41, 103)
        nes_palette(4) = Color.FromArgb(86, 51, 136)
        nes_palette(5) = Color.FromArgb(43, 46, 111)
        nes_palette(6) = Color.FromArgb(131, 56, 121)
        nes_palette(7) = Color.FromArgb(144, 81, 136)
        nes_palette(8) = Color.FromArgb(86, 83, 162)
        nes_palette(9) = Color.FromArgb(69, 71, 159)
        nes_palette(10) = Color.FromArgb(60, 65, 144)
        nes_palette(11) = Color.FromArgb(63, 65, 149)
        nes_palette(12) = Color.FromArgb(60, 63, 144)
        ' Indices 13 to 15 share one dark shade, which is repeated at 29 to 31, 46 to 47 and 62 to
        ' 63. Each is its own literal, so changing that shade means editing all ten lines.
        nes_palette(13) = Color.FromArgb(12, 15, 35)
        nes_palette(14) = Color.FromArgb(12, 15, 35)
        nes_palette(15) = Color.FromArgb(12, 15, 35)
        ' Index 16 starts the second group of sixteen entries. Its value is written again,
        ' separately, at index 61.
        nes_palette(16) = Color.FromArgb(190, 194, 255)
        nes_palette(17) = Color.FromArgb(84, 89, 184)
        nes_palette(18) = Color.FromArgb(91, 94, 190)
        nes_palette(19) = Color.FromArgb(94, 98, 194)
        nes_palette(20) = Color.FromArgb(106, 111, 210)
        nes_palette(21) = Color.FromArgb(104, 109, 210)
        nes_palette(22) = Color.FromArgb(208, 126, 187)
        nes_palette(23) = Color.FromArgb(200, 136, 189)
        nes_palette(24) = Color.FromArgb(169, 149, 187)
        nes_palette(25) = Color.FromArgb(119, 131, 217)
        nes_palette(26) = Color.FromArgb(98, 103, 200)
        nes_palette(27) = Color.FromArgb(103, 106, 205)
        nes_palette(28) = Color.FromArgb(106, 111, 210)
        nes_palette(29) = Color.FromArgb(12, 15, 35)
        nes_palette(30) = Color.FromArgb(12, 15, 35)
        nes_palette(31) = Color.FromArgb(12, 15, 35)
        nes_palette(32) = Color.FromArgb(251, 253, 255)
        nes_palette(33) = Color.FromArgb(141, 144, 255)
        nes_palette(34) = Color.FromArgb(132, 137, 251)
        nes_palette(35) = Color.FromArgb(142, 147, 255)
        nes_palette(36) = Color.FromArgb(156, 160, 255)
        nes_palette(37) = Color.FromArgb(149, 152, 255)
        nes_palette(38) = Color.FromArgb(255, 184, 255)
        nes_palette(39) = Color.FromArgb(255, 205, 255)
        nes_palette(40) = Color.FromArgb(242, 232, 255)
        nes_palette(41) = Color.FromArgb(184, 213, 255)
        nes_palette(42) = Color.FromArgb(149, 152, 255)
        nes_palette(43) = Color.FromArgb(147, 151, 255)
        nes_palette(44) = Color.FromArgb(156, 160, 255)
        ' Index 45 is the only entry in the 45 to 47 run that is not the shared dark shade.
        nes_palette(45) = Color.FromArgb(76, 78, 169)
        nes_palette(46) = Color.FromArgb(12, 15, 35)
        nes_palette(47) = Color.FromArgb(12, 15, 35)
        nes_palette(48) = Color.FromArgb(240, 243, 255)
        nes_palette(49) = Color.FromArgb(213, 215, 255)
        nes_palette(50) = Color.FromArgb(187, 189, 255)
        nes_palette(51) = Color.FromArgb(195, 197, 255)
        nes_palette(52) = Color.FromArgb(202, 203, 255)
        nes_palette(53) = Color.FromArgb(199, 202, 255)
        nes_palette(54) = Color.FromArgb(197, 199, 255)
        nes_palette(55) = Color.FromArgb(223, 227, 255)
        nes_palette(56) = Color.FromArgb(223, 227, 255)
        nes_palette(57) = Color.FromArgb(242, 243, 255)
        nes_palette(58) = Color.FromArgb(232, 233, 255)
        nes_palette(59) = Color.FromArgb(235, 237, 255)
        nes_palette(60) = Color.FromArgb(237, 238, 255)
        nes_palette(61) = Color.FromArgb(190, 194, 255)
        nes_palette(62) = Color.FromArgb(12, 15, 35)
        nes_palette(63) = Color.FromArgb(12, 15, 35)
        ' The loop types every drop-down entry as ToolStripMenuItem, so mnuPaletteManager must
        ' hold only menu items. Any other ToolStripItem would raise InvalidCastException here,
        ' after nes_palette has already been rewritten.
        For Each c As ToolStripMenuItem In mnuPaletteManager.DropDownItems : c.Checked = False : Next
        ' This must come after the clearing loop, because the loop unchecks this item too.
        ' Reversing the two steps would leave no preset checked.
        mnuPalSleepyNight.Checked = True
        ' sender is typed Object, so Text is resolved at run time. It gives the caption of the
        ' clicked item, so renaming the menu entry changes this message with no code edit. A
        ' sender without a Text member would fail here.
        labStatus.Text = "Palette définie sur " & sender.Text & "."
        ' Refresh invalidates p and repaints it at once, so the new colours show before the
        ' handler returns.
        p.Refresh()
    End Sub

    Private Sub mnuPalHotDog_Click(sender As Object, e As EventArgs) Handles mnuPalHotDog.Click
        ' HotDog Stand
        nes_palette(0) = Color.FromArgb(210, 143, 49)
        ' The table keeps the same index layout as the other presets, so a given index means the
        ' same slot whichever preset is active.
        nes_palette(1) = Color.FromArgb(14, 31, 51)
        nes_palette(2) = Color.FromArgb(81, 59, 54)
        nes_palette(3) = Color.FromArgb(161, 24, 58)
        nes_palette(4) = Color.FromArgb(208, 29, 48)
        nes_palette(5) = Color.FromArgb(232, 8, 28)
        nes_palette(6) = Color.FromArgb(234, 45, 0)
        nes_palette(7) = Color.FromArgb(219, 73, 0)
        nes_palette(8) = Color.FromArgb(179, 90, 0)
        nes_palette(9) = Color.FromArgb(109, 96, 0)
        nes_palette(10) = Color.FromArgb(0, 100, 0)
        nes_palette(11) = Color.FromArgb(0, 100, 4)
        nes_palette(12) = Color.FromArgb(0, 94, 24)
        ' The shared dark shade for this preset is (43, 18, 2), repeated at 13 to 15, 29 to 31, 46
        ' to 47 and 62 to 63.
        nes_palette(13) = Color.FromArgb(43, 18, 2)
        nes_palette(14) = Color.FromArgb(43, 18, 2)
        nes_palette(15) = Color.FromArgb(43, 18, 2)
        nes_palette(16) = Color.FromArgb(255, 199, 73)
        nes_palette(17) = Color.FromArgb(0, 118, 74)
        nes_palette(18) = Color.FromArgb(151, 102, 73)
        nes_palette(19) = Color.FromArgb(223, 88, 74)
        nes_palette(20) = Color.FromArgb(255, 91, 72)
        nes_palette(21) = Color.FromArgb(255, 91, 55)
        nes_palette(22) = Color.FromArgb(255, 105, 14)
        nes_palette(23) = Color.FromArgb(255, 117, 8)
        nes_palette(24) = Color.FromArgb(229, 135, 0)
        nes_palette(25) = Color.FromArgb(178, 152, 0)
        nes_palette(26) = Color.FromArgb(0, 154, 0)
        nes_palette(27) = Color.FromArgb(0, 154, 20)
        nes_palette(28) = Color.FromArgb(0, 155, 54)
        nes_palette(29) = Color.FromArgb(43, 18, 2)
        nes_palette(30) = Color.FromArgb(43, 18, 2)
        nes_palette(31) = Color.FromArgb(43, 18, 2)
        nes_palette(32) = Color.FromArgb(255, 230, 90)
        nes_palette(33) = Color.FromArgb(182, 175, 88)
        nes_palette(34) = Color.FromArgb(219, 152, 90)
        nes_palette(35) = Color.FromArgb(255, 150, 90)
        nes_palette(36) = Color.FromArgb(255, 154, 89)
        nes_palette(37) = Color.FromArgb(255, 150, 73)
        nes_palette(38) = Color.FromArgb(255, 157, 49)
        nes_palette(39) = Color.FromArgb(255, 175, 35)
        nes_palette(40) = Color.FromArgb(255, 194, 24)
        nes_palette(41) = Color.FromArgb(227, 203, 0)
        nes_palette(42) = Color.FromArgb(128, 205, 8)
        nes_palette(43) = Color.FromArgb(110, 200, 51)
        nes_palette(44) = Color.FromArgb(71, 208, 78)
        nes_palette(45) = Color.FromArgb(145, 91, 24)
        nes_palette(46) = Color.FromArgb(43, 18, 2)
        nes_palette(47) = Color.FromArgb(43, 18, 2)
        nes_palette(48) = Color.FromArgb(255, 225, 90)
        nes_palette(49) = Color.FromArgb(255, 215, 90)
        ' Indices 50, 51 and 52 hold the same colour, and 53 and 54 change only blue. Each entry
        ' can still be edited on its own.
        nes_palette(50) = Color.FromArgb(255, 193, 90)
        nes_palette(51) = Color.FromArgb(255, 193, 90)
        nes_palette(52) = Color.FromArgb(255, 193, 90)
        nes_palette(53) = Color.FromArgb(255, 193, 81)
        nes_palette(54) = Color.FromArgb(255, 193, 70)
        nes_palette(55) = Color.FromArgb(255, 215, 69)
        nes_palette(56) = Color.FromArgb(255, 215, 69)
        nes_palette(57) = Color.FromArgb(255, 232, 69)
        nes_palette(58) = Color.FromArgb(255, 232, 69)
        nes_palette(59) = Color.FromArgb(255, 232, 80)
        nes_palette(60) = Color.FromArgb(255, 232, 90)
        ' Index 61 repeats the value at index 16, as a separate literal.
        nes_palette(61) = Color.FromArgb(255, 199, 73)
        nes_palette(62) = Color.FromArgb(43, 18, 2)
        nes_palette(63) = Color.FromArgb(43, 18, 2)
        ' Same precondition as the other presets: every drop-down entry must be a
        ' ToolStripMenuItem for this cast to succeed.
        For Each c As ToolStripMenuItem In mnuPaletteManager.DropDownItems : c.Checked = False : Next
        ' Set after the loop so this item stays the only checked preset.
        mnuPalHotDog.Checked = True
        labStatus.Text = "Palette définie sur " & sender.Text & "."
        ' Repaints p straight away so the Hot Dog colours are shown.
        p.Refresh()
    End Sub

    Private Sub mnuPalKorn_Click(sender As Object, e As EventArgs) Handles mnuPalKorn.Click
        ' Korn
        '00-07
        nes_palette(0) = Color.FromArgb(128, 128, 128)
        ' The hex headings in this handler count indices in base 16. For example, '08-0F' covers
        ' decimal 8 to 15.
        nes_palette(1) = Color.FromArgb(0, 0, 187)
        nes_palette(2) = Color.FromArgb(55, 0, 191)
        nes_palette(3) = Color.FromArgb(132, 0, 166)
        nes_palette(4) = Color.FromArgb(187, 0, 106)
        nes_palette(5) = Color.FromArgb(183, 0, 30)
        nes_palette(6) = Color.FromArgb(179, 0, 0)
        nes_palette(7) = Color.FromArgb(145, 38, 0)
        '08-0F
        nes_palette(8) = Color.FromArgb(123, 43, 0)
        nes_palette(9) = Color.FromArgb(0, 62, 0)
        nes_palette(10) = Color.FromArgb(0, 72, 13)
        nes_palette(11) = Color.FromArgb(0, 60, 34)
        nes_palette(12) = Color.FromArgb(0, 47, 102)
        ' Unlike the other presets, this dark run is not uniform: index 13 is pure black, while 14
        ' and 15 are (5, 5, 5).
        nes_palette(13) = Color.FromArgb(0, 0, 0)
        nes_palette(14) = Color.FromArgb(5, 5, 5)
        nes_palette(15) = Color.FromArgb(5, 5, 5)
        '10-17
        nes_palette(16) = Color.FromArgb(200, 200, 200)
        nes_palette(17) = Color.FromArgb(0, 89, 255)
        nes_palette(18) = Color.FromArgb(68, 60, 255)
        nes_palette(19) = Color.FromArgb(183, 51, 204)
        nes_palette(20) = Color.FromArgb(255, 52, 170)
        nes_palette(21) = Color.FromArgb(255, 55, 94)
        nes_palette(22) = Color.FromArgb(255, 55, 26)
        nes_palette(23) = Color.FromArgb(213, 75, 0)
        '18-1f
        nes_palette(24) = Color.FromArgb(196, 98, 0)
        nes_palette(25) = Color.FromArgb(60, 123, 0)
        nes_palette(26) = Color.FromArgb(29, 132, 21)
        nes_palette(27) = Color.FromArgb(0, 149, 102)
        nes_palette(28) = Color.FromArgb(0, 132, 196)
        ' Index 29 (&H1D) is (17, 17, 18), while 30 and 31 are (9, 9, 9), so the three dark
        ' entries in this row differ.
        nes_palette(29) = Color.FromArgb(17, 17, 18)
        nes_palette(30) = Color.FromArgb(9, 9, 9)
        nes_palette(31) = Color.FromArgb(9, 9, 9)
        '20-27
        nes_palette(32) = Color.FromArgb(255, 255, 255)
        nes_palette(33) = Color.FromArgb(0, 149, 255)
        nes_palette(34) = Color.FromArgb(111, 132, 255)
        nes_palette(35) = Color.FromArgb(213, 111, 255)
        nes_palette(36) = Color.FromArgb(255, 111, 153)
        ' Indices 36 and 37 hold the same pink, each as its own literal.
        nes_palette(37) = Color.FromArgb(255, 111, 153)
        nes_palette(38) = Color.FromArgb(255, 123, 89)
        nes_palette(39) = Color.FromArgb(255, 145, 95)
        '28-2f
        nes_palette(40) = Color.FromArgb(255, 162, 51)
        nes_palette(41) = Color.FromArgb(166, 191, 0)
        nes_palette(42) = Color.FromArgb(81, 217, 106)
        nes_palette(43) = Color.FromArgb(77, 213, 174)
        nes_palette(44) = Color.FromArgb(0, 217, 255)
        ' Index 45 (&H2D) is a mid grey, not one of the near-black shades that fill 46 and 47.
        nes_palette(45) = Color.FromArgb(102, 102, 102)
        nes_palette(46) = Color.FromArgb(13, 13, 13)
        nes_palette(47) = Color.FromArgb(13, 13, 13)
        '30-37
        nes_palette(48) = Color.FromArgb(255, 255, 255)
        nes_palette(49) = Color.FromArgb(132, 191, 255)
        nes_palette(50) = Color.FromArgb(187, 187, 255)
        nes_palette(51) = Color.FromArgb(208, 187, 255)
        nes_palette(52) = Color.FromArgb(255, 191, 234)
        nes_palette(53) = Color.FromArgb(255, 191, 204)
        nes_palette(54) = Color.FromArgb(255, 196, 183)
        nes_palette(55) = Color.FromArgb(255, 204, 174)
        '38-3F
        nes_palette(56) = Color.FromArgb(255, 217, 162)
        nes_palette(57) = Color.FromArgb(204, 225, 153)
        nes_palette(58) = Color.FromArgb(174, 238, 183)
        nes_palette(59) = Color.FromArgb(170, 247, 238)
        nes_palette(60) = Color.FromArgb(179, 238, 255)
        ' Index 61 (&H3D) is a light grey, not a copy of index 16 as in some other presets.
        nes_palette(61) = Color.FromArgb(221, 221, 221)
        nes_palette(62) = Color.FromArgb(17, 17, 17)
        nes_palette(63) = Color.FromArgb(17, 17, 17)

        ' The loop clears every preset's check mark, this one included, before the next line sets
        ' it again.
        For Each c As ToolStripMenuItem In mnuPaletteManager.DropDownItems : c.Checked = False : Next
        mnuPalKorn.Checked = True
        ' The caption comes from sender, so the message matches whichever item raised the click.
        labStatus.Text = "Palette définie sur " & sender.Text & "."
        ' Forces p to repaint with the Korn palette.
        p.Refresh()
    End Sub

    ''' <summary>
    ''' Opens the folder that holds the running executable in Windows Explorer.
    ''' </summary>
    Private Sub AllerAuDossierToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AllerAuDossierToolStripMenuItem.Click
        ' Any exception from starting Explorer is swallowed, so a failed launch gives the user no
        ' message.
        Try
            ' The doubled quotes put literal quotes around the path, so a folder such as C:\My App
            ' is passed as one argument. With Wait False, Shell returns without waiting, so the -1
            ' timeout has no effect.
            Shell("explorer """ & System.Windows.Forms.Application.StartupPath & """", AppWinStyle.NormalNoFocus, False, -1)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuPalMarion_Click(sender As Object, e As EventArgs) Handles mnuPalMarion.Click
        ' Marion
        nes_palette(0) = Color.FromArgb(172, 145, 124)
        ' Marion repeats several colours within the table, but each repeat is a separate literal.
        nes_palette(1) = Color.FromArgb(37, 40, 55)
        nes_palette(2) = Color.FromArgb(38, 45, 71)
        nes_palette(3) = Color.FromArgb(49, 21, 36)
        nes_palette(4) = Color.FromArgb(69, 24, 45)
        nes_palette(5) = Color.FromArgb(107, 37, 35)
        nes_palette(6) = Color.FromArgb(136, 43, 41)
        ' Index 7 repeats the colour at index 3.
        nes_palette(7) = Color.FromArgb(49, 21, 36)
        nes_palette(8) = Color.FromArgb(45, 25, 24)
        nes_palette(9) = Color.FromArgb(40, 40, 0)
        nes_palette(10) = Color.FromArgb(20, 44, 0)
        nes_palette(11) = Color.FromArgb(8, 44, 0)
        nes_palette(12) = Color.FromArgb(98, 90, 88)
        ' The shared dark shade for this preset is (57, 33, 46), repeated at 13 to 15, 29 to 31,
        ' 46 to 47 and 62 to 63.
        nes_palette(13) = Color.FromArgb(57, 33, 46)
        nes_palette(14) = Color.FromArgb(57, 33, 46)
        nes_palette(15) = Color.FromArgb(57, 33, 46)
        nes_palette(16) = Color.FromArgb(186, 162, 158)
        nes_palette(17) = Color.FromArgb(57, 84, 173)
        ' Index 18 repeats the colour at index 17.
        nes_palette(18) = Color.FromArgb(57, 84, 173)
        nes_palette(19) = Color.FromArgb(78, 43, 47)
        nes_palette(20) = Color.FromArgb(118, 52, 54)
        nes_palette(21) = Color.FromArgb(157, 80, 90)
        nes_palette(22) = Color.FromArgb(162, 63, 66)
        ' Index 23 repeats the colour at index 19.
        nes_palette(23) = Color.FromArgb(78, 43, 47)
        nes_palette(24) = Color.FromArgb(80, 38, 24)
        nes_palette(25) = Color.FromArgb(96, 95, 0)
        nes_palette(26) = Color.FromArgb(44, 98, 0)
        nes_palette(27) = Color.FromArgb(12, 98, 0)
        nes_palette(28) = Color.FromArgb(119, 109, 107)
        nes_palette(29) = Color.FromArgb(57, 33, 46)
        nes_palette(30) = Color.FromArgb(57, 33, 46)
        nes_palette(31) = Color.FromArgb(57, 33, 46)
        nes_palette(32) = Color.FromArgb(228, 248, 255)
        nes_palette(33) = Color.FromArgb(110, 136, 161)
        nes_palette(34) = Color.FromArgb(139, 139, 255)
        nes_palette(35) = Color.FromArgb(107, 56, 52)
        nes_palette(36) = Color.FromArgb(178, 113, 93)
        nes_palette(37) = Color.FromArgb(187, 123, 111)
        nes_palette(38) = Color.FromArgb(183, 112, 90)
        nes_palette(39) = Color.FromArgb(191, 94, 41)
        nes_palette(40) = Color.FromArgb(123, 67, 42)
        nes_palette(41) = Color.FromArgb(184, 178, 0)
        nes_palette(42) = Color.FromArgb(106, 187, 19)
        nes_palette(43) = Color.FromArgb(24, 176, 24)
        nes_palette(44) = Color.FromArgb(165, 159, 159)
        nes_palette(45) = Color.FromArgb(77, 77, 77)
        nes_palette(46) = Color.FromArgb(57, 33, 46)
        nes_palette(47) = Color.FromArgb(57, 33, 46)
        ' Index 48 repeats the colour at index 32.
        nes_palette(48) = Color.FromArgb(228, 248, 255)
        nes_palette(49) = Color.FromArgb(188, 225, 255)
        nes_palette(50) = Color.FromArgb(191, 191, 255)
        nes_palette(51) = Color.FromArgb(149, 87, 72)
        nes_palette(52) = Color.FromArgb(194, 153, 131)
        nes_palette(53) = Color.FromArgb(202, 160, 138)
        nes_palette(54) = Color.FromArgb(199, 161, 138)
        nes_palette(55) = Color.FromArgb(221, 189, 174)
        nes_palette(56) = Color.FromArgb(171, 98, 65)
        nes_palette(57) = Color.FromArgb(253, 255, 155)
        nes_palette(58) = Color.FromArgb(200, 255, 155)
        nes_palette(59) = Color.FromArgb(155, 255, 165)
        nes_palette(60) = Color.FromArgb(180, 175, 172)
        ' Index 61 repeats the colour at index 0, not the one at 16 as in some other presets.
        nes_palette(61) = Color.FromArgb(172, 145, 124)
        nes_palette(62) = Color.FromArgb(57, 33, 46)
        nes_palette(63) = Color.FromArgb(57, 33, 46)
        ' Every drop-down entry must be a ToolStripMenuItem for this cast; the loop also clears
        ' this item's own check mark.
        For Each c As ToolStripMenuItem In mnuPaletteManager.DropDownItems : c.Checked = False : Next
        ' Set after the loop, so Marion ends up as the only checked preset.
        mnuPalMarion.Checked = True
        ' The status message takes its name from the clicked item's caption, resolved at run time.
        labStatus.Text = "Palette définie sur " & sender.Text & "."
        ' Repaints p so the Marion colours appear at once.
        p.Refresh()
    End Sub

End Class
