<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formInsertEquation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formInsertEquation))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.textInsertButton = New System.Windows.Forms.ToolStripButton
        Me.symButton = New System.Windows.Forms.ToolStripButton
        Me.fractButton = New System.Windows.Forms.ToolStripButton
        Me.sqrtInsertButton = New System.Windows.Forms.ToolStripButton
        Me.nolimitsButton = New System.Windows.Forms.ToolStripButton
        Me.limitsInsertButton = New System.Windows.Forms.ToolStripButton
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(504, 302)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(458, 316)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(41, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.TabStop = False
        Me.Button1.Text = "Insert"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.textInsertButton, Me.symButton, Me.fractButton, Me.sqrtInsertButton, Me.nolimitsButton, Me.limitsInsertButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 302)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(504, 49)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'textInsertButton
        '
        Me.textInsertButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.textInsertButton.Enabled = False
        Me.textInsertButton.Image = CType(resources.GetObject("textInsertButton.Image"), System.Drawing.Image)
        Me.textInsertButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.textInsertButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.textInsertButton.Name = "textInsertButton"
        Me.textInsertButton.Size = New System.Drawing.Size(28, 46)
        Me.textInsertButton.Text = "Insert Text"
        Me.textInsertButton.Visible = False
        '
        'symButton
        '
        Me.symButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.symButton.Image = CType(resources.GetObject("symButton.Image"), System.Drawing.Image)
        Me.symButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.symButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.symButton.Name = "symButton"
        Me.symButton.Size = New System.Drawing.Size(34, 46)
        Me.symButton.Text = "Insert Symbol"
        '
        'fractButton
        '
        Me.fractButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.fractButton.Image = CType(resources.GetObject("fractButton.Image"), System.Drawing.Image)
        Me.fractButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.fractButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.fractButton.Name = "fractButton"
        Me.fractButton.Size = New System.Drawing.Size(36, 46)
        Me.fractButton.Text = "Insert Fraction"
        '
        'sqrtInsertButton
        '
        Me.sqrtInsertButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.sqrtInsertButton.Image = CType(resources.GetObject("sqrtInsertButton.Image"), System.Drawing.Image)
        Me.sqrtInsertButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.sqrtInsertButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.sqrtInsertButton.Name = "sqrtInsertButton"
        Me.sqrtInsertButton.Size = New System.Drawing.Size(50, 46)
        Me.sqrtInsertButton.Text = "Insert Root"
        '
        'nolimitsButton
        '
        Me.nolimitsButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.nolimitsButton.Image = CType(resources.GetObject("nolimitsButton.Image"), System.Drawing.Image)
        Me.nolimitsButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.nolimitsButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.nolimitsButton.Name = "nolimitsButton"
        Me.nolimitsButton.Size = New System.Drawing.Size(41, 46)
        Me.nolimitsButton.Text = "Insert Side Exponents"
        '
        'limitsInsertButton
        '
        Me.limitsInsertButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.limitsInsertButton.Image = CType(resources.GetObject("limitsInsertButton.Image"), System.Drawing.Image)
        Me.limitsInsertButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.limitsInsertButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.limitsInsertButton.Name = "limitsInsertButton"
        Me.limitsInsertButton.Size = New System.Drawing.Size(28, 46)
        Me.limitsInsertButton.Text = "Insert Top and Bottom Exponents"
        '
        'Timer1
        '
        Me.Timer1.Interval = 650
        '
        'Timer2
        '
        Me.Timer2.Interval = 300
        '
        'formInsertEquation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 351)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(510, 379)
        Me.Name = "formInsertEquation"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Insert Equation"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents fractButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents textInsertButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents sqrtInsertButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents nolimitsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents limitsInsertButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents symButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
End Class
