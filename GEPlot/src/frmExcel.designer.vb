<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExcel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExcel))
        Me.lblWorksheet = New System.Windows.Forms.Label
        Me.cmbWorksheets = New System.Windows.Forms.ComboBox
        Me.lblX = New System.Windows.Forms.Label
        Me.cmbX = New System.Windows.Forms.ComboBox
        Me.lblY = New System.Windows.Forms.Label
        Me.cmbY = New System.Windows.Forms.ComboBox
        Me.lblValues = New System.Windows.Forms.Label
        Me.cmbValues = New System.Windows.Forms.ComboBox
        Me.btnSelect = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblWorksheet
        '
        Me.lblWorksheet.AutoSize = True
        Me.lblWorksheet.Location = New System.Drawing.Point(12, 9)
        Me.lblWorksheet.Name = "lblWorksheet"
        Me.lblWorksheet.Size = New System.Drawing.Size(107, 13)
        Me.lblWorksheet.TabIndex = 0
        Me.lblWorksheet.Text = "Select the worksheet"
        '
        'cmbWorksheets
        '
        Me.cmbWorksheets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWorksheets.FormattingEnabled = True
        Me.cmbWorksheets.Location = New System.Drawing.Point(15, 25)
        Me.cmbWorksheets.Name = "cmbWorksheets"
        Me.cmbWorksheets.Size = New System.Drawing.Size(381, 21)
        Me.cmbWorksheets.TabIndex = 1
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(12, 55)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(150, 13)
        Me.lblX.TabIndex = 3
        Me.lblX.Text = "Column with the X coordinates"
        '
        'cmbX
        '
        Me.cmbX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbX.FormattingEnabled = True
        Me.cmbX.Location = New System.Drawing.Point(15, 71)
        Me.cmbX.Name = "cmbX"
        Me.cmbX.Size = New System.Drawing.Size(413, 21)
        Me.cmbX.TabIndex = 4
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Location = New System.Drawing.Point(12, 101)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(150, 13)
        Me.lblY.TabIndex = 5
        Me.lblY.Text = "Column with the Y coordinates"
        '
        'cmbY
        '
        Me.cmbY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbY.FormattingEnabled = True
        Me.cmbY.Location = New System.Drawing.Point(14, 117)
        Me.cmbY.Name = "cmbY"
        Me.cmbY.Size = New System.Drawing.Size(413, 21)
        Me.cmbY.TabIndex = 6
        '
        'lblValues
        '
        Me.lblValues.AutoSize = True
        Me.lblValues.Location = New System.Drawing.Point(12, 147)
        Me.lblValues.Name = "lblValues"
        Me.lblValues.Size = New System.Drawing.Size(116, 13)
        Me.lblValues.TabIndex = 7
        Me.lblValues.Text = "Column with the values"
        '
        'cmbValues
        '
        Me.cmbValues.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbValues.FormattingEnabled = True
        Me.cmbValues.Location = New System.Drawing.Point(14, 163)
        Me.cmbValues.Name = "cmbValues"
        Me.cmbValues.Size = New System.Drawing.Size(413, 21)
        Me.cmbValues.TabIndex = 8
        '
        'btnSelect
        '
        Me.btnSelect.BackColor = System.Drawing.Color.Transparent
        Me.btnSelect.Image = CType(resources.GetObject("btnSelect.Image"), System.Drawing.Image)
        Me.btnSelect.Location = New System.Drawing.Point(402, 23)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(25, 25)
        Me.btnSelect.TabIndex = 9
        Me.btnSelect.UseVisualStyleBackColor = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(15, 190)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(25, 25)
        Me.btnExit.TabIndex = 11
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.Transparent
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(402, 190)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(25, 25)
        Me.btnOk.TabIndex = 12
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'frmExcel
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(440, 223)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.cmbValues)
        Me.Controls.Add(Me.lblValues)
        Me.Controls.Add(Me.cmbY)
        Me.Controls.Add(Me.lblY)
        Me.Controls.Add(Me.cmbX)
        Me.Controls.Add(Me.lblX)
        Me.Controls.Add(Me.cmbWorksheets)
        Me.Controls.Add(Me.lblWorksheet)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmExcel"
        Me.Text = "Excel data"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblWorksheet As System.Windows.Forms.Label
    Friend WithEvents cmbWorksheets As System.Windows.Forms.ComboBox
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents cmbX As System.Windows.Forms.ComboBox
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents cmbY As System.Windows.Forms.ComboBox
    Friend WithEvents lblValues As System.Windows.Forms.Label
    Friend WithEvents cmbValues As System.Windows.Forms.ComboBox
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
End Class
