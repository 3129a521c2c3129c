Partial Class Form1
    Inherits System.Windows.Forms.Form

    'REMARQUE: la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        MenuStrip1 = New MenuStrip()
        FichierToolStripMenuItem = New ToolStripMenuItem()
        mnuOuvrirROM = New ToolStripMenuItem()
        mnuFermerROM = New ToolStripMenuItem()
        mnuInfoROM = New ToolStripMenuItem()
        ToolStripMenuItem1 = New ToolStripSeparator()
        mnuRecentROM = New ToolStripMenuItem()
        VideToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator5 = New ToolStripSeparator()
        mnuQuitter = New ToolStripMenuItem()
        mnuEmulation = New ToolStripMenuItem()
        mnuDemarrer = New ToolStripMenuItem()
        mnuPause = New ToolStripMenuItem()
        mnuHalt = New ToolStripMenuItem()
        ToolStripMenuItem6 = New ToolStripSeparator()
        mnuHardReset = New ToolStripMenuItem()
        mnuSoftReset = New ToolStripMenuItem()
        mnuStepbyStep = New ToolStripMenuItem()
        mnuNextframe = New ToolStripMenuItem()
        mnuOptions = New ToolStripMenuItem()
        mnuRenderSize = New ToolStripMenuItem()
        X1ToolStripMenuItem = New ToolStripMenuItem()
        X2ToolStripMenuItem = New ToolStripMenuItem()
        X3ToolStripMenuItem = New ToolStripMenuItem()
        X4ToolStripMenuItem = New ToolStripMenuItem()
        X8menusize = New ToolStripMenuItem()
        X16mnusize = New ToolStripMenuItem()
        ToolStripMenuItem2 = New ToolStripSeparator()
        mnuFullscreen = New ToolStripMenuItem()
        mnuAffichage = New ToolStripMenuItem()
        mnuDisplayBg = New ToolStripMenuItem()
        mnuDisplayFg = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        mnuSprPriority = New ToolStripMenuItem()
        mnuFrameskip = New ToolStripMenuItem()
        mnuAddFrameskip = New ToolStripMenuItem()
        mnuReduceFrameskip = New ToolStripMenuItem()
        ToolStripMenuItem7 = New ToolStripSeparator()
        mnuDefaultFrameskip = New ToolStripMenuItem()
        mnuPaletteManager = New ToolStripMenuItem()
        mnuPalLegacyJade = New ToolStripMenuItem()
        mnuPalNewJade = New ToolStripMenuItem()
        mnuPalFCEUX = New ToolStripMenuItem()
        mnuPalMercury = New ToolStripMenuItem()
        mnuPalAccurate = New ToolStripMenuItem()
        mnuPalKorn = New ToolStripMenuItem()
        mnuPalMonovektor = New ToolStripMenuItem()
        mnuPalWavebeam = New ToolStripMenuItem()
        mnuPalPastel = New ToolStripMenuItem()
        mnuPalPosterized = New ToolStripMenuItem()
        mnuPalOceanic = New ToolStripMenuItem()
        mnuPalSleepyNight = New ToolStripMenuItem()
        mnuPalFeverdream = New ToolStripMenuItem()
        mnuPalWatermelon = New ToolStripMenuItem()
        mnuPalMarion = New ToolStripMenuItem()
        mnuPalHotDog = New ToolStripMenuItem()
        mnuPalGrayscale = New ToolStripMenuItem()
        mnuPalMonochrome = New ToolStripMenuItem()
        mnuPalLoader = New ToolStripMenuItem()
        ToolStripMenuItem3 = New ToolStripSeparator()
        mnuScreenshot = New ToolStripMenuItem()
        mnuFPScounter = New ToolStripMenuItem()
        mnuFPSlimit = New ToolStripMenuItem()
        mnuNESpalette = New ToolStripMenuItem()
        mnuShowPalette = New ToolStripMenuItem()
        mnuSmoothRender = New ToolStripMenuItem()
        mnuSpoofNESpalette = New ToolStripMenuItem()
        ToolStripMenuItem9 = New ToolStripSeparator()
        mnuDebug = New ToolStripMenuItem()
        mnuJamCPU = New ToolStripMenuItem()
        mnuNESkeys = New ToolStripMenuItem()
        mnuAudio = New ToolStripMenuItem()
        ToolStripSeparator6 = New ToolStripSeparator()
        mnuDisplayToolbar = New ToolStripMenuItem()
        AllerAuDossierToolStripMenuItem = New ToolStripMenuItem()
        mnuAide = New ToolStripMenuItem()
        mnuAbout = New ToolStripMenuItem()
        p = New DoubleBufferedPictureBox()
        op1 = New OpenFileDialog()
        timNESmessage = New Timer(components)
        StatusStrip1 = New StatusStrip()
        labStatus = New ToolStripStatusLabel()
        labFPS = New ToolStripStatusLabel()
        timFPS = New Timer(components)
        ToolStrip1 = New ToolStrip()
        ToolStripSeparator2 = New ToolStripSeparator()
        tlbOpen = New ToolStripSplitButton()
        vide1 = New ToolStripMenuItem()
        ToolStripSeparator3 = New ToolStripSeparator()
        tlbRun = New ToolStripButton()
        tlbPause = New ToolStripButton()
        tlbStop = New ToolStripButton()
        ToolStripSeparator4 = New ToolStripSeparator()
        tlbDebug = New ToolStripButton()
        tlbInfoROM = New ToolStripButton()
        tlbAboutProgram = New ToolStripButton()
        openpal1 = New OpenFileDialog()
        MenuStrip1.SuspendLayout()
        CType(p, ComponentModel.ISupportInitialize).BeginInit()
        StatusStrip1.SuspendLayout()
        ToolStrip1.SuspendLayout()
        SuspendLayout()
        ' MenuStrip1
        MenuStrip1.ImageScalingSize = New Size(20, 20)
        MenuStrip1.Items.AddRange(New ToolStripItem() {FichierToolStripMenuItem, mnuEmulation, mnuOptions, mnuAide})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.RenderMode = ToolStripRenderMode.System
        MenuStrip1.Size = New Size(512, 28)
        MenuStrip1.TabIndex = 0
        MenuStrip1.Text = "MenuStrip1"
        ' FichierToolStripMenuItem
        FichierToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {mnuOuvrirROM, mnuFermerROM, mnuInfoROM, ToolStripMenuItem1, mnuRecentROM, ToolStripSeparator5, mnuQuitter})
        FichierToolStripMenuItem.Name = "FichierToolStripMenuItem"
        FichierToolStripMenuItem.Size = New Size(66, 24)
        FichierToolStripMenuItem.Text = "&Fichier"
        ' mnuOuvrirROM
        mnuOuvrirROM.Name = "mnuOuvrirROM"
        mnuOuvrirROM.ShortcutKeyDisplayString = "Ctrl + O"
        mnuOuvrirROM.ShortcutKeys = CType((Keys.Control Or Keys.O), Keys)
        mnuOuvrirROM.ShowShortcutKeys = False
        mnuOuvrirROM.Size = New Size(204, 26)
        mnuOuvrirROM.Text = "&Ouvrir ROM"
        ' mnuFermerROM
        mnuFermerROM.Enabled = False
        mnuFermerROM.Name = "mnuFermerROM"
        mnuFermerROM.ShortcutKeyDisplayString = "Ctrl + F"
        mnuFermerROM.ShortcutKeys = CType((Keys.Control Or Keys.F), Keys)
        mnuFermerROM.ShowShortcutKeys = False
        mnuFermerROM.Size = New Size(204, 26)
        mnuFermerROM.Text = "&Fermer ROM"
        ' mnuInfoROM
        mnuInfoROM.Enabled = False
        mnuInfoROM.Name = "mnuInfoROM"
        mnuInfoROM.ShortcutKeys = CType((Keys.Control Or Keys.I), Keys)
        mnuInfoROM.ShowShortcutKeys = False
        mnuInfoROM.Size = New Size(204, 26)
        mnuInfoROM.Text = "&Informations ROM"
        ' ToolStripMenuItem1
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(201, 6)
        ' mnuRecentROM
        mnuRecentROM.DropDownItems.AddRange(New ToolStripItem() {VideToolStripMenuItem})
        mnuRecentROM.Name = "mnuRecentROM"
        mnuRecentROM.Size = New Size(204, 26)
        mnuRecentROM.Text = "&Récent"
        ' VideToolStripMenuItem
        VideToolStripMenuItem.Enabled = False
        VideToolStripMenuItem.Name = "VideToolStripMenuItem"
        VideToolStripMenuItem.Size = New Size(130, 26)
        VideToolStripMenuItem.Text = "(vide)"
        ' ToolStripSeparator5
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New Size(201, 6)
        ' mnuQuitter
        mnuQuitter.Name = "mnuQuitter"
        mnuQuitter.Size = New Size(204, 26)
        mnuQuitter.Text = "&Quitter"
        ' mnuEmulation
        mnuEmulation.DropDownItems.AddRange(New ToolStripItem() {mnuDemarrer, mnuPause, mnuHalt, ToolStripMenuItem6, mnuHardReset, mnuSoftReset, mnuStepbyStep, mnuNextframe})
        mnuEmulation.Enabled = False
        mnuEmulation.Name = "mnuEmulation"
        mnuEmulation.Size = New Size(90, 24)
        mnuEmulation.Text = "É&mulation"
        ' mnuDemarrer
        mnuDemarrer.Name = "mnuDemarrer"
        mnuDemarrer.Size = New Size(166, 26)
        mnuDemarrer.Text = "&Démarrer"
        ' mnuPause
        mnuPause.Enabled = False
        mnuPause.Name = "mnuPause"
        mnuPause.Size = New Size(166, 26)
        mnuPause.Text = "&Pause"
        ' mnuHalt
        mnuHalt.Enabled = False
        mnuHalt.Name = "mnuHalt"
        mnuHalt.Size = New Size(166, 26)
        mnuHalt.Text = "A&rrêter"
        ' ToolStripMenuItem6
        ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        ToolStripMenuItem6.Size = New Size(163, 6)
        ' mnuHardReset
        mnuHardReset.Enabled = False
        mnuHardReset.Name = "mnuHardReset"
        mnuHardReset.Size = New Size(166, 26)
        mnuHardReset.Text = "&Hard reset"
        ' mnuSoftReset
        mnuSoftReset.Enabled = False
        mnuSoftReset.Name = "mnuSoftReset"
        mnuSoftReset.Size = New Size(166, 26)
        mnuSoftReset.Text = "S&oft reset"
        ' mnuStepbyStep
        mnuStepbyStep.Name = "mnuStepbyStep"
        mnuStepbyStep.Size = New Size(166, 26)
        mnuStepbyStep.Text = "P&as à pas"
        ' mnuNextframe
        mnuNextframe.Enabled = False
        mnuNextframe.Name = "mnuNextframe"
        mnuNextframe.Size = New Size(166, 26)
        mnuNextframe.Text = "Ne&xt frame"
        ' mnuOptions
        mnuOptions.DropDownItems.AddRange(New ToolStripItem() {mnuRenderSize, mnuAffichage, mnuFrameskip, mnuPaletteManager, ToolStripMenuItem3, mnuScreenshot, mnuFPScounter, mnuFPSlimit, mnuNESpalette, mnuShowPalette, mnuSmoothRender, mnuSpoofNESpalette, ToolStripMenuItem9, mnuDebug, mnuJamCPU, mnuNESkeys, mnuAudio, ToolStripSeparator6, mnuDisplayToolbar, AllerAuDossierToolStripMenuItem})
        mnuOptions.Name = "mnuOptions"
        mnuOptions.Size = New Size(75, 24)
        mnuOptions.Text = "&Options"
        ' mnuRenderSize
        mnuRenderSize.DropDownItems.AddRange(New ToolStripItem() {X1ToolStripMenuItem, X2ToolStripMenuItem, X3ToolStripMenuItem, X4ToolStripMenuItem, X8menusize, X16mnusize, ToolStripMenuItem2, mnuFullscreen})
        mnuRenderSize.Name = "mnuRenderSize"
        mnuRenderSize.Size = New Size(226, 26)
        mnuRenderSize.Text = "&Taille écran"
        ' X1ToolStripMenuItem
        X1ToolStripMenuItem.Checked = True
        X1ToolStripMenuItem.CheckState = CheckState.Checked
        X1ToolStripMenuItem.Name = "X1ToolStripMenuItem"
        X1ToolStripMenuItem.Size = New Size(166, 26)
        X1ToolStripMenuItem.Text = "× 1"
        ' X2ToolStripMenuItem
        X2ToolStripMenuItem.Name = "X2ToolStripMenuItem"
        X2ToolStripMenuItem.Size = New Size(166, 26)
        X2ToolStripMenuItem.Text = "× 2"
        ' X3ToolStripMenuItem
        X3ToolStripMenuItem.Name = "X3ToolStripMenuItem"
        X3ToolStripMenuItem.Size = New Size(166, 26)
        X3ToolStripMenuItem.Text = "× 3"
        ' X4ToolStripMenuItem
        X4ToolStripMenuItem.Name = "X4ToolStripMenuItem"
        X4ToolStripMenuItem.Size = New Size(166, 26)
        X4ToolStripMenuItem.Text = "× 4"
        ' X8menusize
        X8menusize.Name = "X8menusize"
        X8menusize.Size = New Size(166, 26)
        X8menusize.Text = "× 8 (4K)"
        ' X16mnusize
        X16mnusize.Name = "X16mnusize"
        X16mnusize.Size = New Size(166, 26)
        X16mnusize.Text = "× 16 (8K)"
        ' ToolStripMenuItem2
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        ToolStripMenuItem2.Size = New Size(163, 6)
        ' mnuFullscreen
        mnuFullscreen.Name = "mnuFullscreen"
        mnuFullscreen.Size = New Size(166, 26)
        mnuFullscreen.Text = "Pl&ein-écran"
        ' mnuAffichage
        mnuAffichage.DropDownItems.AddRange(New ToolStripItem() {mnuDisplayBg, mnuDisplayFg, ToolStripSeparator1, mnuSprPriority})
        mnuAffichage.Name = "mnuAffichage"
        mnuAffichage.Size = New Size(226, 26)
        mnuAffichage.Text = "&Affichage"
        ' mnuDisplayBg
        mnuDisplayBg.Checked = True
        mnuDisplayBg.CheckState = CheckState.Checked
        mnuDisplayBg.Name = "mnuDisplayBg"
        mnuDisplayBg.Size = New Size(238, 26)
        mnuDisplayBg.Text = "A&fficher décors"
        ' mnuDisplayFg
        mnuDisplayFg.Checked = True
        mnuDisplayFg.CheckState = CheckState.Checked
        mnuDisplayFg.Name = "mnuDisplayFg"
        mnuDisplayFg.Size = New Size(238, 26)
        mnuDisplayFg.Text = "Affi&cher sprites"
        ' ToolStripSeparator1
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(235, 6)
        ' mnuSprPriority
        mnuSprPriority.Name = "mnuSprPriority"
        mnuSprPriority.Size = New Size(238, 26)
        mnuSprPriority.Text = "Activer priorité sprites"
        ' mnuFrameskip
        mnuFrameskip.DropDownItems.AddRange(New ToolStripItem() {mnuAddFrameskip, mnuReduceFrameskip, ToolStripMenuItem7, mnuDefaultFrameskip})
        mnuFrameskip.Name = "mnuFrameskip"
        mnuFrameskip.Size = New Size(226, 26)
        mnuFrameskip.Text = "&Saut d'images"
        ' mnuAddFrameskip
        mnuAddFrameskip.Name = "mnuAddFrameskip"
        mnuAddFrameskip.Size = New Size(173, 26)
        mnuAddFrameskip.Text = "Fr&ameskip +"
        ' mnuReduceFrameskip
        mnuReduceFrameskip.Name = "mnuReduceFrameskip"
        mnuReduceFrameskip.Size = New Size(173, 26)
        mnuReduceFrameskip.Text = "F&rameskip -"
        ' ToolStripMenuItem7
        ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        ToolStripMenuItem7.Size = New Size(170, 6)
        ' mnuDefaultFrameskip
        mnuDefaultFrameskip.Name = "mnuDefaultFrameskip"
        mnuDefaultFrameskip.Size = New Size(173, 26)
        mnuDefaultFrameskip.Text = "Par &défaut"
        ' mnuPaletteManager
        mnuPaletteManager.DropDownItems.AddRange(New ToolStripItem() {mnuPalLegacyJade, mnuPalNewJade, mnuPalFCEUX, mnuPalMercury, mnuPalAccurate, mnuPalKorn, mnuPalMonovektor, mnuPalWavebeam, mnuPalPastel, mnuPalPosterized, mnuPalOceanic, mnuPalSleepyNight, mnuPalFeverdream, mnuPalWatermelon, mnuPalMarion, mnuPalHotDog, mnuPalGrayscale, mnuPalMonochrome, mnuPalLoader})
        mnuPaletteManager.Name = "mnuPaletteManager"
        mnuPaletteManager.Size = New Size(226, 26)
        mnuPaletteManager.Text = "&Palette NES"
        ' mnuPalLegacyJade
        mnuPalLegacyJade.Name = "mnuPalLegacyJade"
        mnuPalLegacyJade.Size = New Size(327, 26)
        mnuPalLegacyJade.Text = "&Legacy Jade (ancienne palette)"
        ' mnuPalNewJade
        mnuPalNewJade.Checked = True
        mnuPalNewJade.CheckState = CheckState.Checked
        mnuPalNewJade.Name = "mnuPalNewJade"
        mnuPalNewJade.Size = New Size(327, 26)
        mnuPalNewJade.Text = "&New Jade (par défaut)"
        ' mnuPalFCEUX
        mnuPalFCEUX.Name = "mnuPalFCEUX"
        mnuPalFCEUX.Size = New Size(327, 26)
        mnuPalFCEUX.Text = "&FCE Ultra"
        ' mnuPalMercury
        mnuPalMercury.Name = "mnuPalMercury"
        mnuPalMercury.Size = New Size(327, 26)
        mnuPalMercury.Text = "&Mercury Project (par Quillwright)"
        ' mnuPalAccurate
        mnuPalAccurate.Name = "mnuPalAccurate"
        mnuPalAccurate.Size = New Size(327, 26)
        mnuPalAccurate.Text = "&Accurate (par Tinderloom)"
        ' mnuPalKorn
        mnuPalKorn.Name = "mnuPalKorn"
        mnuPalKorn.Size = New Size(327, 26)
        mnuPalKorn.Text = "&K0rn (de NESten)"
        ' mnuPalMonovektor
        mnuPalMonovektor.Name = "mnuPalMonovektor"
        mnuPalMonovektor.Size = New Size(327, 26)
        mnuPalMonovektor.Text = "Mono&vektor"
        ' mnuPalWavebeam
        mnuPalWavebeam.Name = "mnuPalWavebeam"
        mnuPalWavebeam.Size = New Size(327, 26)
        mnuPalWavebeam.Text = "&Wavebeam"
        ' mnuPalPastel
        mnuPalPastel.Name = "mnuPalPastel"
        mnuPalPastel.Size = New Size(327, 26)
        mnuPalPastel.Text = "Pa&stel"
        ' mnuPalPosterized
        mnuPalPosterized.Name = "mnuPalPosterized"
        mnuPalPosterized.Size = New Size(327, 26)
        mnuPalPosterized.Text = "&Posterized"
        ' mnuPalOceanic
        mnuPalOceanic.Name = "mnuPalOceanic"
        mnuPalOceanic.Size = New Size(327, 26)
        mnuPalOceanic.Text = "O&ceanic"
        ' mnuPalSleepyNight
        mnuPalSleepyNight.Name = "mnuPalSleepyNight"
        mnuPalSleepyNight.Size = New Size(327, 26)
        mnuPalSleepyNight.Text = "Winter twilight"
        ' mnuPalFeverdream
        mnuPalFeverdream.Name = "mnuPalFeverdream"
        mnuPalFeverdream.Size = New Size(327, 26)
        mnuPalFeverdream.Text = "&Fever dream"
        ' mnuPalWatermelon
        mnuPalWatermelon.Name = "mnuPalWatermelon"
        mnuPalWatermelon.Size = New Size(327, 26)
        mnuPalWatermelon.Text = "&Cocktail party"
        ' mnuPalMarion
        mnuPalMarion.Name = "mnuPalMarion"
        mnuPalMarion.Size = New Size(327, 26)
        mnuPalMarion.Text = "S&uper Marion Sisters 2023"
        ' mnuPalHotDog
        mnuPalHotDog.Name = "mnuPalHotDog"
        mnuPalHotDog.Size = New Size(327, 26)
        mnuPalHotDog.Text = "&Enseñada de Mexico"
        ' mnuPalGrayscale
        mnuPalGrayscale.Name = "mnuPalGrayscale"
        mnuPalGrayscale.Size = New Size(327, 26)
        mnuPalGrayscale.Text = "&Greyscale"
        ' mnuPalMonochrome
        mnuPalMonochrome.Name = "mnuPalMonochrome"
        mnuPalMonochrome.Size = New Size(327, 26)
        mnuPalMonochrome.Text = "M&onochrome"
        ' mnuPalLoader
        mnuPalLoader.Name = "mnuPalLoader"
        mnuPalLoader.Size = New Size(327, 26)
        mnuPalLoader.Text = "&Charger une palette personnalisée..."
        ' ToolStripMenuItem3
        ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        ToolStripMenuItem3.Size = New Size(223, 6)
        ' mnuScreenshot
        mnuScreenshot.Enabled = False
        mnuScreenshot.Name = "mnuScreenshot"
        mnuScreenshot.Size = New Size(226, 26)
        mnuScreenshot.Text = "&Capture d'écran"
        ' mnuFPScounter
        mnuFPScounter.Checked = True
        mnuFPScounter.CheckState = CheckState.Checked
        mnuFPScounter.Name = "mnuFPScounter"
        mnuFPScounter.Size = New Size(226, 26)
        mnuFPScounter.Text = "C&ompteur FPS"
        ' mnuFPSlimit
        mnuFPSlimit.Checked = True
        mnuFPSlimit.CheckState = CheckState.Checked
        mnuFPSlimit.Name = "mnuFPSlimit"
        mnuFPSlimit.Size = New Size(226, 26)
        mnuFPSlimit.Text = "&Limiter FPS"
        ' mnuNESpalette
        mnuNESpalette.Name = "mnuNESpalette"
        mnuNESpalette.Size = New Size(226, 26)
        mnuNESpalette.Text = "Affi&cher palette PPU"
        ' mnuShowPalette
        mnuShowPalette.Name = "mnuShowPalette"
        mnuShowPalette.Size = New Size(226, 26)
        mnuShowPalette.Text = "Aff&icher palette NES"
        ' mnuSmoothRender
        mnuSmoothRender.Name = "mnuSmoothRender"
        mnuSmoothRender.Size = New Size(226, 26)
        mnuSmoothRender.Text = "Adouc&ir rendu"
        mnuSmoothRender.Visible = False
        ' mnuSpoofNESpalette
        mnuSpoofNESpalette.Name = "mnuSpoofNESpalette"
        mnuSpoofNESpalette.Size = New Size(226, 26)
        mnuSpoofNESpalette.Text = "Truquer &PPU"
        mnuSpoofNESpalette.Visible = False
        ' ToolStripMenuItem9
        ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        ToolStripMenuItem9.Size = New Size(223, 6)
        ' mnuDebug
        mnuDebug.Name = "mnuDebug"
        mnuDebug.Size = New Size(226, 26)
        mnuDebug.Text = "&Débogueur"
        ' mnuJamCPU
        mnuJamCPU.Name = "mnuJamCPU"
        mnuJamCPU.Size = New Size(226, 26)
        mnuJamCPU.Text = "Dét&ecter jams CPU"
        mnuJamCPU.Visible = False
        ' mnuNESkeys
        mnuNESkeys.Name = "mnuNESkeys"
        mnuNESkeys.Size = New Size(226, 26)
        mnuNESkeys.Text = "To&uches"
        ' mnuAudio
        mnuAudio.Enabled = False
        mnuAudio.Name = "mnuAudio"
        mnuAudio.Size = New Size(226, 26)
        mnuAudio.Text = "Aud&io"
        ' ToolStripSeparator6
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        ToolStripSeparator6.Size = New Size(223, 6)
        ' mnuDisplayToolbar
        mnuDisplayToolbar.Checked = True
        mnuDisplayToolbar.CheckState = CheckState.Checked
        mnuDisplayToolbar.Name = "mnuDisplayToolbar"
        mnuDisplayToolbar.Size = New Size(226, 26)
        mnuDisplayToolbar.Text = "&Barre d'outils"
        ' AllerAuDossierToolStripMenuItem
        AllerAuDossierToolStripMenuItem.Name = "AllerAuDossierToolStripMenuItem"
        AllerAuDossierToolStripMenuItem.Size = New Size(226, 26)
        AllerAuDossierToolStripMenuItem.Text = "A&ller au dossier"
        ' mnuAide
        mnuAide.DropDownItems.AddRange(New ToolStripItem() {mnuAbout})
        mnuAide.Name = "mnuAide"
        mnuAide.Size = New Size(54, 24)
        mnuAide.Text = "&Aide"
        ' mnuAbout
        mnuAbout.Name = "mnuAbout"
        mnuAbout.Size = New Size(183, 26)
        mnuAbout.Text = "À &propos de..."
        ' p
        p.BackColor = Color.Black
        p.Location = New Point(0, 58)
        p.Name = "p"
        p.Size = New Size(512, 480)
        p.SizeMode = PictureBoxSizeMode.CenterImage
        p.TabIndex = 1
        p.TabStop = False
        ' op1
        op1.DefaultExt = "*.nes"
        op1.Filter = "Fichiers ROMs NES (*.nes)|*.nes|Tous les fichiers (*.*)|*.*"
        op1.ShowHelp = True
        op1.Title = "Ouvrir"
        ' timNESmessage
        timNESmessage.Interval = 3000
        ' StatusStrip1
        StatusStrip1.ImageScalingSize = New Size(20, 20)
        StatusStrip1.Items.AddRange(New ToolStripItem() {labStatus, labFPS})
        StatusStrip1.Location = New Point(0, 538)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Size = New Size(512, 26)
        StatusStrip1.TabIndex = 3
        StatusStrip1.Text = "StatusStrip1"
        ' labStatus
        labStatus.BackColor = SystemColors.Control
        labStatus.Name = "labStatus"
        labStatus.Size = New Size(453, 20)
        labStatus.Spring = True
        labStatus.Text = "Prêt."
        labStatus.TextAlign = ContentAlignment.MiddleLeft
        ' labFPS
        labFPS.BackColor = SystemColors.Control
        labFPS.Name = "labFPS"
        labFPS.Size = New Size(44, 20)
        labFPS.Text = "0 FPS"
        ' timFPS
        timFPS.Interval = 1000
        ' ToolStrip1
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.ImageScalingSize = New Size(20, 20)
        ToolStrip1.Items.AddRange(New ToolStripItem() {ToolStripSeparator2, tlbOpen, ToolStripSeparator3, tlbRun, tlbPause, tlbStop, ToolStripSeparator4, tlbDebug, tlbInfoROM, tlbAboutProgram})
        ToolStrip1.Location = New Point(0, 28)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(2, 3, 1, 1)
        ToolStrip1.RenderMode = ToolStripRenderMode.System
        ToolStrip1.Size = New Size(512, 31)
        ToolStrip1.TabIndex = 4
        ' ToolStripSeparator2
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(6, 27)
        ' tlbOpen
        tlbOpen.AutoSize = False
        tlbOpen.DisplayStyle = ToolStripItemDisplayStyle.Image
        tlbOpen.DropDownItems.AddRange(New ToolStripItem() {vide1})
        tlbOpen.Image = My.Resources.Resources.icon_open
        tlbOpen.ImageScaling = ToolStripItemImageScaling.None
        tlbOpen.ImageTransparentColor = Color.Magenta
        tlbOpen.Name = "tlbOpen"
        tlbOpen.Size = New Size(38, 24)
        tlbOpen.Text = "Ouvrir"
        tlbOpen.ToolTipText = "Ouvrir"
        ' vide1
        vide1.Enabled = False
        vide1.Name = "vide1"
        vide1.Size = New Size(130, 26)
        vide1.Text = "(vide)"
        ' ToolStripSeparator3
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(6, 27)
        ' tlbRun
        tlbRun.AutoSize = False
        tlbRun.DisplayStyle = ToolStripItemDisplayStyle.Image
        tlbRun.Enabled = False
        tlbRun.Image = My.Resources.Resources.icon_play
        tlbRun.ImageScaling = ToolStripItemImageScaling.None
        tlbRun.ImageTransparentColor = Color.Magenta
        tlbRun.Name = "tlbRun"
        tlbRun.Size = New Size(24, 24)
        tlbRun.Text = "Démarrer"
        ' tlbPause
        tlbPause.AutoSize = False
        tlbPause.DisplayStyle = ToolStripItemDisplayStyle.Image
        tlbPause.Enabled = False
        tlbPause.Image = My.Resources.Resources.icon_pause
        tlbPause.ImageScaling = ToolStripItemImageScaling.None
        tlbPause.ImageTransparentColor = Color.Magenta
        tlbPause.Name = "tlbPause"
        tlbPause.Size = New Size(24, 24)
        tlbPause.Text = "Pause"
        ' tlbStop
        tlbStop.AutoSize = False
        tlbStop.DisplayStyle = ToolStripItemDisplayStyle.Image
        tlbStop.Enabled = False
        tlbStop.Image = My.Resources.Resources.icon_stop
        tlbStop.ImageScaling = ToolStripItemImageScaling.None
        tlbStop.ImageTransparentColor = Color.Magenta
        tlbStop.Name = "tlbStop"
        tlbStop.Size = New Size(24, 24)
        tlbStop.Text = "Stop"
        ' ToolStripSeparator4
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New Size(6, 27)
        ' tlbDebug
        tlbDebug.AutoSize = False
        tlbDebug.DisplayStyle = ToolStripItemDisplayStyle.Image
        tlbDebug.Image = My.Resources.Resources.icon_help
        tlbDebug.ImageScaling = ToolStripItemImageScaling.None
        tlbDebug.ImageTransparentColor = Color.Magenta
        tlbDebug.Name = "tlbDebug"
        tlbDebug.Size = New Size(24, 24)
        tlbDebug.Text = "Débogueur"
        ' tlbInfoROM
        tlbInfoROM.AutoSize = False
        tlbInfoROM.DisplayStyle = ToolStripItemDisplayStyle.Image
        tlbInfoROM.Enabled = False
        tlbInfoROM.Image = My.Resources.Resources.icon_chip
        tlbInfoROM.ImageScaling = ToolStripItemImageScaling.None
        tlbInfoROM.ImageTransparentColor = Color.Magenta
        tlbInfoROM.Name = "tlbInfoROM"
        tlbInfoROM.Size = New Size(24, 24)
        tlbInfoROM.Text = "Informations ROM"
        ' tlbAboutProgram
        tlbAboutProgram.AutoSize = False
        tlbAboutProgram.DisplayStyle = ToolStripItemDisplayStyle.Image
        tlbAboutProgram.Image = My.Resources.Resources.icon_question
        tlbAboutProgram.ImageScaling = ToolStripItemImageScaling.None
        tlbAboutProgram.ImageTransparentColor = Color.Magenta
        tlbAboutProgram.Name = "tlbAboutProgram"
        tlbAboutProgram.Size = New Size(24, 24)
        tlbAboutProgram.Text = "À propos de..."
        ' openpal1
        openpal1.Filter = "Fichiers palette (*.pal)|*.pal;|Tous les fichiers (*.*)|*.*;"
        ' Form1
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.Black
        ClientSize = New Size(512, 564)
        Controls.Add(ToolStrip1)
        Controls.Add(StatusStrip1)
        Controls.Add(p)
        Controls.Add(MenuStrip1)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.FixedSingle
        KeyPreview = True
        MainMenuStrip = MenuStrip1
        MaximizeBox = False
        Name = "Form1"
        StartPosition = FormStartPosition.CenterScreen
        Text = "JadeNES"
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        CType(p, ComponentModel.ISupportInitialize).EndInit()
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub
End Class
