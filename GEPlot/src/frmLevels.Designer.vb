<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLevels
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLevels))
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.grpCommands = New System.Windows.Forms.GroupBox()
        Me.lblG_GE = New System.Windows.Forms.Label()
        Me.btnG_GE = New System.Windows.Forms.Button()
        Me.btnSaveLevels = New System.Windows.Forms.Button()
        Me.btnLoadLevels = New System.Windows.Forms.Button()
        Me.btnRemoveAll = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.lblHeight = New System.Windows.Forms.Label()
        Me.lblOpacity = New System.Windows.Forms.Label()
        Me.lblLineWidth = New System.Windows.Forms.Label()
        Me.lblFillColor = New System.Windows.Forms.Label()
        Me.lblLineColor = New System.Windows.Forms.Label()
        Me.lblFinalLevel = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.btnLineColor = New System.Windows.Forms.Button()
        Me.btnFillColor = New System.Windows.Forms.Button()
        Me.txtCaption = New System.Windows.Forms.TextBox()
        Me.cmbLineWidth = New System.Windows.Forms.ComboBox()
        Me.cmbOpacity = New System.Windows.Forms.ComboBox()
        Me.txtFinalValue = New System.Windows.Forms.TextBox()
        Me.txtInitialValue = New System.Windows.Forms.TextBox()
        Me.lblInitialLevel = New System.Windows.Forms.Label()
        Me.lstViewLevels = New System.Windows.Forms.ListView()
        Me.grpCommands.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(12, 403)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(25, 25)
        Me.btnExit.TabIndex = 14
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.Transparent
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(663, 403)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(25, 25)
        Me.btnOk.TabIndex = 13
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'grpCommands
        '
        Me.grpCommands.Controls.Add(Me.lblG_GE)
        Me.grpCommands.Controls.Add(Me.btnG_GE)
        Me.grpCommands.Controls.Add(Me.btnSaveLevels)
        Me.grpCommands.Controls.Add(Me.btnLoadLevels)
        Me.grpCommands.Controls.Add(Me.btnRemoveAll)
        Me.grpCommands.Controls.Add(Me.btnRemove)
        Me.grpCommands.Controls.Add(Me.btnAdd)
        Me.grpCommands.Controls.Add(Me.lblCaption)
        Me.grpCommands.Controls.Add(Me.lblHeight)
        Me.grpCommands.Controls.Add(Me.lblOpacity)
        Me.grpCommands.Controls.Add(Me.lblLineWidth)
        Me.grpCommands.Controls.Add(Me.lblFillColor)
        Me.grpCommands.Controls.Add(Me.lblLineColor)
        Me.grpCommands.Controls.Add(Me.lblFinalLevel)
        Me.grpCommands.Controls.Add(Me.txtHeight)
        Me.grpCommands.Controls.Add(Me.btnLineColor)
        Me.grpCommands.Controls.Add(Me.btnFillColor)
        Me.grpCommands.Controls.Add(Me.txtCaption)
        Me.grpCommands.Controls.Add(Me.cmbLineWidth)
        Me.grpCommands.Controls.Add(Me.cmbOpacity)
        Me.grpCommands.Controls.Add(Me.txtFinalValue)
        Me.grpCommands.Controls.Add(Me.txtInitialValue)
        Me.grpCommands.Controls.Add(Me.lblInitialLevel)
        Me.grpCommands.Location = New System.Drawing.Point(12, 12)
        Me.grpCommands.Name = "grpCommands"
        Me.grpCommands.Size = New System.Drawing.Size(676, 67)
        Me.grpCommands.TabIndex = 70
        Me.grpCommands.TabStop = False
        '
        'lblG_GE
        '
        Me.lblG_GE.AutoSize = True
        Me.lblG_GE.ForeColor = System.Drawing.Color.Blue
        Me.lblG_GE.Location = New System.Drawing.Point(157, 22)
        Me.lblG_GE.Name = "lblG_GE"
        Me.lblG_GE.Size = New System.Drawing.Size(13, 13)
        Me.lblG_GE.TabIndex = 87
        Me.lblG_GE.Text = "<"
        '
        'btnG_GE
        '
        Me.btnG_GE.ForeColor = System.Drawing.Color.Blue
        Me.btnG_GE.Location = New System.Drawing.Point(66, 17)
        Me.btnG_GE.Name = "btnG_GE"
        Me.btnG_GE.Size = New System.Drawing.Size(29, 20)
        Me.btnG_GE.TabIndex = 86
        Me.btnG_GE.Text = ">="
        Me.btnG_GE.UseVisualStyleBackColor = True
        '
        'btnSaveLevels
        '
        Me.btnSaveLevels.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveLevels.BackColor = System.Drawing.Color.Transparent
        Me.btnSaveLevels.Image = CType(resources.GetObject("btnSaveLevels.Image"), System.Drawing.Image)
        Me.btnSaveLevels.Location = New System.Drawing.Point(582, 12)
        Me.btnSaveLevels.Name = "btnSaveLevels"
        Me.btnSaveLevels.Size = New System.Drawing.Size(25, 25)
        Me.btnSaveLevels.TabIndex = 85
        Me.btnSaveLevels.UseVisualStyleBackColor = False
        '
        'btnLoadLevels
        '
        Me.btnLoadLevels.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLoadLevels.BackColor = System.Drawing.Color.Transparent
        Me.btnLoadLevels.Image = CType(resources.GetObject("btnLoadLevels.Image"), System.Drawing.Image)
        Me.btnLoadLevels.Location = New System.Drawing.Point(608, 12)
        Me.btnLoadLevels.Name = "btnLoadLevels"
        Me.btnLoadLevels.Size = New System.Drawing.Size(25, 25)
        Me.btnLoadLevels.TabIndex = 84
        Me.btnLoadLevels.UseVisualStyleBackColor = False
        '
        'btnRemoveAll
        '
        Me.btnRemoveAll.BackColor = System.Drawing.Color.Transparent
        Me.btnRemoveAll.Image = CType(resources.GetObject("btnRemoveAll.Image"), System.Drawing.Image)
        Me.btnRemoveAll.Location = New System.Drawing.Point(645, 38)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Size = New System.Drawing.Size(25, 25)
        Me.btnRemoveAll.TabIndex = 83
        Me.btnRemoveAll.UseVisualStyleBackColor = False
        '
        'btnRemove
        '
        Me.btnRemove.BackColor = System.Drawing.Color.Transparent
        Me.btnRemove.Image = CType(resources.GetObject("btnRemove.Image"), System.Drawing.Image)
        Me.btnRemove.Location = New System.Drawing.Point(608, 38)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(25, 25)
        Me.btnRemove.TabIndex = 82
        Me.btnRemove.UseVisualStyleBackColor = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.Transparent
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.Location = New System.Drawing.Point(582, 38)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(25, 25)
        Me.btnAdd.TabIndex = 81
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Location = New System.Drawing.Point(493, 22)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(43, 13)
        Me.lblCaption.TabIndex = 80
        Me.lblCaption.Text = "Caption"
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Location = New System.Drawing.Point(407, 22)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(38, 13)
        Me.lblHeight.TabIndex = 79
        Me.lblHeight.Text = "Height"
        '
        'lblOpacity
        '
        Me.lblOpacity.AutoSize = True
        Me.lblOpacity.Location = New System.Drawing.Point(356, 22)
        Me.lblOpacity.Name = "lblOpacity"
        Me.lblOpacity.Size = New System.Drawing.Size(43, 13)
        Me.lblOpacity.TabIndex = 78
        Me.lblOpacity.Text = "Opacity"
        '
        'lblLineWidth
        '
        Me.lblLineWidth.AutoSize = True
        Me.lblLineWidth.Location = New System.Drawing.Point(295, 22)
        Me.lblLineWidth.Name = "lblLineWidth"
        Me.lblLineWidth.Size = New System.Drawing.Size(55, 13)
        Me.lblLineWidth.TabIndex = 77
        Me.lblLineWidth.Text = "Line width"
        '
        'lblFillColor
        '
        Me.lblFillColor.AutoSize = True
        Me.lblFillColor.Location = New System.Drawing.Point(242, 22)
        Me.lblFillColor.Name = "lblFillColor"
        Me.lblFillColor.Size = New System.Drawing.Size(45, 13)
        Me.lblFillColor.TabIndex = 76
        Me.lblFillColor.Text = "Fill color"
        '
        'lblLineColor
        '
        Me.lblLineColor.AutoSize = True
        Me.lblLineColor.Location = New System.Drawing.Point(183, 22)
        Me.lblLineColor.Name = "lblLineColor"
        Me.lblLineColor.Size = New System.Drawing.Size(53, 13)
        Me.lblLineColor.TabIndex = 75
        Me.lblLineColor.Text = "Line color"
        '
        'lblFinalLevel
        '
        Me.lblFinalLevel.AutoSize = True
        Me.lblFinalLevel.Location = New System.Drawing.Point(97, 22)
        Me.lblFinalLevel.Name = "lblFinalLevel"
        Me.lblFinalLevel.Size = New System.Drawing.Size(54, 13)
        Me.lblFinalLevel.TabIndex = 74
        Me.lblFinalLevel.Text = "Final level"
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(410, 39)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(60, 20)
        Me.txtHeight.TabIndex = 73
        '
        'btnLineColor
        '
        Me.btnLineColor.Location = New System.Drawing.Point(186, 38)
        Me.btnLineColor.Name = "btnLineColor"
        Me.btnLineColor.Size = New System.Drawing.Size(50, 20)
        Me.btnLineColor.TabIndex = 72
        Me.btnLineColor.UseVisualStyleBackColor = True
        '
        'btnFillColor
        '
        Me.btnFillColor.Location = New System.Drawing.Point(242, 38)
        Me.btnFillColor.Name = "btnFillColor"
        Me.btnFillColor.Size = New System.Drawing.Size(50, 20)
        Me.btnFillColor.TabIndex = 71
        Me.btnFillColor.UseVisualStyleBackColor = True
        '
        'txtCaption
        '
        Me.txtCaption.Location = New System.Drawing.Point(496, 39)
        Me.txtCaption.Name = "txtCaption"
        Me.txtCaption.Size = New System.Drawing.Size(60, 20)
        Me.txtCaption.TabIndex = 70
        '
        'cmbLineWidth
        '
        Me.cmbLineWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLineWidth.FormattingEnabled = True
        Me.cmbLineWidth.Location = New System.Drawing.Point(298, 39)
        Me.cmbLineWidth.Name = "cmbLineWidth"
        Me.cmbLineWidth.Size = New System.Drawing.Size(50, 21)
        Me.cmbLineWidth.TabIndex = 69
        '
        'cmbOpacity
        '
        Me.cmbOpacity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOpacity.FormattingEnabled = True
        Me.cmbOpacity.Location = New System.Drawing.Point(354, 39)
        Me.cmbOpacity.Name = "cmbOpacity"
        Me.cmbOpacity.Size = New System.Drawing.Size(50, 21)
        Me.cmbOpacity.TabIndex = 68
        '
        'txtFinalValue
        '
        Me.txtFinalValue.Location = New System.Drawing.Point(100, 38)
        Me.txtFinalValue.Name = "txtFinalValue"
        Me.txtFinalValue.Size = New System.Drawing.Size(60, 20)
        Me.txtFinalValue.TabIndex = 67
        '
        'txtInitialValue
        '
        Me.txtInitialValue.Location = New System.Drawing.Point(12, 38)
        Me.txtInitialValue.Name = "txtInitialValue"
        Me.txtInitialValue.Size = New System.Drawing.Size(60, 20)
        Me.txtInitialValue.TabIndex = 66
        '
        'lblInitialLevel
        '
        Me.lblInitialLevel.AutoSize = True
        Me.lblInitialLevel.Location = New System.Drawing.Point(9, 22)
        Me.lblInitialLevel.Name = "lblInitialLevel"
        Me.lblInitialLevel.Size = New System.Drawing.Size(56, 13)
        Me.lblInitialLevel.TabIndex = 65
        Me.lblInitialLevel.Text = "Initial level"
        '
        'lstViewLevels
        '
        Me.lstViewLevels.AllowColumnReorder = True
        Me.lstViewLevels.FullRowSelect = True
        Me.lstViewLevels.LabelEdit = True
        Me.lstViewLevels.Location = New System.Drawing.Point(12, 85)
        Me.lstViewLevels.Name = "lstViewLevels"
        Me.lstViewLevels.Size = New System.Drawing.Size(676, 312)
        Me.lstViewLevels.TabIndex = 71
        Me.lstViewLevels.UseCompatibleStateImageBehavior = False
        Me.lstViewLevels.View = System.Windows.Forms.View.Details
        '
        'frmLevels
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(701, 439)
        Me.Controls.Add(Me.lstViewLevels)
        Me.Controls.Add(Me.grpCommands)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmLevels"
        Me.Text = "Levels"
        Me.grpCommands.ResumeLayout(False)
        Me.grpCommands.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents grpCommands As System.Windows.Forms.GroupBox
    Friend WithEvents lblG_GE As System.Windows.Forms.Label
    Friend WithEvents btnG_GE As System.Windows.Forms.Button
    Friend WithEvents btnSaveLevels As System.Windows.Forms.Button
    Friend WithEvents btnLoadLevels As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAll As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents lblOpacity As System.Windows.Forms.Label
    Friend WithEvents lblLineWidth As System.Windows.Forms.Label
    Friend WithEvents lblFillColor As System.Windows.Forms.Label
    Friend WithEvents lblLineColor As System.Windows.Forms.Label
    Friend WithEvents lblFinalLevel As System.Windows.Forms.Label
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents btnLineColor As System.Windows.Forms.Button
    Friend WithEvents btnFillColor As System.Windows.Forms.Button
    Friend WithEvents txtCaption As System.Windows.Forms.TextBox
    Friend WithEvents cmbLineWidth As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOpacity As System.Windows.Forms.ComboBox
    Friend WithEvents txtFinalValue As System.Windows.Forms.TextBox
    Friend WithEvents txtInitialValue As System.Windows.Forms.TextBox
    Friend WithEvents lblInitialLevel As System.Windows.Forms.Label
    Friend WithEvents lstViewLevels As System.Windows.Forms.ListView
End Class
