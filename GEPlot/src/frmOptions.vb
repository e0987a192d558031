' Shows and saves the polygon drawing options: outline, fill, tessellate and a numeric
' multiplication factor. On load the controls are filled from the shared Options object, and
' typing in the factor box is filtered key by key. OK first clears old error icons, then validates
' through bCheckInput, and only if that passes writes the values back to Options. It then sets the
' KML altitude mode, marks the options as defined and refreshes the main menu and its input
' summary, in that order. Exit closes the form without writing anything.
Imports GEPlot.modDichiarazioni
Imports GEPlot.modUtilities
Imports GEPlot.modGEPlot

''' --------------------------------------------------------------------------------
''' <summary>
''' frmOptions
''' 
''' Allows the user to set a couple of options
''' 
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------------
Public Class frmOptions

    ''' <summary>
    ''' One error provider is shared by Load, the OK handler and bCheckInput, so icons set by a
    ''' failed validation stay visible until the next OK press clears them.
    ''' </summary>
    Private errPrv As New ErrorProvider

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '*********************************************************************************************
        ' FORM LOAD
        '*********************************************************************************************
        Dim myToolTip As ToolTip
        Try
            'tool tips
            myToolTip = New ToolTip()
            myToolTip.SetToolTip(btnExit, "Exit without save")
            myToolTip.SetToolTip(btnOk, "Save and exit")
            myToolTip.Active = True
            'error provider
            errPrv.BlinkStyle = ErrorBlinkStyle.NeverBlink
            ' Removes any error icons left on the controls before the form is shown.
            errPrv.Clear()
            'controls
            chkOutlinePolygons.Checked = Options.Outline
            chkFillPolygons.Checked = Options.Fill
            chkTessellate.Checked = Options.Tessellate
            ' The factor is shown with default number formatting, and it is only turned back into
            ' a number when OK is pressed.
            txtMultiplicationFactor.Text = Options.MultiplicationFactor.ToString
        Catch ex As Exception
            Dim sErrorMsg As String = "Error initialising Options form." & vbCrLf & ex.Message
            Call IssueErrorMessage(sErrorMsg)
        End Try
    End Sub

    Private Sub txtMultiplicationFactor_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMultiplicationFactor.KeyPress
        '*********************************************************************************************
        'allows only numeric values in the text box
        '*********************************************************************************************
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' AccettaSoloNumeri receives KeyAscii and may change it, and a value of 0 afterwards means
        ' the key was rejected.
        AccettaSoloNumeri(KeyAscii, txtMultiplicationFactor, False, True, False)
        eventArgs.KeyChar = Chr(KeyAscii)
        ' Marking a rejected key as handled stops the text box from inserting the null character.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        '*********************************************************************************************
        ' EXIT 
        '*********************************************************************************************
        Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        '*********************************************************************************************
        ' OK 
        '*********************************************************************************************
        errPrv.Clear()
        If Not bCheckInput() Then Exit Sub
        Options.Outline = chkOutlinePolygons.Checked
        Options.Fill = chkFillPolygons.Checked
        Options.Tessellate = chkTessellate.Checked
        ' bCheckInput has already confirmed the text is a number greater than zero.
        Options.MultiplicationFactor = txtMultiplicationFactor.Text
        ' Tessellated polygons are clamped to the ground, and the others keep altitudes relative
        ' to the ground.
        If Options.Tessellate Then
            Lookat.AltitudeMode = "clampToGround"
        Else
            Lookat.AltitudeMode = "relativeToGround"
        End If
        ' The defined flag and the new values are set before the menu and summary are refreshed,
        ' so both refreshes see them.
        InputDefined.bOptions = True
        Call EnableDisableMenu()
        Call FillSummary(frmMenu.rtfInputSummary)
        Close()
    End Sub

    Private Function bCheckInput() As Boolean
        '*********************************************************************************************
        ' return false if any error found
        '*********************************************************************************************
        Dim sErrorMsg As String = Nothing
        ' The outline and fill rule only applies to grid plots, so a contour plot may have both
        ' boxes unchecked.
        If Options.PlotType = PlotType.Grids.ToString And chkOutlinePolygons.Checked = False And chkFillPolygons.Checked = False Then
            sErrorMsg = "For a grid plot select at least an option between outline and fill polygons."
            errPrv.SetError(chkFillPolygons, sErrorMsg)
        End If
        ' OrElse keeps CDbl from running on text that is not a number. Both checks always run, so
        ' both error icons can show at once.
        If Not IsNumeric(txtMultiplicationFactor.Text) OrElse CDbl(txtMultiplicationFactor.Text) <= 0 Then
            sErrorMsg = "Specify a positive value for the multiplication factor."
            errPrv.SetError(txtMultiplicationFactor, sErrorMsg)
        End If
        ' sErrorMsg stays Nothing only if neither check failed, so true means the input is valid.
        Return sErrorMsg Is Nothing
    End Function

End Class
