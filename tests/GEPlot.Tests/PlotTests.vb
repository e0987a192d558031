Imports GEPlot.modDichiarazioni
Imports GEPlot.modGEPlot

''' <summary>
''' The Create command, run behind its executable-size check: reading, statistics, contours, grids,
''' legend, KMZ and batch.
''' </summary>
Public Class PlotTests

    ''' <summary>
    ''' Converts a point of the test grids, given in metres in UTM zone 32 T, to a (longitude,
    ''' latitude) pair, the order in which KML writes coordinates, so expected points can be
    ''' compared with the output.
    ''' </summary>
    Private Shared Function LonLat(ByVal dX As Double, ByVal dY As Double) As Double()
        Dim dLat, dLon As Double
        GEPlot.modUTM.UTMtoLL(22, dY, dX, "32 T", dLat, dLon)
        Return New Double() {dLon, dLat}
    End Function

    ''' <summary>True when one of the points of the coordinates lies at (dLon, dLat).</summary>
    Private Shared Function HasPoint(ByVal oCoordinates As List(Of String), ByVal dLonLat() As Double) As Boolean
        ' Each coordinates string holds space-separated "lon,lat[,alt]" tuples; every tuple is
        ' parsed with the invariant culture and only its first two numbers are compared, within
        ' 1e-7 degrees, so an altitude never affects the match.
        Return oCoordinates.SelectMany(Function(c) c.Split(" "c)) _
            .Select(Function(p) p.Split(","c).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()) _
            .Any(Function(p) Math.Abs(p(0) - dLonLat(0)) < 0.0000001 And Math.Abs(p(1) - dLonLat(1)) < 0.0000001)
    End Function

    ''' <summary>
    ''' Both rows describe the same 4 × 3 grid: three-space separator, X varying fastest, two header
    ''' lines, in metres; or comma separator, Y fastest, no headers, in kilometres (origin 500 km,
    ''' step 0.5 km). Either way the nodes must come out in metres.
    ''' </summary>
    <Theory>
    <InlineData("Space", "   ", True, 2, "UTM_metric", 500000.0, 5000000.0, 500.0)>
    <InlineData(",", ",", False, 0, "UTM_km", 500.0, 5000.0, 0.5)>
    Public Sub TextGrid_IsReadWithItsHeadersSeparatorOrderAndUnits(ByVal sSetting As String, ByVal sSeparator As String, ByVal bXFastest As Boolean,
                                                                  ByVal iHeaders As Integer, ByVal sType As String, ByVal x0 As Double, ByVal y0 As Double, ByVal dStep As Double)
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3, sSeparator, bXFastest, iHeaders, x0, y0, dStep), sDir & "/grid.kml", 4, 3)
                   ' The setting stores the name "Space" for whitespace-separated columns, while
                   ' the file itself uses three spaces.
                   Files.Separator = sSetting
                   Files.Headers = iHeaders
                   Coordinates.CoordinatesType = sType

                   Assert.True(bPreLoadData(Menu.pgbProgress, Menu.lblStatus))

                   Assert.Equal(12, iRecords)
                   ' Node (3, 1), in metres
                   Dim oNode As Data_str = Data.Single(Function(d) d.Value = NodeValue(3, 1))
                   ' Node (3, 1) has the value 10 × 3 + 1 = 31, unique in the grid. X is 500000 +
                   ' 3 × 500 = 501500; in the km case it is 500 + 3 × 0.5 = 501.5 km, which is
                   ' converted to the same metres.
                   Assert.Equal(501500.0, oNode.X, 6)
                   Assert.Equal(5000500.0, oNode.Y, 6)
                   ' Create checks this flag and skips reading a file that has already been read.
                   Assert.True(bDataAlreadyRead)
               End Sub)
    End Sub

    <Fact>
    Public Sub TextGrid_WithAnotherRecordCount_IsRejected()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   ' The file holds 4 × 3 = 12 records while the settings expect 5 × 3 = 15, so
                   ' the read fails.
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), sDir & "/grid.kml", 5, 3)

                   Assert.False(bPreLoadData(Menu.pgbProgress, Menu.lblStatus))

                   ' A failed read leaves iRecords at 0 and writes no statistics file beside the
                   ' input.
                   Assert.Equal(0, iRecords)
                   Assert.Contains("Number of records in file: 12" & vbCrLf & "Expected number of records: 15", Ui.Messages.Single())
                   Assert.False(File.Exists(sDir & "/grid_stat.txt"))
               End Sub)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub TextGrid_WithCountsTheWrongWayRound_IsRejected(ByVal bXFastest As Boolean)
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   ' 3 × 4 also gives 12, so the record count matches and only the layout of X and
                   ' Y can reveal the swap; the rejection must hold whether the file lists X or Y
                   ' fastest.
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3, bXFastest:=bXFastest), sDir & "/grid.kml", 3, 4)

                   Assert.False(bPreLoadData(Menu.pgbProgress, Menu.lblStatus))

                   Assert.Equal(0, iRecords)
                   Assert.Contains("Check if numbers of grids along X and Y are inverted.", Ui.Messages.Single())
               End Sub)
    End Sub

    <Fact>
    Public Sub SurferGrid_TakesCountsAndSpacingFromItsHeader()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   ' The DSAA header gives the node counts (4 3), the X range, the Y range and the
                   ' value range, then one row of values per Y; the blank line between rows is not
                   ' counted as a record.
                   File.WriteAllLines(sDir & "/grid.grd", {"DSAA", "4 3", "500000 501500", "5000000 5001000", "0 32",
                                                          "0 10 20 30", "", "1 11 21 31", "2 12 22 32"})
                   ' Counts of 0 and a zero X spacing in the settings leave the header as the only
                   ' source of counts and spacing.
                   Configure(sDir & "/grid.grd", sDir & "/grid.kml", 0, 0)
                   Coordinates.XGridSize = 0

                   Assert.True(bPreLoadData(Menu.pgbProgress, Menu.lblStatus))

                   Assert.Equal(12, iRecords)
                   Assert.Equal(4, Coordinates.XPoints)
                   Assert.Equal(3, Coordinates.YPoints)
                   ' Spacing is range over intervals: (501500 − 500000) / (4 − 1) = 500 along X,
                   ' and (5001000 − 5000000) / (3 − 1) = 500 along Y.
                   Assert.Equal(500.0, Coordinates.XGridSize)
                   Assert.Equal(500.0, Coordinates.YGridSize)
                   ' With four values per row, Data(6) is the third value of the second row: X =
                   ' 500000 + 2 × 500, Y = 5000000 + 500, value 21.
                   Assert.Equal(501000.0, Data(6).X)
                   Assert.Equal(5000500.0, Data(6).Y)
                   Assert.Equal(21.0, Data(6).Value)
               End Sub)
    End Sub

    <Fact>
    Public Sub SurferGrid_WithoutDSAA_IsRejected()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   ' Any first token other than DSAA fails the format check.
                   File.WriteAllLines(sDir & "/grid.grd", {"DSBB", "4 3"})
                   Configure(sDir & "/grid.grd", sDir & "/grid.kml", 0, 0)

                   Assert.False(bPreLoadData(Menu.pgbProgress, Menu.lblStatus))

                   Assert.Contains("does not appear to be a Surfer ASCII GRD file.", Ui.Messages.Single())
               End Sub)
    End Sub

    <Fact>
    Public Sub Statistics_AreWrittenBesideTheInput()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), sDir & "/grid.kml", 4, 3)

                   Assert.True(bPreLoadData(Menu.pgbProgress, Menu.lblStatus))

                   ' Values 0, 1, 2, 10, 11, 12, 20, 21, 22, 30, 31, 32
                   Dim sStat() As String = File.ReadAllLines(sDir & "/grid_stat.txt")
                   Assert.Contains("Total number of records: 12", sStat)
                   Assert.Contains("Number of points along X: 4", sStat)
                   Assert.Contains("Data spacing along along Y: 500", sStat)
                   ' 500750 is the mean of X, (500000 + 501500) / 2, not the mean of the values,
                   ' which is 192 / 12 = 16.
                   Assert.Contains("Average        : 500750", sStat)
                   ' Grouping the value list in threes, the sum is 3 + 33 + 63 + 93 = 192 and the
                   ' sum of squares is 5 + 365 + 1325 + 2885 = 4580.
                   Assert.Contains("Sum            : 192", sStat)
                   Assert.Contains("Sum of squares : 4580", sStat)
                   Assert.Contains("Maximum        : 32", sStat)
                   ' The population form is used: sqrt(4580 / 12 − 16²) = sqrt(381.67 − 256) ≈
                   ' 11.21, read from the stored properties rather than from the file.
                   Assert.Equal(Math.Sqrt(4580 / 12 - 16 * 16), Properties.Value.StdDev, 9)
                   ' Each percentile line is a three-digit percentage followed by a value: the 1st
                   ' is the minimum 0, the 50th is 12 (the sixth of the twelve sorted values), and
                   ' the 100th is the maximum 32.
                   Assert.Contains("001 0", sStat)
                   Assert.Contains("050 12", sStat)
                   Assert.Contains("100 32", sStat)
               End Sub)
    End Sub

    <Fact>
    Public Sub Output_OpensTheStatisticsFileOfTheInput()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), sDir & "/grid.kml", 4, 3)
                   ' Marking input and output as defined and refreshing the menu enables the
                   ' Output item; PerformClick does nothing on a disabled item.
                   InputDefined.bInputOutput = True
                   GEPlot.modGEPlot.EnableDisableMenu()
                   Menu.tsmiOutput.PerformClick()
                   ' Before any read there is no grid_stat.txt, so the message names the path
                   ' expected beside the input, joined with a backslash.
                   Assert.StartsWith("Unable to load the statistics file" & vbCrLf & sDir & "\grid_stat.txt", Ui.Messages.Single())

                   ' Reading writes the statistics file, so the same click then finds it.
                   Assert.True(bPreLoadData(Menu.pgbProgress, Menu.lblStatus))
                   Ui.Messages.Clear()
                   Menu.tsmiOutput.PerformClick()
                   ' Found, and handed to the program that opens it (none here)
                   Assert.DoesNotContain(Ui.Messages, Function(m) m.StartsWith("Unable to load"))
               End Sub)
    End Sub

    ''' <summary>
    ''' Easting 500000 lies on the central meridian, 9° for zone 32 and 15° for zone 33; letter G is
    ''' in the southern hemisphere, where the same northing gives the mirrored latitude.
    ''' </summary>
    <Theory>
    <InlineData("32 T", 500000.0, 5000000.0, 45.1535, 9.0)>
    <InlineData("33 G", 500000.0, 5000000.0, -45.1535, 15.0)>
    Public Sub UTMtoLL_GivesLatitudeAndLongitude(ByVal sZone As String, ByVal dEasting As Double, ByVal dNorthing As Double,
                                                  ByVal dLatitude As Double, ByVal dLongitude As Double)
        Dim dLat, dLon As Double
        GEPlot.modUTM.UTMtoLL(22, dNorthing, dEasting, sZone, dLat, dLon)
        Assert.Equal(dLatitude, dLat, 4)
        Assert.Equal(dLongitude, dLon, 4)
    End Sub

    <Fact>
    Public Sub Contours_GiveOnePlacemarkPerLevelWithSegments()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), sDir & "/grid.kml", 4, 3)
                   ' Four limits give three levels starting at 5, 15 and 100; the grid's values
                   ' run from 0 to 32, so 100 is never crossed.
                   SetLevels(5, 15, 100, 200)
                   ' Turning bNoView off makes the output carry a LookAt view at the given
                   ' longitude.
                   Lookat.bNoView = False
                   Lookat.Longitude = 9.01
                   ' DrawDomain adds the grid's border as one more placemark, whose coordinates
                   ' are written last.
                   Domain.DrawDomain = True

                   Create()

                   Dim sKml As String = File.ReadAllText(sDir & "/grid.kml")
                   Assert.True(bCreated)
                   ' Well-formed, gx prefix declared
                   Call New Xml.XmlDocument().LoadXml(sKml)
                   ' Levels 5 and 15, and the domain border; no line at 100
                   Assert.Equal(3, Count(sKml, "<Placemark>"))
                   Assert.Contains("<name>5</name>", sKml)
                   Assert.Contains("<name>15</name>", sKml)
                   Assert.Contains("<longitude>9.01</longitude>", sKml)
                   Dim oCoordinates As List(Of String) = KmlCoordinates(sKml)
                   ' Level 5 crosses the bottom edge between 0 and 10, half way
                   Assert.True(HasPoint(oCoordinates, LonLat(500250, 5000000)))
                   ' Level 15 crosses the top edge between 12 and 22, three tenths of the way
                   Assert.True(HasPoint(oCoordinates, LonLat(500650, 5001000)))
                   ' The domain border, closed
                   Assert.Equal(5, oCoordinates.Last().Split(" "c).Length)
                   ' The border passes through the four corners and returns to the first, giving
                   ' five points; one of them is the far corner (501500, 5001000).
                   Assert.True(HasPoint({oCoordinates.Last()}.ToList(), LonLat(501500, 5001000)))
               End Sub)
    End Sub

    <Fact>
    Public Sub Contours_WithNoSegment_GiveTheMessageAndNoFile()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), sDir & "/grid.kml", 4, 3)
                   ' Both limits lie above the maximum value 32, so no segment is found.
                   SetLevels(100, 200)

                   Create()

                   Assert.Equal("There are no contours for the specified levels.", Ui.Messages.Single())
                   Assert.False(File.Exists(sDir & "/grid.kml"))
                   Assert.False(bCreated)
               End Sub)
    End Sub

    ''' <summary>
    ''' With GreaterEqual a value joins the level [low, high), otherwise (low, high]. The first
    ''' level therefore gets 0, 1, 2 or else 1, 2, 10, and the last gets 30, 31, 32 or only 31, 32.
    ''' </summary>
    <Theory>
    <InlineData(True, 3, 3)>
    <InlineData(False, 3, 2)>
    Public Sub Grids_PutEachCellInTheLevelOfItsValue(ByVal bGreaterEqual As Boolean, ByVal iFirst As Integer, ByVal iLast As Integer)
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), sDir & "/grid.kml", 4, 3)
                   Options.PlotType = PlotType.Grids.ToString
                   Options.GreaterEqual = bGreaterEqual
                   SetLevels(0, 10, 20, 30, 40)
                   ' Only the fourth level has a height, and the second has a Nothing caption,
                   ' which must still leave well-formed XML.
                   Levels(3).Height = 100
                   Levels(1).Caption = Nothing
                   Domain.DrawDomain = True

                   Create()

                   Dim sKml As String = File.ReadAllText(sDir & "/grid.kml")
                   Call New Xml.XmlDocument().LoadXml(sKml)
                   ' Each level's section starts with a "Begin Level" comment; Skip(1) drops the
                   ' text before the first one.
                   Dim sLevels() As String = sKml.Split({"<!-- Begin Level"}, StringSplitOptions.None).Skip(1).ToArray()
                   Assert.Equal(4, sLevels.Length)
                   Assert.Equal(iFirst, Count(sLevels(0), "<Polygon>"))
                   Assert.Equal(iLast, Count(sLevels(3), "<Polygon>"))
                   ' Only the level with a height is extruded
                   Assert.Equal(0, Count(sLevels(2), "<extrude>1</extrude>"))
                   Assert.Equal(iLast, Count(sLevels(3), "<extrude>1</extrude>"))
               End Sub)
    End Sub

    ''' <summary>
    ''' With LowerLeft the node is the cell's lower-left corner, so the first cell has a point at
    ''' the node itself. Otherwise the node is the cell's centre, and the corner lies half a step,
    ''' 250 m, lower and to the left: (499750, 4999750).
    ''' </summary>
    <Theory>
    <InlineData(True, "UTM_metric", 500000.0, 5000000.0)>
    <InlineData(False, "UTM_metric", 499750.0, 4999750.0)>
    <InlineData(True, "Non_UTM_metric", 500000.0, 5000000.0)>
    <InlineData(True, "Lon_Lat", 9.0, 45.0)>
    Public Sub Grids_PlaceTheCellsByCoordinatesTypeAndCorner(ByVal bLowerLeft As Boolean, ByVal sType As String, ByVal dX As Double, ByVal dY As Double)
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Select Case sType
                       Case "Non_UTM_metric"
                           ' Local coordinates from (1000, 2000), which lies at (500000, 5000000)
                           Configure(WriteGrid(sDir & "/grid.txt", 4, 3, x0:=1000, y0:=2000), sDir & "/grid.kml", 4, 3)
                           ' The offset from the user reference to the UTM reference, 500000 −
                           ' 1000 and 5000000 − 2000, moves the local grid onto the metric one, so
                           ' the expected corner is the same.
                           Coordinates.ReferenceUserX = 1000
                           Coordinates.ReferenceUserY = 2000
                           Coordinates.ReferenceUTMX = 500000
                           Coordinates.ReferenceUTMY = 5000000
                       Case "Lon_Lat"
                           ' Lon_Lat nodes are in degrees, 9 to 9.03 and 45 to 45.02 in steps of
                           ' 0.01, with the grid size in degrees too.
                           Configure(WriteGrid(sDir & "/grid.txt", 4, 3, x0:=9, y0:=45, dStep:=0.01), sDir & "/grid.kml", 4, 3)
                           Coordinates.XGridSize = 0.01
                           Coordinates.YGridSize = 0.01
                       Case Else
                           Configure(WriteGrid(sDir & "/grid.txt", 4, 3), sDir & "/grid.kml", 4, 3)
                   End Select
                   Coordinates.CoordinatesType = sType
                   Options.PlotType = PlotType.Grids.ToString
                   Options.LowerLeft = bLowerLeft
                   ' The single level from −1 to 5 holds the values 0, 1 and 2 of the nodes with X
                   ' index 0, and the check expects the first polygon written to be that of node
                   ' (0, 0).
                   SetLevels(-1, 5)

                   Create()

                   Dim sFirst As String = KmlCoordinates(File.ReadAllText(sDir & "/grid.kml")).First()
                   ' Lon_Lat coordinates go into the KML unconverted, so only the metric cases
                   ' pass through LonLat.
                   Dim dExpected() As Double = If(sType = "Lon_Lat", {dX, dY}, LonLat(dX, dY))
                   Assert.True(HasPoint({sFirst}.ToList(), dExpected), sFirst)
               End Sub)
    End Sub

    <Fact>
    Public Sub Legend_IsABitmapBesideTheOutputThatTheKmlShows()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), sDir & "/grid.kml", 4, 3)
                   SetLevels(5, 15, 25)
                   Legend.DrawLegend = True
                   Legend.iLegendTitleLines = 1
                   Legend.LegendTitle = {"Depth"}

                   Create()

                   ' The legend is named after the output with .bmp; loading it from a copy of its
                   ' bytes keeps the Bitmap from holding the file open.
                   Using oLegend As New Drawing.Bitmap(New MemoryStream(File.ReadAllBytes(sDir & "/grid.bmp")))
                       Assert.True(oLegend.Width > 50 And oLegend.Height > 60)
                       ' The square of the first level is drawn in its line colour (red)
                       Dim bRed As Boolean = False
                       For x As Integer = 0 To oLegend.Width - 1
                           For y As Integer = 0 To oLegend.Height - 1
                               Dim c As Drawing.Color = oLegend.GetPixel(x, y)
                               If c.R > 200 And c.G < 50 And c.B < 50 Then bRed = True
                           Next
                       Next
                       Assert.True(bRed)
                   End Using
                   ' The loose KML links the legend by its full path, with a backslash before the
                   ' file name.
                   Assert.Contains("<href>" & sDir & "\grid.bmp</href>", File.ReadAllText(sDir & "/grid.kml"))
               End Sub)
    End Sub

    <Fact>
    Public Sub Kmz_HoldsTheKmlAndTheLegend()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   ' A .kmz output name makes KMZ() pack the KML and the legend into one zip
                   ' archive.
                   Configure(WriteGrid(sDir & "/grid.txt", 4, 3), sDir & "/grid.kmz", 4, 3)
                   SetLevels(5, 15)
                   Legend.DrawLegend = True

                   Create()

                   Using oZip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(sDir & "/grid.kmz")
                       ' Names are sorted so that the entry order in the archive does not matter.
                       Assert.Equal({"grid.bmp", "grid.kml"}, oZip.EntryFileNames.OrderBy(Function(n) n).ToArray())
                       Using oKml As New StreamReader(oZip("grid.kml").OpenReader())
                           ' Inside the archive the legend is linked by its bare name, relative to
                           ' the KMZ.
                           Assert.Contains("<href>grid.bmp</href>", oKml.ReadToEnd())
                       End Using
                   End Using
                   ' Once packed, the loose KML and BMP no longer exist beside the output.
                   Assert.False(File.Exists(sDir & "/grid.kml"))
                   Assert.False(File.Exists(sDir & "/grid.bmp"))
                   Assert.True(bCreated)
               End Sub)
    End Sub

    <Fact>
    Public Sub Batch_PlotsEveryFileOfTheInputFolder()
        Ui.Run(Sub()
                   Dim sIn As String = NewFolder()
                   Dim sOut As String = NewFolder()
                   ' The two grids have the same shape, the second 100 km further south; the .csv
                   ' must be skipped because only files with the input's extension, .txt, are
                   ' plotted.
                   WriteGrid(sIn & "/north.txt", 4, 3)
                   WriteGrid(sIn & "/south.txt", 4, 3, y0:=4900000)
                   File.WriteAllText(sIn & "/notes.csv", "not a grid")
                   ' In batch mode the output name only supplies the folder; each plot and its
                   ' title are named after its input.
                   Configure(sIn & "/north.txt", sOut & "/any.kml", 4, 3)
                   Files.bBatch = True
                   SetLevels(5, 15)

                   Create()

                   Assert.Equal({"north.kml", "south.kml"}, Directory.GetFiles(sOut).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n).ToArray())
                   Assert.Contains("<name>south</name>", File.ReadAllText(sOut & "/south.kml"))
                   ' A level-5 crossing at northing 4900000 shows that the second file was read
                   ' afresh rather than reusing the first file's data.
                   Assert.True(HasPoint(KmlCoordinates(File.ReadAllText(sOut & "/south.kml")), LonLat(500250, 4900000)))
               End Sub)
    End Sub

End Class
