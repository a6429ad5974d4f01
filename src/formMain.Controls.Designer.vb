Partial Class formMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents panelScrollbar As System.Windows.Forms.Panel
    Friend WithEvents panelPages As System.Windows.Forms.Panel
    Friend WithEvents msMain As System.Windows.Forms.MenuStrip
    Friend WithEvents miFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents scrlbrMain As System.Windows.Forms.VScrollBar
    Friend WithEvents panelMain As WhiteboardNotepad.doubleBufferedPanel
    Friend WithEvents tsTools As System.Windows.Forms.ToolStrip
    Friend WithEvents tsAddSpace As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnBlack As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnBlue As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnRed As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnGreen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnEraser As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnWidthsmall As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnWidthMedium As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnWidthLarge As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBackground As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsBkgdIsometric As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBkgdPolar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBkgdGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBkgdBlack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBkgdWhite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnClearall As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsPage As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnPageNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents panelLeftCol As System.Windows.Forms.Panel
    Friend WithEvents tsBtnColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnOtherColors As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsBtnRainbow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBtnMagenta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBtnAqua As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBtnYellow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBkgdBlackGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBtnLime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ofdMain As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sfdMain As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tsBtnInserttext As System.Windows.Forms.ToolStripButton
    Friend WithEvents miSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mitxtSettingsTension As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents miInsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miInsertImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miTextFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miInsertText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents fntdText As System.Windows.Forms.FontDialog
    Friend WithEvents miSep1 As System.Windows.Forms.ToolStripSeparator

End Class
