''' <summary>
''' Shows the about box, filling its caption and labels from the assembly information. The version
''' line joins the assembly version with ProgramInfo.sVersione in brackets. The OK button only
''' closes the form.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        lblProductName.Text = My.Application.Info.ProductName
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString & " (" & ProgramInfo.sVersione & ")"
        lblCopyright.Text = My.Application.Info.Copyright
        lblCompanyName.Text = My.Application.Info.CompanyName
        txtDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub

End Class
