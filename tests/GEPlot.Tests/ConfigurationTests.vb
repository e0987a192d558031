Imports GEPlot.modDichiarazioni
Imports GEPlot.modConfiguration

''' <summary>
''' Levels, configuration files, registration and the Help menu.
''' </summary>
Public Class ConfigurationTests

    ''' <summary>
    ''' Types the value into the initial-value box and presses Add. When a row is selected, Add
    ''' changes that row rather than adding one, after asking "Modify the selected level ?", as the
    ''' first test shows.
    ''' </summary>
    Private Shared Sub AddLevel(ByVal f As GEPlot.frmLevels, ByVal sValue As String)
        f.txtInitialValue.Text = sValue
        f.btnAdd.PerformClick()
    End Sub

    ''' <summary>
    ''' Collects each row's Text, which is its first column. The save-and-load test expects {"1.5"}
    ''' for a level from 1.5 to 2.5, so this column holds the initial value only.
    ''' </summary>
    Private Shared Function Rows(ByVal f As GEPlot.frmLevels) As String()
        Return f.lstViewLevels.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub Levels_AddModifyRemoveAndStore()
        ' Expected trace: ten levels, then an in-place edit to "abc" that must be cancelled, then
        ' Remove All. After that, 10, 20 and 30 are added, row 0 is changed to 5, and row 1 is
        ' removed. That leaves 5 and 30, which OK stores.
        Ui.Run(Sub()
                   Initialise()
                   Dim sAfterRemoveAll() As String = Nothing
                   Dim bAddAtTen As Boolean
                   ' Created outside the dialog lambda so that CancelEdit can still be read after
                   ' the form closes. It edits row 0 to "abc", which is not a number.
                   Dim oEdit As New LabelEditEventArgs(0, "abc")
                   ' Answers the single "Modify the selected level ?" question with yes, so the
                   ' change to 5 goes ahead.
                   Ui.Answer = "Yes"
                   DialogTests.Drive(New GEPlot.frmLevels, Sub(f)
                                                               For i As Integer = 1 To 10
                                                                   AddLevel(f, (i * 10).ToString)
                                                               Next
                                                               ' Ten is the limit: Add is expected disabled after
                                                               ' the tenth level, and the file test keeps only 10
                                                               ' of 11 rows. OnAfterLabelEdit is protected, so
                                                               ' reflection raises AfterLabelEdit as if the user
                                                               ' had finished an edit; the form's handler must set
                                                               ' CancelEdit.
                                                               bAddAtTen = f.btnAdd.Enabled
                                                               ' A level edited in place to text that is not a number
                                                               GetType(ListView).GetMethod("OnAfterLabelEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                                                                   .Invoke(f.lstViewLevels, {oEdit})
                                                               f.btnRemoveAll.PerformClick()
                                                               sAfterRemoveAll = Rows(f)
                                                               AddLevel(f, "10")
                                                               AddLevel(f, "20")
                                                               AddLevel(f, "30")
                                                               ' Modify the selected level
                                                               f.lstViewLevels.Items(0).Selected = True
                                                               ' Row 0 (10) is selected, so this turns it into 5
                                                               ' instead of adding a fourth level.
                                                               AddLevel(f, "5")
                                                               f.lstViewLevels.Items(1).Selected = True
                                                               f.btnRemove.PerformClick()
                                                               ' OK copies the list into the shared Levels and
                                                               ' iLevels and marks the levels group as defined, as
                                                               ' the asserts below check.
                                                               f.btnOk.PerformClick()
                                                           End Sub)

                   Assert.False(bAddAtTen)
                   Assert.True(oEdit.CancelEdit)
                   Assert.Empty(sAfterRemoveAll)
                   ' Single() also proves that nothing else produced a message: not the ten
                   ' additions, the cancelled edit, Remove All or Remove.
                   Assert.Equal("Modify the selected level ?", Ui.Messages.Single())
                   Assert.Equal(2, iLevels)
                   Assert.Equal({5.0, 30.0}, Levels.Select(Function(l) l.InitialValue))
                   Assert.True(InputDefined.bLevels)
               End Sub)
    End Sub

    <Fact>
    Public Sub Levels_ForContoursMustRise()
        Ui.Run(Sub()
                   Initialise()
                   ' The default plot type after Initialise expects rising levels, so 20 followed
                   ' by 10 is refused at OK. Drive is expected to return True here, and nothing is
                   ' stored (iLevels stays 0).
                   Dim bLeftOpen As Boolean = DialogTests.Drive(New GEPlot.frmLevels, Sub(f)
                                                                                          AddLevel(f, "20")
                                                                                          AddLevel(f, "10")
                                                                                          f.btnOk.PerformClick()
                                                                                      End Sub)
                   Assert.True(bLeftOpen)
                   Assert.Equal("Levels for contours must be in increasing order.", Ui.Messages.Single())
                   Assert.Equal(0, iLevels)
               End Sub)
    End Sub

    <Fact>
    Public Sub Levels_ForGridsAFallingRowKeepsTheStoredLevels()
        Ui.Run(Sub()
                   Initialise()
                   ' In Grids mode each level is a From–To band. SetLevels(0, 10, 20) stores two
                   ' bands whose final values are 10 and 20, which the asserts compare against.
                   Options.PlotType = PlotType.Grids.ToString
                   SetLevels(0, 10, 20)
                   Dim sFile As String = NewFolder() & "/levels.csv"
                   ' The header has only two names, yet the rows are still read. The second row
                   ' runs from 30 down to 20, so it is refused.
                   File.WriteAllLines(sFile, {"From,To", "1,2,0,0,0,0,0,0,50,2,0,a", "30,20,0,0,0,0,0,0,50,2,0,b"})
                   DialogTests.Drive(New GEPlot.frmLevels, Sub(f)
                                                               f.LoadLevels(sFile)
                                                               f.btnOk.PerformClick()
                                                           End Sub)
                   ' After the refusal, the two bands stored before the dialog opened are still in
                   ' place, unchanged.
                   Assert.Equal("Initial level must be smaller than final level.", Ui.Messages.Single())
                   Assert.Equal(2, iLevels)
                   Assert.Equal({10.0, 20.0}, Levels.Select(Function(l) l.FinalValue))
               End Sub)
    End Sub

    <Fact>
    Public Sub Levels_SavedToAFileLoadBack()
        Ui.Run(Sub()
                   Initialise()
                   Options.PlotType = PlotType.Grids.ToString
                   ' Ui.FileName answers both the save dialog and the load dialog, so the file
                   ' written here is the one read back.
                   Ui.FileName = NewFolder() & "/levels.csv"
                   Dim sRows() As String = Nothing
                   DialogTests.Drive(New GEPlot.frmLevels, Sub(f)
                                                               f.txtInitialValue.Text = "1.5"
                                                               f.txtFinalValue.Text = "2.5"
                                                               f.txtHeight.Text = "100"
                                                               f.btnFillColor.BackColor = Drawing.Color.FromArgb(0, 128, 255)
                                                               f.txtCaption.Text = "shallow"
                                                               f.btnAdd.PerformClick()
                                                               f.btnSaveLevels.PerformClick()
                                                               f.btnRemoveAll.PerformClick()
                                                               f.btnLoadLevels.PerformClick()
                                                               sRows = Rows(f)
                                                               f.btnOk.PerformClick()
                                                           End Sub)

                   ' The columns the dialog did not set show the defaults it writes: line colour
                   ' 255,255,255, opacity 1 and width 1. The fill 0,128,255 comes from the
                   ' button's BackColor.
                   Assert.Equal({"From,To,FillR,FillG,FillB,LineR,LineG,LineB,Opacity,Width,Height,Caption", "1.5,2.5,0,128,255,255,255,255,1,1,100,shallow"},
                                File.ReadAllLines(Ui.FileName))
                   Assert.Equal({"1.5"}, sRows)
                   Assert.Equal(1, iLevels)
                   Assert.Equal(128, Levels(0).FillColor.G)
                   Assert.Equal(100.0, Levels(0).Height)
                   Assert.Equal("shallow", Levels(0).Caption)
               End Sub)
    End Sub

    ''' <summary>
    ''' Builds the data row for level i. For example, i = 3 gives
    ''' "30,40,255,0,0,0,0,255,50,2,0,Level 3": red fill, blue line, opacity 50, width 2, height 0.
    ''' </summary>
    Private Shared Function LevelLine(ByVal i As Integer) As String
        Return (i * 10).ToString & "," & (i * 10 + 10).ToString & ",255,0,0,0,0,255,50,2,0,Level " & i
    End Function

    ''' <summary>
    ''' Cases: 3 good rows load with no message. 11 rows exceed the limit of ten. The two -1 cases
    ''' write one good row followed by a row with too few fields, or a row with a fill of 300, which
    ''' is outside 0–255.
    ''' </summary>
    <Theory>
    <InlineData(3, "")>
    <InlineData(11, "Too much levels in file.")>
    <InlineData(-1, "Error reading the level file.", "1,2,3")>
    <InlineData(-1, "Error reading the level file.", "1,2,300,0,0,0,0,255,50,2,0,bad")>
    Public Sub Levels_LoadFromAFile(ByVal iLevelsInFile As Integer, ByVal sMessage As String, Optional ByVal sBadRow As String = Nothing)
        Ui.Run(Sub()
                   Initialise()
                   Options.PlotType = PlotType.Grids.ToString
                   Dim sFile As String = NewFolder() & "/levels.csv"
                   Dim oLines As New List(Of String) From {"From,To,FillR,FillG,FillB,LineR,LineG,LineB,Opacity,Width,Height,Caption"}
                   ' Math.Max keeps at least one good row, so the bad-row cases still have level 0
                   ' to check.
                   oLines.AddRange(Enumerable.Range(0, Math.Max(iLevelsInFile, 1)).Select(AddressOf LevelLine))
                   If iLevelsInFile < 0 Then oLines.Add(sBadRow)
                   File.WriteAllLines(sFile, oLines)
                   DialogTests.Drive(New GEPlot.frmLevels, Sub(f)
                                                               f.LoadLevels(sFile)
                                                               f.btnOk.PerformClick()
                                                           End Sub)

                   ' An empty sMessage means the load must stay silent.
                   If sMessage = "" Then Assert.Empty(Ui.Messages) Else Assert.StartsWith(sMessage, Ui.Messages.Single())
                   ' Expected counts: 3 stays 3, 11 is cut to 10, and each bad-row case keeps the
                   ' 1 good row read before the error.
                   Assert.Equal(If(iLevelsInFile = 11, 10, Math.Max(iLevelsInFile, 1)), iLevels)
                   ' Row i ends at i*10+10, so the last kept row (index iLevels-1) ends at
                   ' iLevels*10. For example, 10 rows give 100.
                   Assert.Equal(iLevels * 10.0, Levels(iLevels - 1).FinalValue)
                   Assert.Equal(255, Levels(0).FillColor.R)
                   Assert.Equal(255, Levels(0).LineColor.B)
                   Assert.Equal("Level 0", Levels(0).Caption)
               End Sub)
    End Sub

    ''' <summary>
    ''' Gives every settings group a value other than its default, including a caption on level 1,
    ''' so a field that is not saved or not loaded shows up as a mismatch in the round-trip test.
    ''' </summary>
    Private Shared Sub SetEverything(ByVal sDir As String)
        Configure(sDir & "/grid.txt", sDir & "/grid.kmz", 12, 7)
        Files.Headers = 2
        Files.Separator = ","
        Files.bBatch = True
        Coordinates.CoordinatesType = CoordinatesType.Non_UTM_metric.ToString
        Coordinates.sUTMZoneLetter = "G"c
        Coordinates.ReferenceUTMX = 500000
        Options.PlotType = PlotType.Grids.ToString
        Options.MultiplicationFactor = 2.5
        Options.Fill = True
        Options.LowerLeft = True
        Domain.DrawDomain = True
        Domain.BorderColor.G = 200
        Legend.DrawLegend = True
        Legend.iLegendTitleLines = 2
        Legend.LegendTitle = {"Depth", "(m)"}
        Legend.XLegendPosition = 40
        Legend.Format = LegendFormat.Fixed.ToString
        SetLevels(0, 10, 20)
        Levels(1).Caption = "deep"
        Lookat.bNoView = False
        Lookat.Latitude = 45.5
        PlotInfo.VariableName = "Depth"
        PlotInfo.DataRange = True
        InputDefined = New InputDefined_str With {.bInputOutput = True, .bPlotType = True, .bCoordinates = True, .bDomain = True,
                                                  .bLegend = True, .bLevels = True, .bOptions = True, .bTitle = True, .bView = True}
    End Sub

    <Fact>
    Public Sub Configuration_SavedLoadsBackToTheSameSettings()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   SetEverything(sDir)
                   Files.ConfigurationFile = sDir & "/plot.melnetor"
                   ' The summary is built from the original settings, so it can be compared with
                   ' the one built after loading.
                   GEPlot.modGEPlot.FillSummary(Menu.rtfInputSummary)
                   Dim sSummary As String = Menu.rtfInputSummary.Text
                   Dim oSaved() As Object = {Files, Coordinates, Options, Domain, Lookat, PlotInfo}
                   Dim oLevels() As Level_str = Levels
                   CreateXmlFile().Save(Files.ConfigurationFile)

                   ' Resets the shared settings before loading, so equality can come only from
                   ' what the file restored.
                   Initialise()
                   Files.ConfigurationFile = sDir & "/plot.melnetor"
                   Assert.True(bLoadConfiguration())
                   ' As the Load command does next
                   InputDefined = New InputDefined_str With {.bInputOutput = True, .bPlotType = True, .bCoordinates = True, .bDomain = True,
                                                             .bLegend = True, .bLevels = True, .bOptions = True, .bTitle = True, .bView = True}
                   GEPlot.modGEPlot.FillSummary(Menu.rtfInputSummary)

                   ' Emptied before Files is compared with the snapshot, so the comparison does
                   ' not depend on this field.
                   Files.InputDirectory = String.Empty
                   Assert.Equal(oSaved, New Object() {Files, Coordinates, Options, Domain, Lookat, PlotInfo})
                   Assert.Equal(oLevels, Levels)
                   ' Legend is checked field by field rather than as part of the snapshot array.
                   Assert.Equal({"Depth", "(m)"}, Legend.LegendTitle)
                   Assert.Equal(40.0, Legend.XLegendPosition)
                   Assert.Equal("Fixed", Legend.Format)
                   ' The same summary text shows that every field the summary prints survived the
                   ' round trip.
                   Assert.Equal(sSummary, Menu.rtfInputSummary.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Configuration_MissingOrMalformedFieldsTakeTheirDefaults()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   SetEverything(sDir)
                   Files.ConfigurationFile = sDir & "/plot.melnetor"
                   ' Well-formed XML with a single, non-numeric field. Loading must still succeed
                   ' and replace every value set by SetEverything with its default: 2.5 becomes
                   ' 1.0, "," becomes "Space", G becomes T, and the two levels become none.
                   File.WriteAllText(Files.ConfigurationFile, "<GEPlot><Options><MultiplicationFactor>many</MultiplicationFactor></Options></GEPlot>")

                   Assert.True(bLoadConfiguration())

                   Assert.Equal(1.0, Options.MultiplicationFactor)
                   Assert.True(Options.Outline)
                   Assert.Equal("Space", Files.Separator)
                   Assert.Equal("T"c, Coordinates.sUTMZoneLetter)
                   Assert.Equal(0, iLevels)
                   Assert.Equal("1", Legend.Decimals)
               End Sub)
    End Sub

    <Fact>
    Public Sub Configuration_NotXmlIsRefused()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   SetEverything(sDir)
                   Files.ConfigurationFile = sDir & "/plot.melnetor"
                   ' Text that is not XML is refused, and the settings already in memory are kept
                   ' (the factor stays 2.5).
                   File.WriteAllText(Files.ConfigurationFile, "Input file: grid.txt")

                   Assert.False(bLoadConfiguration())

                   Assert.StartsWith("Error opening file '" & Files.ConfigurationFile & "'", Ui.Messages.Single())
                   Assert.Equal(2.5, Options.MultiplicationFactor)
               End Sub)
    End Sub

    <Fact>
    Public Sub Configuration_SamplePathsMoveToTheApplicationFolder()
        Ui.Run(Sub()
                   Initialise()
                   Files.InputFile = "C:\__USER_WORKING_DIRECTORY__\sample.txt"
                   Files.OutputFile = "D:\plots\sample.kml"
                   ' FixSamplePaths is private, so reflection calls it on the main form. A path
                   ' under the placeholder folder moves to the application folder with its file
                   ' name kept; a path anywhere else is left unchanged.
                   GetType(GEPlot.frmMenu).GetMethod("FixSamplePaths", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Menu, Nothing)
                   Assert.Equal(ProgramInfo.sApplicationFolder & "sample.txt", Files.InputFile)
                   Assert.Equal("D:\plots\sample.kml", Files.OutputFile)
               End Sub)
    End Sub

    <Fact>
    Public Sub Registration_ChecksTheFieldsAndExitLeavesExitSet()
        Ui.Run(Sub()
                   Initialise()
                   GEPlot.modDichiarazioni.oGE = New melnetor.GEPlot
                   ' Cleared first so that the final assert proves Exit set it.
                   bEXA = False
                   ' No network here: any request goes to a closed port of this machine
                   Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9")
                   Dim bOpen As Boolean
                   ' Expected order of messages: the identifier lookup fails when the form is
                   ' built; Register with no identifier, then Register with no licence, are both
                   ' refused; and the try-now link cannot reach the site through the closed proxy.
                   ' The form must still be open before Exit.
                   DialogTests.Drive(New GEPlot.frmR(New QLM.LV, String.Empty), Sub(f)
                                                                                    f.btnRegister.PerformClick()
                                                                                    f.txtComputerIdentifier.Text = "0123ABCD"
                                                                                    f.btnRegister.PerformClick()
                                                                                    f.lnkTryNow.Links(0).Visited = False
                                                                                    ' OnLinkClicked is protected, so reflection raises
                                                                                    ' LinkClicked as a click on the first link would.
                                                                                    GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                                                                                        .Invoke(f.lnkTryNow, {New LinkLabelLinkClickedEventArgs(f.lnkTryNow.Links(0))})
                                                                                    bOpen = f.Visible
                                                                                    f.btnExit.PerformClick()
                                                                                End Sub)
                   Assert.True(bOpen)
                   Assert.Equal(4, Ui.Messages.Count)
                   ' The identifier cannot be read here (no WMI)
                   Assert.Contains("NotImplementedException", Ui.Messages(0))
                   Assert.StartsWith("Missing computer identifier.", Ui.Messages(1))
                   Assert.Equal("Fill in the license field.", Ui.Messages(2))
                   Assert.StartsWith("Unable to connect to the Zalronia site.", Ui.Messages(3))
                   Assert.True(bEXA)
               End Sub)
    End Sub

    <Fact>
    Public Sub Registration_WithARefusedKeyEndsTheProcess()
        ' The refused registration ends its process, so it runs in a child copy of the test
        ' program under mono. The "register" argument makes Child drive the form with a key that
        ' QLM.LV refuses.
        Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GEPlot.Tests.exe") & """ register") With {.UseShellExecute = False, .RedirectStandardError = True}
        Using oChild As Process = Process.Start(oStart)
            ' Standard error is read to its end before waiting, so a full pipe cannot stall the
            ' child while the test waits for it to exit.
            Dim sError As String = oChild.StandardError.ReadToEnd()
            ' Allows two minutes; the process must end with code 1, and the child's standard error
            ' becomes the failure text.
            Assert.True(oChild.WaitForExit(120000))
            Assert.True(oChild.ExitCode = 1, sError)
        End Using
    End Sub

    <Fact>
    Public Sub WebSiteCheck_CanBeRepeated()
        ' A listener on port 0 gets a free port from the system. It is stopped at once so that
        ' HttpListener can take that port for the local site.
        Dim oProbe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oProbe.Start()
        Dim iPort As Integer = CType(oProbe.LocalEndpoint, Net.IPEndPoint).Port
        oProbe.Stop()
        Dim sSite As String = "http://127.0.0.1:" & iPort & "/"
        Using oSite As New Net.HttpListener
            oSite.Prefixes.Add(sSite)
            oSite.Start()
            ' Answers every request with the same two-byte body. When the Using block disposes the
            ' listener, GetContext throws and the Catch ends the loop. IsBackground keeps this
            ' thread from holding the process open.
            Dim oServer As New Threading.Thread(Sub()
                                                    Try
                                                        Do
                                                            Dim oContext As Net.HttpListenerContext = oSite.GetContext()
                                                            oContext.Response.ContentLength64 = 2
                                                            oContext.Response.OutputStream.Write({79, 75}, 0, 2)
                                                            oContext.Response.Close()
                                                        Loop
                                                    Catch
                                                        ' Stopped
                                                    End Try
                                                End Sub) With {.IsBackground = True}
            oServer.Start()
            ' Removes any proxy left by other tests (some point it at port 9), so the requests
            ' reach the local site directly.
            Net.WebRequest.DefaultWebProxy = Nothing
            ' More requests than the connections kept open for one host
            For i As Integer = 1 To 3
                ' Each of the three checks in a row must report the site as available.
                Assert.True(GEPlot.modUtilities.WebSiteIsAvailable(sSite), "Request " & i)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Help_AboutUpdatesWebFeedbackAndUsersGuide()
        Ui.Run(Sub()
                   Initialise()
                   Dim sAbout As String = Nothing
                   ' Reads the About box's product name and version, to compare with the assembly
                   ' version and the program's version text.
                   DialogTests.Drive(New GEPlot.frmAbout, Sub(f) sAbout = f.lblProductName.Text & " " & f.lblVersion.Text)
                   ' Runs before the proxy is set, and is expected to be turned down for an
                   ' unlicensed copy without any connection.
                   Menu.CheckForUpdatesToolStripMenuItem.PerformClick()
                   ' No network here: any request goes to a closed port of this machine
                   Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9")
                   ' With the proxy on a closed port, Web cannot connect, and Feedback fails to
                   ' start a mail program. Together they give messages 1 and 2.
                   Menu.WebToolStripMenuItem.PerformClick()
                   Menu.FeedbackToolStripMenuItem.PerformClick()

                   Assert.Equal("GEPlot Version 1.0.0.0 (" & ProgramInfo.sVersione & ")", sAbout)
                   Assert.Equal("To be able to use the update function, you need to be" & Environment.NewLine & "running a licensed version of GEPlot", Ui.Messages(0))
                   Assert.StartsWith("Unable to connect to Internet.", Ui.Messages(1))
                   ' No mail program here
                   Assert.StartsWith("Error opening email program.", Ui.Messages(2))
                   ' The guide is the README, beside the program
                   Assert.Equal(ProgramInfo.sApplicationFolder & "README.md", ProgramInfo.sUserGuide)
                   ' Reads README.md from the test output folder, which is expected to be the
                   ' guide and to contain its title heading.
                   Assert.Contains("# GEPlot", File.ReadAllText(AppDomain.CurrentDomain.BaseDirectory & "/README.md"))
               End Sub)
    End Sub

End Class
