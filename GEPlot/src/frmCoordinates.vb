Public Class frmCoordinates

    ''' <summary>
    ''' One ErrorProvider serves every field on the form. It is cleared on load and before each
    ''' check.
    ''' </summary>
    Dim errPrv As New ErrorProvider
    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Sets the initial condition of the form.
    ''' </summary>
    ''' 
    ''' <param name="sender">   Event sender. </param>
    ''' <param name="e">        Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    '''
    Private Sub frmCoordinates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Dim CurrentToolTip As New ToolTip

            CurrentToolTip.SetToolTip(Me.btnExit, "Exit without save")
            CurrentToolTip.SetToolTip(Me.btnOk, "Save and exit")
            CurrentToolTip.Active = True

            errPrv.BlinkStyle = ErrorBlinkStyle.NeverBlink
            errPrv.Clear()

            'Imposto le coordinate UTMZone
            cmbUTMZone.Items.Clear()
            ' Items are Byte values, but matching on Text uses their displayed digits, so the
            ' stored zone's string selects the right entry.
            Dim k As Byte

            ' UTM zones are numbered 1 to 60.
            For k = 1 To 60
                cmbUTMZone.Items.Add(k)
            Next

            cmbInputCoordinatesType.Items.Clear()
            cmbInputCoordinatesType.Items.Add(CoordinatesType.UTM_metric.ToString)
            cmbInputCoordinatesType.Items.Add(CoordinatesType.UTM_km.ToString)
            cmbInputCoordinatesType.Items.Add(CoordinatesType.Lon_Lat.ToString)
            cmbInputCoordinatesType.Items.Add(CoordinatesType.Non_UTM_metric.ToString)

            ' The letters run from north (X) to south (C), in the same order as the latitude
            ' tables in cmbHemisphere_SelectedIndexChanged, so the list index is the key into
            ' those tables.
            Dim vett() As Char = {"X"c, "W"c, "V"c, "U"c, "T"c, "S"c, "R"c, "Q"c, "P"c, "N"c, "M"c, "L"c, "K"c, "J"c, "H"c, "G"c, "F"c, "E"c, "D"c, "C"c}
            Dim h As Byte

            cmbHemisphere.Items.Clear()

            For h = 0 To vett.GetUpperBound(0)
                cmbHemisphere.Items.Add(vett(h))
            Next

            'Set texboxes of grid parameters
            txtGridSizeX.Enabled = True
            txtGridSizeY.Enabled = True
            txtPointsX.Enabled = True
            txtPointsY.Enabled = True

            ' For .grd input the grid fields stay read-only, and btnOk_Click skips saving them.
            ' Both places test the same extension.
            If sExtension = ".grd" Then
                txtGridSizeX.Enabled = False
                txtGridSizeY.Enabled = False
                txtPointsX.Enabled = False
                txtPointsY.Enabled = False
            End If

            'set the coordinates
            cmbUTMZone.Text = Coordinates.UTMZone.ToString
            ' With DropDownList style, setting Text selects the matching item and raises
            ' SelectedIndexChanged. That enables or disables the zone, letter and anchorage inputs
            ' to match the stored type before the user touches anything.
            cmbInputCoordinatesType.Text = Coordinates.CoordinatesType

            ' This default is written into the shared settings while the form loads, so it stays
            ' even if the user leaves with btnExit.
            If Coordinates.sUTMZoneLetter = String.Empty Then Coordinates.sUTMZoneLetter = "T"c
            cmbHemisphere.Text = Coordinates.sUTMZoneLetter

            txtUserX.Text = Coordinates.ReferenceUserX.ToString
            txtUserY.Text = Coordinates.ReferenceUserY.ToString
            txtUTMX.Text = Coordinates.ReferenceUTMX.ToString
            txtUTMY.Text = Coordinates.ReferenceUTMY.ToString

            txtGridSizeX.Text = Coordinates.XGridSize.ToString
            txtGridSizeY.Text = Coordinates.YGridSize.ToString
            txtPointsX.Text = Coordinates.XPoints.ToString
            txtPointsY.Text = Coordinates.YPoints.ToString

        Catch ex As Exception
            Dim sMsg As String = "Error initialising Coordinates form." & vbCrLf & ex.Message
            IssueErrorMessage(sMsg)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closing here leaves the shared settings as they are, apart from any letter default
        ' applied during load.
        Me.Close()
    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Checks the validity of all the coordinates data inserted in the GUI.
    ''' </summary>
    ''' <returns>
    '''     True if the check is positive.
    ''' </returns>
    ''' ---------------------------------------------------------------------------------------
    '''
    Private Function bCheckInput() As Boolean

        Dim sEM As String = Nothing

        bCheckInput = False

        'UTM reference anchorage
        If cmbInputCoordinatesType.Text = CoordinatesType.Non_UTM_metric.ToString Then

            ' OrElse stops CDbl from running on text that is not a number. A value of zero or
            ' below counts as missing.
            If Not IsNumeric(txtUserX.Text) OrElse CDbl(txtUserX.Text) <= 0 Then
                sEM = "Insert a positive value for the X user reference point."
                errPrv.SetError(txtUserX, sEM)
            End If

            If Not IsNumeric(txtUserY.Text) OrElse CDbl(txtUserY.Text) <= 0 Then
                sEM = "Insert a positive value for the Y user reference point."
                errPrv.SetError(txtUserY, sEM)
            End If

            If Not IsNumeric(txtUTMX.Text) OrElse CDbl(txtUTMX.Text) <= 0 Then
                sEM = "Insert a positive value for the X UTM reference point."
                errPrv.SetError(txtUTMX, sEM)
            End If

            If Not IsNumeric(txtUTMY.Text) OrElse CDbl(txtUTMY.Text) <= 0 Then
                sEM = "Insert a positive value for the Y UTM reference point."
                errPrv.SetError(txtUTMY, sEM)
            End If

        End If

        ' Grid fields are checked only for Contours and Grids plots, and never for .grd input,
        ' whose grid fields are disabled at load.
        If sExtension <> ".grd" And (Options.PlotType = "Contours" Or Options.PlotType = "Grids") Then
            'grid parameters for Grids and Contours
            Dim sTot As String = String.Empty

            If Not IsNumeric(txtGridSizeX.Text) OrElse CDbl(txtGridSizeX.Text) <= 0 Then
                sEM = "Insert a positive value for grid size along X."
                errPrv.SetError(txtGridSizeX, sEM)
            Else
                ' The limit is compared against 499.9 rather than 500, so an entry of exactly 500
                ' passes. Range problems collect in sTot and are shown together in one message
                ' box.
                If CDbl(txtGridSizeX.Text) < 499.9 Then sTot = sTot & "Grid size along X cannot be smaller than 500 m" & vbCrLf
            End If

            If Not IsNumeric(txtGridSizeY.Text) OrElse CDbl(txtGridSizeY.Text) <= 0 Then
                sEM = "Insert a positive value for grid size along Y."
                errPrv.SetError(txtGridSizeY, sEM)
            Else
                If CDbl(txtGridSizeY.Text) < 499.9 Then sTot = sTot & "Grid size along Y cannot be smaller than 500 m" & vbCrLf
            End If

            If Not IsNumeric(txtPointsX.Text) OrElse CInt(txtPointsX.Text) <= 0 Then
                sEM = "Insert a positive value for for the number of points along X."
                errPrv.SetError(txtPointsX, sEM)
            Else
                ' Only values above 60 are rejected, so 60 itself is accepted.
                If CInt(txtPointsX.Text) > 60 Then sTot = sTot & "Number of points along X must be smaller than 60" & vbCrLf
            End If

            If Not IsNumeric(txtPointsY.Text) OrElse CInt(txtPointsY.Text) <= 0 Then
                sEM = "Insert a positive value for for the number of points along Y."
                errPrv.SetError(txtPointsY, sEM)
            Else
                If CInt(txtPointsY.Text) > 60 Then sTot = sTot & "Number of points along Y must be smaller than 60" & vbCrLf
            End If

            'All set for grids and contours
            If sTot <> String.Empty Then
                MessageBox.Show(sTot, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' A range failure returns False right away, even when the error icons set above
                ' are also present.
                Return False
            End If

        End If

        ' sEM keeps only the last message, and it stays Nothing only when no field received an
        ' error icon. Both the icons and this return value report the same failures.
        Return sEM Is Nothing

    End Function

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Saves all the changes and closes the form.
    ''' </summary>
    ''' 
    ''' <param name="sender">   Event sender. </param>
    ''' <param name="e">        Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    ''' 
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' Icons from an earlier failed attempt are cleared first. Otherwise a field corrected
        ' since then would still show its old error.
        errPrv.Clear()

        If Not bCheckInput() Then Exit Sub

        ' The type is stored as the enum name text, the same form used to fill and compare the
        ' combo.
        Coordinates.CoordinatesType = cmbInputCoordinatesType.Text

        ' Any type other than Non_UTM_metric stores a zero anchorage, so a reference point entered
        ' earlier is not carried over to a UTM or Lon_Lat input.
        If cmbInputCoordinatesType.Text <> CoordinatesType.Non_UTM_metric.ToString Then
            'set UTM reference point
            Coordinates.ReferenceUserX = 0
            Coordinates.ReferenceUserY = 0
            Coordinates.ReferenceUTMX = 0
            Coordinates.ReferenceUTMY = 0
        Else
            Coordinates.ReferenceUserX = CDbl(txtUserX.Text)
            Coordinates.ReferenceUserY = CDbl(txtUserY.Text)
            Coordinates.ReferenceUTMX = CDbl(txtUTMX.Text)
            Coordinates.ReferenceUTMY = CDbl(txtUTMY.Text)
        End If

        'set grid parameters
        If sExtension <> ".grd" Then
            Coordinates.XGridSize = CDbl(txtGridSizeX.Text)
            Coordinates.YGridSize = CDbl(txtGridSizeY.Text)
            Coordinates.XPoints = CInt(txtPointsX.Text)
            Coordinates.YPoints = CInt(txtPointsY.Text)
        End If

        'set utm zone and zone letter
        Coordinates.UTMZone = CShort(cmbUTMZone.Text)
        Coordinates.sUTMZoneLetter = cmbHemisphere.Text

        'set the flag of coordinates definition
        InputDefined.bCoordinates = True

        'enable or disable menu options
        EnableDisableMenu()

        'write summary in the rich text box
        FillSummary(frmMenu.rtfInputSummary)
        ' The form closes only after the flag, menu and summary are updated, so the menu already
        ' reflects the saved coordinates.
        Me.Close()

    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Enables or disables the inputs according to the selected coordinates type.
    ''' </summary>
    ''' 
    ''' <param name="sender">   User control sender. </param>
    ''' <param name="e">        Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    ''' 
    Private Sub cmbInputCoordinatesType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInputCoordinatesType.SelectedIndexChanged

        ' based on the selected coordinates system enable/disable the corresponding inputs
        If cmbInputCoordinatesType.Text = CoordinatesType.UTM_metric.ToString Then

            cmbUTMZone.Enabled = True
            cmbHemisphere.Enabled = True
            ' The anchorage group is active only for Non_UTM_metric. That matches the only case
            ' bCheckInput validates and btnOk_Click stores.
            grpUTMCorrespondence.Enabled = False

        ElseIf cmbInputCoordinatesType.Text = CoordinatesType.UTM_km.ToString Then

            cmbUTMZone.Enabled = True
            cmbHemisphere.Enabled = True
            grpUTMCorrespondence.Enabled = False

        ElseIf cmbInputCoordinatesType.Text = CoordinatesType.Lon_Lat.ToString Then
            ' Lon_Lat needs no zone or letter, so both are locked.
            cmbUTMZone.Enabled = False
            cmbHemisphere.Enabled = False
            grpUTMCorrespondence.Enabled = False

        ElseIf cmbInputCoordinatesType.Text = CoordinatesType.Non_UTM_metric.ToString Then
            cmbUTMZone.Enabled = True
            cmbHemisphere.Enabled = True
            grpUTMCorrespondence.Enabled = True
        End If

    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Shows the latitude range of the selected UTM zone letter.
    ''' </summary>
    ''' 
    ''' <param name="sender">   User control sender. </param>
    ''' <param name="e">        Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    ''' 
    Private Sub cmbHemisphere_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHemisphere.SelectedIndexChanged

        ' Both latitude tables run parallel to the letter list built in the Load handler and are
        ' indexed by SelectedIndex. Entry i is the band for letter i, so X spans 72 to 84 and C
        ' spans -80 to -72. Reordering either list without the others shows wrong ranges.
        Dim LatitudeFromVett() As Double = {72, 64, 56, 48, 40, 32, 24, 16, 8, 0, -8, -16, -24, -32, -40, -48, -56, -64, -72, -80}
        Dim LatitudeToVett() As Double = {84, 72, 64, 56, 48, 40, 32, 24, 16, 8, 0, -8, -16, -24, -32, -40, -48, -56, -64, -72}

        lblLatitudeLetter.Text = "Latitude from " & LatitudeFromVett(cmbHemisphere.SelectedIndex).ToString & _
                                 " to " & LatitudeToVett(cmbHemisphere.SelectedIndex).ToString

    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Writes only numbers in the GUI.
    ''' </summary>
    ''' 
    ''' <param name="eventSender">  Event sender. </param>
    ''' <param name="eventArgs">    Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    ''' 
    Private Sub txtGridSizeX_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtGridSizeX.KeyPress

        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))

        AccettaSoloNumeri(KeyAscii, txtGridSizeX, False, True, False)

        ' The possibly changed key code is written back, so the helper can replace a character as
        ' well as reject it.
        eventArgs.KeyChar = Chr(KeyAscii)

        ' A zero key code marks the key as rejected, and Handled keeps the TextBox from inserting
        ' it.
        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Writes only numbers in the GUI.
    ''' </summary>
    ''' 
    ''' <param name="eventSender">  Event sender. </param>
    ''' <param name="eventArgs">    Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    ''' 
    Private Sub txtGridSizeY_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtGridSizeY.KeyPress

        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))

        AccettaSoloNumeri(KeyAscii, txtGridSizeY, False, True, False)

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Writes only numbers in the GUI.
    ''' </summary>
    ''' 
    ''' <param name="eventSender">  Event sender. </param>
    ''' <param name="eventArgs">    Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    ''' 
    Private Sub txtPointsX_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPointsX.KeyPress

        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))

        ' The second flag is False here, unlike the grid size and reference fields.
        AccettaSoloNumeri(KeyAscii, txtPointsX, False, False, False)

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Writes only numbers in the GUI.
    ''' </summary>
    ''' 
    ''' <param name="eventSender">  Event sender. </param>
    ''' <param name="eventArgs">    Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    ''' 
    Private Sub txtPointsY_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPointsY.KeyPress

        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))

        AccettaSoloNumeri(KeyAscii, txtPointsY, False, False, False)

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Writes only numbers in the GUI.
    ''' </summary>
    ''' 
    ''' <param name="eventSender">  Event sender. </param>
    ''' <param name="eventArgs">    Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    ''' 
    Private Sub txtUserX_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtUserX.KeyPress

        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))

        ' The first flag is True only for the two user reference fields.
        AccettaSoloNumeri(KeyAscii, txtUserX, True, True, False)

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Writes only numbers in the GUI.
    ''' </summary>
    ''' 
    ''' <param name="eventSender">  Event sender. </param>
    ''' <param name="eventArgs">    Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    ''' 
    Private Sub txtUserY_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtUserY.KeyPress

        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))

        AccettaSoloNumeri(KeyAscii, txtUserY, True, True, False)

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Writes only numbers in the GUI.
    ''' </summary>
    ''' 
    ''' <param name="eventSender">  Event sender. </param>
    ''' <param name="eventArgs">    Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    ''' 
    Private Sub txtUTMX_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtUTMX.KeyPress

        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))

        AccettaSoloNumeri(KeyAscii, txtUTMX, False, True, False)

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    ''' ---------------------------------------------------------------------------------------
    ''' <summary>
    '''     Writes only numbers in the GUI.
    ''' </summary>
    ''' 
    ''' <param name="eventSender">  Event sender. </param>
    ''' <param name="eventArgs">    Event information. </param>
    ''' ---------------------------------------------------------------------------------------
    ''' 
    Private Sub txtUTMY_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtUTMY.KeyPress

        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))

        AccettaSoloNumeri(KeyAscii, txtUTMY, False, True, False)

        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

End Class
