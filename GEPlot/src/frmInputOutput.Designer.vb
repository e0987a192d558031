<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputOutput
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInputOutput))
        Me.grpInputFile = New System.Windows.Forms.GroupBox
        Me.chkOpenStatistics = New System.Windows.Forms.CheckBox
        Me.btnExcelFields = New System.Windows.Forms.Button
        Me.btnPreload = New System.Windows.Forms.Button
        Me.cmbSeparator = New System.Windows.Forms.ComboBox
        Me.lblSeparator = New System.Windows.Forms.Label
        Me.lblHeaders = New System.Windows.Forms.Label
        Me.txtHeaders = New System.Windows.Forms.TextBox
        Me.btnInputFile = New System.Windows.Forms.Button
        Me.txtInputFile = New System.Windows.Forms.TextBox
        Me.grpOutputFile = New System.Windows.Forms.GroupBox
        Me.btnOutputFile = New System.Windows.Forms.Button
        Me.txtOutputFile = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.grpBatch = New System.Windows.Forms.GroupBox
        Me.chkBatch = New System.Windows.Forms.CheckBox
        Me.lblOutputDir = New System.Windows.Forms.Label
        Me.grpInputFile.SuspendLayout()
        Me.grpOutputFile.SuspendLayout()
        Me.grpBatch.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpInputFile
        '
        Me.grpInputFile.Controls.Add(Me.chkOpenStatistics)
        Me.grpInputFile.Controls.Add(Me.btnExcelFields)
        Me.grpInputFile.Controls.Add(Me.btnPreload)
        Me.grpInputFile.Controls.Add(Me.cmbSeparator)
        Me.grpInputFile.Controls.Add(Me.lblSeparator)
        Me.grpInputFile.Controls.Add(Me.lblHeaders)
        Me.grpInputFile.Controls.Add(Me.txtHeaders)
        Me.grpInputFile.Controls.Add(Me.btnInputFile)
        Me.grpInputFile.Controls.Add(Me.txtInputFile)
        Me.grpInputFile.Location = New System.Drawing.Point(14, 12)
        Me.grpInputFile.Name = "grpInputFile"
        Me.grpInputFile.Size = New System.Drawing.Size(739, 93)
        Me.grpInputFile.TabIndex = 5
        Me.grpInputFile.TabStop = False
        Me.grpInputFile.Text = "Input file"
        '
        'chkOpenStatistics
        '
        Me.chkOpenStatistics.AutoSize = True
        Me.chkOpenStatistics.Location = New System.Drawing.Point(604, 64)
        Me.chkOpenStatistics.Name = "chkOpenStatistics"
        Me.chkOpenStatistics.Size = New System.Drawing.Size(92, 17)
        Me.chkOpenStatistics.TabIndex = 17
        Me.chkOpenStatistics.Text = "View statistics"
        Me.chkOpenStatistics.UseVisualStyleBackColor = True
        '
        'btnExcelFields
        '
        Me.btnExcelFields.BackColor = System.Drawing.Color.Transparent
        Me.btnExcelFields.Image = CType(resources.GetObject("btnExcelFields.Image"), System.Drawing.Image)
        Me.btnExcelFields.Location = New System.Drawing.Point(494, 55)
        Me.btnExcelFields.Name = "btnExcelFields"
        Me.btnExcelFields.Size = New System.Drawing.Size(25, 25)
        Me.btnExcelFields.TabIndex = 16
        Me.btnExcelFields.UseVisualStyleBackColor = False
        '
        'btnPreload
        '
        Me.btnPreload.BackColor = System.Drawing.Color.Transparent
        Me.btnPreload.Image = CType(resources.GetObject("btnPreload.Image"), System.Drawing.Image)
        Me.btnPreload.Location = New System.Drawing.Point(573, 55)
        Me.btnPreload.Name = "btnPreload"
        Me.btnPreload.Size = New System.Drawing.Size(25, 25)
        Me.btnPreload.TabIndex = 15
        Me.btnPreload.UseVisualStyleBackColor = False
        '
        'cmbSeparator
        '
        Me.cmbSeparator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSeparator.FormattingEnabled = True
        Me.cmbSeparator.Location = New System.Drawing.Point(354, 59)
        Me.cmbSeparator.Name = "cmbSeparator"
        Me.cmbSeparator.Size = New System.Drawing.Size(60, 21)
        Me.cmbSeparator.TabIndex = 14
        '
        'lblSeparator
        '
        Me.lblSeparator.AutoSize = True
        Me.lblSeparator.Location = New System.Drawing.Point(267, 63)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.Size = New System.Drawing.Size(81, 13)
        Me.lblSeparator.TabIndex = 13
        Me.lblSeparator.Text = "Fields separator"
        '
        'lblHeaders
        '
        Me.lblHeaders.AutoSize = True
        Me.lblHeaders.Location = New System.Drawing.Point(6, 63)
        Me.lblHeaders.Name = "lblHeaders"
        Me.lblHeaders.Size = New System.Drawing.Size(164, 13)
        Me.lblHeaders.TabIndex = 12
        Me.lblHeaders.Text = "Number of header records to skip"
        '
        'txtHeaders
        '
        Me.txtHeaders.Location = New System.Drawing.Point(179, 60)
        Me.txtHeaders.Name = "txtHeaders"
        Me.txtHeaders.Size = New System.Drawing.Size(50, 20)
        Me.txtHeaders.TabIndex = 11
        '
        'btnInputFile
        '
        Me.btnInputFile.BackColor = System.Drawing.Color.Transparent
        Me.btnInputFile.Image = CType(resources.GetObject("btnInputFile.Image"), System.Drawing.Image)
        Me.btnInputFile.Location = New System.Drawing.Point(702, 24)
        Me.btnInputFile.Name = "btnInputFile"
        Me.btnInputFile.Size = New System.Drawing.Size(25, 25)
        Me.btnInputFile.TabIndex = 1
        Me.btnInputFile.UseVisualStyleBackColor = False
        '
        'txtInputFile
        '
        Me.txtInputFile.Location = New System.Drawing.Point(6, 27)
        Me.txtInputFile.Name = "txtInputFile"
        Me.txtInputFile.ReadOnly = True
        Me.txtInputFile.Size = New System.Drawing.Size(690, 20)
        Me.txtInputFile.TabIndex = 0
        '
        'grpOutputFile
        '
        Me.grpOutputFile.Controls.Add(Me.btnOutputFile)
        Me.grpOutputFile.Controls.Add(Me.txtOutputFile)
        Me.grpOutputFile.Location = New System.Drawing.Point(12, 116)
        Me.grpOutputFile.Name = "grpOutputFile"
        Me.grpOutputFile.Size = New System.Drawing.Size(741, 70)
        Me.grpOutputFile.TabIndex = 6
        Me.grpOutputFile.TabStop = False
        Me.grpOutputFile.Text = "Output file"
        '
        'btnOutputFile
        '
        Me.btnOutputFile.BackColor = System.Drawing.Color.Transparent
        Me.btnOutputFile.Image = CType(resources.GetObject("btnOutputFile.Image"), System.Drawing.Image)
        Me.btnOutputFile.Location = New System.Drawing.Point(702, 24)
        Me.btnOutputFile.Name = "btnOutputFile"
        Me.btnOutputFile.Size = New System.Drawing.Size(25, 25)
        Me.btnOutputFile.TabIndex = 1
        Me.btnOutputFile.Text = "..."
        Me.btnOutputFile.UseVisualStyleBackColor = False
        '
        'txtOutputFile
        '
        Me.txtOutputFile.Location = New System.Drawing.Point(6, 27)
        Me.txtOutputFile.Name = "txtOutputFile"
        Me.txtOutputFile.ReadOnly = True
        Me.txtOutputFile.Size = New System.Drawing.Size(690, 20)
        Me.txtOutputFile.TabIndex = 0
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.Transparent
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(728, 272)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(25, 25)
        Me.btnOk.TabIndex = 7
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(14, 272)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(25, 25)
        Me.btnExit.TabIndex = 8
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'grpBatch
        '
        Me.grpBatch.Controls.Add(Me.lblOutputDir)
        Me.grpBatch.Controls.Add(Me.chkBatch)
        Me.grpBatch.Location = New System.Drawing.Point(13, 192)
        Me.grpBatch.Name = "grpBatch"
        Me.grpBatch.Size = New System.Drawing.Size(739, 74)
        Me.grpBatch.TabIndex = 9
        Me.grpBatch.TabStop = False
        Me.grpBatch.Text = "Batch procedure"
        '
        'chkBatch
        '
        Me.chkBatch.AutoSize = True
        Me.chkBatch.Location = New System.Drawing.Point(10, 19)
        Me.chkBatch.Name = "chkBatch"
        Me.chkBatch.Size = New System.Drawing.Size(492, 17)
        Me.chkBatch.TabIndex = 17
        Me.chkBatch.Text = "Process all the files in the input directory (same file type and same features of " & _
            "the input file selected)"
        Me.chkBatch.UseVisualStyleBackColor = True
        '
        'lblOutputDir
        '
        Me.lblOutputDir.AutoSize = True
        Me.lblOutputDir.Location = New System.Drawing.Point(7, 42)
        Me.lblOutputDir.Name = "lblOutputDir"
        Me.lblOutputDir.Size = New System.Drawing.Size(519, 13)
        Me.lblOutputDir.TabIndex = 18
        Me.lblOutputDir.Text = "The KML files are created in the directory of the output  file. Output files have " & _
            "the same name of the input file."
        '
        'frmInputOutput
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(765, 306)
        Me.Controls.Add(Me.grpBatch)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.grpOutputFile)
        Me.Controls.Add(Me.grpInputFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmInputOutput"
        Me.Text = "Input & Output"
        Me.grpInputFile.ResumeLayout(False)
        Me.grpInputFile.PerformLayout()
        Me.grpOutputFile.ResumeLayout(False)
        Me.grpOutputFile.PerformLayout()
        Me.grpBatch.ResumeLayout(False)
        Me.grpBatch.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpInputFile As System.Windows.Forms.GroupBox
    Friend WithEvents chkOpenStatistics As System.Windows.Forms.CheckBox
    Friend WithEvents btnExcelFields As System.Windows.Forms.Button
    Friend WithEvents btnPreload As System.Windows.Forms.Button
    Friend WithEvents cmbSeparator As System.Windows.Forms.ComboBox
    Friend WithEvents lblSeparator As System.Windows.Forms.Label
    Friend WithEvents lblHeaders As System.Windows.Forms.Label
    Friend WithEvents txtHeaders As System.Windows.Forms.TextBox
    Friend WithEvents btnInputFile As System.Windows.Forms.Button
    Friend WithEvents txtInputFile As System.Windows.Forms.TextBox
    Friend WithEvents grpOutputFile As System.Windows.Forms.GroupBox
    Friend WithEvents btnOutputFile As System.Windows.Forms.Button
    Friend WithEvents txtOutputFile As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents grpBatch As System.Windows.Forms.GroupBox
    Friend WithEvents chkBatch As System.Windows.Forms.CheckBox
    Friend WithEvents lblOutputDir As System.Windows.Forms.Label
End Class
