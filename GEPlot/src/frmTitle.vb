''' <summary>
''' Edits the shared PlotInfo title fields. On load the controls are filled from PlotInfo. OK writes
''' them back, marks the title input as defined, refreshes the menu and the frmMenu summary, then
''' closes. Exit closes without writing anything.
''' </summary>
Public Class frmTitle

    Private Sub frmTitle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Dim MyToolTip As New ToolTip
            MyToolTip.SetToolTip(btnExit, "Exit without save")
            MyToolTip.SetToolTip(btnOk, "Save and exit")
            MyToolTip.Active = True

            txtTitle.Text = PlotInfo.Title
            txtDescription.Text = PlotInfo.Description
            txtVariableObject.Text = PlotInfo.VariableObject
            txtVariableName.Text = PlotInfo.VariableName
            txtVariableUnits.Text = PlotInfo.VariableUnits
            chkDateTime.Checked = PlotInfo.bWriteDateTime
            ' The box starts checked whenever PlotInfo already holds an input file name.
            chkInputFile.Checked = PlotInfo.InputFile <> String.Empty
            chkDataRange.Checked = PlotInfo.DataRange

        Catch ex As Exception
            ' A failure while filling controls is reported, and the form stays open.
            Dim message As String = "Error initialising Title form." + vbNewLine + ex.Message
            IssueErrorMessage(message)
        End Try

    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        PlotInfo.Title = txtTitle.Text
        PlotInfo.Description = txtDescription.Text
        PlotInfo.VariableObject = txtVariableObject.Text
        PlotInfo.VariableName = txtVariableName.Text
        PlotInfo.VariableUnits = txtVariableUnits.Text
        PlotInfo.bWriteDateTime = chkDateTime.Checked
        ' When checked, the current Files.InputFile is copied in. An unchecked box clears the
        ' stored name.
        If chkInputFile.Checked Then
            PlotInfo.InputFile = Files.InputFile
        Else
            PlotInfo.InputFile = String.Empty
        End If
        PlotInfo.DataRange = chkDataRange.Checked

        ' Set before EnableDisableMenu and FillSummary run, so both see the title as defined.
        InputDefined.bTitle = True

        EnableDisableMenu()

        FillSummary(My.Forms.frmMenu.rtfInputSummary)

        Me.Close()

    End Sub

End Class
