''' <summary>
''' Edits the shared Lookat camera view: its longitude, latitude, heading, range, altitude and tilt,
''' plus a no-view flag. Load copies Lookat into the text boxes. OK validates them through
''' bCheckInput, writes them back to Lookat, sets InputDefined.bView, refreshes the menu and the
''' summary on frmMenu, and then closes the form. Estimate fills the boxes from the averages and
''' extents of Properties.X and Properties.Y, first loading the input through bPreLoadData when
''' bDataAlreadyRead is false. Each text box filters its keystrokes through AccettaSoloNumeri, and
''' errPrv marks the fields that fail validation.
''' </summary>
Public Class frmView
    ''' <summary>
    ''' One provider serves the whole form, and its SetError markers stay until Clear is called, so
    ''' Load and btnOk_Click both clear it before the fields are checked.
    ''' </summary>
    Dim errPrv As New ErrorProvider

    Private Sub frmView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim tp As New ToolTip()
            tp.SetToolTip(Me.btnExit, "Exit without save")
            tp.SetToolTip(Me.btnOk, "Save and exit")
            tp.SetToolTip(Me.btnEstimate, "Estimate view from input data")
            tp.Active = True

            errPrv.BlinkStyle = ErrorBlinkStyle.NeverBlink
            errPrv.Clear()

            chkNoView.Checked = Lookat.bNoView
            txtLongitude.Text = Lookat.Longitude.ToString
            txtLatitude.Text = Lookat.Latitude.ToString
            txtHeading.Text = Lookat.Heading.ToString
            txtRange.Text = Lookat.Range.ToString
            txtAltitude.Text = Lookat.Altitude.ToString
            txtTilt.Text = Lookat.Tilt.ToString

            ' The group starts disabled when no view is set, and chkNoView_CheckedChanged keeps it
            ' in step with the check box afterwards.
            grpView.Enabled = Not Lookat.bNoView
            ' Estimating needs input data, so the button is enabled only when
            ' InputDefined.bInputOutput is set.
            btnEstimate.Enabled = InputDefined.bInputOutput
        Catch ex As Exception
            ' A failure part way through leaves the boxes filled only up to the failing step, and
            ' the form stays open after the message.
            Dim strError As String = "Error initialising Options form." & ControlChars.NewLine & ex.Message
            IssueErrorMessage(strError)
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns True at once when the no-view box is checked, because btnOk_Click then replaces
    ''' every value with fixed defaults and never reads the text boxes.
    ''' </summary>
    Private Function bCheckInput() As Boolean
        If chkNoView.Checked Then
            Return True
        End If

        Dim strError As String = Nothing

        ' OrElse stops at the number test, so CDbl never sees text that is not a number. All six
        ' checks always run, so every bad field gets its own marker. strError keeps only the last
        ' message, but only whether it is Nothing is used.
        If Not IsNumeric(txtLongitude.Text) OrElse CDbl(txtLongitude.Text) < -180 OrElse CDbl(txtLongitude.Text) > 180 Then
            strError = "Insert a value in the interval [-180,180] for longitude."
            errPrv.SetError(txtLongitude, strError)
        End If
        If Not IsNumeric(txtLatitude.Text) OrElse CDbl(txtLatitude.Text) < -90 OrElse CDbl(txtLatitude.Text) > 90 Then
            strError = "Insert a value in the interval [-90,90] for latitude."
            errPrv.SetError(txtLatitude, strError)
        End If
        ' Altitude and range have only a lower bound, so any large non-negative number passes.
        If Not IsNumeric(txtAltitude.Text) OrElse CDbl(txtAltitude.Text) < 0 Then
            strError = "Insert a non negative value for altitude."
            errPrv.SetError(txtAltitude, strError)
        End If
        If Not IsNumeric(txtRange.Text) OrElse CDbl(txtRange.Text) < 0 Then
            strError = "Insert a non negative value for range."
            errPrv.SetError(txtRange, strError)
        End If
        If Not IsNumeric(txtTilt.Text) OrElse CDbl(txtTilt.Text) < 0 OrElse CDbl(txtTilt.Text) > 90 Then
            strError = "Insert a value in the interval [0,90] for tilt."
            errPrv.SetError(txtTilt, strError)
        End If
        If Not IsNumeric(txtHeading.Text) OrElse CDbl(txtHeading.Text) < 0 OrElse CDbl(txtHeading.Text) > 360 Then
            strError = "Insert a value in the interval [0,360] for heading."
            errPrv.SetError(txtHeading, strError)
        End If

        ' Runs only when every field passed its check, so the longitude conversion here cannot hit
        ' text that is not a number. Answering No leaves the function without a Return, which yields False, so
        ' nothing is saved.
        If strError Is Nothing AndAlso Coordinates.CoordinatesType <> CoordinatesType.Lon_Lat.ToString Then
            ' The check runs only for projected coordinate types. A mismatch between
            ' Coordinates.UTMZone and the zone found for this longitude only warns the user, who
            ' may still accept the values.
            Dim iUTMzone As Byte = iUTMz(CDbl(txtLongitude.Text))
            If Coordinates.UTMZone <> iUTMzone Then
                Dim strMsg As String = "The UTM zone (" & Coordinates.UTMZone.ToString & ") specified in form 'Coordinates'" & ControlChars.NewLine & _
                        "does not correspond to the UTM zone (" & iUTMzone.ToString & ") obtained" & ControlChars.NewLine & _
                        "starting from the longitude specified in this form." & ControlChars.NewLine & _
                        "The resulting plot could be wrongly positioned." & ControlChars.NewLine & _
                        "Continue anyway ?"
                If MessageBox.Show(strMsg, "GEPlot", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Function
                End If
            End If
        End If

        ' Reached only when the user did not answer No, so the result depends on the six field
        ' checks alone.
        Return strError Is Nothing
    End Function
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Clearing first removes the markers left by an earlier attempt, so a field the user has
        ' corrected loses its icon.
        errPrv.Clear()

        If bCheckInput() = False Then
            Exit Sub
        End If

        Lookat.bNoView = chkNoView.Checked
        If chkNoView.Checked Then
            ' With no view, Lookat still gets fixed, in-range values (longitude 10, latitude 45,
            ' range 5000, zero heading, altitude and tilt) instead of whatever the boxes hold.
            Lookat.Altitude = 0
            Lookat.Heading = 0
            Lookat.Latitude = 45
            Lookat.Longitude = 10
            Lookat.Range = 5000
            Lookat.Tilt = 0
        Else
            ' These conversions run only after every field passed IsNumeric in bCheckInput.
            Lookat.Altitude = CDbl(txtAltitude.Text)
            Lookat.Heading = CDbl(txtHeading.Text)
            Lookat.Latitude = CDbl(txtLatitude.Text)
            Lookat.Longitude = CDbl(txtLongitude.Text)
            Lookat.Range = CDbl(txtRange.Text)
            Lookat.Tilt = CDbl(txtTilt.Text)
        End If
        ' The flag is set before EnableDisableMenu and FillSummary run, so both see the view as
        ' defined.
        InputDefined.bView = True
        EnableDisableMenu()
        FillSummary(frmMenu.rtfInputSummary)
        Me.Close()
    End Sub

    Private Sub btnEstimate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEstimate.Click
        ' Data is loaded here only when it has not been read yet. An empty input file name or a
        ' non-positive point count stops the estimate with a message before bPreLoadData is
        ' called.
        If Not bDataAlreadyRead Then
            If Files.InputFile = String.Empty Then
                MessageBox.Show("Select an input file.", "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If Coordinates.XPoints <= 0 Or Coordinates.YPoints <= 0 Then
                MessageBox.Show("Specify the number of points along X and Y.", "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If bPreLoadData(frmMenu.pgbProgress, frmMenu.lblStatus) = False Then
                Exit Sub
            End If
        End If

        ' The averages give the centre of the data, which becomes the view position.
        Dim avgX As Double = Properties.X.Average
        Dim avgY As Double = Properties.Y.Average

        Dim LonView, LatView, RangeView, DeltaHor, DeltaVer As Double

        If Coordinates.CoordinatesType = CoordinatesType.Lon_Lat.ToString Then
            LonView = avgX
            LatView = avgY
            Dim DeltaX As Double = System.Math.Max(Properties.X.Max - Properties.X.Min, Properties.Y.Max - Properties.Y.Min)
            ' Uses 111000 m per degree on the larger span. For example, a 0.5 degree span gives
            ' 2 * 0.5 * 111000 = 111000 m.
            RangeView = 2 * DeltaX * 111000
        Else
            If Coordinates.CoordinatesType = CoordinatesType.Non_UTM_metric.ToString Then
                ' Shifts the user's metric centre into UTM by the offset between the two reference
                ' points. For example, avgX 100 with ReferenceUTMX 500000 and ReferenceUserX 0
                ' gives 500100.
                avgX = avgX + Coordinates.ReferenceUTMX - Coordinates.ReferenceUserX
                avgY = avgY + Coordinates.ReferenceUTMY - Coordinates.ReferenceUserY
            End If

            ' The shifted centre goes in with the zone and hemisphere from Coordinates, and
            ' LatView and LonView are then written into the boxes.
            UTM2LL(avgX, avgY, Coordinates.UTMZone, Coordinates.SouthernHemisphere, LatView, LonView)
            DeltaHor = Properties.X.Max - Properties.X.Min
            DeltaVer = Properties.Y.Max - Properties.Y.Min
            ' The range is twice the larger extent in the data's own metres. For example, extents
            ' of 3000 and 1200 give 6000. The raw extents are used because the offset shift above
            ' cancels in a difference.
            RangeView = 2 * System.Math.Max(DeltaHor, DeltaVer)
        End If

        ' Heading, altitude and tilt are reset to 0, and 0 lies inside each of their ranges in
        ' bCheckInput. Only the range is rounded to a whole number.
        txtLongitude.Text = LonView.ToString("0.0000")
        txtLatitude.Text = LatView.ToString("0.0000")
        txtRange.Text = RangeView.ToString("0")
        txtHeading.Text = "0"
        txtAltitude.Text = "0"
        txtTilt.Text = "0"
    End Sub

    Private Sub chkNoView_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoView.CheckedChanged
        ' Disabling the group when no view is chosen matches bCheckInput, which then skips every
        ' field check.
        grpView.Enabled = Not chkNoView.Checked
    End Sub
    Private Sub txtLongitude_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtLongitude.KeyPress
        ' AccettaSoloNumeri may change KeyAscii. A result of 0 rejects the key, so Handled stops
        ' it from reaching the box. Otherwise the possibly changed character is passed on.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        AccettaSoloNumeri(KeyAscii, txtLongitude, True, True, False)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtLatitude_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtLatitude.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Same handling as longitude, and these two are the only fields that pass True as the
        ' first flag.
        AccettaSoloNumeri(KeyAscii, txtLatitude, True, True, False)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtAltitude_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAltitude.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Altitude, range, tilt and heading all pass False as the first flag, unlike longitude and
        ' latitude. Otherwise they use the same key handling.
        AccettaSoloNumeri(KeyAscii, txtAltitude, False, True, False)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtRange_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtRange.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        AccettaSoloNumeri(KeyAscii, txtRange, False, True, False)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtTilt_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtTilt.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        AccettaSoloNumeri(KeyAscii, txtTilt, False, True, False)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtHeading_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtHeading.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Heading uses the same flags as tilt. Its range limit of [0,360] is enforced only later
        ' in bCheckInput, not while keys are typed.
        AccettaSoloNumeri(KeyAscii, txtHeading, False, True, False)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
