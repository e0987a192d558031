<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCoordinates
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCoordinates))
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.grpCoordinates = New System.Windows.Forms.GroupBox
        Me.lblLatitudeLetter = New System.Windows.Forms.Label
        Me.cmbHemisphere = New System.Windows.Forms.ComboBox
        Me.lblHemisphere = New System.Windows.Forms.Label
        Me.cmbInputCoordinatesType = New System.Windows.Forms.ComboBox
        Me.lblInputCoordinatesType = New System.Windows.Forms.Label
        Me.cmbUTMZone = New System.Windows.Forms.ComboBox
        Me.lblUTMZone = New System.Windows.Forms.Label
        Me.grpUTMCorrespondence = New System.Windows.Forms.GroupBox
        Me.lblCorrespondsY = New System.Windows.Forms.Label
        Me.lblCorrespondX = New System.Windows.Forms.Label
        Me.txtUTMY = New System.Windows.Forms.TextBox
        Me.txtUserY = New System.Windows.Forms.TextBox
        Me.txtUTMX = New System.Windows.Forms.TextBox
        Me.txtUserX = New System.Windows.Forms.TextBox
        Me.lblY = New System.Windows.Forms.Label
        Me.lblX = New System.Windows.Forms.Label
        Me.lblUTMCoords = New System.Windows.Forms.Label
        Me.lblUserCoords = New System.Windows.Forms.Label
        Me.lblUTMMsg = New System.Windows.Forms.Label
        Me.grpGrid = New System.Windows.Forms.GroupBox
        Me.txtPointsY = New System.Windows.Forms.TextBox
        Me.lblPointsY = New System.Windows.Forms.Label
        Me.txtPointsX = New System.Windows.Forms.TextBox
        Me.lblPointsX = New System.Windows.Forms.Label
        Me.txtGridSizeY = New System.Windows.Forms.TextBox
        Me.txtGridSizeX = New System.Windows.Forms.TextBox
        Me.lblGridSizeY = New System.Windows.Forms.Label
        Me.lblGridSizeX = New System.Windows.Forms.Label
        Me.grpCoordinates.SuspendLayout()
        Me.grpUTMCorrespondence.SuspendLayout()
        Me.grpGrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.Image = CType(resources.GetObject("btnExit.Image"), System.Drawing.Image)
        Me.btnExit.Location = New System.Drawing.Point(12, 390)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(25, 25)
        Me.btnExit.TabIndex = 11
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.Transparent
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.Location = New System.Drawing.Point(321, 390)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(25, 25)
        Me.btnOk.TabIndex = 10
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'grpCoordinates
        '
        Me.grpCoordinates.Controls.Add(Me.lblLatitudeLetter)
        Me.grpCoordinates.Controls.Add(Me.cmbHemisphere)
        Me.grpCoordinates.Controls.Add(Me.lblHemisphere)
        Me.grpCoordinates.Controls.Add(Me.cmbInputCoordinatesType)
        Me.grpCoordinates.Controls.Add(Me.lblInputCoordinatesType)
        Me.grpCoordinates.Controls.Add(Me.cmbUTMZone)
        Me.grpCoordinates.Controls.Add(Me.lblUTMZone)
        Me.grpCoordinates.Location = New System.Drawing.Point(12, 12)
        Me.grpCoordinates.Name = "grpCoordinates"
        Me.grpCoordinates.Size = New System.Drawing.Size(334, 105)
        Me.grpCoordinates.TabIndex = 12
        Me.grpCoordinates.TabStop = False
        Me.grpCoordinates.Text = "Type"
        '
        'lblLatitudeLetter
        '
        Me.lblLatitudeLetter.AutoSize = True
        Me.lblLatitudeLetter.Location = New System.Drawing.Point(214, 77)
        Me.lblLatitudeLetter.Name = "lblLatitudeLetter"
        Me.lblLatitudeLetter.Size = New System.Drawing.Size(71, 13)
        Me.lblLatitudeLetter.TabIndex = 18
        Me.lblLatitudeLetter.Text = "Latitude letter"
        '
        'cmbHemisphere
        '
        Me.cmbHemisphere.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHemisphere.FormattingEnabled = True
        Me.cmbHemisphere.Location = New System.Drawing.Point(128, 74)
        Me.cmbHemisphere.Name = "cmbHemisphere"
        Me.cmbHemisphere.Size = New System.Drawing.Size(80, 21)
        Me.cmbHemisphere.TabIndex = 17
        '
        'lblHemisphere
        '
        Me.lblHemisphere.AutoSize = True
        Me.lblHemisphere.Location = New System.Drawing.Point(10, 77)
        Me.lblHemisphere.Name = "lblHemisphere"
        Me.lblHemisphere.Size = New System.Drawing.Size(83, 13)
        Me.lblHemisphere.TabIndex = 16
        Me.lblHemisphere.Text = "UTM zone letter"
        '
        'cmbInputCoordinatesType
        '
        Me.cmbInputCoordinatesType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInputCoordinatesType.FormattingEnabled = True
        Me.cmbInputCoordinatesType.Location = New System.Drawing.Point(128, 20)
        Me.cmbInputCoordinatesType.Name = "cmbInputCoordinatesType"
        Me.cmbInputCoordinatesType.Size = New System.Drawing.Size(150, 21)
        Me.cmbInputCoordinatesType.TabIndex = 15
        '
        'lblInputCoordinatesType
        '
        Me.lblInputCoordinatesType.AutoSize = True
        Me.lblInputCoordinatesType.Location = New System.Drawing.Point(10, 23)
        Me.lblInputCoordinatesType.Name = "lblInputCoordinatesType"
        Me.lblInputCoordinatesType.Size = New System.Drawing.Size(112, 13)
        Me.lblInputCoordinatesType.TabIndex = 14
        Me.lblInputCoordinatesType.Text = "Input coordinates type"
        '
        'cmbUTMZone
        '
        Me.cmbUTMZone.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUTMZone.FormattingEnabled = True
        Me.cmbUTMZone.Location = New System.Drawing.Point(128, 47)
        Me.cmbUTMZone.Name = "cmbUTMZone"
        Me.cmbUTMZone.Size = New System.Drawing.Size(80, 21)
        Me.cmbUTMZone.TabIndex = 13
        '
        'lblUTMZone
        '
        Me.lblUTMZone.AutoSize = True
        Me.lblUTMZone.Location = New System.Drawing.Point(10, 50)
        Me.lblUTMZone.Name = "lblUTMZone"
        Me.lblUTMZone.Size = New System.Drawing.Size(57, 13)
        Me.lblUTMZone.TabIndex = 12
        Me.lblUTMZone.Text = "UTM zone"
        '
        'grpUTMCorrespondence
        '
        Me.grpUTMCorrespondence.Controls.Add(Me.lblCorrespondsY)
        Me.grpUTMCorrespondence.Controls.Add(Me.lblCorrespondX)
        Me.grpUTMCorrespondence.Controls.Add(Me.txtUTMY)
        Me.grpUTMCorrespondence.Controls.Add(Me.txtUserY)
        Me.grpUTMCorrespondence.Controls.Add(Me.txtUTMX)
        Me.grpUTMCorrespondence.Controls.Add(Me.txtUserX)
        Me.grpUTMCorrespondence.Controls.Add(Me.lblY)
        Me.grpUTMCorrespondence.Controls.Add(Me.lblX)
        Me.grpUTMCorrespondence.Controls.Add(Me.lblUTMCoords)
        Me.grpUTMCorrespondence.Controls.Add(Me.lblUserCoords)
        Me.grpUTMCorrespondence.Controls.Add(Me.lblUTMMsg)
        Me.grpUTMCorrespondence.Location = New System.Drawing.Point(12, 123)
        Me.grpUTMCorrespondence.Name = "grpUTMCorrespondence"
        Me.grpUTMCorrespondence.Size = New System.Drawing.Size(334, 162)
        Me.grpUTMCorrespondence.TabIndex = 13
        Me.grpUTMCorrespondence.TabStop = False
        Me.grpUTMCorrespondence.Text = "UTM anchorage"
        '
        'lblCorrespondsY
        '
        Me.lblCorrespondsY.AutoSize = True
        Me.lblCorrespondsY.Location = New System.Drawing.Point(153, 129)
        Me.lblCorrespondsY.Name = "lblCorrespondsY"
        Me.lblCorrespondsY.Size = New System.Drawing.Size(77, 13)
        Me.lblCorrespondsY.TabIndex = 16
        Me.lblCorrespondsY.Text = "corresponds to"
        '
        'lblCorrespondX
        '
        Me.lblCorrespondX.AutoSize = True
        Me.lblCorrespondX.Location = New System.Drawing.Point(153, 95)
        Me.lblCorrespondX.Name = "lblCorrespondX"
        Me.lblCorrespondX.Size = New System.Drawing.Size(77, 13)
        Me.lblCorrespondX.TabIndex = 15
        Me.lblCorrespondX.Text = "corresponds to"
        '
        'txtUTMY
        '
        Me.txtUTMY.Location = New System.Drawing.Point(247, 126)
        Me.txtUTMY.Name = "txtUTMY"
        Me.txtUTMY.Size = New System.Drawing.Size(60, 20)
        Me.txtUTMY.TabIndex = 14
        '
        'txtUserY
        '
        Me.txtUserY.Location = New System.Drawing.Point(67, 126)
        Me.txtUserY.Name = "txtUserY"
        Me.txtUserY.Size = New System.Drawing.Size(60, 20)
        Me.txtUserY.TabIndex = 13
        '
        'txtUTMX
        '
        Me.txtUTMX.Location = New System.Drawing.Point(247, 93)
        Me.txtUTMX.Name = "txtUTMX"
        Me.txtUTMX.Size = New System.Drawing.Size(60, 20)
        Me.txtUTMX.TabIndex = 12
        '
        'txtUserX
        '
        Me.txtUserX.Location = New System.Drawing.Point(67, 93)
        Me.txtUserX.Name = "txtUserX"
        Me.txtUserX.Size = New System.Drawing.Size(60, 20)
        Me.txtUserX.TabIndex = 11
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Location = New System.Drawing.Point(30, 129)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(31, 13)
        Me.lblY.TabIndex = 10
        Me.lblY.Text = "Y (m)"
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(30, 96)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(31, 13)
        Me.lblX.TabIndex = 9
        Me.lblX.Text = "X (m)"
        '
        'lblUTMCoords
        '
        Me.lblUTMCoords.AutoSize = True
        Me.lblUTMCoords.Location = New System.Drawing.Point(260, 77)
        Me.lblUTMCoords.Name = "lblUTMCoords"
        Me.lblUTMCoords.Size = New System.Drawing.Size(31, 13)
        Me.lblUTMCoords.TabIndex = 8
        Me.lblUTMCoords.Text = "UTM"
        '
        'lblUserCoords
        '
        Me.lblUserCoords.AutoSize = True
        Me.lblUserCoords.Location = New System.Drawing.Point(64, 77)
        Me.lblUserCoords.Name = "lblUserCoords"
        Me.lblUserCoords.Size = New System.Drawing.Size(64, 13)
        Me.lblUserCoords.TabIndex = 7
        Me.lblUserCoords.Text = "User coords"
        '
        'lblUTMMsg
        '
        Me.lblUTMMsg.Location = New System.Drawing.Point(8, 20)
        Me.lblUTMMsg.Name = "lblUTMMsg"
        Me.lblUTMMsg.Size = New System.Drawing.Size(312, 57)
        Me.lblUTMMsg.TabIndex = 6
        Me.lblUTMMsg.Text = "Defines the relationship between the user coordinate system and the UTM coordinate" & _
            " system. The information will be used to transform all the file coordinates to UT" & _
            "M coordinates."
        '
        'grpGrid
        '
        Me.grpGrid.Controls.Add(Me.txtPointsY)
        Me.grpGrid.Controls.Add(Me.lblPointsY)
        Me.grpGrid.Controls.Add(Me.txtPointsX)
        Me.grpGrid.Controls.Add(Me.lblPointsX)
        Me.grpGrid.Controls.Add(Me.txtGridSizeY)
        Me.grpGrid.Controls.Add(Me.txtGridSizeX)
        Me.grpGrid.Controls.Add(Me.lblGridSizeY)
        Me.grpGrid.Controls.Add(Me.lblGridSizeX)
        Me.grpGrid.Location = New System.Drawing.Point(12, 291)
        Me.grpGrid.Name = "grpGrid"
        Me.grpGrid.Size = New System.Drawing.Size(334, 93)
        Me.grpGrid.TabIndex = 14
        Me.grpGrid.TabStop = False
        Me.grpGrid.Text = "Rectangular grid parameters"
        '
        'txtPointsY
        '
        Me.txtPointsY.Location = New System.Drawing.Point(251, 63)
        Me.txtPointsY.Name = "txtPointsY"
        Me.txtPointsY.Size = New System.Drawing.Size(60, 20)
        Me.txtPointsY.TabIndex = 12
        '
        'lblPointsY
        '
        Me.lblPointsY.AutoSize = True
        Me.lblPointsY.Location = New System.Drawing.Point(145, 67)
        Me.lblPointsY.Name = "lblPointsY"
        Me.lblPointsY.Size = New System.Drawing.Size(100, 13)
        Me.lblPointsY.TabIndex = 11
        Me.lblPointsY.Text = "N. of points along Y"
        '
        'txtPointsX
        '
        Me.txtPointsX.Location = New System.Drawing.Point(251, 26)
        Me.txtPointsX.Name = "txtPointsX"
        Me.txtPointsX.Size = New System.Drawing.Size(60, 20)
        Me.txtPointsX.TabIndex = 10
        '
        'lblPointsX
        '
        Me.lblPointsX.AutoSize = True
        Me.lblPointsX.Location = New System.Drawing.Point(145, 29)
        Me.lblPointsX.Name = "lblPointsX"
        Me.lblPointsX.Size = New System.Drawing.Size(100, 13)
        Me.lblPointsX.TabIndex = 9
        Me.lblPointsX.Text = "N. of points along X"
        '
        'txtGridSizeY
        '
        Me.txtGridSizeY.Location = New System.Drawing.Point(67, 64)
        Me.txtGridSizeY.Name = "txtGridSizeY"
        Me.txtGridSizeY.Size = New System.Drawing.Size(60, 20)
        Me.txtGridSizeY.TabIndex = 8
        '
        'txtGridSizeX
        '
        Me.txtGridSizeX.Location = New System.Drawing.Point(67, 26)
        Me.txtGridSizeX.Name = "txtGridSizeX"
        Me.txtGridSizeX.Size = New System.Drawing.Size(60, 20)
        Me.txtGridSizeX.TabIndex = 7
        '
        'lblGridSizeY
        '
        Me.lblGridSizeY.AutoSize = True
        Me.lblGridSizeY.Location = New System.Drawing.Point(6, 67)
        Me.lblGridSizeY.Name = "lblGridSizeY"
        Me.lblGridSizeY.Size = New System.Drawing.Size(55, 13)
        Me.lblGridSizeY.TabIndex = 6
        Me.lblGridSizeY.Text = "Y grid size"
        '
        'lblGridSizeX
        '
        Me.lblGridSizeX.AutoSize = True
        Me.lblGridSizeX.Location = New System.Drawing.Point(6, 29)
        Me.lblGridSizeX.Name = "lblGridSizeX"
        Me.lblGridSizeX.Size = New System.Drawing.Size(55, 13)
        Me.lblGridSizeX.TabIndex = 5
        Me.lblGridSizeX.Text = "X grid size"
        '
        'frmCoordinates
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(358, 426)
        Me.Controls.Add(Me.grpGrid)
        Me.Controls.Add(Me.grpUTMCorrespondence)
        Me.Controls.Add(Me.grpCoordinates)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmCoordinates"
        Me.Text = "Coordinates"
        Me.grpCoordinates.ResumeLayout(False)
        Me.grpCoordinates.PerformLayout()
        Me.grpUTMCorrespondence.ResumeLayout(False)
        Me.grpUTMCorrespondence.PerformLayout()
        Me.grpGrid.ResumeLayout(False)
        Me.grpGrid.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents grpCoordinates As System.Windows.Forms.GroupBox
    Friend WithEvents cmbHemisphere As System.Windows.Forms.ComboBox
    Friend WithEvents lblHemisphere As System.Windows.Forms.Label
    Friend WithEvents cmbInputCoordinatesType As System.Windows.Forms.ComboBox
    Friend WithEvents lblInputCoordinatesType As System.Windows.Forms.Label
    Friend WithEvents cmbUTMZone As System.Windows.Forms.ComboBox
    Friend WithEvents lblUTMZone As System.Windows.Forms.Label
    Friend WithEvents grpUTMCorrespondence As System.Windows.Forms.GroupBox
    Friend WithEvents txtUTMY As System.Windows.Forms.TextBox
    Friend WithEvents txtUserY As System.Windows.Forms.TextBox
    Friend WithEvents txtUTMX As System.Windows.Forms.TextBox
    Friend WithEvents txtUserX As System.Windows.Forms.TextBox
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblUTMCoords As System.Windows.Forms.Label
    Friend WithEvents lblUserCoords As System.Windows.Forms.Label
    Friend WithEvents lblUTMMsg As System.Windows.Forms.Label
    Friend WithEvents grpGrid As System.Windows.Forms.GroupBox
    Friend WithEvents txtPointsY As System.Windows.Forms.TextBox
    Friend WithEvents lblPointsY As System.Windows.Forms.Label
    Friend WithEvents txtPointsX As System.Windows.Forms.TextBox
    Friend WithEvents lblPointsX As System.Windows.Forms.Label
    Friend WithEvents txtGridSizeY As System.Windows.Forms.TextBox
    Friend WithEvents txtGridSizeX As System.Windows.Forms.TextBox
    Friend WithEvents lblGridSizeY As System.Windows.Forms.Label
    Friend WithEvents lblGridSizeX As System.Windows.Forms.Label
    Friend WithEvents lblCorrespondsY As System.Windows.Forms.Label
    Friend WithEvents lblCorrespondX As System.Windows.Forms.Label
    Friend WithEvents lblLatitudeLetter As System.Windows.Forms.Label
End Class
