' Stand-in for the client of the licence server (QLM.LV). There is no licence server here, so this
' stand-in refuses every key: no validation passes, whatever the input.

Namespace QLM

    Public Class LV

        ''' <summary>
        ''' The licence key last accepted; none ever is.
        ''' </summary>
        Public ReadOnly Property ComputerKey() As String
            Get
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' Checks the licence stored for this computer at start-up. Always refused.
        ''' </summary>
        Public Function ValidateLicenseAtStartup(ByVal computerKey As String, ByRef registered As Boolean, ByRef errorText As String) As Boolean
            registered = False
            errorText = "The licence server cannot be reached: the licence is not valid."
            Return False
        End Function

        ''' <summary>
        ''' Registers a licence key for a computer. Always refused.
        ''' </summary>
        Public Function ValidateLicense(ByVal activationKey As String, ByVal licenseKey As String, ByVal computerKey As String, _
                                        ByRef downgrade As Boolean, ByRef expirationDate As String) As Boolean
            downgrade = False
            expirationDate = String.Empty
            Return False
        End Function

    End Class

End Namespace
