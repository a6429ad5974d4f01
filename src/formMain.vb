' Partial WinForms form class holding the designer controls and the editor's working state. The
' controls are the text-size and insert menu items, the page-tool drop-down, a text toolbar with
' style and colour buttons, and an image open dialog. The state covers pen drawing, circle
' erasing, text editing, dragging of inserted pictures and equations, the page collection, the
' font list and an unsaved-changes flag. Dispose releases the designer component container before
' the base form, and the constructor only runs InitializeComponent.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class formMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if releasing the components
        ' throws.
        Try
            ' Components are released only on explicit disposal (disposing True), not from a
            ' finalizer, and the container can be Nothing when the designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause bind to these controls' events, and the
    ''' binding moves automatically if a field is reassigned.
    ''' </summary>
    Friend WithEvents miTextSmall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miTextMedium As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miTextLarge As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miTextInsertSymbol As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ofdInsertPic As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tsBtnPageTools As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsBtnPageMoveup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBtnPageMovedown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBtnPageDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miInsertPasteimg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsText As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnTextBlack As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnTextCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnTextBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnTextItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnTextUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnTextStrikeout As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnTextOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnTextBlue As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnTextRed As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnTextGreen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnTextColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnTextOtherColor As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsBtnTextLime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBtnTextMagenta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBtnTextAqua As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBtnTextYellow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnTextFontFace As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents miInsertEquation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAbout As System.Windows.Forms.ToolStripMenuItem

    'Debug mode bool
    Public Const debugMode As Boolean = False

    'Pen
    Private mode As modes = modes.drawing
    ''' <summary>
    ''' Starts as Nothing until a pen is assigned, and currOtherColor starts as Color.Empty.
    ''' </summary>
    Private currPen As Pen
    Private currOtherColor As Color
    ''' <summary>
    ''' These flags all start False, so no drawing, text edit or drag is in progress when the form
    ''' opens.
    ''' </summary>
    Private drawing As Boolean = False
    Private textEditing As Boolean = False
    Private picInsMoving As Boolean = False
    ''' <summary>
    ''' Dim at class level gives a Private field, the same as the Private declarations around it.
    ''' </summary>
    Dim picInsLastPos As Point
    Private equInsMoving As Boolean = False
    Dim equInsLastPos As Point
    Private currScrollPos As Integer
    Private lastPoint As Point
    ''' <summary>
    ''' Created at construction, so code can add points without a Nothing check.
    ''' </summary>
    Dim pointBuffer As New List(Of Point)()
    Dim tension As Single = 0.5
    Private circleEraseReady As Boolean = False
    ''' <summary>
    ''' Created once with the form and reused; a GraphicsPath holds unmanaged resources.
    ''' </summary>
    Dim circleErasePath As New System.Drawing.Drawing2D.GraphicsPath

    'Pages
    Private currPage As page
    ''' <summary>
    ''' The collection exists from construction, while currPage stays Nothing until a page is
    ''' chosen.
    ''' </summary>
    Private pages As New pageCollection()
    Friend WithEvents rtxtText As resizeable
    ''' <summary>
    ''' The inner RichTextBox and PictureBoxes are created eagerly, while their resizeable hosts
    ''' start as Nothing.
    ''' </summary>
    Private WithEvents rtxtTextTextbox As New RichTextBox
    Friend WithEvents picInsertBox As resizeable
    Private WithEvents picInsPicturebox As New PictureBox
    Friend WithEvents equInsertBox As resizeable
    Private WithEvents equInsPicturebox As New PictureBox
    ''' <summary>
    ''' Starts as Nothing, not an empty string, until an equation is set.
    ''' </summary>
    Dim equInsStr As String

    'Configure new fonts in this constant
    Private fontsLoaded As Boolean = False
    ''' <summary>
    ''' ReadOnly fixes only the array reference; its three font names can still be replaced element
    ''' by element.
    ''' </summary>
    Private ReadOnly fontList() As String = {"Arial", "Times New Roman", "Calibri"}

    'Boolean representing whether user has unsaved progress
    Private saved As Boolean = True

    ''' <summary>
    ''' InitializeComponent has to run here so the designer controls exist before any handler
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
