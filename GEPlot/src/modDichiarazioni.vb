' Keeps the whole program state in module-level fields that forms and modules read and write
' directly, with nothing passed between them. Initialise must run first: it sets the program
' information and default settings, and puts String.Empty into string fields that New would leave
' Nothing. Text settings hold enum member names rather than numbers, so renaming a member changes
' the stored text.
Imports System.Globalization

''' <summary>
''' Declarations shared by every form and module: the user settings, the data read from the input
''' file, its statistics and the program information.
''' </summary>
Module modDichiarazioni

    ' Coordinates types, in the order of the list in the Coordinates form
    Public Enum CoordinatesType
        ''' <summary>
        ''' Settings store these by name through ToString, as Initialise does; the underlying
        ''' numbers 0 to 3 follow this declaration order.
        ''' </summary>
        UTM_metric
        UTM_km
        Lon_Lat
        Non_UTM_metric
    End Enum

    ''' <summary>
    ''' Options.PlotType holds one of these names as text, and code that branches on it compares
    ''' strings such as "Contours", so a renamed member no longer matches.
    ''' </summary>
    Public Enum PlotType
        Contours
        Grids
        Points
    End Enum

    Public Enum LegendFormat
        Fixed
        Scientific
    End Enum

    ''' <summary>
    ''' A colour stored one channel at a time.
    ''' </summary>
    Public Structure Colour_str
        ''' <summary>
        ''' Each channel runs from 0 to 255, and New leaves all three at 0.
        ''' </summary>
        Dim R As Byte
        Dim G As Byte
        Dim B As Byte
    End Structure

    Public Structure Files_str
        Dim InputFile As String
        Dim OutputFile As String
        Dim ConfigurationFile As String
        Dim InputDirectory As String
        Dim OutputDirectory As String
        Dim Headers As Integer
        ' The word "Space" stands for a blank
        Dim Separator As String
        ' Excel worksheet and columns, counted from 1
        Dim Sheet As Integer
        Dim ColumnX As Integer
        Dim ColumnY As Integer
        Dim ColumnValues As Integer
        Dim OpenStatistics As Boolean
        ''' <summary>
        ''' When set, Plots.Create in the tests reads every file of the input folder with sExtension
        ''' and names each output after its input.
        ''' </summary>
        Dim bBatch As Boolean
    End Structure

    Public Structure Coordinates_str
        Dim CoordinatesType As String
        Dim UTMZone As Short
        ''' <summary>
        ''' UTMtoLL takes the zone as text such as "32 T" and treats any letter before N as
        ''' southern, which agrees with SouthernHemisphere.
        ''' </summary>
        Dim sUTMZoneLetter As Char
        Dim XGridSize As Double
        Dim YGridSize As Double
        Dim XPoints As Integer
        Dim YPoints As Integer
        Dim ReferenceUserX As Double
        Dim ReferenceUserY As Double
        Dim ReferenceUTMX As Double
        Dim ReferenceUTMY As Double

        ''' <summary>
        ''' The zone letters from C to M lie south of the equator.
        ''' </summary>
        Public ReadOnly Property SouthernHemisphere() As Boolean
            Get
                ' "M" gives True, while "N" and the default "T" give False.
                Return sUTMZoneLetter >= "C"c And sUTMZoneLetter <= "M"c
            End Get
        End Property
    End Structure

    Public Structure Options_str
        Dim PlotType As String
        Dim MultiplicationFactor As Double
        Dim Fill As Boolean
        Dim Outline As Boolean
        Dim Tessellate As Boolean
        Dim LowerLeft As Boolean
        Dim GreaterEqual As Boolean
        Dim PointsIcon As String
        Dim ZField As Integer
    End Structure

    Public Structure Domain_str
        Dim DrawDomain As Boolean
        Dim BorderWidth As Short
        Dim BorderColor As Colour_str
    End Structure

    Public Structure Legend_str
        Dim DrawLegend As Boolean
        Dim Bold As Boolean
        Dim Italics As Boolean
        Dim Underline As Boolean
        Dim TitleColor As Colour_str
        Dim FontFamily As String
        Dim FontSize As Byte
        Dim Format As String
        Dim Decimals As String
        ' Position in pixels on the Legend form
        Dim XLegendPosition As Double
        Dim YLegendPosition As Double
        ' Position as a fraction of the screen
        Dim XOverlay As Double
        Dim YOverlay As Double
        Dim XScreen As Double
        Dim YScreen As Double
        Dim iLegendTitleLines As Short
        ''' <summary>
        ''' Initialise sets this to an empty array rather than Nothing, so its Length is 0 before
        ''' any title is stored.
        ''' </summary>
        Dim LegendTitle() As String
    End Structure

    Public Structure Level_str
        ''' <summary>
        ''' In the tests, SetLevels builds level i from limit i to limit i + 1, so the limits 0, 10
        ''' and 20 give two levels, 0 to 10 and 10 to 20, which share the value 10.
        ''' </summary>
        Dim InitialValue As Double
        Dim FinalValue As Double
        Dim FillColor As Colour_str
        Dim LineColor As Colour_str
        Dim LineWidth As Byte
        Dim Opacity As Byte
        Dim Height As Double
        Dim Caption As String
    End Structure

    Public Structure Lookat_str
        Dim bNoView As Boolean
        Dim Longitude As Double
        Dim Latitude As Double
        Dim Altitude As Double
        Dim Heading As Double
        Dim Range As Double
        Dim Tilt As Double
        Dim AltitudeMode As String
    End Structure

    Public Structure PlotInfo_str
        Dim Title As String
        Dim Description As String
        Dim bWriteDateTime As Boolean
        Dim DateTime As String
        Dim InputFile As String
        Dim DataRange As Boolean
        Dim VariableObject As String
        Dim VariableName As String
        Dim VariableUnits As String
    End Structure

    ' One flag for each settings form, True once its settings are stored
    Public Structure InputDefined_str
        Dim bInputOutput As Boolean
        Dim bPlotType As Boolean
        Dim bCoordinates As Boolean
        Dim bDomain As Boolean
        Dim bLegend As Boolean
        Dim bLevels As Boolean
        Dim bOptions As Boolean
        Dim bTitle As Boolean
        Dim bView As Boolean
    End Structure

    Public Structure Statistics_str
        Dim Min As Double
        Dim Max As Double
        Dim Average As Double
        Dim Sum As Double
        Dim Sum2 As Double
        Dim StdDev As Double
        ''' <summary>
        ''' New leaves this Nothing, and Initialise never touches Properties.
        ''' </summary>
        Dim Percentiles() As Double
    End Structure

    Public Structure Properties_str
        Dim X As Statistics_str
        Dim Y As Statistics_str
        Dim Value As Statistics_str
    End Structure

    Public Structure Data_str
        Dim X As Double
        Dim Y As Double
        Dim Value As Double
    End Structure

    Public Structure ProgramInfo_str
        ' Ends with a backslash
        Dim sApplicationFolder As String
        Dim sNome As String
        Dim sVersione As String
        Dim sUserGuide As String
        Dim sDebugFile As String
    End Structure

    Public Const MAX_LEGEND_TITLE_LINES As Integer = 10

    ''' <summary>
    ''' These are structures, so assigning one to a local variable copies it, and changes made to
    ''' the copy do not reach the shared settings.
    ''' </summary>
    Public Files As Files_str
    Public Coordinates As Coordinates_str
    Public Options As Options_str
    Public Domain As Domain_str
    Public Legend As Legend_str
    ''' <summary>
    ''' Its length is kept in step with iLevels by hand: Initialise sets 0 and an empty array, and
    ''' SetLevels sets both from the limits.
    ''' </summary>
    Public Levels() As Level_str
    Public Lookat As Lookat_str
    Public PlotInfo As PlotInfo_str
    Public InputDefined As InputDefined_str
    Public Properties As Properties_str
    Public Data() As Data_str
    Public ProgramInfo As ProgramInfo_str

    Public iRecords As Integer
    Public iLevels As Integer
    ' Extension of the input file with its leading dot
    Public sExtension As String
    Public oGE As melnetor.GEPlot
    Public iTimeS As Integer
    Public bCreated As Boolean
    Public bEXA As Boolean
    ''' <summary>
    ''' In Plots.Create a True value skips the read step; in batch mode it is set to False for each
    ''' file, so every file is read.
    ''' </summary>
    Public bDataAlreadyRead As Boolean

    ' Contour segments per level, and their end points (x1, y1, x2, y2; level; segment from 1)
    Public lSegments() As Integer
    ''' <summary>
    ''' Conrec_Mod rebuilds this array with its last index running from 0 to the largest segment
    ''' count, leaving index 0 unused. It adds each level's count to lSegments(k) instead of
    ''' assigning it, so lSegments needs one entry per level before the call.
    ''' </summary>
    Public dContourCoordinates(,,) As Double

    ''' <summary>
    ''' "Space" comes first, matching the separator that Initialise stores.
    ''' </summary>
    Public sSeparators() As String = {"Space", ",", ";"}
    ''' <summary>
    ''' Initialise does not set this, so it stays Nothing until other code assigns it.
    ''' </summary>
    Public UserCultureInfo As CultureInfo

    ''' <summary>
    ''' Sets the program information and the starting settings, the same that a configuration file
    ''' without fields would give.
    ''' </summary>
    Public Sub Initialise()

        ' The trailing backslash lets the following lines build paths by plain concatenation.
        ProgramInfo.sApplicationFolder = System.Windows.Forms.Application.StartupPath & "\"
        ProgramInfo.sNome = My.Application.Info.ProductName
        ' The version shown is the date the executable was last written, as zero-padded
        ' year-month-day, not the assembly version.
        ProgramInfo.sVersione = IO.File.GetLastWriteTime(System.Windows.Forms.Application.ExecutablePath).ToString("yyyy-MM-dd")
        ProgramInfo.sUserGuide = ProgramInfo.sApplicationFolder & "README.md"
        ProgramInfo.sDebugFile = ProgramInfo.sApplicationFolder & "GEPlot_debug.log"

        ' New zeroes every field: strings become Nothing, numbers 0 and Booleans False. The
        ' strings are therefore set explicitly, while Headers, Sheet and the column numbers stay
        ' 0.
        Files = New Files_str
        Files.InputFile = String.Empty
        Files.OutputFile = String.Empty
        Files.ConfigurationFile = String.Empty
        Files.InputDirectory = String.Empty
        Files.OutputDirectory = String.Empty
        Files.Separator = "Space"
        sExtension = String.Empty

        Coordinates = New Coordinates_str
        Coordinates.CoordinatesType = CoordinatesType.UTM_metric.ToString
        ' Zone 30 with letter T is a northern zone, since T comes after M.
        Coordinates.UTMZone = 30
        Coordinates.sUTMZoneLetter = "T"c

        Options = New Options_str
        Options.PlotType = PlotType.Contours.ToString
        Options.MultiplicationFactor = 1
        Options.Outline = True
        Options.Tessellate = True
        Options.GreaterEqual = True
        Options.PointsIcon = String.Empty

        Domain = New Domain_str
        Domain.BorderWidth = 1

        Legend = New Legend_str
        Legend.FontFamily = "Courier New"
        Legend.FontSize = 10
        Legend.Format = LegendFormat.Scientific.ToString
        Legend.Decimals = "1"
        ' The X positions stay 0 while both Y positions are 1.
        Legend.YOverlay = 1
        Legend.YScreen = 1
        Legend.LegendTitle = New String() {}

        iLevels = 0
        Levels = New Level_str() {}

        Lookat = New Lookat_str
        ' This is a KML altitude mode name, stored as text.
        Lookat.AltitudeMode = "clampToGround"

        PlotInfo = New PlotInfo_str
        PlotInfo.Title = String.Empty
        PlotInfo.Description = String.Empty
        PlotInfo.DateTime = String.Empty
        PlotInfo.InputFile = String.Empty
        PlotInfo.VariableObject = String.Empty
        PlotInfo.VariableName = String.Empty
        PlotInfo.VariableUnits = String.Empty

        ' All flags start False, so every settings form counts as not yet stored.
        InputDefined = New InputDefined_str
        iRecords = 0
        bCreated = False
        ' Properties, Data, the contour arrays, oGE and UserCultureInfo are not reset here and
        ' keep any earlier values.
        bDataAlreadyRead = False

    End Sub

End Module
