Imports System.Reflection

Public Class WindowTests

    <Fact>
    Public Sub SizeItemSizesThePicture()
        Using f As New TestForm()
            f.Show()
            f.X3ToolStripMenuItem.PerformClick()
            ' 768 by 720 is three times the 256 by 240 picture, and the form's client width must
            ' grow to match the picture exactly.
            Assert.Equal(New Size(768, 720), f.p.Size)
            Assert.Equal(768, f.ClientSize.Width)
            ' Only the clicked size item may stay checked, so the size items act as one exclusive
            ' choice.
            Assert.Equal({False, False, True, False, False, False}, {f.X1ToolStripMenuItem.Checked, f.X2ToolStripMenuItem.Checked, f.X3ToolStripMenuItem.Checked, f.X4ToolStripMenuItem.Checked, f.X8menusize.Checked, f.X16mnusize.Checked})
        End Using
    End Sub

    <Fact>
    Public Sub FullScreenInAndOutThroughPictureClick()
        Using f As New TestForm()
            f.Show()
            ' Starting from the 1x size lets the test check later that leaving full screen
            ' restores 256 by 240.
            f.X1ToolStripMenuItem.PerformClick()
            f.mnuFullscreen.PerformClick()
            Assert.Equal(FormBorderStyle.None, f.FormBorderStyle)
            Assert.True(f.TopMost And f.mnuFullscreen.Checked And Not f.X1ToolStripMenuItem.Checked)
            Assert.False(f.MenuStrip1.Visible Or f.ToolStrip1.Visible Or f.StatusStrip1.Visible)
            ' In full screen the picture must cover the whole screen of the form, starting at the
            ' client origin.
            Assert.Equal(New Rectangle(Point.Empty, Screen.FromControl(f).Bounds.Size), f.p.Bounds)

            ' A picture box has no PerformClick, so the protected OnClick is called through
            ' reflection to raise Click as a real click would.
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.p, {EventArgs.Empty})
            Assert.Equal(FormBorderStyle.FixedSingle, f.FormBorderStyle)
            Assert.False(f.TopMost Or f.mnuFullscreen.Checked)
            Assert.True(f.X1ToolStripMenuItem.Checked And f.MenuStrip1.Visible And f.ToolStrip1.Visible And f.StatusStrip1.Visible)
            Assert.Equal(New Size(256, 240), f.p.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ToolbarToggleMovesThePicture()
        Using f As New TestForm()
            f.Show()
            ' With both strips shown, the picture sits below their combined height; hiding the
            ' toolbar must move it up to the menu's height.
            Dim top As Integer = f.MenuStrip1.Height + f.ToolStrip1.Height
            f.mnuDisplayToolbar.PerformClick()
            Assert.False(f.ToolStrip1.Visible Or f.mnuDisplayToolbar.Checked)
            Assert.Equal(f.MenuStrip1.Height, f.p.Top)
            ' A second click toggles the toolbar back, and the picture must return to its first
            ' position.
            f.mnuDisplayToolbar.PerformClick()
            Assert.True(f.ToolStrip1.Visible And f.mnuDisplayToolbar.Checked)
            Assert.Equal(top, f.p.Top)
        End Using
    End Sub

    <Fact>
    Public Sub PalettesDerivedFromNewJade()
        Using f As New TestForm()
            f.Show()
            ' New Jade, applied at start: $16 is (152, 34, 32) and $30 is (236, 238, 236).
            Assert.Equal({Color.FromArgb(152, 34, 32), Color.FromArgb(236, 238, 236)}, {NESMOD.nes_palette(&H16), NESMOD.nes_palette(&H30)})
            ' Each derived palette is written into the shared nes_palette array, so entry $16 is
            ' read again after every click.
            f.mnuPalGrayscale.PerformClick()
            Assert.Equal(Color.FromArgb(69, 69, 69), NESMOD.nes_palette(&H16))
            f.mnuPalPastel.PerformClick()
            Assert.Equal(Color.FromArgb(203, 144, 143), NESMOD.nes_palette(&H16))
            f.mnuPalPosterized.PerformClick()
            Assert.Equal(Color.FromArgb(170, 0, 0), NESMOD.nes_palette(&H16))
            f.mnuPalWatermelon.PerformClick()
            Assert.Equal({Color.FromArgb(24, 92, 40), Color.FromArgb(239, 155, 170)}, {NESMOD.nes_palette(&HF), NESMOD.nes_palette(&H30)})
            ' The Cast succeeds only if every drop-down entry is a menu item, and the Where must
            ' find Watermelon as the single checked one.
            Assert.Equal({f.mnuPalWatermelon}, f.mnuPaletteManager.DropDownItems.Cast(Of ToolStripMenuItem)().Where(Function(item) item.Checked))
            Assert.Equal("Palette définie sur &Cocktail party.", f.labStatus.Text)
            ' nes_palette is module-level state that later tests read, so New Jade is restored
            ' before the form closes.
            f.mnuPalNewJade.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub ScreenshotWritesANewPngEachTime()
        Dim names As New List(Of String)
        Using f As New TestForm()
            f.LoadROM(WriteRom("4C 00 C0"))
            ' Screenshots stay disabled until emulation has run.
            Assert.False(f.mnuScreenshot.Enabled)
            RunFor(f, 100, Sub()
                               f.mnuScreenshot.PerformClick()
                               names.Add(f.labStatus.Text)
                               f.mnuScreenshot.PerformClick()
                               names.Add(f.labStatus.Text)
                           End Sub)
        End Using
        ' Each file path is the part of the status text from "capture" onward, joined to the
        ' startup folder.
        Dim files = names.Select(Function(text) IO.Path.Combine(Application.StartupPath, text.Substring(text.IndexOf("capture")))).ToList()
        Try
            Assert.NotEqual(files(0), files(1))
            For Each file As String In files
                Using shot As Image = Image.FromFile(file)
                    Assert.Equal(New Size(256, 240), shot.Size)
                End Using
            Next
        Finally
            ' The captures are deleted in Finally, so they are removed even when an assertion
            ' fails.
            files.ForEach(Sub(file) IO.File.Delete(file))
        End Try
    End Sub

    <Fact>
    Public Sub PassingMessageGoesBackToReady()
        Using f As New TestForm()
            ' A short interval keeps the wait brief, and the two-second deadline stops the loop
            ' from hanging.
            f.timNESmessage.Interval = 50
            f.mnuAddFrameskip.PerformClick()
            Dim until As Date = Now.AddSeconds(2)
            Do While f.timNESmessage.Enabled And Now < until
                ' DoEvents lets the message timer tick on this thread, so it can restore the
                ' status and stop itself.
                Application.DoEvents()
            Loop
            Assert.Equal("Prêt.", f.labStatus.Text)
            Assert.False(f.timNESmessage.Enabled)
            ' Frameskip is set back to its default so later tests start from the same setting.
            f.mnuDefaultFrameskip.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheNameAndVersionOfTheTitle()
        Using f As New TestForm()
            f.LoadROM(WriteRom("EA"))
            ' Single fails unless exactly one text comes back from the click.
            Dim shown As String = Answering(Sub() f.tlbAboutProgram.PerformClick()).Single()
            ' The expected text joins the box caption, a pipe and the window caption up to its
            ' first " - ", then a line break; for "Name - Game" that is "Name".
            Assert.StartsWith("À propos de...|" & Split(f.Text, " - ")(0) & vbNewLine, shown)
            Assert.Contains(" v", shown)
        End Using
    End Sub

End Class
