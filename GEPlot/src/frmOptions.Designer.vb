<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.lblMultiplicationFactor = New System.Windows.Forms.Label
        Me.txtMultiplicationFactor = New System.Windows.Forms.TextBox
        Me.chkTessellate = New System.Windows.Forms.CheckBox
        Me.chkFillPolygons = New System.Windows.Forms.CheckBox
        Me.chkOutlinePolygons = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.Transparent
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(191, 135)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(25, 25)
        Me.btnOk.TabIndex = 11
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(12, 135)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(25, 25)
        Me.btnExit.TabIndex = 12
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'lblMultiplicationFactor
        '
        Me.lblMultiplicationFactor.AutoSize = True
        Me.lblMultiplicationFactor.Location = New System.Drawing.Point(12, 102)
        Me.lblMultiplicationFactor.Name = "lblMultiplicationFactor"
        Me.lblMultiplicationFactor.Size = New System.Drawing.Size(98, 13)
        Me.lblMultiplicationFactor.TabIndex = 17
        Me.lblMultiplicationFactor.Text = "Multiplication factor"
        '
        'txtMultiplicationFactor
        '
        Me.txtMultiplicationFactor.Location = New System.Drawing.Point(116, 99)
        Me.txtMultiplicationFactor.Name = "txtMultiplicationFactor"
        Me.txtMultiplicationFactor.Size = New System.Drawing.Size(70, 20)
        Me.txtMultiplicationFactor.TabIndex = 16
        '
        'chkTessellate
        '
        Me.chkTessellate.AutoSize = True
        Me.chkTessellate.Location = New System.Drawing.Point(15, 69)
        Me.chkTessellate.Name = "chkTessellate"
        Me.chkTessellate.Size = New System.Drawing.Size(74, 17)
        Me.chkTessellate.TabIndex = 15
        Me.chkTessellate.Text = "Tessellate"
        Me.chkTessellate.UseVisualStyleBackColor = True
        '
        'chkFillPolygons
        '
        Me.chkFillPolygons.AutoSize = True
        Me.chkFillPolygons.Location = New System.Drawing.Point(15, 46)
        Me.chkFillPolygons.Name = "chkFillPolygons"
        Me.chkFillPolygons.Size = New System.Drawing.Size(83, 17)
        Me.chkFillPolygons.TabIndex = 14
        Me.chkFillPolygons.Text = "Fill polygons"
        Me.chkFillPolygons.UseVisualStyleBackColor = True
        '
        'chkOutlinePolygons
        '
        Me.chkOutlinePolygons.AutoSize = True
        Me.chkOutlinePolygons.Location = New System.Drawing.Point(15, 23)
        Me.chkOutlinePolygons.Name = "chkOutlinePolygons"
        Me.chkOutlinePolygons.Size = New System.Drawing.Size(104, 17)
        Me.chkOutlinePolygons.TabIndex = 13
        Me.chkOutlinePolygons.Text = "Outline polygons"
        Me.chkOutlinePolygons.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(228, 170)
        Me.Controls.Add(Me.lblMultiplicationFactor)
        Me.Controls.Add(Me.txtMultiplicationFactor)
        Me.Controls.Add(Me.chkTessellate)
        Me.Controls.Add(Me.chkFillPolygons)
        Me.Controls.Add(Me.chkOutlinePolygons)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmOptions"
        Me.Text = "Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lblMultiplicationFactor As System.Windows.Forms.Label
    Friend WithEvents txtMultiplicationFactor As System.Windows.Forms.TextBox
    Friend WithEvents chkTessellate As System.Windows.Forms.CheckBox
    Friend WithEvents chkFillPolygons As System.Windows.Forms.CheckBox
    Friend WithEvents chkOutlinePolygons As System.Windows.Forms.CheckBox
End Class
