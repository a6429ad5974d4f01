Partial Class formMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formMain))
        Me.msMain = New System.Windows.Forms.MenuStrip()
        Me.miFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.miInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.miInsertText = New System.Windows.Forms.ToolStripMenuItem()
        Me.miInsertImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.miInsertPasteimg = New System.Windows.Forms.ToolStripMenuItem()
        Me.miInsertEquation = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mitxtSettingsTension = New System.Windows.Forms.ToolStripComboBox()
        Me.miAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.miText = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTextFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miTextSmall = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTextMedium = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTextLarge = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.miTextInsertSymbol = New System.Windows.Forms.ToolStripMenuItem()
        Me.panelScrollbar = New System.Windows.Forms.Panel()
        Me.scrlbrMain = New System.Windows.Forms.VScrollBar()
        Me.panelPages = New System.Windows.Forms.Panel()
        Me.tsPage = New System.Windows.Forms.ToolStrip()
        Me.tsBtnPageNew = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPageTools = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsBtnPageMoveup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnPageMovedown = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnPageDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsTools = New System.Windows.Forms.ToolStrip()
        Me.tsBtnBlack = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnBlue = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnRed = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnGreen = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnColor = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnOtherColors = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsBtnRainbow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnLime = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnAqua = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnEraser = New System.Windows.Forms.ToolStripButton()
        Me.tsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnWidthsmall = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnWidthMedium = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnWidthLarge = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnInserttext = New System.Windows.Forms.ToolStripButton()
        Me.tsSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBackground = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsBkgdIsometric = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBkgdPolar = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBkgdBlackGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBkgdGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBkgdBlack = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBkgdWhite = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnClearall = New System.Windows.Forms.ToolStripButton()
        Me.tsAddSpace = New System.Windows.Forms.ToolStripButton()
        Me.panelLeftCol = New System.Windows.Forms.Panel()
        Me.ofdMain = New System.Windows.Forms.OpenFileDialog()
        Me.sfdMain = New System.Windows.Forms.SaveFileDialog()
        Me.fntdText = New System.Windows.Forms.FontDialog()
        Me.ofdInsertPic = New System.Windows.Forms.OpenFileDialog()
        Me.tsText = New System.Windows.Forms.ToolStrip()
        Me.tsBtnTextBlack = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnTextBlue = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnTextRed = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnTextGreen = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnTextColor = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnTextOtherColor = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsBtnTextLime = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnTextMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnTextAqua = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnTextYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnTextBold = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnTextItalic = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnTextUnderline = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnTextStrikeout = New System.Windows.Forms.ToolStripButton()
        Me.tsSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnTextFontFace = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsSep6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnTextOK = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnTextCancel = New System.Windows.Forms.ToolStripButton()
        Me.panelMain = New WhiteboardNotepad.doubleBufferedPanel()
        Me.msMain.SuspendLayout()
        Me.panelScrollbar.SuspendLayout()
        Me.tsPage.SuspendLayout()
        Me.tsTools.SuspendLayout()
        Me.panelLeftCol.SuspendLayout()
        Me.tsText.SuspendLayout()
        Me.SuspendLayout()
        '
        'msMain
        '
        Me.msMain.BackColor = System.Drawing.SystemColors.ControlLight
        Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFile, Me.miInsert, Me.miSettings, Me.miAbout, Me.miText})
        Me.msMain.Location = New System.Drawing.Point(0, 0)
        Me.msMain.Name = "msMain"
        Me.msMain.Size = New System.Drawing.Size(802, 24)
        Me.msMain.TabIndex = 1
        Me.msMain.Text = "MenuStrip1"
        '
        'miFile
        '
        Me.miFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFileNew, Me.miFileOpen, Me.miFileSaveAs, Me.miFileExit})
        Me.miFile.Name = "miFile"
        Me.miFile.Size = New System.Drawing.Size(37, 20)
        Me.miFile.Text = "&File"
        '
        'miFileNew
        '
        Me.miFileNew.Name = "miFileNew"
        Me.miFileNew.Size = New System.Drawing.Size(114, 22)
        Me.miFileNew.Text = "&New"
        '
        'miFileOpen
        '
        Me.miFileOpen.Name = "miFileOpen"
        Me.miFileOpen.Size = New System.Drawing.Size(114, 22)
        Me.miFileOpen.Text = "&Open"
        '
        'miFileSaveAs
        '
        Me.miFileSaveAs.Name = "miFileSaveAs"
        Me.miFileSaveAs.Size = New System.Drawing.Size(114, 22)
        Me.miFileSaveAs.Text = "Save &As"
        '
        'miFileExit
        '
        Me.miFileExit.Name = "miFileExit"
        Me.miFileExit.Size = New System.Drawing.Size(114, 22)
        Me.miFileExit.Text = "E&xit"
        '
        'miInsert
        '
        Me.miInsert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miInsertText, Me.miInsertImage, Me.miInsertPasteimg, Me.miInsertEquation})
        Me.miInsert.Name = "miInsert"
        Me.miInsert.Size = New System.Drawing.Size(48, 20)
        Me.miInsert.Text = "I&nsert"
        '
        'miInsertText
        '
        Me.miInsertText.Name = "miInsertText"
        Me.miInsertText.Size = New System.Drawing.Size(166, 22)
        Me.miInsertText.Text = "&Textbox"
        '
        'miInsertImage
        '
        Me.miInsertImage.Name = "miInsertImage"
        Me.miInsertImage.Size = New System.Drawing.Size(166, 22)
        Me.miInsertImage.Text = "&Image from File..."
        '
        'miInsertPasteimg
        '
        Me.miInsertPasteimg.Name = "miInsertPasteimg"
        Me.miInsertPasteimg.Size = New System.Drawing.Size(166, 22)
        Me.miInsertPasteimg.Text = "&Paste Image"
        '
        'miInsertEquation
        '
        Me.miInsertEquation.Name = "miInsertEquation"
        Me.miInsertEquation.Size = New System.Drawing.Size(166, 22)
        Me.miInsertEquation.Text = "Equation..."
        '
        'miSettings
        '
        Me.miSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mitxtSettingsTension})
        Me.miSettings.Name = "miSettings"
        Me.miSettings.Size = New System.Drawing.Size(61, 20)
        Me.miSettings.Text = "&Settings"
        Me.miSettings.Visible = False
        '
        'mitxtSettingsTension
        '
        Me.mitxtSettingsTension.Items.AddRange(New Object() {"0.0", "0.1", "0.2", "0.3", "0.4", "0.5", "0.6", "0.7", "0.8", "0.9", "1.0"})
        Me.mitxtSettingsTension.Name = "mitxtSettingsTension"
        Me.mitxtSettingsTension.Size = New System.Drawing.Size(100, 23)
        Me.mitxtSettingsTension.Text = "0.5"
        Me.mitxtSettingsTension.ToolTipText = "Tension"
        '
        'miAbout
        '
        Me.miAbout.Name = "miAbout"
        Me.miAbout.Size = New System.Drawing.Size(52, 20)
        Me.miAbout.Text = "About"
        '
        'miText
        '
        Me.miText.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miTextFont, Me.miSep1, Me.miTextSmall, Me.miTextMedium, Me.miTextLarge, Me.miSep2, Me.miTextInsertSymbol})
        Me.miText.Name = "miText"
        Me.miText.Size = New System.Drawing.Size(41, 20)
        Me.miText.Text = "&Text"
        Me.miText.Visible = False
        '
        'miTextFont
        '
        Me.miTextFont.Name = "miTextFont"
        Me.miTextFont.Size = New System.Drawing.Size(155, 22)
        Me.miTextFont.Text = "&Font..."
        '
        'miSep1
        '
        Me.miSep1.Name = "miSep1"
        Me.miSep1.Size = New System.Drawing.Size(152, 6)
        '
        'miTextSmall
        '
        Me.miTextSmall.Name = "miTextSmall"
        Me.miTextSmall.Size = New System.Drawing.Size(155, 22)
        Me.miTextSmall.Text = "&Small"
        '
        'miTextMedium
        '
        Me.miTextMedium.Name = "miTextMedium"
        Me.miTextMedium.Size = New System.Drawing.Size(155, 22)
        Me.miTextMedium.Text = "&Medium"
        '
        'miTextLarge
        '
        Me.miTextLarge.Name = "miTextLarge"
        Me.miTextLarge.Size = New System.Drawing.Size(155, 22)
        Me.miTextLarge.Text = "&Large"
        '
        'miSep2
        '
        Me.miSep2.Name = "miSep2"
        Me.miSep2.Size = New System.Drawing.Size(152, 6)
        '
        'miTextInsertSymbol
        '
        Me.miTextInsertSymbol.Name = "miTextInsertSymbol"
        Me.miTextInsertSymbol.Size = New System.Drawing.Size(155, 22)
        Me.miTextInsertSymbol.Text = "Insert S&ymbol..."
        '
        'panelScrollbar
        '
        Me.panelScrollbar.Controls.Add(Me.scrlbrMain)
        Me.panelScrollbar.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelScrollbar.Location = New System.Drawing.Point(120, 24)
        Me.panelScrollbar.Name = "panelScrollbar"
        Me.panelScrollbar.Size = New System.Drawing.Size(17, 353)
        Me.panelScrollbar.TabIndex = 1
        '
        'scrlbrMain
        '
        Me.scrlbrMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scrlbrMain.LargeChange = 1
        Me.scrlbrMain.Location = New System.Drawing.Point(0, 0)
        Me.scrlbrMain.Maximum = 0
        Me.scrlbrMain.Name = "scrlbrMain"
        Me.scrlbrMain.Size = New System.Drawing.Size(17, 353)
        Me.scrlbrMain.TabIndex = 0
        '
        'panelPages
        '
        Me.panelPages.AutoScroll = True
        Me.panelPages.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panelPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelPages.Location = New System.Drawing.Point(0, 0)
        Me.panelPages.Name = "panelPages"
        Me.panelPages.Size = New System.Drawing.Size(120, 353)
        Me.panelPages.TabIndex = 3
        '
        'tsPage
        '
        Me.tsPage.BackColor = System.Drawing.SystemColors.ControlLight
        Me.tsPage.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tsPage.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsPage.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnPageNew, Me.tsBtnPageTools})
        Me.tsPage.Location = New System.Drawing.Point(0, 353)
        Me.tsPage.Name = "tsPage"
        Me.tsPage.Size = New System.Drawing.Size(120, 51)
        Me.tsPage.TabIndex = 1
        Me.tsPage.Text = "Page Toolbar"
        '
        'tsBtnPageNew
        '
        Me.tsBtnPageNew.AutoSize = False
        Me.tsBtnPageNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnPageNew.Image = My.Resources.Resources.page_new
        Me.tsBtnPageNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPageNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPageNew.Name = "tsBtnPageNew"
        Me.tsBtnPageNew.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnPageNew.Text = "New Page"
        '
        'tsBtnPageTools
        '
        Me.tsBtnPageTools.AutoSize = False
        Me.tsBtnPageTools.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnPageTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnPageMoveup, Me.tsBtnPageMovedown, Me.tsBtnPageDelete})
        Me.tsBtnPageTools.Image = My.Resources.Resources.page_tools
        Me.tsBtnPageTools.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPageTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPageTools.Name = "tsBtnPageTools"
        Me.tsBtnPageTools.Size = New System.Drawing.Size(58, 48)
        Me.tsBtnPageTools.Text = "Page Tools"
        '
        'tsBtnPageMoveup
        '
        Me.tsBtnPageMoveup.AutoSize = False
        Me.tsBtnPageMoveup.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnPageMoveup.Image = My.Resources.Resources.page_up
        Me.tsBtnPageMoveup.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPageMoveup.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnPageMoveup.Name = "tsBtnPageMoveup"
        Me.tsBtnPageMoveup.Size = New System.Drawing.Size(225, 50)
        Me.tsBtnPageMoveup.Text = "Move Page Up"
        '
        'tsBtnPageMovedown
        '
        Me.tsBtnPageMovedown.AutoSize = False
        Me.tsBtnPageMovedown.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnPageMovedown.Image = My.Resources.Resources.page_down
        Me.tsBtnPageMovedown.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPageMovedown.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnPageMovedown.Name = "tsBtnPageMovedown"
        Me.tsBtnPageMovedown.Size = New System.Drawing.Size(225, 50)
        Me.tsBtnPageMovedown.Text = "Move Page Down"
        '
        'tsBtnPageDelete
        '
        Me.tsBtnPageDelete.AutoSize = False
        Me.tsBtnPageDelete.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnPageDelete.Image = My.Resources.Resources.page_delete
        Me.tsBtnPageDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPageDelete.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnPageDelete.Name = "tsBtnPageDelete"
        Me.tsBtnPageDelete.Size = New System.Drawing.Size(225, 50)
        Me.tsBtnPageDelete.Text = "Delete Page"
        '
        'tsTools
        '
        Me.tsTools.AutoSize = False
        Me.tsTools.BackColor = System.Drawing.SystemColors.ControlLight
        Me.tsTools.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tsTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnBlack, Me.tsBtnBlue, Me.tsBtnRed, Me.tsBtnGreen, Me.tsBtnColor, Me.tsBtnOtherColors, Me.tsBtnEraser, Me.tsSep1, Me.tsBtnWidthsmall, Me.tsBtnWidthMedium, Me.tsBtnWidthLarge, Me.tsBtnInserttext, Me.tsSep2, Me.tsBackground, Me.tsSep3, Me.tsBtnClearall, Me.tsAddSpace})
        Me.tsTools.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.tsTools.Location = New System.Drawing.Point(120, 377)
        Me.tsTools.Name = "tsTools"
        Me.tsTools.Size = New System.Drawing.Size(682, 51)
        Me.tsTools.TabIndex = 5
        Me.tsTools.Text = "Tools Toolbar"
        '
        'tsBtnBlack
        '
        Me.tsBtnBlack.AutoSize = False
        Me.tsBtnBlack.Checked = True
        Me.tsBtnBlack.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsBtnBlack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnBlack.Image = My.Resources.Resources.black_marker
        Me.tsBtnBlack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnBlack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnBlack.Name = "tsBtnBlack"
        Me.tsBtnBlack.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnBlack.Text = "Black"
        '
        'tsBtnBlue
        '
        Me.tsBtnBlue.AutoSize = False
        Me.tsBtnBlue.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnBlue.Image = My.Resources.Resources.blue_marker
        Me.tsBtnBlue.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnBlue.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnBlue.Name = "tsBtnBlue"
        Me.tsBtnBlue.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnBlue.Text = "Blue"
        '
        'tsBtnRed
        '
        Me.tsBtnRed.AutoSize = False
        Me.tsBtnRed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnRed.Image = My.Resources.Resources.red_marker
        Me.tsBtnRed.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnRed.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnRed.Name = "tsBtnRed"
        Me.tsBtnRed.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnRed.Text = "Red"
        '
        'tsBtnGreen
        '
        Me.tsBtnGreen.AutoSize = False
        Me.tsBtnGreen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnGreen.Image = My.Resources.Resources.green_marker
        Me.tsBtnGreen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnGreen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnGreen.Name = "tsBtnGreen"
        Me.tsBtnGreen.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnGreen.Text = "Green"
        '
        'tsBtnColor
        '
        Me.tsBtnColor.AutoSize = False
        Me.tsBtnColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnColor.Image = My.Resources.Resources.yellow_marker
        Me.tsBtnColor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnColor.Name = "tsBtnColor"
        Me.tsBtnColor.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnColor.Text = "Yellow"
        '
        'tsBtnOtherColors
        '
        Me.tsBtnOtherColors.AutoSize = False
        Me.tsBtnOtherColors.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnOtherColors.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnRainbow, Me.tsBtnLime, Me.tsBtnMagenta, Me.tsBtnAqua, Me.tsBtnYellow})
        Me.tsBtnOtherColors.Image = My.Resources.Resources.dropdown_arrow
        Me.tsBtnOtherColors.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.tsBtnOtherColors.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnOtherColors.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnOtherColors.Name = "tsBtnOtherColors"
        Me.tsBtnOtherColors.ShowDropDownArrow = False
        Me.tsBtnOtherColors.Size = New System.Drawing.Size(20, 48)
        Me.tsBtnOtherColors.Text = "Other Colors"
        '
        'tsBtnRainbow
        '
        Me.tsBtnRainbow.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnRainbow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnRainbow.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnRainbow.Name = "tsBtnRainbow"
        Me.tsBtnRainbow.Size = New System.Drawing.Size(183, 50)
        Me.tsBtnRainbow.Text = "Rainbow"
        Me.tsBtnRainbow.Visible = False
        '
        'tsBtnLime
        '
        Me.tsBtnLime.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnLime.Image = My.Resources.Resources.lime_marker
        Me.tsBtnLime.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnLime.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnLime.Name = "tsBtnLime"
        Me.tsBtnLime.Size = New System.Drawing.Size(183, 50)
        Me.tsBtnLime.Text = "Lime Green"
        '
        'tsBtnMagenta
        '
        Me.tsBtnMagenta.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnMagenta.Image = My.Resources.Resources.magenta_marker
        Me.tsBtnMagenta.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnMagenta.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnMagenta.Name = "tsBtnMagenta"
        Me.tsBtnMagenta.Size = New System.Drawing.Size(183, 50)
        Me.tsBtnMagenta.Text = "Pink"
        '
        'tsBtnAqua
        '
        Me.tsBtnAqua.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnAqua.Image = My.Resources.Resources.aqua_marker
        Me.tsBtnAqua.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnAqua.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnAqua.Name = "tsBtnAqua"
        Me.tsBtnAqua.Size = New System.Drawing.Size(183, 50)
        Me.tsBtnAqua.Text = "Aqua"
        '
        'tsBtnYellow
        '
        Me.tsBtnYellow.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnYellow.Image = My.Resources.Resources.yellow_marker
        Me.tsBtnYellow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnYellow.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnYellow.Name = "tsBtnYellow"
        Me.tsBtnYellow.Size = New System.Drawing.Size(183, 50)
        Me.tsBtnYellow.Text = "Yellow"
        '
        'tsBtnEraser
        '
        Me.tsBtnEraser.AutoSize = False
        Me.tsBtnEraser.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnEraser.Image = My.Resources.Resources.eraser
        Me.tsBtnEraser.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnEraser.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnEraser.Name = "tsBtnEraser"
        Me.tsBtnEraser.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnEraser.Text = "Eraser"
        '
        'tsSep1
        '
        Me.tsSep1.Name = "tsSep1"
        Me.tsSep1.Size = New System.Drawing.Size(6, 51)
        '
        'tsBtnWidthsmall
        '
        Me.tsBtnWidthsmall.AutoSize = False
        Me.tsBtnWidthsmall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnWidthsmall.Image = My.Resources.Resources.small_marker
        Me.tsBtnWidthsmall.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnWidthsmall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnWidthsmall.Name = "tsBtnWidthsmall"
        Me.tsBtnWidthsmall.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnWidthsmall.Text = "Small"
        '
        'tsBtnWidthMedium
        '
        Me.tsBtnWidthMedium.AutoSize = False
        Me.tsBtnWidthMedium.Checked = True
        Me.tsBtnWidthMedium.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsBtnWidthMedium.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnWidthMedium.Image = My.Resources.Resources.medium_marker
        Me.tsBtnWidthMedium.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnWidthMedium.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnWidthMedium.Name = "tsBtnWidthMedium"
        Me.tsBtnWidthMedium.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnWidthMedium.Text = "Medium"
        '
        'tsBtnWidthLarge
        '
        Me.tsBtnWidthLarge.AutoSize = False
        Me.tsBtnWidthLarge.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnWidthLarge.Image = My.Resources.Resources.large_marker
        Me.tsBtnWidthLarge.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnWidthLarge.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnWidthLarge.Name = "tsBtnWidthLarge"
        Me.tsBtnWidthLarge.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnWidthLarge.Text = "Large"
        '
        'tsBtnInserttext
        '
        Me.tsBtnInserttext.AutoSize = False
        Me.tsBtnInserttext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnInserttext.Image = My.Resources.Resources.textInsert
        Me.tsBtnInserttext.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnInserttext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnInserttext.Name = "tsBtnInserttext"
        Me.tsBtnInserttext.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnInserttext.Text = "Insert Text"
        '
        'tsSep2
        '
        Me.tsSep2.Name = "tsSep2"
        Me.tsSep2.Size = New System.Drawing.Size(6, 51)
        '
        'tsBackground
        '
        Me.tsBackground.AutoSize = False
        Me.tsBackground.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBackground.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBkgdIsometric, Me.tsBkgdPolar, Me.tsBkgdBlackGrid, Me.tsBkgdGrid, Me.tsBkgdBlack, Me.tsBkgdWhite})
        Me.tsBackground.Image = My.Resources.Resources.thumbnailWhite
        Me.tsBackground.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBackground.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBackground.Name = "tsBackground"
        Me.tsBackground.Size = New System.Drawing.Size(58, 48)
        Me.tsBackground.Text = "Background"
        '
        'tsBkgdIsometric
        '
        Me.tsBkgdIsometric.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBkgdIsometric.Image = My.Resources.Resources.thumbnailIsometric
        Me.tsBkgdIsometric.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBkgdIsometric.Name = "tsBkgdIsometric"
        Me.tsBkgdIsometric.Size = New System.Drawing.Size(230, 50)
        Me.tsBkgdIsometric.Text = "Isometric Paper"
        '
        'tsBkgdPolar
        '
        Me.tsBkgdPolar.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBkgdPolar.Image = My.Resources.Resources.thumbnailPolar
        Me.tsBkgdPolar.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBkgdPolar.Name = "tsBkgdPolar"
        Me.tsBkgdPolar.Size = New System.Drawing.Size(230, 50)
        Me.tsBkgdPolar.Text = "Polar Graph Paper"
        '
        'tsBkgdBlackGrid
        '
        Me.tsBkgdBlackGrid.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBkgdBlackGrid.Image = My.Resources.Resources.thumbnailGridBlack
        Me.tsBkgdBlackGrid.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBkgdBlackGrid.Name = "tsBkgdBlackGrid"
        Me.tsBkgdBlackGrid.Size = New System.Drawing.Size(230, 50)
        Me.tsBkgdBlackGrid.Text = "Black Graph Paper"
        '
        'tsBkgdGrid
        '
        Me.tsBkgdGrid.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBkgdGrid.Image = My.Resources.Resources.thumbnailGrid
        Me.tsBkgdGrid.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBkgdGrid.Name = "tsBkgdGrid"
        Me.tsBkgdGrid.Size = New System.Drawing.Size(230, 50)
        Me.tsBkgdGrid.Text = "Graph Paper"
        '
        'tsBkgdBlack
        '
        Me.tsBkgdBlack.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBkgdBlack.Image = My.Resources.Resources.thumbnailBlack
        Me.tsBkgdBlack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBkgdBlack.Name = "tsBkgdBlack"
        Me.tsBkgdBlack.Size = New System.Drawing.Size(230, 50)
        Me.tsBkgdBlack.Text = "Black"
        '
        'tsBkgdWhite
        '
        Me.tsBkgdWhite.Checked = True
        Me.tsBkgdWhite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsBkgdWhite.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBkgdWhite.Image = My.Resources.Resources.thumbnailWhite
        Me.tsBkgdWhite.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBkgdWhite.Name = "tsBkgdWhite"
        Me.tsBkgdWhite.Size = New System.Drawing.Size(230, 50)
        Me.tsBkgdWhite.Text = "White"
        '
        'tsSep3
        '
        Me.tsSep3.Name = "tsSep3"
        Me.tsSep3.Size = New System.Drawing.Size(6, 51)
        '
        'tsBtnClearall
        '
        Me.tsBtnClearall.AutoSize = False
        Me.tsBtnClearall.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnClearall.Image = My.Resources.Resources.clear_all
        Me.tsBtnClearall.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnClearall.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnClearall.Name = "tsBtnClearall"
        Me.tsBtnClearall.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnClearall.Text = "Clear All"
        '
        'tsAddSpace
        '
        Me.tsAddSpace.AutoSize = False
        Me.tsAddSpace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsAddSpace.Image = My.Resources.Resources.extend
        Me.tsAddSpace.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsAddSpace.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAddSpace.Name = "tsAddSpace"
        Me.tsAddSpace.Size = New System.Drawing.Size(48, 48)
        Me.tsAddSpace.Text = "Extend"
        '
        'panelLeftCol
        '
        Me.panelLeftCol.Controls.Add(Me.panelPages)
        Me.panelLeftCol.Controls.Add(Me.tsPage)
        Me.panelLeftCol.Dock = System.Windows.Forms.DockStyle.Left
        Me.panelLeftCol.Location = New System.Drawing.Point(0, 24)
        Me.panelLeftCol.Name = "panelLeftCol"
        Me.panelLeftCol.Size = New System.Drawing.Size(120, 404)
        Me.panelLeftCol.TabIndex = 2
        '
        'ofdMain
        '
        Me.ofdMain.DefaultExt = "wbn"
        Me.ofdMain.Filter = "Whiteboard Notepad File|*.wbn"
        '
        'sfdMain
        '
        Me.sfdMain.DefaultExt = "wbn"
        Me.sfdMain.Filter = "Whiteboard Notepad File|*.wbn"
        '
        'fntdText
        '
        Me.fntdText.Font = New System.Drawing.Font("Arial Narrow", 14.25!)
        Me.fntdText.FontMustExist = True
        '
        'ofdInsertPic
        '
        Me.ofdInsertPic.Filter = "Image Files|*.bmp;*.jpg;*.gif;*.png;*.wmf;*.emf;*.tiff|All files|*.*"
        Me.ofdInsertPic.Title = "Insert Image from File"
        '
        'tsText
        '
        Me.tsText.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tsText.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnTextBlack, Me.tsBtnTextBlue, Me.tsBtnTextRed, Me.tsBtnTextGreen, Me.tsBtnTextColor, Me.tsBtnTextOtherColor, Me.tsSep4, Me.tsBtnTextBold, Me.tsBtnTextItalic, Me.tsBtnTextUnderline, Me.tsBtnTextStrikeout, Me.tsSep5, Me.tsBtnTextFontFace, Me.tsSep6, Me.tsBtnTextOK, Me.tsBtnTextCancel})
        Me.tsText.Location = New System.Drawing.Point(120, 326)
        Me.tsText.Name = "tsText"
        Me.tsText.Size = New System.Drawing.Size(682, 51)
        Me.tsText.TabIndex = 6
        Me.tsText.Text = "Text Toolbar"
        Me.tsText.Visible = False
        '
        'tsBtnTextBlack
        '
        Me.tsBtnTextBlack.AutoSize = False
        Me.tsBtnTextBlack.Checked = True
        Me.tsBtnTextBlack.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsBtnTextBlack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextBlack.Image = My.Resources.Resources.black_marker
        Me.tsBtnTextBlack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextBlack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextBlack.Name = "tsBtnTextBlack"
        Me.tsBtnTextBlack.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnTextBlack.Text = "Black"
        '
        'tsBtnTextBlue
        '
        Me.tsBtnTextBlue.AutoSize = False
        Me.tsBtnTextBlue.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextBlue.Image = My.Resources.Resources.blue_marker
        Me.tsBtnTextBlue.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextBlue.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextBlue.Name = "tsBtnTextBlue"
        Me.tsBtnTextBlue.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnTextBlue.Text = "Blue"
        '
        'tsBtnTextRed
        '
        Me.tsBtnTextRed.AutoSize = False
        Me.tsBtnTextRed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextRed.Image = My.Resources.Resources.red_marker
        Me.tsBtnTextRed.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextRed.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextRed.Name = "tsBtnTextRed"
        Me.tsBtnTextRed.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnTextRed.Text = "Red"
        '
        'tsBtnTextGreen
        '
        Me.tsBtnTextGreen.AutoSize = False
        Me.tsBtnTextGreen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextGreen.Image = My.Resources.Resources.green_marker
        Me.tsBtnTextGreen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextGreen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextGreen.Name = "tsBtnTextGreen"
        Me.tsBtnTextGreen.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnTextGreen.Text = "Green"
        '
        'tsBtnTextColor
        '
        Me.tsBtnTextColor.AutoSize = False
        Me.tsBtnTextColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextColor.Image = My.Resources.Resources.yellow_marker
        Me.tsBtnTextColor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextColor.Name = "tsBtnTextColor"
        Me.tsBtnTextColor.Size = New System.Drawing.Size(48, 48)
        Me.tsBtnTextColor.Text = "Yellow"
        '
        'tsBtnTextOtherColor
        '
        Me.tsBtnTextOtherColor.AutoSize = False
        Me.tsBtnTextOtherColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextOtherColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnTextLime, Me.tsBtnTextMagenta, Me.tsBtnTextAqua, Me.tsBtnTextYellow})
        Me.tsBtnTextOtherColor.Image = My.Resources.Resources.dropdown_arrow
        Me.tsBtnTextOtherColor.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.tsBtnTextOtherColor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextOtherColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextOtherColor.Name = "tsBtnTextOtherColor"
        Me.tsBtnTextOtherColor.ShowDropDownArrow = False
        Me.tsBtnTextOtherColor.Size = New System.Drawing.Size(20, 48)
        Me.tsBtnTextOtherColor.Text = "Other Colors"
        '
        'tsBtnTextLime
        '
        Me.tsBtnTextLime.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnTextLime.Image = My.Resources.Resources.lime_marker
        Me.tsBtnTextLime.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextLime.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnTextLime.Name = "tsBtnTextLime"
        Me.tsBtnTextLime.Size = New System.Drawing.Size(183, 50)
        Me.tsBtnTextLime.Text = "Lime Green"
        '
        'tsBtnTextMagenta
        '
        Me.tsBtnTextMagenta.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnTextMagenta.Image = My.Resources.Resources.magenta_marker
        Me.tsBtnTextMagenta.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextMagenta.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnTextMagenta.Name = "tsBtnTextMagenta"
        Me.tsBtnTextMagenta.Size = New System.Drawing.Size(183, 50)
        Me.tsBtnTextMagenta.Text = "Pink"
        '
        'tsBtnTextAqua
        '
        Me.tsBtnTextAqua.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnTextAqua.Image = My.Resources.Resources.aqua_marker
        Me.tsBtnTextAqua.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextAqua.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnTextAqua.Name = "tsBtnTextAqua"
        Me.tsBtnTextAqua.Size = New System.Drawing.Size(183, 50)
        Me.tsBtnTextAqua.Text = "Aqua"
        '
        'tsBtnTextYellow
        '
        Me.tsBtnTextYellow.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnTextYellow.Image = My.Resources.Resources.yellow_marker
        Me.tsBtnTextYellow.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextYellow.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsBtnTextYellow.Name = "tsBtnTextYellow"
        Me.tsBtnTextYellow.Size = New System.Drawing.Size(183, 50)
        Me.tsBtnTextYellow.Text = "Yellow"
        '
        'tsSep4
        '
        Me.tsSep4.Name = "tsSep4"
        Me.tsSep4.Size = New System.Drawing.Size(6, 51)
        '
        'tsBtnTextBold
        '
        Me.tsBtnTextBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextBold.Image = My.Resources.Resources.textBold
        Me.tsBtnTextBold.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextBold.Name = "tsBtnTextBold"
        Me.tsBtnTextBold.Size = New System.Drawing.Size(46, 48)
        Me.tsBtnTextBold.Text = "Bold"
        '
        'tsBtnTextItalic
        '
        Me.tsBtnTextItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextItalic.Image = My.Resources.Resources.textItalic
        Me.tsBtnTextItalic.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextItalic.Name = "tsBtnTextItalic"
        Me.tsBtnTextItalic.Size = New System.Drawing.Size(46, 48)
        Me.tsBtnTextItalic.Text = "Italic"
        '
        'tsBtnTextUnderline
        '
        Me.tsBtnTextUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextUnderline.Image = My.Resources.Resources.textUnderline
        Me.tsBtnTextUnderline.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextUnderline.Name = "tsBtnTextUnderline"
        Me.tsBtnTextUnderline.Size = New System.Drawing.Size(46, 48)
        Me.tsBtnTextUnderline.Text = "Underline"
        '
        'tsBtnTextStrikeout
        '
        Me.tsBtnTextStrikeout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextStrikeout.Image = My.Resources.Resources.textStrikeout
        Me.tsBtnTextStrikeout.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextStrikeout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextStrikeout.Name = "tsBtnTextStrikeout"
        Me.tsBtnTextStrikeout.Size = New System.Drawing.Size(46, 48)
        Me.tsBtnTextStrikeout.Text = "Strikethrough"
        Me.tsBtnTextStrikeout.ToolTipText = "Strikeout"
        '
        'tsSep5
        '
        Me.tsSep5.Name = "tsSep5"
        Me.tsSep5.Size = New System.Drawing.Size(6, 51)
        '
        'tsBtnTextFontFace
        '
        Me.tsBtnTextFontFace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextFontFace.Image = My.Resources.Resources.font_selection
        Me.tsBtnTextFontFace.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextFontFace.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextFontFace.Name = "tsBtnTextFontFace"
        Me.tsBtnTextFontFace.Size = New System.Drawing.Size(55, 48)
        Me.tsBtnTextFontFace.Text = "ToolStripButton1"
        Me.tsBtnTextFontFace.ToolTipText = "Font"
        '
        'tsSep6
        '
        Me.tsSep6.Name = "tsSep6"
        Me.tsSep6.Size = New System.Drawing.Size(6, 51)
        '
        'tsBtnTextOK
        '
        Me.tsBtnTextOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextOK.Image = My.Resources.Resources.textOK
        Me.tsBtnTextOK.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextOK.Name = "tsBtnTextOK"
        Me.tsBtnTextOK.Size = New System.Drawing.Size(46, 48)
        Me.tsBtnTextOK.Text = "OK"
        '
        'tsBtnTextCancel
        '
        Me.tsBtnTextCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnTextCancel.Image = My.Resources.Resources.textCancel
        Me.tsBtnTextCancel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnTextCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTextCancel.Name = "tsBtnTextCancel"
        Me.tsBtnTextCancel.Size = New System.Drawing.Size(46, 48)
        Me.tsBtnTextCancel.Text = "Cancel"
        '
        'panelMain
        '
        Me.panelMain.BackColor = System.Drawing.Color.White
        Me.panelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelMain.Location = New System.Drawing.Point(137, 24)
        Me.panelMain.Name = "panelMain"
        Me.panelMain.Size = New System.Drawing.Size(665, 353)
        Me.panelMain.TabIndex = 4
        '
        'formMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 428)
        Me.Controls.Add(Me.panelMain)
        Me.Controls.Add(Me.panelScrollbar)
        Me.Controls.Add(Me.tsText)
        Me.Controls.Add(Me.tsTools)
        Me.Controls.Add(Me.panelLeftCol)
        Me.Controls.Add(Me.msMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.msMain
        Me.Name = "formMain"
        Me.Text = "Whiteboard Notepad"
        Me.msMain.ResumeLayout(False)
        Me.msMain.PerformLayout()
        Me.panelScrollbar.ResumeLayout(False)
        Me.tsPage.ResumeLayout(False)
        Me.tsPage.PerformLayout()
        Me.tsTools.ResumeLayout(False)
        Me.tsTools.PerformLayout()
        Me.panelLeftCol.ResumeLayout(False)
        Me.panelLeftCol.PerformLayout()
        Me.tsText.ResumeLayout(False)
        Me.tsText.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
