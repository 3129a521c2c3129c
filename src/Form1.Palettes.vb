Imports NESEMU.NESMOD

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Palette
    Private Sub mnuPalLegacyJade_Click(sender As Object, e As EventArgs) Handles mnuPalLegacyJade.Click
        ' Legacy preset. All 64 entries, 0 to 63, are written because nothing clears the table
        ' first, so an entry left out would keep the colour of the preset chosen before. The
        ' three-argument Color.FromArgb sets alpha to 255 and throws ArgumentException if any
        ' component is outside 0 to 255.
        nes_palette(0) = Color.FromArgb(92, 92, 92)
        ' Index 63 is written further down, so nes_palette must have at least 64 slots. A shorter
        ' array would raise IndexOutOfRangeException partway through, with the lower entries
        ' already replaced and the tick, status text and Refresh call all skipped.
        nes_palette(1) = Color.FromArgb(0, 32, 92)
        nes_palette(2) = Color.FromArgb(16, 32, 128)
        nes_palette(3) = Color.FromArgb(64, 16, 128)
        nes_palette(4) = Color.FromArgb(92, 16, 92)
        nes_palette(5) = Color.FromArgb(128, 16, 64)
        nes_palette(6) = Color.FromArgb(128, 16, 8)
        nes_palette(7) = Color.FromArgb(128, 32, 0)
        nes_palette(8) = Color.FromArgb(64, 32, 0)
        nes_palette(9) = Color.FromArgb(16, 64, 0)
        nes_palette(10) = Color.FromArgb(0, 64, 0)
        nes_palette(11) = Color.FromArgb(8, 64, 16)
        nes_palette(12) = Color.FromArgb(8, 64, 64)
        ' In this preset entries 13, 14, 15, 29, 30, 31, 46, 47, 62 and 63 are pure black. Entries
        ' 45 and 61 are greys instead.
        nes_palette(13) = Color.FromArgb(0, 0, 0)
        nes_palette(14) = Color.FromArgb(0, 0, 0)
        nes_palette(15) = Color.FromArgb(0, 0, 0)
        ' Entry 16 opens the second group of sixteen. Each group starts with a grey or near-white:
        ' 92 at 0, 192 at 16, and 250,250,255 at 32 and 48. The same position in later groups
        ' tends to carry a lighter form of the same hue. For example, 1, 17, 33 and 49 go from
        ' 0,32,92 to 192,225,255.
        nes_palette(16) = Color.FromArgb(192, 192, 192)
        nes_palette(17) = Color.FromArgb(16, 92, 128)
        nes_palette(18) = Color.FromArgb(64, 92, 192)
        nes_palette(19) = Color.FromArgb(128, 64, 192)
        nes_palette(20) = Color.FromArgb(192, 64, 192)
        nes_palette(21) = Color.FromArgb(192, 64, 128)
        nes_palette(22) = Color.FromArgb(192, 64, 32)
        nes_palette(23) = Color.FromArgb(192, 64, 8)
        nes_palette(24) = Color.FromArgb(92, 92, 8)
        nes_palette(25) = Color.FromArgb(64, 92, 8)
        nes_palette(26) = Color.FromArgb(8, 128, 8)
        nes_palette(27) = Color.FromArgb(0, 128, 64)
        nes_palette(28) = Color.FromArgb(0, 128, 128)
        nes_palette(29) = Color.FromArgb(0, 0, 0)
        nes_palette(30) = Color.FromArgb(0, 0, 0)
        nes_palette(31) = Color.FromArgb(0, 0, 0)
        ' 250,250,255 carries a slight blue tint rather than pure white. Entry 48 repeats it, so
        ' indices 32 and 48 look the same on screen under this preset.
        nes_palette(32) = Color.FromArgb(250, 250, 255)
        nes_palette(33) = Color.FromArgb(92, 192, 255)
        nes_palette(34) = Color.FromArgb(128, 128, 255)
        nes_palette(35) = Color.FromArgb(192, 128, 255)
        nes_palette(36) = Color.FromArgb(255, 128, 255)
        nes_palette(37) = Color.FromArgb(255, 128, 192)
        nes_palette(38) = Color.FromArgb(255, 128, 128)
        nes_palette(39) = Color.FromArgb(255, 192, 64)
        nes_palette(40) = Color.FromArgb(192, 192, 32)
        nes_palette(41) = Color.FromArgb(128, 192, 32)
        nes_palette(42) = Color.FromArgb(92, 192, 92)
        nes_palette(43) = Color.FromArgb(64, 192, 128)
        nes_palette(44) = Color.FromArgb(64, 192, 192)
        ' Entry 45 is a dark grey at 64 per channel, well below the grey of 92 at index 0. A
        ' picture that uses both indices therefore still shows two separate greys here.
        nes_palette(45) = Color.FromArgb(64, 64, 64)
        nes_palette(46) = Color.FromArgb(0, 0, 0)
        nes_palette(47) = Color.FromArgb(0, 0, 0)
        nes_palette(48) = Color.FromArgb(250, 250, 255)
        nes_palette(49) = Color.FromArgb(192, 225, 255)
        nes_palette(50) = Color.FromArgb(192, 192, 255)
        nes_palette(51) = Color.FromArgb(225, 192, 255)
        nes_palette(52) = Color.FromArgb(255, 192, 255)
        nes_palette(53) = Color.FromArgb(255, 192, 225)
        nes_palette(54) = Color.FromArgb(255, 192, 192)
        nes_palette(55) = Color.FromArgb(255, 225, 192)
        nes_palette(56) = Color.FromArgb(225, 225, 192)
        nes_palette(57) = Color.FromArgb(192, 225, 192)
        nes_palette(58) = Color.FromArgb(192, 255, 192)
        nes_palette(59) = Color.FromArgb(192, 255, 225)
        nes_palette(60) = Color.FromArgb(192, 255, 255)
        ' Entry 61 equals entry 16 at 192,192,192. Under this preset those two indices can't be
        ' told apart, even though they differ under Mercury (221 against 200).
        nes_palette(61) = Color.FromArgb(192, 192, 192)
        nes_palette(62) = Color.FromArgb(0, 0, 0)
        nes_palette(63) = Color.FromArgb(0, 0, 0)
        ' Clearing every tick before setting this one leaves exactly one palette ticked. Swapping
        ' the two steps would leave nothing ticked.
        For Each menu As ToolStripMenuItem In Me.mnuPaletteManager.DropDownItems
            ' The loop casts each dropdown item to ToolStripMenuItem as it reaches it. An entry of
            ' another type, such as a separator, would raise InvalidCastException here. By then
            ' the table has already been replaced, but the tick, status text and Refresh call
            ' would not run.
            menu.Checked = False
        Next
        ' The tick goes through the field, while the status caption below comes from sender. The
        ' two refer to the same item only as long as this handler is wired to mnuPalLegacyJade
        ' alone, as its Handles clause shows.
        mnuPalLegacyJade.Checked = True
        ' sender is the clicked menu item and is read late-bound, so the message shows that item's
        ' caption and follows any rename of the entry. Late binding needs Option Strict Off, and a
        ' sender with no Text member would fail only at run time.
        labStatus.Text = "Palette définie sur " & sender.Text & "."
        ' Refresh repaints at once instead of waiting for the next invalidation. It comes last so
        ' the repaint sees the complete new table rather than a mix of two presets.
        p.Refresh()
    End Sub
    ''' <summary>
    ''' Mercury preset. Its dark entries are mostly near-black rather than pure black: 14 and 15 are
    ''' 5, 30 and 31 are 9, 47 is 13, and 29, 62 and 63 are 17. Entry 46 is mid-grey 128, so a
    ''' picture using those indices looks noticeably different from the legacy and accurate presets.
    ''' </summary>
    Private Sub mnuPalMercury_Click(sender As Object, e As EventArgs) Handles mnuPalMercury.Click
        ' Entry 0 is 128,128,128, the same grey as entry 46. A picture using indices 0 and 46
        ' therefore shows one colour under Mercury, where the legacy preset shows grey 92 and
        ' black.
        nes_palette(0) = Color.FromArgb(128, 128, 128)
        nes_palette(1) = Color.FromArgb(0, 0, 187)
        nes_palette(2) = Color.FromArgb(55, 0, 191)
        nes_palette(3) = Color.FromArgb(8, 0, 166)
        nes_palette(4) = Color.FromArgb(187, 0, 106)
        nes_palette(5) = Color.FromArgb(183, 0, 30)
        nes_palette(6) = Color.FromArgb(179, 0, 0)
        nes_palette(7) = Color.FromArgb(145, 38, 0)
        nes_palette(8) = Color.FromArgb(123, 43, 0)
        nes_palette(9) = Color.FromArgb(0, 62, 0)
        nes_palette(10) = Color.FromArgb(0, 72, 13)
        nes_palette(11) = Color.FromArgb(0, 60, 34)
        nes_palette(12) = Color.FromArgb(0, 47, 102)
        nes_palette(13) = Color.FromArgb(0, 0, 0)
        ' Entry 13 is pure black while 14 and 15 are only 5 per channel above it. Pixels drawn
        ' with index 13 next to index 14 are almost impossible to tell apart.
        nes_palette(14) = Color.FromArgb(5, 5, 5)
        nes_palette(15) = Color.FromArgb(5, 5, 5)
        nes_palette(16) = Color.FromArgb(200, 200, 200)
        nes_palette(17) = Color.FromArgb(0, 89, 255)
        nes_palette(18) = Color.FromArgb(68, 60, 255)
        nes_palette(19) = Color.FromArgb(183, 51, 204)
        nes_palette(20) = Color.FromArgb(255, 51, 170)
        nes_palette(21) = Color.FromArgb(255, 55, 94)
        nes_palette(22) = Color.FromArgb(255, 55, 26)
        nes_palette(23) = Color.FromArgb(213, 75, 0)
        nes_palette(24) = Color.FromArgb(196, 98, 0)
        nes_palette(25) = Color.FromArgb(60, 123, 0)
        nes_palette(26) = Color.FromArgb(30, 132, 21)
        nes_palette(27) = Color.FromArgb(0, 149, 102)
        nes_palette(28) = Color.FromArgb(0, 132, 196)
        nes_palette(29) = Color.FromArgb(17, 17, 17)
        nes_palette(30) = Color.FromArgb(9, 9, 9)
        nes_palette(31) = Color.FromArgb(9, 9, 9)
        ' Entries 32 and 48 are both pure white here, so those two indices render the same. In the
        ' legacy preset they share 250,250,255 instead.
        nes_palette(32) = Color.FromArgb(255, 255, 255)
        nes_palette(33) = Color.FromArgb(0, 149, 255)
        nes_palette(34) = Color.FromArgb(111, 132, 255)
        nes_palette(35) = Color.FromArgb(213, 111, 255)
        nes_palette(36) = Color.FromArgb(255, 119, 204)
        nes_palette(37) = Color.FromArgb(255, 111, 153)
        nes_palette(38) = Color.FromArgb(255, 123, 89)
        nes_palette(39) = Color.FromArgb(255, 145, 95)
        nes_palette(40) = Color.FromArgb(255, 162, 51)
        nes_palette(41) = Color.FromArgb(166, 191, 0)
        nes_palette(42) = Color.FromArgb(81, 217, 106)
        nes_palette(43) = Color.FromArgb(77, 213, 169)
        nes_palette(44) = Color.FromArgb(0, 217, 255)
        nes_palette(45) = Color.FromArgb(102, 102, 102)
        nes_palette(46) = Color.FromArgb(128, 128, 128)
        nes_palette(47) = Color.FromArgb(13, 13, 13)
        nes_palette(48) = Color.FromArgb(255, 255, 255)
        nes_palette(49) = Color.FromArgb(132, 191, 255)
        nes_palette(50) = Color.FromArgb(187, 187, 255)
        nes_palette(51) = Color.FromArgb(208, 187, 255)
        nes_palette(52) = Color.FromArgb(255, 191, 234)
        nes_palette(53) = Color.FromArgb(255, 191, 204)
        nes_palette(54) = Color.FromArgb(255, 196, 183)
        nes_palette(55) = Color.FromArgb(255, 204, 174)
        nes_palette(56) = Color.FromArgb(255, 217, 162)
        nes_palette(57) = Color.FromArgb(204, 225, 153)
        nes_palette(58) = Color.FromArgb(174, 238, 183)
        nes_palette(59) = Color.FromArgb(170, 247, 238)
        nes_palette(60) = Color.FromArgb(179, 238, 255)
        ' The greys at 0, 16, 45 and 61 run 128, 200, 102 and 221. That makes 61 the lightest grey
        ' and 45 the darkest non-black neutral in this preset.
        nes_palette(61) = Color.FromArgb(221, 221, 221)
        nes_palette(62) = Color.FromArgb(17, 17, 17)
        nes_palette(63) = Color.FromArgb(17, 17, 17)
        ' This tick, status and redraw sequence is repeated in all four handlers, so a change to
        ' it has to be made in each one.
        For Each menu As ToolStripMenuItem In Me.mnuPaletteManager.DropDownItems
            menu.Checked = False
        Next
        ' The tick is set only after the loop has cleared every item. Clicking Mercury twice
        ' therefore still leaves just this one entry ticked.
        mnuPalMercury.Checked = True
        labStatus.Text = "Palette définie sur " & sender.Text & "."
        p.Refresh()
    End Sub
    ''' <summary>
    ''' Accurate preset. Like the others, it writes all 64 entries so nothing from the previous
    ''' preset survives. Entries 13 to 15, 29 to 31, 46, 47, 62 and 63 are pure black, and 45 and 61
    ''' are greys.
    ''' </summary>
    Private Sub mnuPalAccurate_Click(sender As Object, e As EventArgs) Handles mnuPalAccurate.Click
        ' The greys in this preset are 110 at 0, 199 at 16, 76 at 45 and 197 at 61. Entries 16 and
        ' 61 differ by only 2 per channel, so they look almost the same.
        nes_palette(0) = Color.FromArgb(110, 110, 110)
        nes_palette(1) = Color.FromArgb(0, 10, 176)
        nes_palette(2) = Color.FromArgb(24, 0, 154)
        nes_palette(3) = Color.FromArgb(55, 0, 135)
        nes_palette(4) = Color.FromArgb(89, 0, 88)
        nes_palette(5) = Color.FromArgb(90, 0, 9)
        nes_palette(6) = Color.FromArgb(77, 2, 0)
        nes_palette(7) = Color.FromArgb(49, 26, 0)
        nes_palette(8) = Color.FromArgb(17, 54, 0)
        nes_palette(9) = Color.FromArgb(0, 69, 0)
        nes_palette(10) = Color.FromArgb(0, 73, 0)
        nes_palette(11) = Color.FromArgb(0, 60, 20)
        nes_palette(12) = Color.FromArgb(0, 45, 94)
        nes_palette(13) = Color.FromArgb(0, 0, 0)
        nes_palette(14) = Color.FromArgb(0, 0, 0)
        nes_palette(15) = Color.FromArgb(0, 0, 0)
        nes_palette(16) = Color.FromArgb(199, 199, 199)
        nes_palette(17) = Color.FromArgb(3, 77, 255)
        nes_palette(18) = Color.FromArgb(83, 40, 254)
        nes_palette(19) = Color.FromArgb(130, 19, 244)
        nes_palette(20) = Color.FromArgb(175, 15, 190)
        nes_palette(21) = Color.FromArgb(181, 18, 88)
        nes_palette(22) = Color.FromArgb(166, 49, 0)
        nes_palette(23) = Color.FromArgb(130, 83, 0)
        nes_palette(24) = Color.FromArgb(88, 119, 0)
        nes_palette(25) = Color.FromArgb(20, 142, 0)
        nes_palette(26) = Color.FromArgb(0, 148, 0)
        nes_palette(27) = Color.FromArgb(0, 136, 70)
        nes_palette(28) = Color.FromArgb(0, 125, 180)
        nes_palette(29) = Color.FromArgb(0, 0, 0)
        nes_palette(30) = Color.FromArgb(0, 0, 0)
        nes_palette(31) = Color.FromArgb(0, 0, 0)
        ' Entries 32 and 48 are both 255,255,255, so as in Mercury those two indices give
        ' identical pixels.
        nes_palette(32) = Color.FromArgb(255, 255, 255)
        nes_palette(33) = Color.FromArgb(96, 175, 255)
        nes_palette(34) = Color.FromArgb(155, 134, 255)
        nes_palette(35) = Color.FromArgb(204, 111, 254)
        nes_palette(36) = Color.FromArgb(253, 104, 254)
        nes_palette(37) = Color.FromArgb(254, 104, 203)
        nes_palette(38) = Color.FromArgb(254, 131, 88)
        nes_palette(39) = Color.FromArgb(228, 162, 16)
        nes_palette(40) = Color.FromArgb(190, 200, 0)
        nes_palette(41) = Color.FromArgb(112, 232, 0)
        nes_palette(42) = Color.FromArgb(73, 236, 53)
        nes_palette(43) = Color.FromArgb(56, 229, 134)
        nes_palette(44) = Color.FromArgb(49, 221, 239)
        ' Entry 45 at 76 is darker than entry 0 at 110. Index 45 is therefore the darkest
        ' non-black grey here, while under the legacy preset it is 64.
        nes_palette(45) = Color.FromArgb(76, 76, 76)
        nes_palette(46) = Color.FromArgb(0, 0, 0)
        nes_palette(47) = Color.FromArgb(0, 0, 0)
        nes_palette(48) = Color.FromArgb(255, 255, 255)
        nes_palette(49) = Color.FromArgb(198, 239, 255)
        nes_palette(50) = Color.FromArgb(229, 222, 255)
        nes_palette(51) = Color.FromArgb(248, 213, 255)
        nes_palette(52) = Color.FromArgb(255, 209, 255)
        nes_palette(53) = Color.FromArgb(255, 209, 250)
        nes_palette(54) = Color.FromArgb(255, 221, 201)
        nes_palette(55) = Color.FromArgb(254, 233, 172)
        nes_palette(56) = Color.FromArgb(245, 249, 137)
        nes_palette(57) = Color.FromArgb(207, 255, 129)
        nes_palette(58) = Color.FromArgb(195, 255, 185)
        nes_palette(59) = Color.FromArgb(188, 255, 218)
        nes_palette(60) = Color.FromArgb(187, 254, 254)
        nes_palette(61) = Color.FromArgb(197, 197, 197)
        nes_palette(62) = Color.FromArgb(0, 0, 0)
        nes_palette(63) = Color.FromArgb(0, 0, 0)
        ' This loop repeats the cast of every dropdown item seen in the other handlers. A non-menu
        ' entry would stop this handler here too, after all 64 writes have already taken effect.
        For Each menu As ToolStripMenuItem In Me.mnuPaletteManager.DropDownItems
            menu.Checked = False
        Next
        ' Ticking by field name makes the checkmark follow this preset even if the item's caption,
        ' and so the status text, is changed.
        mnuPalAccurate.Checked = True
        labStatus.Text = "Palette définie sur " & sender.Text & "."
        p.Refresh()
    End Sub
    ''' <summary>
    ''' Monochrome preset. Every entry is either dark grey 8,8,8 or light grey 250,250,250, which
    ''' gives a two-tone picture. The light entries are 4, 16, 18 to 22, 28, 32 to 44 and 48 to 61,
    ''' and all others are dark, so any index not in that list renders dark.
    ''' </summary>
    Private Sub mnuPalMonochrome_Click(sender As Object, e As EventArgs) Handles mnuPalMonochrome.Click
        ' Dark here is 8,8,8 rather than 0,0,0. Index 13, for example, becomes 8,8,8 under this
        ' preset but stays pure black under the legacy and accurate presets.
        nes_palette(0) = Color.FromArgb(8, 8, 8)
        nes_palette(1) = Color.FromArgb(8, 8, 8)
        nes_palette(2) = Color.FromArgb(8, 8, 8)
        nes_palette(3) = Color.FromArgb(8, 8, 8)
        ' Entry 4 is the only light entry among indices 0 to 15. Every other colour in the first
        ' group collapses to the dark grey.
        nes_palette(4) = Color.FromArgb(250, 250, 250)
        nes_palette(5) = Color.FromArgb(8, 8, 8)
        nes_palette(6) = Color.FromArgb(8, 8, 8)
        nes_palette(7) = Color.FromArgb(8, 8, 8)
        nes_palette(8) = Color.FromArgb(8, 8, 8)
        nes_palette(9) = Color.FromArgb(8, 8, 8)
        nes_palette(10) = Color.FromArgb(8, 8, 8)
        nes_palette(11) = Color.FromArgb(8, 8, 8)
        nes_palette(12) = Color.FromArgb(8, 8, 8)
        nes_palette(13) = Color.FromArgb(8, 8, 8)
        nes_palette(14) = Color.FromArgb(8, 8, 8)
        nes_palette(15) = Color.FromArgb(8, 8, 8)
        nes_palette(16) = Color.FromArgb(250, 250, 250)
        ' Index 17 is dark although its neighbours 16 and 18 are light. A row of pixels using 16,
        ' 17 and 18 therefore renders light, dark, light.
        nes_palette(17) = Color.FromArgb(8, 8, 8)
        nes_palette(18) = Color.FromArgb(250, 250, 250)
        nes_palette(19) = Color.FromArgb(250, 250, 250)
        nes_palette(20) = Color.FromArgb(250, 250, 250)
        nes_palette(21) = Color.FromArgb(250, 250, 250)
        nes_palette(22) = Color.FromArgb(250, 250, 250)
        ' Entries 23 to 27 are dark and 28 is light, so within the second group light and dark
        ' alternate in runs rather than splitting at one point.
        nes_palette(23) = Color.FromArgb(8, 8, 8)
        nes_palette(24) = Color.FromArgb(8, 8, 8)
        nes_palette(25) = Color.FromArgb(8, 8, 8)
        nes_palette(26) = Color.FromArgb(8, 8, 8)
        nes_palette(27) = Color.FromArgb(8, 8, 8)
        nes_palette(28) = Color.FromArgb(250, 250, 250)
        nes_palette(29) = Color.FromArgb(8, 8, 8)
        nes_palette(30) = Color.FromArgb(8, 8, 8)
        nes_palette(31) = Color.FromArgb(8, 8, 8)
        nes_palette(32) = Color.FromArgb(250, 250, 250)
        nes_palette(33) = Color.FromArgb(250, 250, 250)
        nes_palette(34) = Color.FromArgb(250, 250, 250)
        nes_palette(35) = Color.FromArgb(250, 250, 250)
        nes_palette(36) = Color.FromArgb(250, 250, 250)
        nes_palette(37) = Color.FromArgb(250, 250, 250)
        nes_palette(38) = Color.FromArgb(250, 250, 250)
        nes_palette(39) = Color.FromArgb(250, 250, 250)
        nes_palette(40) = Color.FromArgb(250, 250, 250)
        nes_palette(41) = Color.FromArgb(250, 250, 250)
        nes_palette(42) = Color.FromArgb(250, 250, 250)
        nes_palette(43) = Color.FromArgb(250, 250, 250)
        nes_palette(44) = Color.FromArgb(250, 250, 250)
        ' Entry 45 turns dark although 44 and 48 around it are light. Under the accurate preset it
        ' is a grey of 76, so any pixel using it becomes dark here.
        nes_palette(45) = Color.FromArgb(8, 8, 8)
        nes_palette(46) = Color.FromArgb(8, 8, 8)
        nes_palette(47) = Color.FromArgb(8, 8, 8)
        nes_palette(48) = Color.FromArgb(250, 250, 250)
        nes_palette(49) = Color.FromArgb(250, 250, 250)
        nes_palette(50) = Color.FromArgb(250, 250, 250)
        nes_palette(51) = Color.FromArgb(250, 250, 250)
        nes_palette(52) = Color.FromArgb(250, 250, 250)
        nes_palette(53) = Color.FromArgb(250, 250, 250)
        nes_palette(54) = Color.FromArgb(250, 250, 250)
        nes_palette(55) = Color.FromArgb(250, 250, 250)
        nes_palette(56) = Color.FromArgb(250, 250, 250)
        nes_palette(57) = Color.FromArgb(250, 250, 250)
        nes_palette(58) = Color.FromArgb(250, 250, 250)
        nes_palette(59) = Color.FromArgb(250, 250, 250)
        nes_palette(60) = Color.FromArgb(250, 250, 250)
        nes_palette(61) = Color.FromArgb(250, 250, 250)
        ' The table ends dark at 62 and 63, the same positions that are black or near-black in the
        ' other presets.
        nes_palette(62) = Color.FromArgb(8, 8, 8)
        nes_palette(63) = Color.FromArgb(8, 8, 8)
        For Each menu As ToolStripMenuItem In Me.mnuPaletteManager.DropDownItems
            menu.Checked = False
        Next
        ' As in the other handlers, the tick is moved only after the whole table has been written.
        ' The menu and the table therefore agree once this line has run.
        mnuPalMonochrome.Checked = True
        ' sender.Text is read late-bound, so the status text shows the caption of the item
        ' actually clicked rather than a fixed preset name.
        labStatus.Text = "Palette définie sur " & sender.Text & "."
        p.Refresh()
    End Sub

End Class
