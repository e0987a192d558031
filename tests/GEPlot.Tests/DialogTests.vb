Imports GEPlot.modDichiarazioni

''' <summary>
''' The settings dialogs, driven as a user drives them: fields set, buttons clicked.
''' </summary>
Public Class DialogTests

    ''' <summary>Shows the dialog and lets oUser work it; closes it if the user left it open.</summary>
    Friend Shared Function Drive(Of T As Form)(ByVal oForm As T, ByVal oUser As Action(Of T)) As Boolean
        ' bLeftOpen is captured by the handler below and read after ShowDialog returns, so it
        ' stays False if the handler never runs.
        Dim bLeftOpen As Boolean = False
        ' The handler is assigned before ShowDialog so that it is already in place when the dialog
        ' opens, and each call to Drive overwrites the handler left by the previous call.
        Ui.OnDialog = Sub(f As Form)
                          oUser(CType(f, T))
                          ' Visible is read after oUser has acted. A dialog whose OK accepted the
                          ' input has already hidden itself, so True here means the click was
                          ' refused and the dialog stayed up.
                          bLeftOpen = f.Visible
                          ' Closing a dialog that is still open lets ShowDialog return, so a test
                          ' whose OK is refused still finishes.
                          If f.Visible Then f.Close()
                      End Sub
        ' ShowDialog blocks until the form closes, either through the user's own OK or through the
        ' Close in the handler; its result is ignored and only bLeftOpen is returned.
        oForm.ShowDialog()
        Return bLeftOpen
    End Function

    <Fact>
    Public Sub InputOutput_OkStoresTheFilesAndRefreshesTheSummary()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   ' The grid is 4 by 3 points with a comma separator and one header record, and
                   ' it is given with an empty output path and zero counts, so every output
                   ' setting checked below must come from the dialog.
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3, ",", iHeaders:=1), String.Empty, 0, 0)
                   Dim sInput As String = Files.InputFile
                   ' Clearing the stored input file means the assertion on Files.InputFile can
                   ' only pass if OK copies the text box into it.
                   Files.InputFile = String.Empty
                   Drive(New GEPlot.frmInputOutput, Sub(f)
                                                        f.txtInputFile.Text = sInput
                                                        f.txtOutputFile.Text = sDir & "/grid.kmz"
                                                        f.txtHeaders.Text = "1"
                                                        f.cmbSeparator.SelectedItem = ","
                                                        f.chkBatch.Checked = True
                                                        ' PerformClick runs the OK handler synchronously
                                                        ' inside the handler, so everything it stores is in
                                                        ' place when Drive returns.
                                                        f.btnOk.PerformClick()
                                                    End Sub)

                   Assert.Equal(sInput, Files.InputFile)
                   Assert.Equal(sDir & "/grid.kmz", Files.OutputFile)
                   Assert.Equal(1, Files.Headers)
                   Assert.Equal(",", Files.Separator)
                   Assert.True(Files.bBatch)
                   Assert.True(InputDefined.bInputOutput)
                   ' The summary text is checked to show that OK also rewrites
                   ' Menu.rtfInputSummary, not only the Files fields.
                   Assert.Contains("Input file: " & sInput, Menu.rtfInputSummary.Text)
                   Assert.Contains("Batch processing activated.", Menu.rtfInputSummary.Text)
                   ' The Plot type menu item must be enabled once input and output are accepted.
                   Assert.True(Menu.tsmiPlotType.Enabled)
               End Sub)
    End Sub

    ''' <summary>
    ''' Each row spoils one field while the others stay valid: an empty input, an input file that
    ''' does not exist, an empty output, an empty header count, and a header count that is not a
    ''' number.
    ''' </summary>
    <Theory>
    <InlineData("", "out.kml", "0")>
    <InlineData("missing.txt", "out.kml", "0")>
    <InlineData("grid.txt", "", "0")>
    <InlineData("grid.txt", "out.kml", "")>
    <InlineData("grid.txt", "out.kml", "x")>
    Public Sub InputOutput_RefusesMissingFields(ByVal sInput As String, ByVal sOutput As String, ByVal sHeaders As String)
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), String.Empty, 0, 0)
                   Dim bLeftOpen As Boolean = Drive(New GEPlot.frmInputOutput, Sub(f)
                                                                                  ' An empty sInput stays empty instead of becoming
                                                                                  ' the folder path plus a slash, so the first row
                                                                                  ' tests a blank field and not a directory name.
                                                                                  f.txtInputFile.Text = If(sInput = "", "", sDir & "/" & sInput)
                                                                                  f.txtOutputFile.Text = sOutput
                                                                                  f.txtHeaders.Text = sHeaders
                                                                                  f.btnOk.PerformClick()
                                                                              End Sub)
                   ' A refused OK keeps the dialog open and leaves the input-and-output flag
                   ' unset.
                   Assert.True(bLeftOpen)
                   Assert.False(InputDefined.bInputOutput)
               End Sub)
    End Sub

    <Fact>
    Public Sub InputOutput_GridNeedsNoHeaderCountAndPreLoadRefusesOneThatIsNotANumber()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), String.Empty, 0, 0)
                   Drive(New GEPlot.frmInputOutput, Sub(f)
                                                        ' The header count is not a number, and Pre-load is
                                                        ' pressed without OK, so the check has to run on the
                                                        ' Pre-load path as well.
                                                        f.txtHeaders.Text = "x"
                                                        f.btnPreload.PerformClick()
                                                    End Sub)
                   ' Single() fails on zero or on several entries, so the refusal must give
                   ' exactly one message.
                   Assert.Equal("Specify the number of header records to skip.", Ui.Messages.Single())

                   ' A file holding only the text DSAA, with the extension set to .grd, makes the
                   ' input a grid file, for which no header count is needed.
                   File.WriteAllText(sDir & "/grid.grd", "DSAA")
                   Files.InputFile = sDir & "/grid.grd"
                   sExtension = ".grd"
                   ' The input box is left untouched, so the test relies on the dialog taking its
                   ' input from Files.InputFile.
                   Drive(New GEPlot.frmInputOutput, Sub(f)
                                                        f.txtOutputFile.Text = sDir & "/grid.kml"
                                                        f.txtHeaders.Text = ""
                                                        f.btnOk.PerformClick()
                                                    End Sub)
                   Assert.True(InputDefined.bInputOutput)
                   ' An empty header count is accepted for the grid file and stored as zero.
                   Assert.Equal(0, Files.Headers)
               End Sub)
    End Sub

    <Fact>
    Public Sub InputOutput_OutputTakesTheExtensionOfTheChosenFilter()
        Ui.Run(Sub()
                   Initialise()
                   Dim sDir As String = NewFolder()
                   Dim sOutput As String = Nothing
                   ' The first filter is Google Earth .kml
                   Ui.FileName = sDir & "/plot.kmz"
                   ' The file chooser returns a .kmz name, but the dialog keeps the filter's
                   ' extension, so the stored name ends in .kml.
                   Drive(New GEPlot.frmInputOutput, Sub(f)
                                                        f.btnOutputFile.PerformClick()
                                                        sOutput = f.txtOutputFile.Text
                                                    End Sub)
                   ' The expected path has a backslash although sDir was joined with a slash, so
                   ' the dialog returns the path rebuilt with a backslash separator.
                   Assert.Equal(sDir & "\plot.kml", sOutput)
               End Sub)
    End Sub

    <Fact>
    Public Sub InputOutput_PreLoadReadsTheMeshAndWritesTheStatistics()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   ' bXFastest False writes the records with X not varying fastest, so the
                   ' pre-load must find the mesh without relying on X order.
                   Configure(WriteGrid(sDir & "/grid.txt", 5, 3, bXFastest:=False), String.Empty, 0, 0)
                   ' XGridSize is reset to zero so that the 500 checked below can only come from
                   ' the pre-load reading the file.
                   Coordinates.XGridSize = 0
                   Drive(New GEPlot.frmInputOutput, Sub(f) f.btnPreload.PerformClick())

                   Assert.Equal(5, Coordinates.XPoints)
                   Assert.Equal(3, Coordinates.YPoints)
                   Assert.Equal(500.0, Coordinates.XGridSize)
                   ' ReadAllLines with Contains needs an exact whole line; 5 by 3 points gives 15
                   ' records, written to a file named after the input with _stat added.
                   Assert.Contains("Total number of records: 15", File.ReadAllLines(sDir & "/grid_stat.txt"))
               End Sub)
    End Sub

    <Fact>
    Public Sub Coordinates_OkStoresTypeZoneReferenceAndGrid()
        Ui.Run(Sub()
                   Initialise()
                   Dim sBand As String = Nothing
                   Drive(New GEPlot.frmCoordinates, Sub(f)
                                                        ' The enum value's ToString is the text the combo
                                                        ' holds, and the same text is what ends up in
                                                        ' Coordinates.CoordinatesType.
                                                        f.cmbInputCoordinatesType.SelectedItem = CoordinatesType.Non_UTM_metric.ToString
                                                        f.cmbUTMZone.Text = "33"
                                                        ' The zone letter is given as the Char 'G'c, the
                                                        ' same type that is asserted for
                                                        ' Coordinates.sUTMZoneLetter.
                                                        f.cmbHemisphere.SelectedItem = "G"c
                                                        ' The band label is read while the dialog is still
                                                        ' open, right after the letter is chosen and before
                                                        ' OK closes it.
                                                        sBand = f.lblLatitudeLetter.Text
                                                        f.txtUserX.Text = "100"
                                                        f.txtUserY.Text = "200"
                                                        f.txtUTMX.Text = "500000"
                                                        f.txtUTMY.Text = "5000000"
                                                        f.txtGridSizeX.Text = "500"
                                                        f.txtGridSizeY.Text = "750"
                                                        ' Sixty points along X is accepted here, while the
                                                        ' theory below shows that 61 is refused.
                                                        f.txtPointsX.Text = "60"
                                                        f.txtPointsY.Text = "7"
                                                        f.btnOk.PerformClick()
                                                    End Sub)

                   ' Letter G is shown as the band from -48 to -40 degrees.
                   Assert.Equal("Latitude from -48 to -40", sBand)
                   Assert.Equal("Non_UTM_metric", Coordinates.CoordinatesType)
                   Assert.Equal(33, Coordinates.UTMZone)
                   Assert.Equal("G"c, Coordinates.sUTMZoneLetter)
                   ' The southern hemisphere follows from letter G alone, since no separate
                   ' hemisphere choice is made.
                   Assert.True(Coordinates.SouthernHemisphere)
                   Assert.Equal(100.0, Coordinates.ReferenceUserX)
                   Assert.Equal(5000000.0, Coordinates.ReferenceUTMY)
                   Assert.Equal(750.0, Coordinates.YGridSize)
                   Assert.Equal(60, Coordinates.XPoints)
                   Assert.True(InputDefined.bCoordinates)
               End Sub)
    End Sub

    ''' <summary>
    ''' The rows are a grid size of 400 (below the 500 m minimum), 61 points along X (above the 60
    ''' accepted earlier), and a lone dot that is not a number, which is refused without any
    ''' message.
    ''' </summary>
    <Theory>
    <InlineData("400", "10", "Grid size along X cannot be smaller than 500 m")>
    <InlineData("500", "61", "Number of points along X must be smaller than 60")>
    <InlineData(".", "10", "")>
    Public Sub Coordinates_KeepTheEvaluationLimitsAndRefuseWhatIsNotANumber(ByVal sSize As String, ByVal sPoints As String, ByVal sMessage As String)
        Ui.Run(Sub()
                   Initialise()
                   Drive(New GEPlot.frmCoordinates, Sub(f)
                                                        f.txtGridSizeX.Text = sSize
                                                        f.txtGridSizeY.Text = "500"
                                                        f.txtPointsX.Text = sPoints
                                                        f.txtPointsY.Text = "10"
                                                        f.btnOk.PerformClick()
                                                    End Sub)

                   ' An empty expected message means the refusal must be silent; otherwise
                   ' StartsWith allows the message to go on after the quoted text.
                   If sMessage = "" Then Assert.Empty(Ui.Messages) Else Assert.StartsWith(sMessage, Ui.Messages.Single())
                   Assert.False(InputDefined.bCoordinates)
                   ' XPoints is still zero, so nothing was stored in Coordinates, even from the
                   ' fields that were valid.
                   Assert.Equal(0, Coordinates.XPoints)
               End Sub)
    End Sub

    <Fact>
    Public Sub PlotTypeDomainAndOptions_OkStoreTheirSettings()
        Ui.Run(Sub()
                   Initialise()
                   Drive(New GEPlot.frmPlotType, Sub(f)
                                                     f.cmbPlotType.SelectedItem = "Grids"
                                                     ' Lower left shows up in the summary as the note
                                                     ' about lower left coordinates asserted further
                                                     ' down.
                                                     f.chkLowerLeft.Checked = True
                                                     f.btnOk.PerformClick()
                                                 End Sub)
                   Drive(New GEPlot.frmDomain, Sub(f)
                                                   f.chkShowDomainBorder.Checked = True
                                                   f.cmbBorderWidth.Text = "3"
                                                   ' The colour is set directly on the button's
                                                   ' BackColor, where OK reads it; the green channel of
                                                   ' 20 is checked later.
                                                   f.btnBorderColor.BackColor = Drawing.Color.FromArgb(10, 20, 30)
                                                   f.btnOk.PerformClick()
                                               End Sub)
                   Drive(New GEPlot.frmOptions, Sub(f)
                                                    f.chkFillPolygons.Checked = True
                                                    f.chkOutlinePolygons.Checked = False
                                                    f.chkTessellate.Checked = False
                                                    f.txtMultiplicationFactor.Text = "2.5"
                                                    f.btnOk.PerformClick()
                                                End Sub)

                   Assert.Equal("Grids", Options.PlotType)
                   Assert.True(Options.LowerLeft)
                   Assert.True(Domain.DrawDomain)
                   ' The width typed as "3" is stored as the Short 3S.
                   Assert.Equal(3S, Domain.BorderWidth)
                   Assert.Equal(20, Domain.BorderColor.G)
                   Assert.True(Options.Fill)
                   Assert.False(Options.Outline)
                   Assert.Equal(2.5, Options.MultiplicationFactor)
                   Assert.Equal("relativeToGround", Lookat.AltitudeMode)
                   ' The And on the three flags needs every one of them to be True.
                   Assert.True(InputDefined.bPlotType And InputDefined.bDomain And InputDefined.bOptions)
                   Assert.Contains("Plot type: Grids (data represent the lower left coordinates of each grid)", Menu.rtfInputSummary.Text)
                   Assert.Contains("Multiplication factor: 2.5", Menu.rtfInputSummary.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub Domain_TickingTheBorderEnablesWidthAndColourAndOkKeepsAWidthNotListed()
        Ui.Run(Sub()
                   Initialise()
                   ' A width of zero is not among the listed widths, so the test checks that OK
                   ' keeps it instead of replacing it.
                   Domain.BorderWidth = 0
                   Dim bEnabled As Boolean
                   Drive(New GEPlot.frmDomain, Sub(f)
                                                   f.chkShowDomainBorder.Checked = True
                                                   ' Enabled is read right after the tick and before
                                                   ' OK, so it checks that ticking the border enables
                                                   ' both the width and the colour controls.
                                                   bEnabled = f.cmbBorderWidth.Enabled And f.btnBorderColor.Enabled
                                                   f.btnOk.PerformClick()
                                               End Sub)
                   Assert.True(bEnabled)
                   Assert.True(Domain.DrawDomain)
                   ' The unlisted width of 0 survives OK unchanged.
                   Assert.Equal(0S, Domain.BorderWidth)
                   Assert.True(InputDefined.bDomain)
               End Sub)
    End Sub

    ''' <summary>
    ''' The rows are a factor of 0 (not positive) with outline on, a lone dot (not a number) with
    ''' outline on, and a valid factor of 1 with outline off, which together with fill off leaves a
    ''' grid plot with neither.
    ''' </summary>
    <Theory>
    <InlineData("0", True)>
    <InlineData(".", True)>
    <InlineData("1", False)>
    Public Sub Options_RefuseAFactorNotPositiveOrAGridWithoutOutlineAndFill(ByVal sFactor As String, ByVal bOutline As Boolean)
        Ui.Run(Sub()
                   Initialise()
                   ' The plot type is set to Grids before the dialog opens, so the rule that a
                   ' grid needs outline or fill applies.
                   Options.PlotType = PlotType.Grids.ToString
                   Dim bLeftOpen As Boolean = Drive(New GEPlot.frmOptions, Sub(f)
                                                                              f.chkOutlinePolygons.Checked = bOutline
                                                                              f.chkFillPolygons.Checked = False
                                                                              f.txtMultiplicationFactor.Text = sFactor
                                                                              f.btnOk.PerformClick()
                                                                          End Sub)
                   Assert.True(bLeftOpen)
                   Assert.False(InputDefined.bOptions)
               End Sub)
    End Sub

    ''' <summary>
    ''' OnMouseDown, OnMouseMove and OnMouseUp are protected members of Control, so they are found
    ''' through reflection with NonPublic and Instance and invoked with a left-button, single-click
    ''' MouseEventArgs at x, y with a wheel delta of 0. This raises the control's mouse events as a
    ''' real pointer would.
    ''' </summary>
    Private Shared Sub Mouse(ByVal oControl As Control, ByVal sEvent As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod(sEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(oControl, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    <Fact>
    Public Sub Legend_OkStoresFormatTitlesAndTheDraggedPosition()
        Ui.Run(Sub()
                   Initialise()
                   Dim dWidth, dHeight As Double
                   Drive(New GEPlot.frmLegend, Sub(f)
                                                   f.chkDrawLegend.Checked = True
                                                   f.cmbFormat.SelectedItem = "Fixed"
                                                   ' Index 2 of the decimals list is stored as the text
                                                   ' "2".
                                                   f.cmbDecimals.SelectedIndex = 2
                                                   ' The two CRLF-separated lines become two titles,
                                                   ' and the title line count becomes 2S.
                                                   f.txtLegendTitles.Text = "Depth" & vbCrLf & "(m)"
                                                   ' Dragged 40 pixels right and 20 down
                                                   Mouse(f.picLeg, "OnMouseDown", 5, 5)
                                                   ' The press is at (5, 5) and the move and release
                                                   ' are at (45, 25), so the offset is 40 right and 20
                                                   ' down.
                                                   Mouse(f.picLeg, "OnMouseMove", 45, 25)
                                                   Mouse(f.picLeg, "OnMouseUp", 45, 25)
                                                   ' The display size is read before OK, because the
                                                   ' expected overlay fractions are taken relative to
                                                   ' it.
                                                   dWidth = f.picDisplay.Width
                                                   dHeight = f.picDisplay.Height
                                                   f.btnOk.PerformClick()
                                               End Sub)

                   Assert.True(Legend.DrawLegend)
                   Assert.Equal("Fixed", Legend.Format)
                   Assert.Equal("2", Legend.Decimals)
                   Assert.Equal({"Depth", "(m)"}, Legend.LegendTitle)
                   Assert.Equal(2S, Legend.iLegendTitleLines)
                   Assert.Equal(40.0, Legend.XLegendPosition)
                   Assert.Equal(20.0, Legend.YLegendPosition)
                   ' XOverlay is the X position divided by the display width, for example 40 / 200
                   ' = 0.2 if the width were 200. YOverlay is flipped, 1 - Y / height, because
                   ' pixel rows grow downward; both are compared to 9 decimals.
                   Assert.Equal(40 / dWidth, Legend.XOverlay, 9)
                   Assert.Equal(1 - 20 / dHeight, Legend.YOverlay, 9)
                   Assert.True(InputDefined.bLegend)
               End Sub)
    End Sub

    <Fact>
    Public Sub Legend_RefusesMoreThanTenTitleLines()
        Ui.Run(Sub()
                   Initialise()
                   Drive(New GEPlot.frmLegend, Sub(f)
                                                   ' Enumerable.Range(1, 11) joined with CRLF gives
                                                   ' eleven lines, "1" through "11", one more than the
                                                   ' ten allowed.
                                                   f.txtLegendTitles.Text = String.Join(vbCrLf, Enumerable.Range(1, 11))
                                                   f.btnOk.PerformClick()
                                               End Sub)
                   ' The message reports the line count, 11, in brackets.
                   Assert.StartsWith("Too much title lines in legend (11).", Ui.Messages.Single())
                   Assert.False(InputDefined.bLegend)
               End Sub)
    End Sub

    <Fact>
    Public Sub View_EstimateCentresTheViewOnSouthernData()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), sDir & "/grid.kml", 4, 3)
                   ' UTM zone 33 with letter G puts the data in the southern hemisphere.
                   Coordinates.UTMZone = 33
                   Coordinates.sUTMZoneLetter = "G"c
                   ' The input flag is set directly instead of through the input dialog, so
                   ' Estimate finds the input already defined.
                   InputDefined.bInputOutput = True
                   Drive(New GEPlot.frmView, Sub(f)
                                                 f.chkNoView.Checked = False
                                                 ' Estimate runs before OK and fills the view from
                                                 ' the data, so OK then stores the estimated values.
                                                 f.btnEstimate.PerformClick()
                                                 f.btnOk.PerformClick()
                                             End Sub)

                   ' A latitude near -45 is southern, as letter G requires. Zone 33's central
                   ' meridian is 6 × 33 - 183 = 15 degrees east, and the longitude lands just east
                   ' of it.
                   Assert.InRange(Lookat.Latitude, -45.2, -45.0)
                   Assert.InRange(Lookat.Longitude, 15.0, 15.02)
                   Assert.Equal(3000.0, Lookat.Range)
                   Assert.False(Lookat.bNoView)
                   Assert.True(InputDefined.bView)
               End Sub)
    End Sub

    ''' <summary>
    ''' The rows are a longitude of 200 (beyond 180), a latitude of 95 (beyond 90), a tilt of 91
    ''' (beyond 90), and a lone minus sign that is not a number.
    ''' </summary>
    <Theory>
    <InlineData("200", "45", "0")>
    <InlineData("10", "95", "0")>
    <InlineData("10", "45", "91")>
    <InlineData("-", "45", "0")>
    Public Sub View_RefusesValuesOutOfRange(ByVal sLongitude As String, ByVal sLatitude As String, ByVal sTilt As String)
        Ui.Run(Sub()
                   Initialise()
                   ' With Lon_Lat coordinates, the longitude and latitude boxes are read as
                   ' degrees and checked against those ranges.
                   Coordinates.CoordinatesType = CoordinatesType.Lon_Lat.ToString
                   Dim bLeftOpen As Boolean = Drive(New GEPlot.frmView, Sub(f)
                                                                           f.chkNoView.Checked = False
                                                                           f.txtLongitude.Text = sLongitude
                                                                           f.txtLatitude.Text = sLatitude
                                                                           f.txtTilt.Text = sTilt
                                                                           f.btnOk.PerformClick()
                                                                       End Sub)
                   Assert.True(bLeftOpen)
                   Assert.False(InputDefined.bView)
               End Sub)
    End Sub

    <Fact>
    Public Sub ActionOptions_GridSizeAndBorderWidthConvertFromTheirText()
        ' No form is opened here, so the converters are exercised directly through TypeDescriptor
        ' and the test is not wrapped in Ui.Run.
        Dim oGridSize As ComponentModel.TypeConverter = ComponentModel.TypeDescriptor.GetConverter(GetType(GEPlot.clsGridSize))
        Assert.True(oGridSize.CanConvertTo(GetType(String)))
        ' X = 10 and Y = 3 are written as "10,3", X first and comma-separated.
        Assert.Equal("10,3", oGridSize.ConvertToString(New GEPlot.clsGridSize With {.X = 10, .Y = 3}))
        Dim oOptions As New GEPlot.clsActionOptions
        Dim oWidth As ComponentModel.PropertyDescriptor = ComponentModel.TypeDescriptor.GetProperties(oOptions)("BorderWidth")
        ' The property's own converter turns the text "3" into the Short that BorderWidth holds,
        ' as a property grid would when it is edited.
        oWidth.SetValue(oOptions, oWidth.Converter.ConvertFromString("3"))
        Assert.Equal(3S, oOptions.BorderWidth)
    End Sub

    <Fact>
    Public Sub Title_ReachesTheKmlHeaderAndDescription()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), sDir & "/grid.kml", 4, 3)
                   SetLevels(5, 15)
                   Drive(New GEPlot.frmTitle, Sub(f)
                                                  f.txtTitle.Text = "Lake depth"
                                                  f.txtVariableObject.Text = "Lake"
                                                  f.txtVariableName.Text = "Depth"
                                                  f.txtVariableUnits.Text = "metres"
                                                  ' Ticking the input file box copies Files.InputFile
                                                  ' into PlotInfo, which is checked right after OK.
                                                  f.chkInputFile.Checked = True
                                                  f.chkDataRange.Checked = True
                                                  f.btnOk.PerformClick()
                                              End Sub)
                   Assert.True(InputDefined.bTitle)
                   Assert.Equal(Files.InputFile, PlotInfo.InputFile)

                   ' Create writes the plot to the output path given to Configure, which is the
                   ' file read back below.
                   Create()

                   Dim sKml As String = File.ReadAllText(sDir & "/grid.kml")
                   Assert.Contains("<name>Lake depth</name>", sKml)
                   ' The object, name, units and input path must each appear somewhere in the KML,
                   ' not necessarily in one element.
                   For Each sField As String In {"Lake", "Depth", "metres", Files.InputFile}
                       Assert.Contains(sField, sKml)
                   Next
               End Sub)
    End Sub

End Class
