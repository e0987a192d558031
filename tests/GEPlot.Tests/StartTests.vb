Imports GEPlot.modDichiarazioni

Public Class StartTests

    <Fact>
    Public Sub Start_RefusedLicence_OpensRegistrationAndLeavesExitSet()
        ' RunAlone gives the start its own thread and form instances, since leaving through frmR
        ' may end that thread's message loops; the handler records which modal form appeared and
        ' presses its btnExit.
        Ui.RunAlone(Sub()
                   Dim sDialog As String = Nothing
                   Ui.OnDialog = Sub(f As Form)
                                     sDialog = f.Name
                                     CType(f, GEPlot.frmR).btnExit.PerformClick()
                                 End Sub
                   Dim oMenu As GEPlot.frmMenu = GEPlot.My.MyProject.Forms.frmMenu
                   Assert.NotNull(oMenu.tsbCreate.Image)
                   Initialise()
                   oMenu.InitialiseVariables()
                   Assert.Equal("frmR", sDialog)
                   Assert.True(bEXA)
               End Sub)
    End Sub

End Class
