<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDomain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDomain))
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.chkShowDomainBorder = New System.Windows.Forms.CheckBox
        Me.btnBorderColor = New System.Windows.Forms.Button
        Me.cmbBorderWidth = New System.Windows.Forms.ComboBox
        Me.lblBorderWidth = New System.Windows.Forms.Label
        Me.lblBorderColor = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.Transparent
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(119, 101)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(25, 25)
        Me.btnOk.TabIndex = 8
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(12, 101)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(25, 25)
        Me.btnExit.TabIndex = 9
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'chkShowDomainBorder
        '
        Me.chkShowDomainBorder.AutoSize = True
        Me.chkShowDomainBorder.Location = New System.Drawing.Point(12, 13)
        Me.chkShowDomainBorder.Name = "chkShowDomainBorder"
        Me.chkShowDomainBorder.Size = New System.Drawing.Size(123, 17)
        Me.chkShowDomainBorder.TabIndex = 11
        Me.chkShowDomainBorder.Text = "Show domain border"
        Me.chkShowDomainBorder.UseVisualStyleBackColor = True
        '
        'btnBorderColor
        '
        Me.btnBorderColor.Location = New System.Drawing.Point(119, 42)
        Me.btnBorderColor.Name = "btnBorderColor"
        Me.btnBorderColor.Size = New System.Drawing.Size(21, 21)
        Me.btnBorderColor.TabIndex = 16
        Me.btnBorderColor.UseVisualStyleBackColor = True
        '
        'cmbBorderWidth
        '
        Me.cmbBorderWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBorderWidth.FormattingEnabled = True
        Me.cmbBorderWidth.Location = New System.Drawing.Point(90, 69)
        Me.cmbBorderWidth.Name = "cmbBorderWidth"
        Me.cmbBorderWidth.Size = New System.Drawing.Size(50, 21)
        Me.cmbBorderWidth.TabIndex = 15
        '
        'lblBorderWidth
        '
        Me.lblBorderWidth.AutoSize = True
        Me.lblBorderWidth.Location = New System.Drawing.Point(12, 72)
        Me.lblBorderWidth.Name = "lblBorderWidth"
        Me.lblBorderWidth.Size = New System.Drawing.Size(66, 13)
        Me.lblBorderWidth.TabIndex = 14
        Me.lblBorderWidth.Text = "Border width"
        '
        'lblBorderColor
        '
        Me.lblBorderColor.AutoSize = True
        Me.lblBorderColor.Location = New System.Drawing.Point(12, 46)
        Me.lblBorderColor.Name = "lblBorderColor"
        Me.lblBorderColor.Size = New System.Drawing.Size(64, 13)
        Me.lblBorderColor.TabIndex = 13
        Me.lblBorderColor.Text = "Border color"
        '
        'frmDomain
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(154, 138)
        Me.Controls.Add(Me.btnBorderColor)
        Me.Controls.Add(Me.cmbBorderWidth)
        Me.Controls.Add(Me.lblBorderWidth)
        Me.Controls.Add(Me.lblBorderColor)
        Me.Controls.Add(Me.chkShowDomainBorder)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDomain"
        Me.Text = "Domain"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents chkShowDomainBorder As System.Windows.Forms.CheckBox
    Friend WithEvents btnBorderColor As System.Windows.Forms.Button
    Friend WithEvents cmbBorderWidth As System.Windows.Forms.ComboBox
    Friend WithEvents lblBorderWidth As System.Windows.Forms.Label
    Friend WithEvents lblBorderColor As System.Windows.Forms.Label
End Class
