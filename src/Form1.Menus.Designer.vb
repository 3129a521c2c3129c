Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FichierToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuOuvrirROM As ToolStripMenuItem
    Friend WithEvents mnuInfoROM As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents mnuQuitter As ToolStripMenuItem
    Friend WithEvents mnuOptions As ToolStripMenuItem
    Friend WithEvents mnuRenderSize As ToolStripMenuItem
    Friend WithEvents X1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X3ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X4ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents mnuFullscreen As ToolStripMenuItem
    Friend WithEvents mnuAffichage As ToolStripMenuItem
    Friend WithEvents mnuDisplayBg As ToolStripMenuItem
    Friend WithEvents mnuDisplayFg As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents mnuScreenshot As ToolStripMenuItem
    Friend WithEvents p As DoubleBufferedPictureBox
    Friend WithEvents mnuAide As ToolStripMenuItem
    Friend WithEvents mnuAbout As ToolStripMenuItem
    Friend WithEvents op1 As OpenFileDialog
    Friend WithEvents mnuEmulation As ToolStripMenuItem
    Friend WithEvents mnuDemarrer As ToolStripMenuItem
    Friend WithEvents mnuPause As ToolStripMenuItem
    Friend WithEvents mnuHalt As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripSeparator
    Friend WithEvents mnuHardReset As ToolStripMenuItem
    Friend WithEvents mnuSoftReset As ToolStripMenuItem
    Friend WithEvents mnuStepbyStep As ToolStripMenuItem
    Friend WithEvents mnuFPScounter As ToolStripMenuItem
    Friend WithEvents mnuFermerROM As ToolStripMenuItem
    Friend WithEvents mnuFPSlimit As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As ToolStripSeparator
    Friend WithEvents mnuDebug As ToolStripMenuItem
    Friend WithEvents mnuNESpalette As ToolStripMenuItem
    Friend WithEvents mnuNextframe As ToolStripMenuItem
    Friend WithEvents mnuNESkeys As ToolStripMenuItem
    Friend WithEvents timNESmessage As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As StatusStrip
End Class
