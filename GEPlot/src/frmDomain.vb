Public Class frmDomain
    ''' <summary>
    ''' Width choices 1 to 10 fill the combo, and the stored domain settings are loaded into the
    ''' controls; any failure is reported through IssueErrorMessage rather than thrown.
    ''' </summary>
    Private Sub frmDomain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Dim MyToolTip As New ToolTip
            MyToolTip.SetToolTip(btnExit, "Exit without save")
            MyToolTip.SetToolTip(btnOk, "Save and exit")
            MyToolTip.Active = True

            cmbBorderWidth.Items.Clear()
            For i As Byte = 1 To 10
                cmbBorderWidth.Items.Add(i)
            Next

            ' Set directly because assigning Checked raises CheckedChanged only when the value
            ' actually changes.
            cmbBorderWidth.Enabled = Domain.DrawDomain
            btnBorderColor.Enabled = Domain.DrawDomain

            chkShowDomainBorder.Checked = Domain.DrawDomain

            cmbBorderWidth.Text = Domain.BorderWidth.ToString
            ' Built from the red, green and blue channels only, so the button always shows a fully
            ' opaque colour.
            btnBorderColor.BackColor = Color.FromArgb(Domain.BorderColor.R, Domain.BorderColor.G, Domain.BorderColor.B)
        Catch ex As Exception
            Dim message As String = "Error initialising Domain form." + vbNewLine + ex.Message
            IssueErrorMessage(message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes without writing anything to Domain.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Width and colour are saved even while border drawing is off, so they return when it is
        ' turned back on.
        Domain.DrawDomain = chkShowDomainBorder.Checked
        ' With no width selected, as when the stored one is not 1 to 10, the stored width stays.
        If cmbBorderWidth.Text <> String.Empty Then Domain.BorderWidth = CShort(cmbBorderWidth.Text)
        ' Only the three channels are copied; the button's alpha is dropped.
        Domain.BorderColor.R = btnBorderColor.BackColor.R
        Domain.BorderColor.G = btnBorderColor.BackColor.G
        Domain.BorderColor.B = btnBorderColor.BackColor.B
        ' Domain now counts as defined.
        InputDefined.bDomain = True
        EnableDisableMenu()
        FillSummary(My.Forms.frmMenu.rtfInputSummary)
        Me.Close()
    End Sub

    Private Sub chkShowDomainBorder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowDomainBorder.CheckedChanged
        cmbBorderWidth.Enabled = chkShowDomainBorder.Checked
        btnBorderColor.Enabled = chkShowDomainBorder.Checked
    End Sub

    Private Sub btnBorderColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBorderColor.Click
        PickColor(btnBorderColor)
    End Sub
End Class
