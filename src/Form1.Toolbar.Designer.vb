Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents labStatus As ToolStripStatusLabel
    Friend WithEvents labFPS As ToolStripStatusLabel
    Friend WithEvents mnuAudio As ToolStripMenuItem
    Friend WithEvents timFPS As Timer
    Friend WithEvents mnuJamCPU As ToolStripMenuItem
    Friend WithEvents mnuFrameskip As ToolStripMenuItem
    Friend WithEvents mnuAddFrameskip As ToolStripMenuItem
    Friend WithEvents mnuReduceFrameskip As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator
    Friend WithEvents mnuDefaultFrameskip As ToolStripMenuItem
    Friend WithEvents mnuSpoofNESpalette As ToolStripMenuItem
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents tlbOpen As ToolStripSplitButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents tlbRun As ToolStripButton
    Friend WithEvents tlbPause As ToolStripButton
    Friend WithEvents tlbStop As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tlbDebug As ToolStripButton
    Friend WithEvents tlbInfoROM As ToolStripButton
    Friend WithEvents mnuRecentROM As ToolStripMenuItem
    Friend WithEvents VideToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents vide1 As ToolStripMenuItem
    Friend WithEvents tlbAboutProgram As ToolStripButton
    Friend WithEvents mnuSmoothRender As ToolStripMenuItem
    Friend WithEvents mnuSprPriority As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents mnuDisplayToolbar As ToolStripMenuItem
    Friend WithEvents mnuPaletteManager As ToolStripMenuItem
    Friend WithEvents mnuPalLegacyJade As ToolStripMenuItem
    Friend WithEvents mnuPalNewJade As ToolStripMenuItem
    Friend WithEvents mnuPalMercury As ToolStripMenuItem
    Friend WithEvents mnuPalLoader As ToolStripMenuItem
    Friend WithEvents mnuPalAccurate As ToolStripMenuItem
    Friend WithEvents mnuPalFCEUX As ToolStripMenuItem
    Friend WithEvents mnuPalMonochrome As ToolStripMenuItem
    Friend WithEvents mnuPalOceanic As ToolStripMenuItem
    Friend WithEvents openpal1 As OpenFileDialog
    Friend WithEvents mnuPalWavebeam As ToolStripMenuItem
    Friend WithEvents mnuPalPosterized As ToolStripMenuItem
    Friend WithEvents mnuPalGrayscale As ToolStripMenuItem
End Class
