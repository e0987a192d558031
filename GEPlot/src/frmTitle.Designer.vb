<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTitle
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTitle))
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblVariableObject = New System.Windows.Forms.Label
        Me.lblVariableName = New System.Windows.Forms.Label
        Me.lblVariableUnits = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.txtVariableObject = New System.Windows.Forms.TextBox
        Me.txtVariableName = New System.Windows.Forms.TextBox
        Me.txtVariableUnits = New System.Windows.Forms.TextBox
        Me.chkDateTime = New System.Windows.Forms.CheckBox
        Me.chkInputFile = New System.Windows.Forms.CheckBox
        Me.chkDataRange = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(12, 18)
        Me.lblTitle.Size = New System.Drawing.Size(90, 13)
        Me.lblTitle.Text = "Title"
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.TabIndex = 0
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(110, 15)
        Me.txtTitle.Size = New System.Drawing.Size(250, 20)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.TabIndex = 1
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(12, 44)
        Me.lblDescription.Size = New System.Drawing.Size(90, 13)
        Me.lblDescription.Text = "Description"
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.TabIndex = 2
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(110, 41)
        Me.txtDescription.Size = New System.Drawing.Size(250, 20)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.TabIndex = 3
        '
        'lblVariableObject
        '
        Me.lblVariableObject.AutoSize = True
        Me.lblVariableObject.Location = New System.Drawing.Point(12, 70)
        Me.lblVariableObject.Size = New System.Drawing.Size(90, 13)
        Me.lblVariableObject.Text = "Object"
        Me.lblVariableObject.Name = "lblVariableObject"
        Me.lblVariableObject.TabIndex = 4
        '
        'txtVariableObject
        '
        Me.txtVariableObject.Location = New System.Drawing.Point(110, 67)
        Me.txtVariableObject.Size = New System.Drawing.Size(250, 20)
        Me.txtVariableObject.Name = "txtVariableObject"
        Me.txtVariableObject.TabIndex = 5
        '
        'lblVariableName
        '
        Me.lblVariableName.AutoSize = True
        Me.lblVariableName.Location = New System.Drawing.Point(12, 96)
        Me.lblVariableName.Size = New System.Drawing.Size(90, 13)
        Me.lblVariableName.Text = "Variable name"
        Me.lblVariableName.Name = "lblVariableName"
        Me.lblVariableName.TabIndex = 6
        '
        'txtVariableName
        '
        Me.txtVariableName.Location = New System.Drawing.Point(110, 93)
        Me.txtVariableName.Size = New System.Drawing.Size(250, 20)
        Me.txtVariableName.Name = "txtVariableName"
        Me.txtVariableName.TabIndex = 7
        '
        'lblVariableUnits
        '
        Me.lblVariableUnits.AutoSize = True
        Me.lblVariableUnits.Location = New System.Drawing.Point(12, 122)
        Me.lblVariableUnits.Size = New System.Drawing.Size(90, 13)
        Me.lblVariableUnits.Text = "Variable units"
        Me.lblVariableUnits.Name = "lblVariableUnits"
        Me.lblVariableUnits.TabIndex = 8
        '
        'txtVariableUnits
        '
        Me.txtVariableUnits.Location = New System.Drawing.Point(110, 119)
        Me.txtVariableUnits.Size = New System.Drawing.Size(250, 20)
        Me.txtVariableUnits.Name = "txtVariableUnits"
        Me.txtVariableUnits.TabIndex = 9
        '
        'chkDateTime
        '
        Me.chkDateTime.AutoSize = True
        Me.chkDateTime.Location = New System.Drawing.Point(15, 145)
        Me.chkDateTime.Size = New System.Drawing.Size(150, 17)
        Me.chkDateTime.Text = "Write date and time"
        Me.chkDateTime.UseVisualStyleBackColor = True
        Me.chkDateTime.Name = "chkDateTime"
        Me.chkDateTime.TabIndex = 10
        '
        'chkInputFile
        '
        Me.chkInputFile.AutoSize = True
        Me.chkInputFile.Location = New System.Drawing.Point(15, 168)
        Me.chkInputFile.Size = New System.Drawing.Size(150, 17)
        Me.chkInputFile.Text = "Write input file name"
        Me.chkInputFile.UseVisualStyleBackColor = True
        Me.chkInputFile.Name = "chkInputFile"
        Me.chkInputFile.TabIndex = 11
        '
        'chkDataRange
        '
        Me.chkDataRange.AutoSize = True
        Me.chkDataRange.Location = New System.Drawing.Point(15, 191)
        Me.chkDataRange.Size = New System.Drawing.Size(150, 17)
        Me.chkDataRange.Text = "Write data range"
        Me.chkDataRange.UseVisualStyleBackColor = True
        Me.chkDataRange.Name = "chkDataRange"
        Me.chkDataRange.TabIndex = 12
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.Transparent
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(335, 224)
        Me.btnOk.Size = New System.Drawing.Size(25, 25)
        Me.btnOk.UseVisualStyleBackColor = False
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabIndex = 13
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(12, 224)
        Me.btnExit.Size = New System.Drawing.Size(25, 25)
        Me.btnExit.UseVisualStyleBackColor = False
        Me.btnExit.Name = "btnExit"
        Me.btnExit.TabIndex = 14
        '
        'frmTitle
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(372, 259)
        Me.Controls.Add(Me.chkDataRange)
        Me.Controls.Add(Me.chkInputFile)
        Me.Controls.Add(Me.chkDateTime)
        Me.Controls.Add(Me.txtVariableUnits)
        Me.Controls.Add(Me.txtVariableName)
        Me.Controls.Add(Me.txtVariableObject)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.lblVariableUnits)
        Me.Controls.Add(Me.lblVariableName)
        Me.Controls.Add(Me.lblVariableObject)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmTitle"
        Me.Text = "Title"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblVariableObject As System.Windows.Forms.Label
    Friend WithEvents lblVariableName As System.Windows.Forms.Label
    Friend WithEvents lblVariableUnits As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtVariableObject As System.Windows.Forms.TextBox
    Friend WithEvents txtVariableName As System.Windows.Forms.TextBox
    Friend WithEvents txtVariableUnits As System.Windows.Forms.TextBox
    Friend WithEvents chkDateTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkInputFile As System.Windows.Forms.CheckBox
    Friend WithEvents chkDataRange As System.Windows.Forms.CheckBox
End Class
