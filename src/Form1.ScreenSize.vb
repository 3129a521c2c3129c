' Handles the window-scaling and palette menu choices for the form. Each size item sets
' size_factor and leaves only its own size entry checked. It then restores a normal fixed-border
' window with its menu, optional toolbar and status strip, sizes p to the base dimensions times
' the factor, and fits the client area around it. Palette items overwrite all 64 entries of
' NESMOD.nes_palette in place, check their own entry and report the choice in the status label.
' The palette-display and monochrome items only flip shared flags, and every path except the
' monochrome one ends with p.Refresh so the change is painted at once.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub SizeItem_Click(sender As Object, e As EventArgs) Handles X8menusize.Click, X1ToolStripMenuItem.Click, X2ToolStripMenuItem.Click, X3ToolStripMenuItem.Click, X4ToolStripMenuItem.Click
        ' The factor is the number after "× " in the clicked item's caption: "× 8 (4K)" gives 8.
        size_factor = Val(Mid(sender.Text, 3))

        ' All size entries and the fullscreen entry are cleared before the clicked one is checked,
        ' so exactly one display mode appears selected. sender is typed Object, so setting Checked
        ' on it relies on late binding.
        X1ToolStripMenuItem.Checked = False
        X2ToolStripMenuItem.Checked = False
        X3ToolStripMenuItem.Checked = False
        X4ToolStripMenuItem.Checked = False
        X8menusize.Checked = False
        X16mnusize.Checked = False
        mnuFullscreen.Checked = False
        sender.Checked = True

        ' Puts the form back into a fixed-border, normal, non-topmost window whatever mode was
        ' active before, so the size computed below is the real window size.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Me.WindowState = Windows.Forms.FormWindowState.Normal
        Me.TopMost = False
        Me.MainMenuStrip = MenuStrip1
        Me.BringToFront()

        MenuStrip1.Show()
        ' The toolbar only reappears if its display option is checked, and the offset on the next
        ' line depends on that visibility, so this must come first.
        ToolStrip1.Visible = mnuDisplayToolbar.Checked
        StatusStrip1.Show()
        ' p's top edge sits just below the menu strip, plus the toolbar height when the toolbar is
        ' shown: a 24-pixel menu and a 25-pixel visible toolbar put p at y = 49, or at y = 24 with
        ' the toolbar hidden.
        p.Location = New Point(0, IIf(ToolStrip1.Visible, ToolStrip1.Height, 0) + MenuStrip1.Height)

        ' Both base dimensions are multiplied by the same factor, so the aspect ratio is kept: a
        ' base width of 100 becomes 300 at a factor of 3.
        p.Size = New Size(defSizeW * size_factor, defSizeH * size_factor)
        ' Uses p.Bottom, which already includes the offset set above, so the client area wraps p
        ' exactly, with the status strip added beneath. Changing the order of these lines would
        ' size the window from a stale position.
        Me.ClientSize = New Size(p.Width, p.Bottom + StatusStrip1.Height)
        ' Centering happens after the final size is known, so the enlarged window is centred
        ' rather than its old size.
        Me.CenterToScreen()
        p.Refresh()
    End Sub

    ''' <summary>
    ''' Same steps as SizeItem_Click, but the factor is fixed at 16 instead of being read from the
    ''' caption, and this item checks itself directly.
    ''' </summary>
    Private Sub X16mnusize_Click(sender As Object, e As EventArgs) Handles X16mnusize.Click
        size_factor = 16

        X1ToolStripMenuItem.Checked = False
        X2ToolStripMenuItem.Checked = False
        X3ToolStripMenuItem.Checked = False
        X4ToolStripMenuItem.Checked = False
        X8menusize.Checked = False
        X16mnusize.Checked = True
        mnuFullscreen.Checked = False

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Me.WindowState = Windows.Forms.FormWindowState.Normal
        Me.TopMost = False
        Me.MainMenuStrip = MenuStrip1
        Me.BringToFront()

        MenuStrip1.Show()
        ToolStrip1.Visible = mnuDisplayToolbar.Checked
        StatusStrip1.Show()
        ' Same placement rule as the other size handler: below the menu strip, and below the
        ' toolbar only when it is visible.
        p.Location = New Point(0, IIf(ToolStrip1.Visible, ToolStrip1.Height, 0) + MenuStrip1.Height)

        p.Size = New Size(defSizeW * size_factor, defSizeH * size_factor)
        ' The window is fitted to p's new bottom edge plus the status strip, so at a factor of 16
        ' it grows to sixteen times the base size plus the strips.
        Me.ClientSize = New Size(p.Width, p.Bottom + StatusStrip1.Height)
        Me.CenterToScreen()
        p.Refresh()
    End Sub

    Private Sub mnuShowPalette_Click(sender As Object, e As EventArgs) Handles mnuShowPalette.Click
        ' Flips the shared flag and mirrors it in the menu check, so the menu state and the
        ' drawing state cannot drift apart; the refresh repaints with the new flag.
        show_palette = Not show_palette
        mnuShowPalette.Checked = show_palette
        p.Refresh()
    End Sub

    Private Sub mnuPalMonovektor_Click(sender As Object, e As EventArgs) Handles mnuPalMonovektor.Click
        ' Overwrites every entry from &H0 to &H3F, all 64 slots, in place. Whatever reads
        ' NESMOD.nes_palette sees the new colours on its next draw, without any reload step.
        NESMOD.nes_palette(&H0) = Color.FromArgb(120, 127, 133)
        NESMOD.nes_palette(&H1) = Color.FromArgb(28, 24, 243)
        NESMOD.nes_palette(&H2) = Color.FromArgb(20, 15, 195)
        NESMOD.nes_palette(&H3) = Color.FromArgb(67, 44, 196)
        NESMOD.nes_palette(&H4) = Color.FromArgb(149, 4, 133)
        NESMOD.nes_palette(&H5) = Color.FromArgb(167, 2, 42)
        NESMOD.nes_palette(&H6) = Color.FromArgb(166, 14, 13)
        NESMOD.nes_palette(&H7) = Color.FromArgb(137, 25, 14)
        NESMOD.nes_palette(&H8) = Color.FromArgb(76, 49, 2)
        NESMOD.nes_palette(&H9) = Color.FromArgb(28, 117, 25)
        NESMOD.nes_palette(&HA) = Color.FromArgb(15, 103, 25)
        NESMOD.nes_palette(&HB) = Color.FromArgb(18, 86, 13)
        NESMOD.nes_palette(&HC) = Color.FromArgb(12, 62, 89)
        NESMOD.nes_palette(&HD) = Color.FromArgb(0, 0, 0)
        NESMOD.nes_palette(&HE) = Color.FromArgb(0, 0, 0)
        NESMOD.nes_palette(&HF) = Color.FromArgb(0, 0, 0)
        NESMOD.nes_palette(&H10) = Color.FromArgb(191, 190, 198)
        NESMOD.nes_palette(&H11) = Color.FromArgb(40, 122, 247)
        NESMOD.nes_palette(&H12) = Color.FromArgb(40, 138, 247)
        NESMOD.nes_palette(&H13) = Color.FromArgb(105, 76, 246)
        NESMOD.nes_palette(&H14) = Color.FromArgb(214, 12, 208)
        NESMOD.nes_palette(&H15) = Color.FromArgb(224, 0, 96)
        NESMOD.nes_palette(&H16) = Color.FromArgb(248, 54, 27)
        NESMOD.nes_palette(&H17) = Color.FromArgb(221, 96, 40)
        NESMOD.nes_palette(&H18) = Color.FromArgb(169, 129, 33)
        NESMOD.nes_palette(&H19) = Color.FromArgb(41, 182, 42)
        NESMOD.nes_palette(&H1A) = Color.FromArgb(32, 166, 43)
        NESMOD.nes_palette(&H1B) = Color.FromArgb(98, 214, 103)
        NESMOD.nes_palette(&H1C) = Color.FromArgb(31, 137, 150)
        NESMOD.nes_palette(&H1D) = Color.FromArgb(44, 44, 44)
        NESMOD.nes_palette(&H1E) = Color.FromArgb(44, 44, 44)
        NESMOD.nes_palette(&H1F) = Color.FromArgb(44, 44, 44)
        NESMOD.nes_palette(&H20) = Color.FromArgb(251, 249, 254)
        NESMOD.nes_palette(&H21) = Color.FromArgb(74, 195, 248)
        NESMOD.nes_palette(&H22) = Color.FromArgb(109, 140, 248)
        NESMOD.nes_palette(&H23) = Color.FromArgb(156, 121, 249)
        NESMOD.nes_palette(&H24) = Color.FromArgb(249, 120, 246)
        NESMOD.nes_palette(&H25) = Color.FromArgb(248, 89, 155)
        NESMOD.nes_palette(&H26) = Color.FromArgb(248, 120, 93)
        NESMOD.nes_palette(&H27) = Color.FromArgb(248, 158, 82)
        NESMOD.nes_palette(&H28) = Color.FromArgb(247, 185, 52)
        NESMOD.nes_palette(&H29) = Color.FromArgb(191, 247, 62)
        NESMOD.nes_palette(&H2A) = Color.FromArgb(39, 165, 81)
        NESMOD.nes_palette(&H2B) = Color.FromArgb(101, 248, 160)
        NESMOD.nes_palette(&H2C) = Color.FromArgb(58, 231, 229)
        NESMOD.nes_palette(&H2D) = Color.FromArgb(95, 95, 95)
        NESMOD.nes_palette(&H2E) = Color.FromArgb(0, 0, 0)
        NESMOD.nes_palette(&H2F) = Color.FromArgb(0, 0, 0)
        NESMOD.nes_palette(&H30) = Color.FromArgb(254, 254, 254)
        NESMOD.nes_palette(&H31) = Color.FromArgb(167, 233, 249)
        NESMOD.nes_palette(&H32) = Color.FromArgb(189, 184, 248)
        NESMOD.nes_palette(&H33) = Color.FromArgb(219, 184, 248)
        NESMOD.nes_palette(&H34) = Color.FromArgb(250, 184, 248)
        NESMOD.nes_palette(&H35) = Color.FromArgb(242, 193, 225)
        NESMOD.nes_palette(&H36) = Color.FromArgb(243, 209, 182)
        NESMOD.nes_palette(&H37) = Color.FromArgb(249, 224, 183)
        NESMOD.nes_palette(&H38) = Color.FromArgb(253, 215, 142)
        NESMOD.nes_palette(&H39) = Color.FromArgb(221, 248, 133)
        NESMOD.nes_palette(&H3A) = Color.FromArgb(190, 247, 132)
        NESMOD.nes_palette(&H3B) = Color.FromArgb(177, 241, 217)
        NESMOD.nes_palette(&H3C) = Color.FromArgb(64, 246, 249)
        NESMOD.nes_palette(&H3D) = Color.FromArgb(199, 190, 191)
        NESMOD.nes_palette(&H3E) = Color.FromArgb(0, 0, 0)
        NESMOD.nes_palette(&H3F) = Color.FromArgb(0, 0, 0)

        ' Every item in the palette dropdown is unchecked before this preset is checked, so only
        ' one preset appears active.
        For Each tsi As ToolStripMenuItem In mnuPaletteManager.DropDownItems
            tsi.Checked = False
        Next
        mnuPalMonovektor.Checked = True

        ' The message is built from the clicked item's caption, so renaming the menu item changes
        ' the status text too.
        labStatus.Text = "Palette définie sur " & sender.Text & "."

        ' Forces an immediate repaint so the new colours show without waiting for the next frame.
        p.Refresh()
    End Sub

    Private Sub mnuPalFeverdream_Click(sender As Object, e As EventArgs) Handles mnuPalFeverdream.Click
        ' Same pattern as the other preset: all 64 entries from &H0 to &H3F are replaced, so no
        ' colour from a previous preset survives.
        NESMOD.nes_palette(&H0) = Color.FromArgb(160, 157, 157)
        NESMOD.nes_palette(&H1) = Color.FromArgb(39, 46, 214)
        NESMOD.nes_palette(&H2) = Color.FromArgb(154, 51, 233)
        NESMOD.nes_palette(&H3) = Color.FromArgb(214, 0, 227)
        NESMOD.nes_palette(&H4) = Color.FromArgb(255, 0, 248)
        NESMOD.nes_palette(&H5) = Color.FromArgb(255, 0, 110)
        NESMOD.nes_palette(&H6) = Color.FromArgb(237, 16, 16)
        NESMOD.nes_palette(&H7) = Color.FromArgb(255, 0, 131)
        NESMOD.nes_palette(&H8) = Color.FromArgb(173, 149, 22)
        NESMOD.nes_palette(&H9) = Color.FromArgb(94, 163, 0)
        NESMOD.nes_palette(&HA) = Color.FromArgb(22, 164, 22)
        NESMOD.nes_palette(&HB) = Color.FromArgb(37, 144, 97)
        NESMOD.nes_palette(&HC) = Color.FromArgb(8, 110, 108)
        NESMOD.nes_palette(&HD) = Color.FromArgb(64, 0, 0)
        NESMOD.nes_palette(&HE) = Color.FromArgb(0, 64, 0)
        NESMOD.nes_palette(&HF) = Color.FromArgb(0, 0, 64)
        NESMOD.nes_palette(&H10) = Color.FromArgb(202, 187, 187)
        NESMOD.nes_palette(&H11) = Color.FromArgb(90, 98, 255)
        NESMOD.nes_palette(&H12) = Color.FromArgb(177, 116, 223)
        NESMOD.nes_palette(&H13) = Color.FromArgb(239, 0, 248)
        NESMOD.nes_palette(&H14) = Color.FromArgb(255, 33, 231)
        NESMOD.nes_palette(&H15) = Color.FromArgb(255, 78, 154)
        NESMOD.nes_palette(&H16) = Color.FromArgb(254, 44, 44)
        NESMOD.nes_palette(&H17) = Color.FromArgb(255, 95, 177)
        NESMOD.nes_palette(&H18) = Color.FromArgb(190, 171, 74)
        NESMOD.nes_palette(&H19) = Color.FromArgb(120, 207, 0)
        NESMOD.nes_palette(&H1A) = Color.FromArgb(21, 220, 21)
        NESMOD.nes_palette(&H1B) = Color.FromArgb(71, 200, 144)
        NESMOD.nes_palette(&H1C) = Color.FromArgb(32, 134, 132)
        NESMOD.nes_palette(&H1D) = Color.FromArgb(64, 0, 64)
        NESMOD.nes_palette(&H1E) = Color.FromArgb(64, 64, 13)
        NESMOD.nes_palette(&H1F) = Color.FromArgb(13, 64, 64)
        NESMOD.nes_palette(&H20) = Color.FromArgb(234, 226, 226)
        NESMOD.nes_palette(&H21) = Color.FromArgb(134, 142, 255)
        NESMOD.nes_palette(&H22) = Color.FromArgb(179, 150, 241)
        NESMOD.nes_palette(&H23) = Color.FromArgb(253, 101, 255)
        NESMOD.nes_palette(&H24) = Color.FromArgb(252, 55, 231)
        NESMOD.nes_palette(&H25) = Color.FromArgb(255, 147, 194)
        NESMOD.nes_palette(&H26) = Color.FromArgb(255, 157, 157)
        NESMOD.nes_palette(&H27) = Color.FromArgb(255, 165, 211)
        NESMOD.nes_palette(&H28) = Color.FromArgb(211, 200, 142)
        NESMOD.nes_palette(&H29) = Color.FromArgb(151, 255, 0)
        NESMOD.nes_palette(&H2A) = Color.FromArgb(109, 255, 109)
        NESMOD.nes_palette(&H2B) = Color.FromArgb(146, 242, 201)
        NESMOD.nes_palette(&H2C) = Color.FromArgb(103, 187, 185)
        NESMOD.nes_palette(&H2D) = Color.FromArgb(121, 101, 120)
        NESMOD.nes_palette(&H2E) = Color.FromArgb(64, 13, 13)
        NESMOD.nes_palette(&H2F) = Color.FromArgb(13, 64, 13)
        NESMOD.nes_palette(&H30) = Color.FromArgb(234, 226, 226)
        NESMOD.nes_palette(&H31) = Color.FromArgb(212, 213, 249)
        NESMOD.nes_palette(&H32) = Color.FromArgb(198, 201, 245)
        NESMOD.nes_palette(&H33) = Color.FromArgb(227, 190, 255)
        NESMOD.nes_palette(&H34) = Color.FromArgb(255, 189, 255)
        NESMOD.nes_palette(&H35) = Color.FromArgb(255, 189, 226)
        NESMOD.nes_palette(&H36) = Color.FromArgb(255, 204, 204)
        NESMOD.nes_palette(&H37) = Color.FromArgb(241, 210, 226)
        NESMOD.nes_palette(&H38) = Color.FromArgb(255, 224, 187)
        NESMOD.nes_palette(&H39) = Color.FromArgb(223, 255, 185)
        NESMOD.nes_palette(&H3A) = Color.FromArgb(185, 255, 185)
        NESMOD.nes_palette(&H3B) = Color.FromArgb(185, 255, 223)
        NESMOD.nes_palette(&H3C) = Color.FromArgb(198, 230, 229)
        NESMOD.nes_palette(&H3D) = Color.FromArgb(204, 182, 203)
        NESMOD.nes_palette(&H3E) = Color.FromArgb(64, 64, 64)
        NESMOD.nes_palette(&H3F) = Color.FromArgb(13, 64, 64)

        ' Clears every palette entry's check before marking this preset, the same single-selection
        ' rule as the other preset handler.
        For Each tsi As ToolStripMenuItem In mnuPaletteManager.DropDownItems
            tsi.Checked = False
        Next
        mnuPalFeverdream.Checked = True

        ' The status text again comes from the clicked caption.
        labStatus.Text = "Palette définie sur " & sender.Text & "."

        ' Repaints at once so the recoloured image appears immediately.
        p.Refresh()
    End Sub

    Private Sub mnuPalMonochrome_CheckedChanged(sender As Object, e As EventArgs) Handles mnuPalMonochrome.CheckedChanged
        ' Hooked to CheckedChanged rather than Click, so the flag follows the item's check state
        ' however it changes, including when code sets Checked. No refresh is requested here, so
        ' the effect shows on the next repaint.
        NESMOD.is_monochrome = mnuPalMonochrome.Checked

    End Sub
End Class
