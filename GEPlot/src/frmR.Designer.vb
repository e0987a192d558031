<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmR
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmR))
        Me.grpR = New System.Windows.Forms.GroupBox
        Me.txtL = New System.Windows.Forms.TextBox
        Me.lblL = New System.Windows.Forms.Label
        Me.txtComputerIdentifier = New System.Windows.Forms.TextBox
        Me.lblComputerIdentifier = New System.Windows.Forms.Label
        Me.grpP = New System.Windows.Forms.GroupBox
        Me.lnkBuyNow = New System.Windows.Forms.LinkLabel
        Me.lblPurchase = New System.Windows.Forms.Label
        Me.grpE = New System.Windows.Forms.GroupBox
        Me.lnkTryNow = New System.Windows.Forms.LinkLabel
        Me.lblEvaluation = New System.Windows.Forms.Label
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnRegister = New System.Windows.Forms.Button
        Me.grpR.SuspendLayout()
        Me.grpP.SuspendLayout()
        Me.grpE.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpR
        '
        Me.grpR.Controls.Add(Me.txtL)
        Me.grpR.Controls.Add(Me.lblL)
        Me.grpR.Controls.Add(Me.txtComputerIdentifier)
        Me.grpR.Controls.Add(Me.lblComputerIdentifier)
        Me.grpR.Location = New System.Drawing.Point(12, 231)
        Me.grpR.Name = "grpR"
        Me.grpR.Size = New System.Drawing.Size(485, 73)
        Me.grpR.TabIndex = 10
        Me.grpR.TabStop = False
        '
        'txtL
        '
        Me.txtL.Location = New System.Drawing.Point(100, 42)
        Me.txtL.Name = "txtL"
        Me.txtL.Size = New System.Drawing.Size(372, 20)
        Me.txtL.TabIndex = 11
        '
        'lblL
        '
        Me.lblL.AutoSize = True
        Me.lblL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblL.Location = New System.Drawing.Point(14, 45)
        Me.lblL.Name = "lblL"
        Me.lblL.Size = New System.Drawing.Size(80, 16)
        Me.lblL.TabIndex = 10
        Me.lblL.Text = "License key"
        '
        'txtComputerIdentifier
        '
        Me.txtComputerIdentifier.Location = New System.Drawing.Point(137, 16)
        Me.txtComputerIdentifier.Name = "txtComputerIdentifier"
        Me.txtComputerIdentifier.Size = New System.Drawing.Size(335, 20)
        Me.txtComputerIdentifier.TabIndex = 9
        '
        'lblComputerIdentifier
        '
        Me.lblComputerIdentifier.AutoSize = True
        Me.lblComputerIdentifier.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComputerIdentifier.Location = New System.Drawing.Point(14, 19)
        Me.lblComputerIdentifier.Name = "lblComputerIdentifier"
        Me.lblComputerIdentifier.Size = New System.Drawing.Size(119, 16)
        Me.lblComputerIdentifier.TabIndex = 8
        Me.lblComputerIdentifier.Text = "Computer identifier"
        '
        'grpP
        '
        Me.grpP.Controls.Add(Me.lnkBuyNow)
        Me.grpP.Controls.Add(Me.lblPurchase)
        Me.grpP.Location = New System.Drawing.Point(12, 114)
        Me.grpP.Name = "grpP"
        Me.grpP.Size = New System.Drawing.Size(487, 111)
        Me.grpP.TabIndex = 11
        Me.grpP.TabStop = False
        '
        'lnkBuyNow
        '
        Me.lnkBuyNow.AutoSize = True
        Me.lnkBuyNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkBuyNow.Location = New System.Drawing.Point(402, 91)
        Me.lnkBuyNow.Name = "lnkBuyNow"
        Me.lnkBuyNow.Size = New System.Drawing.Size(79, 16)
        Me.lnkBuyNow.TabIndex = 14
        Me.lnkBuyNow.TabStop = True
        Me.lnkBuyNow.Text = "BUY NOW"
        '
        'lblPurchase
        '
        Me.lblPurchase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPurchase.Location = New System.Drawing.Point(9, 17)
        Me.lblPurchase.Name = "lblPurchase"
        Me.lblPurchase.Size = New System.Drawing.Size(469, 74)
        Me.lblPurchase.TabIndex = 4
        Me.lblPurchase.Text = resources.GetString("lblPurchase.Text")
        '
        'grpE
        '
        Me.grpE.Controls.Add(Me.lnkTryNow)
        Me.grpE.Controls.Add(Me.lblEvaluation)
        Me.grpE.Location = New System.Drawing.Point(12, 12)
        Me.grpE.Name = "grpE"
        Me.grpE.Size = New System.Drawing.Size(487, 96)
        Me.grpE.TabIndex = 12
        Me.grpE.TabStop = False
        '
        'lnkTryNow
        '
        Me.lnkTryNow.AutoSize = True
        Me.lnkTryNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkTryNow.Location = New System.Drawing.Point(402, 77)
        Me.lnkTryNow.Name = "lnkTryNow"
        Me.lnkTryNow.Size = New System.Drawing.Size(79, 16)
        Me.lnkTryNow.TabIndex = 16
        Me.lnkTryNow.TabStop = True
        Me.lnkTryNow.Text = "TRY NOW"
        '
        'lblEvaluation
        '
        Me.lblEvaluation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvaluation.Location = New System.Drawing.Point(9, 16)
        Me.lblEvaluation.Name = "lblEvaluation"
        Me.lblEvaluation.Size = New System.Drawing.Size(466, 76)
        Me.lblEvaluation.TabIndex = 3
        Me.lblEvaluation.Text = resources.GetString("lblEvaluation.Text")
        '
        'btnExit
        '
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(12, 312)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(30, 30)
        Me.btnExit.TabIndex = 39
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnRegister
        '
        Me.btnRegister.Image = CType(resources.GetObject("btnRegister.Image"), System.Drawing.Image)
        Me.btnRegister.Location = New System.Drawing.Point(469, 312)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(30, 30)
        Me.btnRegister.TabIndex = 40
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'frmR
        '
        Me.AcceptButton = Me.btnRegister
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(509, 354)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.grpE)
        Me.Controls.Add(Me.grpP)
        Me.Controls.Add(Me.grpR)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration"
        Me.TopMost = True
        Me.grpR.ResumeLayout(False)
        Me.grpR.PerformLayout()
        Me.grpP.ResumeLayout(False)
        Me.grpP.PerformLayout()
        Me.grpE.ResumeLayout(False)
        Me.grpE.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpR As System.Windows.Forms.GroupBox
    Friend WithEvents txtL As System.Windows.Forms.TextBox
    Friend WithEvents lblL As System.Windows.Forms.Label
    Friend WithEvents txtComputerIdentifier As System.Windows.Forms.TextBox
    Friend WithEvents lblComputerIdentifier As System.Windows.Forms.Label
    Friend WithEvents grpP As System.Windows.Forms.GroupBox
    Friend WithEvents lblPurchase As System.Windows.Forms.Label
    Friend WithEvents grpE As System.Windows.Forms.GroupBox
    Friend WithEvents lblEvaluation As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lnkBuyNow As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkTryNow As System.Windows.Forms.LinkLabel
    Friend WithEvents btnRegister As System.Windows.Forms.Button
End Class
