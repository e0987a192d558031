<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLegend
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLegend))
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.grpLegend = New System.Windows.Forms.GroupBox
        Me.cmbFont = New System.Windows.Forms.ComboBox
        Me.lblFont = New System.Windows.Forms.Label
        Me.lblTitleColor = New System.Windows.Forms.Label
        Me.btnTitleColor = New System.Windows.Forms.Button
        Me.chkTitleUnderlined = New System.Windows.Forms.CheckBox
        Me.chkTitleItalics = New System.Windows.Forms.CheckBox
        Me.chkTitleBold = New System.Windows.Forms.CheckBox
        Me.lblDecimals = New System.Windows.Forms.Label
        Me.cmbDecimals = New System.Windows.Forms.ComboBox
        Me.lblFormat = New System.Windows.Forms.Label
        Me.cmbFormat = New System.Windows.Forms.ComboBox
        Me.lblLegendY = New System.Windows.Forms.Label
        Me.lblLegendX = New System.Windows.Forms.Label
        Me.txtLegendY = New System.Windows.Forms.TextBox
        Me.txtLegendX = New System.Windows.Forms.TextBox
        Me.hscrLegend = New System.Windows.Forms.HScrollBar
        Me.vscrLegend = New System.Windows.Forms.VScrollBar
        Me.picLeg = New System.Windows.Forms.PictureBox
        Me.picDisplay = New System.Windows.Forms.PictureBox
        Me.lblLegendTitles = New System.Windows.Forms.Label
        Me.txtLegendTitles = New System.Windows.Forms.TextBox
        Me.chkDrawLegend = New System.Windows.Forms.CheckBox
        Me.grpLegend.SuspendLayout()
        CType(Me.picLeg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(12, 354)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(25, 25)
        Me.btnExit.TabIndex = 13
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.Transparent
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(292, 354)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(25, 25)
        Me.btnOk.TabIndex = 12
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'grpLegend
        '
        Me.grpLegend.Controls.Add(Me.cmbFont)
        Me.grpLegend.Controls.Add(Me.lblFont)
        Me.grpLegend.Controls.Add(Me.lblTitleColor)
        Me.grpLegend.Controls.Add(Me.btnTitleColor)
        Me.grpLegend.Controls.Add(Me.chkTitleUnderlined)
        Me.grpLegend.Controls.Add(Me.chkTitleItalics)
        Me.grpLegend.Controls.Add(Me.chkTitleBold)
        Me.grpLegend.Controls.Add(Me.lblDecimals)
        Me.grpLegend.Controls.Add(Me.cmbDecimals)
        Me.grpLegend.Controls.Add(Me.lblFormat)
        Me.grpLegend.Controls.Add(Me.cmbFormat)
        Me.grpLegend.Controls.Add(Me.lblLegendY)
        Me.grpLegend.Controls.Add(Me.lblLegendX)
        Me.grpLegend.Controls.Add(Me.txtLegendY)
        Me.grpLegend.Controls.Add(Me.txtLegendX)
        Me.grpLegend.Controls.Add(Me.hscrLegend)
        Me.grpLegend.Controls.Add(Me.vscrLegend)
        Me.grpLegend.Controls.Add(Me.picLeg)
        Me.grpLegend.Controls.Add(Me.picDisplay)
        Me.grpLegend.Controls.Add(Me.lblLegendTitles)
        Me.grpLegend.Controls.Add(Me.txtLegendTitles)
        Me.grpLegend.Location = New System.Drawing.Point(12, 35)
        Me.grpLegend.Name = "grpLegend"
        Me.grpLegend.Size = New System.Drawing.Size(305, 313)
        Me.grpLegend.TabIndex = 14
        Me.grpLegend.TabStop = False
        Me.grpLegend.Text = "Legend"
        '
        'cmbFont
        '
        Me.cmbFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFont.FormattingEnabled = True
        Me.cmbFont.Location = New System.Drawing.Point(12, 170)
        Me.cmbFont.Name = "cmbFont"
        Me.cmbFont.Size = New System.Drawing.Size(136, 21)
        Me.cmbFont.TabIndex = 33
        '
        'lblFont
        '
        Me.lblFont.AutoSize = True
        Me.lblFont.Location = New System.Drawing.Point(9, 154)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(28, 13)
        Me.lblFont.TabIndex = 32
        Me.lblFont.Text = "Font"
        '
        'lblTitleColor
        '
        Me.lblTitleColor.AutoSize = True
        Me.lblTitleColor.Location = New System.Drawing.Point(166, 252)
        Me.lblTitleColor.Name = "lblTitleColor"
        Me.lblTitleColor.Size = New System.Drawing.Size(53, 13)
        Me.lblTitleColor.TabIndex = 31
        Me.lblTitleColor.Text = "Title color"
        '
        'btnTitleColor
        '
        Me.btnTitleColor.Location = New System.Drawing.Point(223, 248)
        Me.btnTitleColor.Name = "btnTitleColor"
        Me.btnTitleColor.Size = New System.Drawing.Size(21, 21)
        Me.btnTitleColor.TabIndex = 30
        Me.btnTitleColor.UseVisualStyleBackColor = True
        '
        'chkTitleUnderlined
        '
        Me.chkTitleUnderlined.AutoSize = True
        Me.chkTitleUnderlined.Location = New System.Drawing.Point(222, 205)
        Me.chkTitleUnderlined.Name = "chkTitleUnderlined"
        Me.chkTitleUnderlined.Size = New System.Drawing.Size(77, 17)
        Me.chkTitleUnderlined.TabIndex = 29
        Me.chkTitleUnderlined.Text = "Underlined"
        Me.chkTitleUnderlined.UseVisualStyleBackColor = True
        '
        'chkTitleItalics
        '
        Me.chkTitleItalics.AutoSize = True
        Me.chkTitleItalics.Location = New System.Drawing.Point(166, 228)
        Me.chkTitleItalics.Name = "chkTitleItalics"
        Me.chkTitleItalics.Size = New System.Drawing.Size(53, 17)
        Me.chkTitleItalics.TabIndex = 28
        Me.chkTitleItalics.Text = "Italics"
        Me.chkTitleItalics.UseVisualStyleBackColor = True
        '
        'chkTitleBold
        '
        Me.chkTitleBold.AutoSize = True
        Me.chkTitleBold.Location = New System.Drawing.Point(166, 205)
        Me.chkTitleBold.Name = "chkTitleBold"
        Me.chkTitleBold.Size = New System.Drawing.Size(47, 17)
        Me.chkTitleBold.TabIndex = 27
        Me.chkTitleBold.Text = "Bold"
        Me.chkTitleBold.UseVisualStyleBackColor = True
        '
        'lblDecimals
        '
        Me.lblDecimals.AutoSize = True
        Me.lblDecimals.Location = New System.Drawing.Point(247, 154)
        Me.lblDecimals.Name = "lblDecimals"
        Me.lblDecimals.Size = New System.Drawing.Size(50, 13)
        Me.lblDecimals.TabIndex = 26
        Me.lblDecimals.Text = "Decimals"
        '
        'cmbDecimals
        '
        Me.cmbDecimals.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDecimals.FormattingEnabled = True
        Me.cmbDecimals.Location = New System.Drawing.Point(250, 170)
        Me.cmbDecimals.Name = "cmbDecimals"
        Me.cmbDecimals.Size = New System.Drawing.Size(44, 21)
        Me.cmbDecimals.TabIndex = 25
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(158, 154)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(39, 13)
        Me.lblFormat.TabIndex = 24
        Me.lblFormat.Text = "Format"
        '
        'cmbFormat
        '
        Me.cmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormat.FormattingEnabled = True
        Me.cmbFormat.Location = New System.Drawing.Point(161, 170)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(77, 21)
        Me.cmbFormat.TabIndex = 23
        '
        'lblLegendY
        '
        Me.lblLegendY.AutoSize = True
        Me.lblLegendY.Location = New System.Drawing.Point(232, 283)
        Me.lblLegendY.Name = "lblLegendY"
        Me.lblLegendY.Size = New System.Drawing.Size(14, 13)
        Me.lblLegendY.TabIndex = 22
        Me.lblLegendY.Text = "Y"
        '
        'lblLegendX
        '
        Me.lblLegendX.AutoSize = True
        Me.lblLegendX.Location = New System.Drawing.Point(169, 283)
        Me.lblLegendX.Name = "lblLegendX"
        Me.lblLegendX.Size = New System.Drawing.Size(14, 13)
        Me.lblLegendX.TabIndex = 21
        Me.lblLegendX.Text = "X"
        '
        'txtLegendY
        '
        Me.txtLegendY.Location = New System.Drawing.Point(250, 280)
        Me.txtLegendY.MaxLength = 3
        Me.txtLegendY.Name = "txtLegendY"
        Me.txtLegendY.ReadOnly = True
        Me.txtLegendY.Size = New System.Drawing.Size(28, 20)
        Me.txtLegendY.TabIndex = 20
        '
        'txtLegendX
        '
        Me.txtLegendX.Location = New System.Drawing.Point(191, 280)
        Me.txtLegendX.MaxLength = 3
        Me.txtLegendX.Name = "txtLegendX"
        Me.txtLegendX.ReadOnly = True
        Me.txtLegendX.Size = New System.Drawing.Size(28, 20)
        Me.txtLegendX.TabIndex = 19
        '
        'hscrLegend
        '
        Me.hscrLegend.Location = New System.Drawing.Point(25, 293)
        Me.hscrLegend.Name = "hscrLegend"
        Me.hscrLegend.Size = New System.Drawing.Size(135, 10)
        Me.hscrLegend.TabIndex = 18
        '
        'vscrLegend
        '
        Me.vscrLegend.Location = New System.Drawing.Point(12, 202)
        Me.vscrLegend.Name = "vscrLegend"
        Me.vscrLegend.Size = New System.Drawing.Size(10, 90)
        Me.vscrLegend.TabIndex = 17
        '
        'picLeg
        '
        Me.picLeg.BackColor = System.Drawing.Color.White
        Me.picLeg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picLeg.Location = New System.Drawing.Point(25, 202)
        Me.picLeg.Name = "picLeg"
        Me.picLeg.Size = New System.Drawing.Size(30, 20)
        Me.picLeg.TabIndex = 16
        Me.picLeg.TabStop = False
        '
        'picDisplay
        '
        Me.picDisplay.BackColor = System.Drawing.Color.Black
        Me.picDisplay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picDisplay.Location = New System.Drawing.Point(25, 202)
        Me.picDisplay.Name = "picDisplay"
        Me.picDisplay.Size = New System.Drawing.Size(135, 90)
        Me.picDisplay.TabIndex = 15
        Me.picDisplay.TabStop = False
        '
        'lblLegendTitles
        '
        Me.lblLegendTitles.AutoSize = True
        Me.lblLegendTitles.Location = New System.Drawing.Point(6, 23)
        Me.lblLegendTitles.Name = "lblLegendTitles"
        Me.lblLegendTitles.Size = New System.Drawing.Size(32, 13)
        Me.lblLegendTitles.TabIndex = 10
        Me.lblLegendTitles.Text = "Titles"
        '
        'txtLegendTitles
        '
        Me.txtLegendTitles.Location = New System.Drawing.Point(12, 39)
        Me.txtLegendTitles.Multiline = True
        Me.txtLegendTitles.Name = "txtLegendTitles"
        Me.txtLegendTitles.Size = New System.Drawing.Size(282, 108)
        Me.txtLegendTitles.TabIndex = 0
        '
        'chkDrawLegend
        '
        Me.chkDrawLegend.AutoSize = True
        Me.chkDrawLegend.Location = New System.Drawing.Point(12, 12)
        Me.chkDrawLegend.Name = "chkDrawLegend"
        Me.chkDrawLegend.Size = New System.Drawing.Size(86, 17)
        Me.chkDrawLegend.TabIndex = 15
        Me.chkDrawLegend.Text = "Draw legend"
        Me.chkDrawLegend.UseVisualStyleBackColor = True
        '
        'frmLegend
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(329, 387)
        Me.Controls.Add(Me.chkDrawLegend)
        Me.Controls.Add(Me.grpLegend)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmLegend"
        Me.Text = "Legend"
        Me.grpLegend.ResumeLayout(False)
        Me.grpLegend.PerformLayout()
        CType(Me.picLeg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents grpLegend As System.Windows.Forms.GroupBox
    Friend WithEvents cmbFont As System.Windows.Forms.ComboBox
    Friend WithEvents lblFont As System.Windows.Forms.Label
    Friend WithEvents lblTitleColor As System.Windows.Forms.Label
    Friend WithEvents btnTitleColor As System.Windows.Forms.Button
    Friend WithEvents chkTitleUnderlined As System.Windows.Forms.CheckBox
    Friend WithEvents chkTitleItalics As System.Windows.Forms.CheckBox
    Friend WithEvents chkTitleBold As System.Windows.Forms.CheckBox
    Friend WithEvents lblDecimals As System.Windows.Forms.Label
    Friend WithEvents cmbDecimals As System.Windows.Forms.ComboBox
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents cmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblLegendY As System.Windows.Forms.Label
    Friend WithEvents lblLegendX As System.Windows.Forms.Label
    Friend WithEvents txtLegendY As System.Windows.Forms.TextBox
    Friend WithEvents txtLegendX As System.Windows.Forms.TextBox
    Friend WithEvents hscrLegend As System.Windows.Forms.HScrollBar
    Friend WithEvents vscrLegend As System.Windows.Forms.VScrollBar
    Friend WithEvents picLeg As System.Windows.Forms.PictureBox
    Friend WithEvents picDisplay As System.Windows.Forms.PictureBox
    Friend WithEvents lblLegendTitles As System.Windows.Forms.Label
    Friend WithEvents txtLegendTitles As System.Windows.Forms.TextBox
    Friend WithEvents chkDrawLegend As System.Windows.Forms.CheckBox
End Class
