Imports GEPlot.modDichiarazioni

''' <summary>
''' Runs, in a process of its own, what ends the process: a registration with a key that the
''' licence server refuses.
''' </summary>
Module Child

    Function Main(ByVal args() As String) As Integer
        If args.Length > 0 AndAlso args(0) = "register" Then
            Ui.Run(Sub()
                       Initialise()
                       oGE = New melnetor.GEPlot
                       DialogTests.Drive(New GEPlot.frmR(New QLM.LV, String.Empty), Sub(f)
                                                                                        f.txtComputerIdentifier.Text = "0123ABCD"
                                                                                        f.txtL.Text = "ABCD-EFGH-IJKL"
                                                                                        f.btnRegister.PerformClick()
                                                                                    End Sub)
                   End Sub)
        End If
        ' Reached only when nothing ended the process
        Return 0
    End Function

End Module
