<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlotType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlotType))
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.lblType = New System.Windows.Forms.Label
        Me.cmbPlotType = New System.Windows.Forms.ComboBox
        Me.chkLowerLeft = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(12, 141)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(25, 25)
        Me.btnExit.TabIndex = 9
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.Transparent
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(176, 141)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(25, 25)
        Me.btnOk.TabIndex = 10
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(12, 20)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(31, 13)
        Me.lblType.TabIndex = 46
        Me.lblType.Text = "Type"
        '
        'cmbPlotType
        '
        Me.cmbPlotType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPlotType.FormattingEnabled = True
        Me.cmbPlotType.Location = New System.Drawing.Point(49, 17)
        Me.cmbPlotType.Name = "cmbPlotType"
        Me.cmbPlotType.Size = New System.Drawing.Size(152, 21)
        Me.cmbPlotType.TabIndex = 45
        '
        'chkLowerLeft
        '
        Me.chkLowerLeft.Location = New System.Drawing.Point(27, 56)
        Me.chkLowerLeft.Name = "chkLowerLeft"
        Me.chkLowerLeft.Size = New System.Drawing.Size(174, 63)
        Me.chkLowerLeft.TabIndex = 47
        Me.chkLowerLeft.Text = "Check if points represent the lower left coordinate of each grid. Uncheck if they " & _
            "represent the centre of each grid."
        Me.chkLowerLeft.UseVisualStyleBackColor = True
        '
        'frmPlotType
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(213, 175)
        Me.Controls.Add(Me.chkLowerLeft)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.cmbPlotType)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmPlotType"
        Me.Text = "Plot type"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cmbPlotType As System.Windows.Forms.ComboBox
    Friend WithEvents chkLowerLeft As System.Windows.Forms.CheckBox
End Class
