Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Logs any unhandled exception, tells the user where the log is, then closes the program.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException


            Dim sFileName As String = modDichiarazioni.ProgramInfo.sApplicationFolder & "\GEPlot_error.log"
            Dim msg As String
            Dim myDate As Date = Now()
            ' A 14-digit, year-first stamp, so entries sort by time as text.
            Dim dateout As String = Format(myDate, "yyyyMMddHHmmss")
            ' AppendText creates the file if it is missing, so every failure adds to the same log.
            ' A log that cannot be written still leaves the message below to the user.
            Try
                Dim fs As System.IO.StreamWriter = System.IO.File.AppendText(sFileName)

                ' Writing vbCrLf through WriteLine leaves blank lines between this entry and the
                ' previous one.
                fs.WriteLine(vbCrLf)
                fs.WriteLine(dateout)
                fs.WriteLine(e.Exception.Message)
                fs.WriteLine("********************")
                fs.WriteLine(e.Exception.StackTrace)
                fs.WriteLine("********************")
                fs.WriteLine(e.Exception.ToString())
                fs.Close()
            Catch
            End Try

            msg = "Exception caught globally." & vbCrLf & e.Exception.Message
            msg = msg & vbCrLf & vbCrLf & "A log file has been generated in " & vbCrLf
            msg = msg & sFileName & vbCrLf & "Please send it to support@vendor.example"

            msg = msg & vbCrLf & vbCrLf & "The application will be closed."

            ' The log is closed before this box appears, so it is complete when the user is
            ' pointed to it.
            System.Windows.Forms.MessageBox.Show(msg, "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)


            e.ExitApplication = True

        End Sub

        Protected Overrides Function OnInitialize(ByVal commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean


            ' This code is called after the SplashScreen is shown and
            ' before the Startup event is sent
            ' Specify a minimum display time of four seconds.
            ' Note: This code doesn't necessarily force the splash screen
            ' to be visible for the specified length of time. Instead, it guarantees
            ' that the splash screen will be displayed for a minimum once
            ' it is initially seen by the user.

            MinimumSplashScreenDisplayTime = 4000

            ' Returning False here would stop start-up; the base call lets it continue.
            Return MyBase.OnInitialize(commandLineArgs)

        End Function

    End Class

End Namespace
