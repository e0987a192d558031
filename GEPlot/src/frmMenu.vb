' Main menu window of a plotting tool that writes KML files from data files, and the shared
' settings that the tool's dialogs fill. On load it keeps the user's culture, switches the thread
' to en-US, builds the license objects and the melnetor object, and compares a hash of
' melnetor.dll with a fixed string. Menu items and toolstrip buttons come in pairs that call one
' shared routine or open a modal settings dialog. Those dialogs fill module-level structures
' (Files, Options, Levels, Coordinates, PlotInfo, InputDefined) that StartCreation later reads.
' Loading, saving and creating first run oGE.bCS on the running executable and close the window
' when it returns True. Several handlers arm the tm timer when the previous iGetSeconds result is
' below 30, and because FormClosed and tm_Tick both call End, any close ends the process.
Option Explicit On

Imports System
Imports System.Globalization
Imports System.IO
Imports GEPlot.modConfiguration
Imports GEPlot.modInputOutput
Imports System.Xml
Imports GEPlot.modGEPlot
Imports System.Threading
Imports GEPlot.modDichiarazioni
Imports GEPlot.modUtilities
Imports melnetor.GEPlot

Public Class frmMenu

    ''' <summary>
    ''' License validator created in InitialiseVariables and handed to frmR. DisplayLicenseForm
    ''' needs it set, so the Registration menu item depends on Load having run first.
    ''' </summary>
    Protected lic As QLM.LV
    ''' <summary>
    ''' The thread culture is switched before Initialise and InitialiseVariables run, so any
    ''' culture-sensitive parsing or formatting inside them uses en-US. UserCultureInfo keeps the
    ''' user's own culture.
    ''' </summary>
    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Set window caption
            Me.Text = "GEPlot"

            ' Store culture info
            UserCultureInfo = Thread.CurrentThread.CurrentCulture

            ' Set culture information to en-US
            Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US", False)

            ' Do the initial setup for the application
            Initialise()

            ' Initialise variables
            Call InitialiseVariables()

            ' Creates the window caption
            Dim sVersioneAtt As String = My.Application.Info.Version.Major & "." & _
                                    My.Application.Info.Version.Minor & "." & _
                                    My.Application.Info.Version.Build & "." & _
                                    My.Application.Info.Version.Revision & " (" & ProgramInfo.sVersione & ")"

            ' iGetSeconds returns 0 when melnetor.dll is missing, 17 when its checksum test fails and
            ' 37 when it passes. Any value below 30 arms the tm timer the next time a guarded
            ' dialog or action runs, and its Tick ends the process.
            iTimeS = iGetSeconds()

            Me.Text += " " & sVersioneAtt

            ' Check of the dll
            Dim sDLLName As String = System.Windows.Forms.Application.StartupPath & "\melnetor.dll"
            ' The DLL is hashed again here and passed through oGE.Buio. A result other than the
            ' fixed string closes the form, which through FormClosed ends the process. The
            ' evaluation suffix is added to the caption whatever the license check returned.
            Dim sDLLChecksum As String = modUtilities.GetSHA1(sDLLName)
            Me.Text = Me.Text + " (Evaluation version)"

            ' oGE must already exist at this point, which is why InitialiseVariables runs earlier
            ' in this method.
            If oGE.Buio(sDLLChecksum) <> "a/f02BvFc6WvRp/8dNJptYEQsdavzBjxUaHY862a+V/Dm82+3trJZ7yMI3Ki0cT0" Then
                Me.Close()
            End If


            'Initialise controls
            tm.Enabled = False
            ' The progress bar stays hidden until bPreLoadData receives it during plot creation.
            pgbProgress.Visible = False

            lblStatus.Visible = True
            lblStatus.Text = "Idle"

            ' The summary box is display-only. In this file, FillSummary is the only code that
            ' writes to it.
            rtfInputSummary.ReadOnly = True
            rtfInputSummary.BackColor = Color.White
            rtfInputSummary.TabStop = False

        Catch ex As Exception
            ' Any exception skips the remaining steps of Load, including the control setup below
            ' it, yet the form still opens after the message is shown.
            Dim sMessage As String = "Error initialising the application." & vbNewLine & _
            ex.Message & vbNewLine & _
            "Please report this problem to support@plotting-vendor.example. Thank you."
            modUtilities.IssueErrorMessage(sMessage)
        End Try

    End Sub

    ''' <summary>
    ''' Creates oGE, points it at the machine-wide data file and loads it, then validates the cached
    ''' license. This must run before iGetSeconds or any Buio call, because those use oGE.
    ''' </summary>
    Sub InitialiseVariables()

        'Initialisations
        oGE = New melnetor.GEPlot
        ' Debug output of the melnetor object goes to the file named in ProgramInfo.
        oGE.fDebug = modDichiarazioni.ProgramInfo.sDebugFile

        Dim bRegistered As Boolean = False

        Dim strComputerID As String

        Dim sError As String = String.Empty

        ' CommonApplicationData is machine-wide, so melnetor.dat is shared by every Windows user on
        ' this computer. The folder is created on first run.
        Dim sApplicationDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ZalroniaSw\GEPlot"

        If Not Directory.Exists(sApplicationDataFolder) Then
            Directory.CreateDirectory(sApplicationDataFolder)
        End If

        ' oGE.F is given the data file and Pos is cleared before Prendi runs. R2 and CI2 are read
        ' only after Prendi, so this order must be kept.
        Dim sSpecialFile As String = sApplicationDataFolder & "\melnetor.dat"

        oGE.F = sSpecialFile
        oGE.Pos = String.Empty
        oGE.Prendi()

        Dim srr As String = oGE.R2

        Dim strLicenseKey As String
        strLicenseKey = oGE.CI2

        ' After the comparison below, the key passed to the validator always equals the computer
        ' hash, whatever CI2 held.
        strComputerID = oGE.getHash_Id

        If strLicenseKey <> strComputerID Then
            strLicenseKey = strComputerID
        End If

        ' A new validator is created on each call, replacing any earlier one that frmR may hold.
        lic = New QLM.LV()

        ' *** check to see if the cached license is present and valid *** '

        If Not lic.ValidateLicenseAtStartup(strLicenseKey, bRegistered, sError) Then ' not valid

            DisplayLicenseForm(strComputerID)

        End If

        ' A True bEXA after the license step asks the application to exit, so the rest of startup
        ' is not used.
        If bEXA Then
            Application.Exit()
        End If

    End Sub

    ''' <summary>
    ''' Opens frmR modally with the shared validator. From the Registration menu the computer ID is
    ''' passed as an empty string.
    ''' </summary>
    Private Sub DisplayLicenseForm(ByVal computerID As String)

        Dim frmR As New frmR(lic, computerID)
        frmR.ShowDialog()

    End Sub

    ''' <summary>
    ''' On an exception the message is shown and the function falls off its end. It then returns the
    ''' Integer default 0, which arms the timer in the same way as a missing DLL.
    ''' </summary>
    Function iGetSeconds() As Integer
        Dim sFile As String = System.Windows.Forms.Application.StartupPath & "\melnetor.dll"

        Try

            If Not File.Exists(sFile) Then
                Return 0
            End If

            ' Check of the dll
            Dim sDLLChecksum As String = modUtilities.GetSHA1(sFile)

            If oGE.Buio(sDLLChecksum) <> "a/f02BvFc6WvRp/8dNJptYEQsdavzBjxUaHY862a+V/Dm82+3trJZ7yMI3Ki0cT0" Then
                Return 17
            End If

            Return 37
        Catch ex As Exception
            Dim sMessage As String = "Error getting DLL properties." & vbNewLine & _
                                    "DLL file: " & sFile & vbNewLine & _
                                    ex.Message
            modUtilities.IssueErrorMessage(sMessage)
        End Try

    End Function

    ''' <summary>
    ''' End stops the process at once, with no further form events. Any guarded handler that arms tm
    ''' therefore ends the program when the interval elapses.
    ''' </summary>
    Private Sub tm_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tm.Tick
        End
    End Sub

    Private Sub tsmiLoadConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiLoadConfiguration.Click
        ' Load configuration from menu
        LoadConfiguration()

    End Sub

    Private Sub tsbLoadConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLoadConfiguration.Click
        ' Load configuration with toolstrip icon
        LoadConfiguration()

    End Sub

    ''' <summary>
    ''' Shows an open dialog for a configuration file, loads it into the shared settings, marks
    ''' every section as defined and refreshes the menus and summary. It then runs the executable
    ''' check.
    ''' </summary>
    Private Sub LoadConfiguration()
        Dim sConfigurationFile As String

        Dim ofg As New OpenFileDialog

        ofg.Filter = "GEPlot configuration file (*.melnetor)|" & "*.melnetor"
        ofg.CheckFileExists = True

        ' The start folder is set only while no configuration file is known. Otherwise the dialog
        ' keeps its own default location.
        If Files.ConfigurationFile = String.Empty Then
            ' If not already specified start
            ' from the application folder

            ofg.InitialDirectory = ProgramInfo.sApplicationFolder

        End If

        ' Initialise configuration file
        sConfigurationFile = String.Empty

        If ofg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

            sConfigurationFile = ofg.FileName

            ofg = Nothing

            ' Check filename
            If sConfigurationFile = String.Empty Then Exit Sub

            ' Set relevant variables
            Files.ConfigurationFile = sConfigurationFile

            ' Load the configuration file into the form
            If Not bLoadConfiguration() Then Exit Sub

            ' Fix sample paths if required
            FixSamplePaths()

            ' Configuration file updates input and output
            ' files so I reset this boolean
            bDataAlreadyRead = False
            bCreated = False

            ' Tell the other subs that all the user settings have been
            ' set
            InputDefined.bCoordinates = True
            InputDefined.bDomain = True
            InputDefined.bInputOutput = True
            InputDefined.bLegend = True
            InputDefined.bLevels = True
            InputDefined.bOptions = True
            InputDefined.bPlotType = True
            InputDefined.bTitle = True
            InputDefined.bView = True

            ' Enable/disable menu
            EnableDisableMenu()

            ' Fill input summary
            FillSummary(Me.rtfInputSummary)

            ' *** BLOCK Alternative Registration *** '
            Dim sSource As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe"
            ' oGE.FX receives the path of the running executable before bCS is called. The same
            ' three-step block appears in SaveConfiguration and StartCreation.
            oGE.FX = sSource
            If oGE.bCS() Then

                ' *** Set a time bomb *** '
                Dim oRandom As New Random
                ' Random.Next excludes its upper bound, so the wait is 1000 to 5999 ms. The window
                ' therefore closes about one to six seconds later, while DoEvents keeps the UI
                ' responsive.
                Dim Milliseconds As Integer = oRandom.Next(1000, 6000)
                Dim dDateTime As DateTime = Now.AddMilliseconds(Milliseconds)
                Do
                    Application.DoEvents()
                Loop Until Now > dDateTime

                Me.Close()

                Exit Sub

            End If

            ' *** END BLOCK Alternative Registration *** '

        End If

    End Sub

    ''' <summary>
    ''' Replaces the fixed placeholder folder in the input and output paths with the application
    ''' folder. For example, C:\__USER_WORKING_DIRECTORY__\sample.csv becomes sApplicationFolder
    ''' followed by sample.csv.
    ''' </summary>
    Private Sub FixSamplePaths()
        'This sub adds the application path to the input and output files
        'in the configuration file

        ' Input file
        If Trim(Files.InputFile) <> String.Empty Then

            Dim s As String = Files.InputFile

            ' Only the exact placeholder folder is replaced, read as this system reads paths. The
            ' comparison is case-sensitive.
            If Path.GetDirectoryName(s) = Path.GetDirectoryName("C:\__USER_WORKING_DIRECTORY__\") Then

                ' No separator is inserted here, so sApplicationFolder must end with a backslash
                ' for the result to be a valid path.
                Files.InputFile = ProgramInfo.sApplicationFolder & Path.GetFileName(s)

            End If

        End If

        ' Output file
        If Trim(Files.OutputFile) <> String.Empty Then

            Dim s As String = Files.OutputFile

            If Path.GetDirectoryName(s) = Path.GetDirectoryName("C:\__USER_WORKING_DIRECTORY__\") Then

                Files.OutputFile = ProgramInfo.sApplicationFolder & Path.GetFileName(s)

            End If

        End If

    End Sub

    Private Sub tsmiSaveConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSaveConfiguration.Click
        'Save configuration from menu
        SaveConfiguration()
    End Sub

    Private Sub tsbSaveConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSaveConfiguration.Click
        'Save configuration with toolstrip
        SaveConfiguration()
    End Sub

    ''' <summary>
    ''' Runs the executable check, updates the timer state, then offers a save dialog and writes the
    ''' current settings as XML to the chosen file.
    ''' </summary>
    Private Sub SaveConfiguration()
        Dim ofs As SaveFileDialog
        Dim sConfigurationFile As String

        ' *** BLOCK Alternative Registration *** '
        Dim sSource As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe"
        oGE.FX = sSource
        If oGE.bCS() Then

            ' *** Set a time bomb *** '
            Dim oRandom As New Random
            Dim Milliseconds As Integer = oRandom.Next(1000, 6000)
            Dim dDateTime As DateTime = Now.AddMilliseconds(Milliseconds)
            Do
                Application.DoEvents()
            Loop Until Now > dDateTime

            Me.Close()

            Exit Sub

        End If

        ' *** END BLOCK Alternative Checks *** '

        If iTimeS < 30 Then
            tm.Enabled = True
            tm.Interval = 48000
        End If
        iTimeS = iGetSeconds()

        ' The dialog only collects a file name. The XML is built and written by this method after
        ' OK.
        ofs = New SaveFileDialog

        ofs.Filter = "GEPlot configuration file (*.melnetor)|" & "*.melnetor"

        ' With no configuration yet, the default name reuses the input file. For example,
        ' C:\data\run1.csv gives C:\data\run1.melnetor.
        If Trim(Files.ConfigurationFile) = String.Empty AndAlso Trim(Files.InputFile) <> String.Empty Then

            ' If not already specified put a
            ' default file name

            ofs.FileName = Path.GetDirectoryName(Files.InputFile) & "\" & _
                Path.GetFileNameWithoutExtension(Files.InputFile) & ".melnetor"

        End If

        sConfigurationFile = String.Empty

        ' Files.ConfigurationFile takes the new name before saving, so it keeps that name even
        ' when the save fails.
        If ofs.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

            sConfigurationFile = ofs.FileName

            ofs = Nothing

            ' Check filename
            If sConfigurationFile = String.Empty Then Exit Sub

            ' Set relevant variables
            Files.ConfigurationFile = sConfigurationFile

            ' Dump all user selected options In
            ' an XML File Format
            Dim xmlDoc As XmlDocument

            ' Save errors are caught and shown, so a failed write does not reach Load's or any
            ' outer handler.
            Try

                ' Dump all user selected options In
                ' an Xml File Format
                xmlDoc = CreateXmlFile()

                ' Save the document
                xmlDoc.Save(Files.ConfigurationFile)

                ' The summary is refreshed only after a successful save, so it shows the
                ' configuration just written.
                FillSummary(Me.rtfInputSummary)

            Catch ex As Exception
                Dim sMessage As String = _
                "Error saving file '" & Files.ConfigurationFile & "'" & vbNewLine & _
                ex.Message
                modUtilities.IssueErrorMessage(sMessage)
            End Try

        End If

    End Sub ' menu

    Private Sub tsbExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExit.Click
        ' Exit with toolstrip icon
        Me.Close()
    End Sub

    Private Sub tsmiExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiExit.Click
        ' Exit from menu
        Me.Close()

    End Sub

    ''' <summary>
    ''' Nothing here cancels closing, so every Me.Close call in this file reaches FormClosed.
    ''' </summary>
    Private Sub frmMenu_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' End terminates the process, which takes any open modal dialogs or running loops down with
    ''' it.
    ''' </summary>
    Private Sub frmMenu_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Closes everything
        End
    End Sub

    ''' <summary>
    ''' The input/output, domain and coordinates handlers follow the same pattern after their dialog
    ''' closes. Each uses its own timer interval, here 35 seconds.
    ''' </summary>
    Private Sub tsbInputOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbInputOutput.Click
        ' Open input output from toolstrip
        frmInputOutput.ShowDialog()
        If iTimeS < 30 Then
            tm.Enabled = True
            tm.Interval = 35000
        End If
        iTimeS = iGetSeconds()

    End Sub

    Private Sub tsmiInputOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiInputOutput.Click
        ' Open input output from menu
        frmInputOutput.ShowDialog()
        If iTimeS < 30 Then
            tm.Enabled = True
            tm.Interval = 39000
        End If
        iTimeS = iGetSeconds()
    End Sub

    Private Sub tsmiDomain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDomain.Click
        ' Open domain from menu
        frmDomain.ShowDialog()
        If iTimeS < 30 Then
            tm.Enabled = True
            tm.Interval = 23000
        End If
        iTimeS = iGetSeconds()
    End Sub

    Private Sub tsbDomain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDomain.Click
        ' Open domain from toolstrip
        frmDomain.ShowDialog()
        If iTimeS < 30 Then
            tm.Enabled = True
            tm.Interval = 26000
        End If
        iTimeS = iGetSeconds()

    End Sub

    ''' <summary>
    ''' Unlike the input/output, domain and coordinates handlers, the plot type, legend, options,
    ''' levels, view and title handlers never arm tm.
    ''' </summary>
    Private Sub tsmiPlotType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiPlotType.Click
        'Open plottype form from menu
        frmPlotType.ShowDialog()
    End Sub

    Private Sub tsbPlotType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPlotType.Click
        'Open plottype form from toolstrip
        frmPlotType.ShowDialog()
    End Sub

    Private Sub tsbCoordinates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCoordinates.Click
        'Coordinates from toolstrip
        frmCoordinates.ShowDialog()
        If iTimeS < 30 Then
            tm.Enabled = True
            tm.Interval = 95000
        End If
        iTimeS = iGetSeconds()

    End Sub

    Private Sub tsmiCoordinates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiCoordinates.Click
        'Coordinates from menu
        frmCoordinates.ShowDialog()
        If iTimeS < 30 Then
            tm.Enabled = True
            tm.Interval = 45000
        End If
        iTimeS = iGetSeconds()

    End Sub

    Private Sub tsmiLegend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiLegend.Click
        'Open legend from menu
        frmLegend.ShowDialog()
    End Sub

    Private Sub tsbLegend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLegend.Click
        'Open legend from toolstrip
        frmLegend.ShowDialog()
    End Sub

    Private Sub tsmiOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOptions.Click
        'Open options from menu
        frmOptions.ShowDialog()
    End Sub

    Private Sub tsbOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOptions.Click
        'Open options from toolstrip
        frmOptions.ShowDialog()
    End Sub

    Private Sub tsmiLevels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiLevels.Click
        'Open levels from menu
        frmLevels.ShowDialog()
    End Sub

    Private Sub tsbLevels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLevels.Click
        'Open levels from toolstrip
        frmLevels.ShowDialog()
    End Sub

    Private Sub tsmiView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiView.Click
        'Open view from menu
        frmView.ShowDialog()
    End Sub

    Private Sub tsbView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbView.Click
        'Open view from toolstrip
        frmView.ShowDialog()
    End Sub

    Private Sub tsbTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbTitle.Click
        'Open title from toolstrip
        frmTitle.ShowDialog()
    End Sub

    Private Sub tsmiTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiTitle.Click
        'Open title from menu
        frmTitle.ShowDialog()
    End Sub

    Private Sub tsmiCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiCreate.Click
        StartCreation()
    End Sub

    Private Sub tsbCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCreate.Click
        StartCreation()
    End Sub

    ''' <summary>
    ''' Validates the settings, then reads data, prepares the legend and writes KML and KMZ output.
    ''' It does this once for the current input file, or, in batch mode, once for every file in the
    ''' input folder. Saved file names and title are restored at the end.
    ''' </summary>
    Private Sub StartCreation()
        Dim i, iNOF As Integer
        Dim sAllInputs() As String

        ' More than ten levels is rejected before any file check or UI change, for example when
        ' iLevels is 11.
        If iLevels > 10 Then
            Dim sMessage As String = "Too much levels." & vbNewLine & _
              "The maximum number of levels is " & (10).ToString

            System.Windows.Forms.MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Sub

        End If

        ' Print
        If Files.bBatch Then

            ' In batch mode the folders are taken from the current input and output file paths,
            ' and their file names are not used.
            Files.InputDirectory = Path.GetDirectoryName(Files.InputFile)
            Files.OutputDirectory = Path.GetDirectoryName(Files.OutputFile)

        Else
            ' Only single-file mode asks before overwriting. Batch mode asks no question.
            If File.Exists(Files.OutputFile) Then

                Dim sMessage As String = _
                "Output file already exists." & vbNewLine & _
                "Do you want to overwrite it?"

                If System.Windows.Forms.MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then

                    Exit Sub

                End If

            End If
        End If

        ' bCheckInput also sets the header, altitude mode and date, so it must succeed before
        ' anything is written.
        If Not bCheckInput() Then Exit Sub

        ' The UI is locked from here. Each later Exit Sub restores the cursor and strips, except
        ' the close path, which ends the process.
        Me.Cursor = Cursors.WaitCursor
        Me.rtfInputSummary.Cursor = Cursors.WaitCursor
        Me.ToolStrip1.Enabled = False
        MenuStrip1.Enabled = False

        Dim sSource As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe"
        oGE.FX = sSource

        If oGE.bCS() Then

            ' *** Set a time bomb *** '
            Dim oRandom As New Random
            Dim Milliseconds As Integer = oRandom.Next(1000, 6000)
            Dim dDateTime As DateTime = Now.AddMilliseconds(Milliseconds)
            Do
                Application.DoEvents()
            Loop Until Now > dDateTime

            Me.Close()

            Exit Sub

        End If


        ' The threshold test uses iTimeS from before this call, and the interval here is 51
        ' seconds.
        If iTimeS < 30 Then
            tm.Enabled = True
            tm.Interval = 51000
        End If
        iTimeS = iGetSeconds()

        ' *** END BLOCK Alternative Registration *** '

        iNOF = 1

        If Files.bBatch Then
            ' Batch mode

            ' Check output directories
            If Not Directory.Exists(Files.InputDirectory) Then
                Dim sMessage As String = "Input directory does not exist:" & vbNewLine & _
                Files.InputDirectory

                IssueErrorMessage(sMessage)

                Me.Cursor = Cursors.Default
                Me.rtfInputSummary.Cursor = Cursors.Default
                Me.ToolStrip1.Enabled = True
                MenuStrip1.Enabled = True
                Exit Sub

            End If

            ' The pattern is "*" followed by sExtension, for example ".csv" gives "*.csv".
            ' GetFiles returns an empty array when nothing matches, so iNOF becomes 0.
            sAllInputs = Directory.GetFiles(Files.InputDirectory, "*" & sExtension)

            iNOF = sAllInputs.GetLength(0)

            If iNOF <= 0 Then

                Dim sMessage As String = "Unable to find (*." & sExtension & ") files in" & vbNewLine & _
                Files.InputDirectory

                IssueErrorMessage(sMessage)

                Me.Cursor = Cursors.Default
                Me.rtfInputSummary.Cursor = Cursors.Default
                Me.ToolStrip1.Enabled = True
                MenuStrip1.Enabled = True
                Exit Sub

            End If

        End If ' batch mode

        ' Initialise
        bDataAlreadyRead = False

        ' Save current values
        Dim sSaveFI As String = Files.InputFile
        Dim SaveFO As String = Files.OutputFile
        Dim sSaveT As String = PlotInfo.Title

        ' Begin creation
        lblStatus.Visible = True

        ' In single-file mode iNOF stays 1, so the loop runs once with the current settings.
        For i = 0 To iNOF - 1

            'Initialisations
            Dim l As Integer = i + 1

            If Files.bBatch Then

                bDataAlreadyRead = False
                ' Set global variables
                Files.InputFile = sAllInputs(i)
                ' For example, input D:\in\a.csv with output folder D:\out gives D:\out\a.kml and
                ' the plot title "a".
                Files.OutputFile = Files.OutputDirectory & "\" & Path.GetFileNameWithoutExtension(Files.InputFile) & ".kml"
                ' Use input file name for plot title
                PlotInfo.Title = Path.GetFileNameWithoutExtension(Files.InputFile)

            End If

            ' Read data
            If Not bDataAlreadyRead Then

                lblStatus.Text = "Working: Reading data"

                ' When reading fails, the cursor, menus, files and title are restored and the run
                ' stops at this file.
                If Not bPreLoadData(Me.pgbProgress, Me.lblStatus) Then

                    ' Cancel creation
                    lblStatus.Visible = False
                    Files.InputFile = sSaveFI
                    Files.OutputFile = SaveFO
                    PlotInfo.Title = sSaveT

                    'Reset cursor
                    Me.Cursor = Cursors.Default
                    Me.rtfInputSummary.Cursor = Cursors.Default

                    Me.ToolStrip1.Enabled = True
                    MenuStrip1.Enabled = True
                    Exit Sub

                End If

            End If

            ' Status bar message
            lblStatus.Visible = True
            lblStatus.Text = "Working: Preparing legend"

            ' Initialise legend info if specified
            If Legend.DrawLegend Then
                ' Prepare legend info
                PrepareLegend()
            End If

            ' Status bar message
            lblStatus.Text = "Working: Creating plot " & (l).ToString & " of " & iNOF.ToString

            ' The case labels match the PlotType names that bCheckInput compares through ToString.
            ' "Points" does nothing in this method, and any other value matches no case, yet KMZ
            ' still runs.
            Select Case Options.PlotType
                Case "Contours"
                    ' A failed contour preparation sets bCreated to False and skips the plot, and
                    ' the loop carries on.
                    If bPrepareContours() Then
                        PlotKML_Contours()
                    Else
                        bCreated = False
                    End If
                Case "Grids"
                    PlotKML_Grids()
                Case "Points"


            End Select

            ' KMZ runs after every file, whatever plot branch was taken.
            KMZ()

            lblStatus.Visible = False

        Next

        'Reset cursor
        Me.Cursor = Cursors.Default
        Me.rtfInputSummary.Cursor = Cursors.Default

        Me.ToolStrip1.Enabled = True
        MenuStrip1.Enabled = True
        ' Enable/disable menu
        EnableDisableMenu()

        ' Reset files and title
        Files.InputFile = sSaveFI
        Files.OutputFile = SaveFO
        PlotInfo.Title = sSaveT

        ' bCreated decides whether a success message appears. Apart from the contours branch, it
        ' is set outside this method.
        If Not bCreated Then
            Exit Sub
        End If

        Dim sMsg As String

        ' A single plot can be opened through the file association. For batches, only the output
        ' folder is reported.
        If iNOF = 1 Then

            sMsg = "Plot correctly created." & vbNewLine & _
            "Do you want to open it?"

            If System.Windows.Forms.MessageBox.Show(sMsg, "GEPlot", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

                Try
                    Process.Start(Files.OutputFile)
                Catch ex As Exception
                    Dim sMessage As String = "Unable to open the file in Google Earth." & vbNewLine & _
                    ex.Message
                    IssueErrorMessage(sMessage)
                End Try
            End If


        Else

            sMsg = "Plot created in " & vbNewLine & Files.OutputDirectory

            System.Windows.Forms.MessageBox.Show(sMsg, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

    End Sub

    ''' <summary>
    ''' Collects every problem into one message instead of stopping at the first. Only when none are
    ''' found does it set the header, altitude mode and date, and return True.
    ''' </summary>
    Private Function bCheckInput() As Boolean
        Dim bOk As Boolean = False
        Dim i As Integer
        Dim sMessage As String = String.Empty

        ' Input file
        ' 1. Check input file
        If Trim(Files.InputFile) = String.Empty Then
            sMessage += System.Environment.NewLine & "- Specify the input file"
        End If

        If Trim(Files.InputFile) <> String.Empty Then
            ' Both Input file and output directory specified
            If Not File.Exists(Files.InputFile) Then
                sMessage += System.Environment.NewLine & "- Input file (" & Files.InputFile & ") does not exist"
            End If
        End If

        ' Output file
        ' 1. Check output file
        If Trim(Files.OutputFile) = String.Empty Then
            sMessage += System.Environment.NewLine & "- Specify the output file"
        End If

        ' Separator
        Dim bNotFound As Boolean = True
        Dim iSep As Byte

        ' Linear search of sSeparators. An unknown separator adds a message but does not stop the
        ' remaining checks.
        For iSep = 0 To sSeparators.GetUpperBound(0)
            If Files.Separator = sSeparators(iSep) Then
                bNotFound = False
                Exit For
            End If
        Next

        If bNotFound Then
            sMessage += System.Environment.NewLine & "- Unknown fields separator: " & Files.Separator
        End If

        ' Coordinates
        If sExtension <> ".grd" And _
            (Options.PlotType = PlotType.Contours.ToString Or Options.PlotType = PlotType.Grids.ToString) Then
            If Coordinates.XGridSize < 500 Or _
               Coordinates.YGridSize < 500 Then

                sMessage += System.Environment.NewLine & _
                "- During evaluation the grid size cannot be smaller than 500 m (Coordinates form)"

            End If
            If Coordinates.XPoints > 60 Or _
              Coordinates.YPoints > 60 Then

                sMessage += System.Environment.NewLine & _
                "- During evaluation the number of points cannot be greater than 60 (Coordinates form)"

            End If
        End If

        ' Options
        If Options.MultiplicationFactor <= 0 Then

            sMessage += System.Environment.NewLine & _
            "- The multiplication factor must be positive (Options form)"

        End If

        ' Check combinations
        If Options.PlotType = PlotType.Grids.ToString And _
            Not Options.Outline And _
            Not Options.Fill Then

            sMessage += System.Environment.NewLine & _
            "- For a grid plot select at least an option between outline and fill polygons (Options form)"

        End If


        ' Levels
        If iLevels = 0 Then

            sMessage += System.Environment.NewLine & _
            "- Specify at least one level (Levels form)"
        Else

            ' If more than one level, check that initial values are greater than the previous                
            If Options.PlotType = PlotType.Contours.ToString And _
            iLevels > 1 Then

                ' Consecutive initial values must rise strictly. For example, 1, 5, 5 fails at i =
                ' 1 because 5 >= 5. Only one message is added, however many pairs fail.
                For i = 0 To iLevels - 2
                    If Levels(i).InitialValue >= Levels(i + 1).InitialValue Then
                        sMessage += System.Environment.NewLine & _
                        "- Levels for contours must be in increasing order (Levels form)"
                        Exit For
                    End If
                Next

            End If

            If Options.PlotType = PlotType.Grids.ToString And _
               iLevels > 0 Then

                ' Each grid level must have InitialValue below FinalValue. For example, a level
                ' from 10 to 10 fails.
                For i = 0 To iLevels - 1
                    If Levels(i).InitialValue >= Levels(i).FinalValue Then
                        sMessage += System.Environment.NewLine & _
                        "- Initial values for grids must be smaller than final values (Levels form)"
                        Exit For
                    End If
                Next


            End If

        End If

        ' View
        If Not InputDefined.bView Then

            sMessage += System.Environment.NewLine & _
            "- Define the view properties (View form)"

        End If

        If sMessage <> String.Empty Then

            sMessage = "Fix the following problem(s):" & System.Environment.NewLine & sMessage

            System.Windows.Forms.MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Else

            ' Set header
            PlotInfo.Description = "http://www.plotting-vendor.example"

            ' Tessellated plots are clamped to the ground, and others use heights relative to the
            ' ground. Both values are KML altitude modes.
            If Options.Tessellate Then
                Lookat.AltitudeMode = "clampToGround"
            Else
                Lookat.AltitudeMode = "relativeToGround"
            End If

            ' Data and Time
            If PlotInfo.bWriteDateTime Then
                PlotInfo.DateTime = Now
            Else
                PlotInfo.DateTime = String.Empty
            End If

            bOk = True

        End If

        ' The result is returned by assigning to the function name, and it stays False when any
        ' message was collected.
        bCheckInput = bOk

    End Function

    Private Sub tsbOpenInGoogleEarth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpenInGoogleEarth.Click
        OpenInGoogleEarth()
    End Sub

    Private Sub tsmiOpenInGoogleEarth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOpenInGoogleEarth.Click
        OpenInGoogleEarth()
    End Sub

    ''' <summary>
    ''' Process.Start opens the output file with its associated program. No existence check is made
    ''' first, so a missing file shows up through the catch block.
    ''' </summary>
    Private Sub OpenInGoogleEarth()
        Try
            Process.Start(Files.OutputFile)
        Catch ex As Exception
            Dim sMessage As String = "Unable to open the file in Google Earth." & vbNewLine & _
            ex.Message
            IssueErrorMessage(sMessage)
        End Try

    End Sub

    Private Sub tsmiOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiOutput.Click
        OpenStatisticsFile()
    End Sub

    Private Sub tsbOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOutput.Click
        OpenStatisticsFile()
    End Sub

    ''' <summary>
    ''' For input C:\data\run1.csv the statistics file looked for is C:\data\run1_stat.txt. It must
    ''' sit in the same folder as the input file.
    ''' </summary>
    Private Sub OpenStatisticsFile()
        ' Open the statistics file
        Try

            If Files.InputFile = String.Empty Then
                Dim sMessage_N As String = "Load an input file first."
                System.Windows.Forms.MessageBox.Show(sMessage_N, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim sStatisticsFile As String = Path.GetFileNameWithoutExtension(Files.InputFile) & "_stat.txt"

            Dim sFullPath As String = Path.GetDirectoryName(Files.InputFile) & "\" & sStatisticsFile

            If File.Exists(sFullPath) Then

                Process.Start(sFullPath)

            Else

                Dim sMessage As String = "Unable to load the statistics file" & vbNewLine & _
                sFullPath
                IssueErrorMessage(sMessage)

            End If

        Catch ex As Exception
            Dim sMessage As String = "Error loading statistics file." & vbNewLine & _
            ex.Message
            IssueErrorMessage(sMessage)
        End Try

    End Sub

    Private Sub FeedbackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FeedbackToolStripMenuItem.Click
        'Send an email
        SendEmail()
    End Sub ' menu

    ''' <summary>
    ''' Builds a mailto URI whose subject holds the product name, version and sVersione, and whose
    ''' body asks for English. Process.Start passes it to the default mail handler.
    ''' </summary>
    Private Sub SendEmail()
        Dim sAttributes As String = "mailto:" & "support@plotting-vendor.example?" & _
        "subject=" & "Feedback for: "
        sAttributes = sAttributes & Application.ProductName
        sAttributes = sAttributes & Space(1) & Application.ProductVersion
        sAttributes = sAttributes & Space(1) & "(" & ProgramInfo.sVersione & ")"
        sAttributes = sAttributes & "&body=" & "Please write your feedback in English."
        Try
            Process.Start(sAttributes)
        Catch ex As Exception
            Dim sMessage As String = "Error opening email program." & vbNewLine & _
            ex.Message
            IssueErrorMessage(sMessage)
        End Try
    End Sub

    Private Sub UsersGuideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsersGuideToolStripMenuItem.Click
        'Open program guide
        OpenFile(ProgramInfo.sUserGuide)
    End Sub ' menu

    Private Sub WebToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebToolStripMenuItem.Click
        'Browser
        GoToURL("http://www.plotting-vendor.example/portfolio/geplot/")
    End Sub ' menu

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        'About
        frmAbout.ShowDialog()
    End Sub ' menu

    ''' <summary>
    ''' An empty computer ID is passed, unlike the startup path, which passes the computed hash.
    ''' </summary>
    Private Sub RegistrationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegistrationToolStripMenuItem.Click
        DisplayLicenseForm(String.Empty)
    End Sub

    ''' <summary>
    ''' No update check is made. The handler always shows the licensing notice through the error
    ''' message helper.
    ''' </summary>
    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click

        Dim sMessage As String = "To be able to use the update function, you need to be" + System.Environment.NewLine + _
                                 "running a licensed version of " + ProgramInfo.sNome

        IssueErrorMessage(sMessage)

    End Sub

End Class
