''' <summary>
''' Registration dialog that shows this machine's identifier and any key already held by
''' licenseValidator, then checks the key the user enters. Load fills the identifier box from
''' oGE.getHash_Id and sets the shared flag bEXA to True. Clicking Register trims both fields and
''' copies the license, identifier and a timestamp into oGE.R1, CI1 and Time1. It then calls
''' Register, which passes them to licenseValidator.ValidateLicense. bEXA becomes False only after a
''' successful validation followed by oGE.Metti. The two links open web pages carrying the
''' identifier, but only when WebSiteIsAvailable reports the address reachable.
''' </summary>
Public Class frmR

#Region "Members"

    Private licenseValidator As QLM.LV
    Dim sID As String

#End Region

#Region "Initialization"

    Public Sub New(ByRef licenseValidator As QLM.LV, ByVal computerID As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.licenseValidator = licenseValidator
        sID = computerID

    End Sub

    Private Sub frmR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ToolTip1 As New ToolTip()

        'Set up the ToolTip text for the Object.
        ToolTip1.SetToolTip(Me.btnRegister, "Register")

        'Set up the ToolTip text for the Object.
        ToolTip1.SetToolTip(Me.btnExit, "Close without registering")

        ' Force the ToolTip text to be displayed whether or not the form is active.
        ToolTip1.Active = True

        ' The box is filled from oGE.getHash_Id and locked, so btnRegister_Click normally reads
        ' this same value back.
        txtComputerIdentifier.Text = oGE.getHash_Id
        txtComputerIdentifier.ReadOnly = True

        ' An empty or Nothing key leaves the field blank, so the user must type one.
        If String.IsNullOrEmpty(licenseValidator.ComputerKey) Then
            txtL.Text = String.Empty
        Else
            txtL.Text = licenseValidator.ComputerKey
        End If


        ' bEXA starts True and stays so unless Register succeeds.
        bEXA = True

    End Sub

#End Region

#Region "Change License"

    ''' <summary>
    ''' A True result from ValidateLicense runs oGE.Metti and clears bEXA. A False result ends the
    ''' whole process with exit code 1 and never returns to the caller. An exception is caught and
    ''' shown in a message box, which leaves bEXA unchanged.
    ''' </summary>
    Private Sub Register(ByVal sender As System.Object, ByVal e As System.EventArgs, ByVal sCo As String, ByVal sLi As String)

        Try

            Dim Downgrade As Boolean = False
            Dim ExpirationDate As String = String.Empty

            If licenseValidator.ValidateLicense(String.Empty, sLi, sCo, Downgrade, ExpirationDate) Then
                oGE.Metti()


                bEXA = False

            Else
                ' Failure due to invalid license.
                bEXA = True
                Environment.Exit(1)
            End If

        Catch ex As Exception
            Dim loadFailedMessage As String = "Your license failed to register." + vbNewLine + _
                ex.Message

            MessageBox.Show(loadFailedMessage, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click

        Dim sMsg As String
        Dim C1 As String
        Dim L1 As String
        Dim T1 As String

        ' In Visual Basic, comparing a String to Nothing treats Nothing as empty. A box holding
        ' only spaces, such as "   ", trims to "" and takes this branch.
        If Trim(txtComputerIdentifier.Text) = Nothing Then
            sMsg = "Missing computer identifier." & vbNewLine & _
                "Unable to register the software."
            MessageBox.Show(sMsg, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            C1 = Trim(txtComputerIdentifier.Text)
            L1 = Trim(Me.txtL.Text)

            If L1 = Nothing Then
                IssueErrorMessage("Fill in the license field.")
                Exit Sub
            Else
                ' Whatever the box holds, the current oGE.getHash_Id is what gets registered.
                If oGE.getHash_Id <> C1 Then
                    C1 = oGE.getHash_Id
                End If

                Dim tLic As Date = Now
                T1 = Format(tLic, "yyyymmddhhmmss")
                ' These values are stored in oGE before Register runs, so they stay set even if
                ' validation throws.
                oGE.R1 = L1
                oGE.CI1 = C1
                oGE.Time1 = T1
                Register(sender, e, C1, L1)
            End If
            ' The form closes after Register returns, whether it succeeded or showed an error. The
            ' missing-license case above exits earlier and keeps the form open.
            Me.Close()
        End If

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        ' Closing without registering leaves bEXA True.
        bEXA = True
        Me.Close()
    End Sub

    Private Sub lnkTryNow_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTryNow.LinkClicked

        Dim PageGetted As String = "http://www.zalronia.com/cgi-bin/trynow.cgi?pcode=PRODUCT-CODE-PLACEHOLDER&ccode=" + Trim(txtComputerIdentifier.Text)
        ' The browser opens only if WebSiteIsAvailable accepts the address. Otherwise the user
        ' gets a warning and nothing is launched.
        If WebSiteIsAvailable(PageGetted) Then
            System.Diagnostics.Process.Start(PageGetted)
        Else
            Dim sMsg As String = "Unable to connect to the Zalronia site." & vbNewLine & _
                "Are you connected to the Internet ?"
            MessageBox.Show(sMsg, "No Response", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

    End Sub

    Private Sub lnkBuyNow_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkBuyNow.LinkClicked

        ' The trimmed identifier is sent twice, as both ccode1 and ccode2.
        Dim PageGetted As String = "http://www.zalronia.com/cgi-bin/buynow.cgi?pcode=PRODUCT-CODE-PLACEHOLDER&ccode1=" + Trim(txtComputerIdentifier.Text) + "&ccode2=" + Trim(txtComputerIdentifier.Text)
        If WebSiteIsAvailable(PageGetted) Then
            System.Diagnostics.Process.Start(PageGetted)
        Else
            Dim sMsg As String = "Unable to connect to the Zalronia site." & vbNewLine & _
                "Are you connected to the Internet ?"
            MessageBox.Show(sMsg, "No Response", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

    End Sub


#End Region

End Class
