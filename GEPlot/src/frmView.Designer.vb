<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmView
    Inherits System.Windows.Forms.Form
#Region "Codice generato da Progettazione Windows Form "
    Public Sub New()
        MyBase.New()
        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub
    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents grpView As System.Windows.Forms.GroupBox
    Friend WithEvents btnEstimate As System.Windows.Forms.Button
    Friend WithEvents txtHeading As System.Windows.Forms.TextBox
    Friend WithEvents txtTilt As System.Windows.Forms.TextBox
    Friend WithEvents txtRange As System.Windows.Forms.TextBox
    Friend WithEvents txtAltitude As System.Windows.Forms.TextBox
    Friend WithEvents txtLatitude As System.Windows.Forms.TextBox
    Friend WithEvents txtLongitude As System.Windows.Forms.TextBox
    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents lblTilt As System.Windows.Forms.Label
    Friend WithEvents lblRange As System.Windows.Forms.Label
    Friend WithEvents lblAltitude As System.Windows.Forms.Label
    Friend WithEvents lblLatitude As System.Windows.Forms.Label
    Friend WithEvents lblLongitude As System.Windows.Forms.Label
    Friend WithEvents chkNoView As System.Windows.Forms.CheckBox
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmView))
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.grpView = New System.Windows.Forms.GroupBox
        Me.btnEstimate = New System.Windows.Forms.Button
        Me.txtHeading = New System.Windows.Forms.TextBox
        Me.txtTilt = New System.Windows.Forms.TextBox
        Me.txtRange = New System.Windows.Forms.TextBox
        Me.txtAltitude = New System.Windows.Forms.TextBox
        Me.txtLatitude = New System.Windows.Forms.TextBox
        Me.txtLongitude = New System.Windows.Forms.TextBox
        Me.lblHeading = New System.Windows.Forms.Label
        Me.lblTilt = New System.Windows.Forms.Label
        Me.lblRange = New System.Windows.Forms.Label
        Me.lblAltitude = New System.Windows.Forms.Label
        Me.lblLatitude = New System.Windows.Forms.Label
        Me.lblLongitude = New System.Windows.Forms.Label
        Me.chkNoView = New System.Windows.Forms.CheckBox
        Me.grpView.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(12, 250)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(25, 25)
        Me.btnExit.TabIndex = 14
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.Transparent
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(220, 250)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(25, 25)
        Me.btnOk.TabIndex = 13
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'grpView
        '
        Me.grpView.Controls.Add(Me.btnEstimate)
        Me.grpView.Controls.Add(Me.txtHeading)
        Me.grpView.Controls.Add(Me.txtTilt)
        Me.grpView.Controls.Add(Me.txtRange)
        Me.grpView.Controls.Add(Me.txtAltitude)
        Me.grpView.Controls.Add(Me.txtLatitude)
        Me.grpView.Controls.Add(Me.txtLongitude)
        Me.grpView.Controls.Add(Me.lblHeading)
        Me.grpView.Controls.Add(Me.lblTilt)
        Me.grpView.Controls.Add(Me.lblRange)
        Me.grpView.Controls.Add(Me.lblAltitude)
        Me.grpView.Controls.Add(Me.lblLatitude)
        Me.grpView.Controls.Add(Me.lblLongitude)
        Me.grpView.Location = New System.Drawing.Point(12, 35)
        Me.grpView.Name = "grpView"
        Me.grpView.Size = New System.Drawing.Size(233, 209)
        Me.grpView.TabIndex = 15
        Me.grpView.TabStop = False
        Me.grpView.Text = "View properties"
        '
        'btnEstimate
        '
        Me.btnEstimate.BackColor = System.Drawing.Color.Transparent
        Me.btnEstimate.Image = CType(resources.GetObject("btnEstimate.Image"), System.Drawing.Image)
        Me.btnEstimate.Location = New System.Drawing.Point(191, 177)
        Me.btnEstimate.Name = "btnEstimate"
        Me.btnEstimate.Size = New System.Drawing.Size(25, 25)
        Me.btnEstimate.TabIndex = 12
        Me.btnEstimate.UseVisualStyleBackColor = False
        '
        'txtHeading
        '
        Me.txtHeading.Location = New System.Drawing.Point(116, 151)
        Me.txtHeading.Name = "txtHeading"
        Me.txtHeading.Size = New System.Drawing.Size(100, 20)
        Me.txtHeading.TabIndex = 11
        '
        'txtTilt
        '
        Me.txtTilt.Location = New System.Drawing.Point(116, 125)
        Me.txtTilt.Name = "txtTilt"
        Me.txtTilt.Size = New System.Drawing.Size(100, 20)
        Me.txtTilt.TabIndex = 10
        '
        'txtRange
        '
        Me.txtRange.Location = New System.Drawing.Point(116, 99)
        Me.txtRange.Name = "txtRange"
        Me.txtRange.Size = New System.Drawing.Size(100, 20)
        Me.txtRange.TabIndex = 9
        '
        'txtAltitude
        '
        Me.txtAltitude.Location = New System.Drawing.Point(116, 73)
        Me.txtAltitude.Name = "txtAltitude"
        Me.txtAltitude.Size = New System.Drawing.Size(100, 20)
        Me.txtAltitude.TabIndex = 8
        '
        'txtLatitude
        '
        Me.txtLatitude.Location = New System.Drawing.Point(116, 47)
        Me.txtLatitude.Name = "txtLatitude"
        Me.txtLatitude.Size = New System.Drawing.Size(100, 20)
        Me.txtLatitude.TabIndex = 7
        '
        'txtLongitude
        '
        Me.txtLongitude.Location = New System.Drawing.Point(116, 21)
        Me.txtLongitude.Name = "txtLongitude"
        Me.txtLongitude.Size = New System.Drawing.Size(100, 20)
        Me.txtLongitude.TabIndex = 6
        '
        'lblHeading
        '
        Me.lblHeading.AutoSize = True
        Me.lblHeading.Location = New System.Drawing.Point(6, 154)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(95, 13)
        Me.lblHeading.TabIndex = 5
        Me.lblHeading.Text = "Heading (deg.dec)"
        '
        'lblTilt
        '
        Me.lblTilt.AutoSize = True
        Me.lblTilt.Location = New System.Drawing.Point(6, 128)
        Me.lblTilt.Name = "lblTilt"
        Me.lblTilt.Size = New System.Drawing.Size(69, 13)
        Me.lblTilt.TabIndex = 4
        Me.lblTilt.Text = "Tilt (deg.dec)"
        '
        'lblRange
        '
        Me.lblRange.AutoSize = True
        Me.lblRange.Location = New System.Drawing.Point(6, 102)
        Me.lblRange.Name = "lblRange"
        Me.lblRange.Size = New System.Drawing.Size(56, 13)
        Me.lblRange.TabIndex = 3
        Me.lblRange.Text = "Range (m)"
        '
        'lblAltitude
        '
        Me.lblAltitude.AutoSize = True
        Me.lblAltitude.Location = New System.Drawing.Point(6, 76)
        Me.lblAltitude.Name = "lblAltitude"
        Me.lblAltitude.Size = New System.Drawing.Size(59, 13)
        Me.lblAltitude.TabIndex = 2
        Me.lblAltitude.Text = "Altitude (m)"
        '
        'lblLatitude
        '
        Me.lblLatitude.AutoSize = True
        Me.lblLatitude.Location = New System.Drawing.Point(6, 50)
        Me.lblLatitude.Name = "lblLatitude"
        Me.lblLatitude.Size = New System.Drawing.Size(93, 13)
        Me.lblLatitude.TabIndex = 1
        Me.lblLatitude.Text = "Latitude (deg.dec)"
        '
        'lblLongitude
        '
        Me.lblLongitude.AutoSize = True
        Me.lblLongitude.Location = New System.Drawing.Point(6, 24)
        Me.lblLongitude.Name = "lblLongitude"
        Me.lblLongitude.Size = New System.Drawing.Size(102, 13)
        Me.lblLongitude.TabIndex = 0
        Me.lblLongitude.Text = "Longitude (deg.dec)"
        '
        'chkNoView
        '
        Me.chkNoView.AutoSize = True
        Me.chkNoView.Location = New System.Drawing.Point(12, 12)
        Me.chkNoView.Name = "chkNoView"
        Me.chkNoView.Size = New System.Drawing.Size(137, 17)
        Me.chkNoView.TabIndex = 16
        Me.chkNoView.Text = "Do not specify the view"
        Me.chkNoView.UseVisualStyleBackColor = True
        '
        'frmView
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(259, 283)
        Me.Controls.Add(Me.chkNoView)
        Me.Controls.Add(Me.grpView)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmView"
        Me.Text = "View"
        Me.grpView.ResumeLayout(False)
        Me.grpView.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
