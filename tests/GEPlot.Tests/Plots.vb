Imports GEPlot.modDichiarazioni
Imports GEPlot.modGEPlot

''' <summary>
''' Settings and input files for the plot tests, and the steps that the Create command runs past
''' its executable-size check.
''' </summary>
Friend Module Plots

    Friend ReadOnly Property Menu() As GEPlot.frmMenu
        Get
            Return GEPlot.My.MyProject.Forms.frmMenu
        End Get
    End Property

    ''' <summary>A new empty folder.</summary>
    Friend Function NewFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "geplot-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>Value at node (ix, iy) of the test grids: 10 ix + iy.</summary>
    Friend Function NodeValue(ByVal ix As Integer, ByVal iy As Integer) As Double
        Return 10 * ix + iy
    End Function

    ''' <summary>
    ''' Writes an nx by ny grid as text columns X, Y, value: X from x0 and Y from y0 by dStep,
    ''' preceded by iHeaders header lines.
    ''' </summary>
    Friend Function WriteGrid(ByVal sFile As String, ByVal nx As Integer, ByVal ny As Integer, _
                              Optional ByVal sSeparator As String = "   ", Optional ByVal bXFastest As Boolean = True, _
                              Optional ByVal iHeaders As Integer = 0, Optional ByVal x0 As Double = 500000, _
                              Optional ByVal y0 As Double = 5000000, Optional ByVal dStep As Double = 500) As String
        Dim oLines As New List(Of String)
        For h As Integer = 1 To iHeaders
            oLines.Add("header line " & h)
        Next
        For a As Integer = 0 To If(bXFastest, ny, nx) - 1
            For b As Integer = 0 To If(bXFastest, nx, ny) - 1
                Dim ix As Integer = If(bXFastest, b, a)
                Dim iy As Integer = If(bXFastest, a, b)
                oLines.Add(" " & (x0 + dStep * ix).ToString() & sSeparator & (y0 + dStep * iy).ToString() & sSeparator & NodeValue(ix, iy).ToString())
            Next
        Next
        File.WriteAllLines(sFile, oLines)
        Return sFile
    End Function

    ''' <summary>Starting settings for a plot of sInput into sOutput, as the dialogs store them.</summary>
    Friend Sub Configure(ByVal sInput As String, ByVal sOutput As String, ByVal nx As Integer, ByVal ny As Integer)
        Initialise()
        Files.InputFile = sInput
        Files.OutputFile = sOutput
        sExtension = Path.GetExtension(sInput).ToLower
        Coordinates.UTMZone = 32
        Coordinates.sUTMZoneLetter = "T"c
        Coordinates.XPoints = nx
        Coordinates.YPoints = ny
        Coordinates.XGridSize = 500
        Coordinates.YGridSize = 500
        PlotInfo.Title = "Test plot"
        Lookat.bNoView = True
    End Sub

    Friend Sub SetLevels(ByVal ParamArray dLimits() As Double)
        iLevels = dLimits.Length - 1
        ReDim Levels(iLevels - 1)
        For i As Integer = 0 To iLevels - 1
            Levels(i).InitialValue = dLimits(i)
            Levels(i).FinalValue = dLimits(i + 1)
            Levels(i).LineWidth = 2
            Levels(i).Opacity = 50
            Levels(i).LineColor.R = 255
            Levels(i).FillColor.B = 255
            Levels(i).Caption = String.Empty
        Next
    End Sub

    ''' <summary>
    ''' The steps of frmMenu.StartCreation past its checks, in its order: read, legend, plot, KMZ;
    ''' in batch mode once for every file of the input folder with the input's extension.
    ''' </summary>
    Friend Sub Create()
        Dim sInputs() As String = {Files.InputFile}
        If Files.bBatch Then
            Files.InputDirectory = Path.GetDirectoryName(Files.InputFile)
            Files.OutputDirectory = Path.GetDirectoryName(Files.OutputFile)
            sInputs = Directory.GetFiles(Files.InputDirectory, "*" & sExtension)
        End If
        bDataAlreadyRead = False
        For Each sInput As String In sInputs
            If Files.bBatch Then
                bDataAlreadyRead = False
                Files.InputFile = sInput
                Files.OutputFile = Files.OutputDirectory & "\" & Path.GetFileNameWithoutExtension(sInput) & ".kml"
                PlotInfo.Title = Path.GetFileNameWithoutExtension(sInput)
            End If
            If Not bDataAlreadyRead Then
                If Not bPreLoadData(Menu.pgbProgress, Menu.lblStatus) Then Exit Sub
            End If
            If Legend.DrawLegend Then PrepareLegend()
            Select Case Options.PlotType
                Case "Contours"
                    If bPrepareContours() Then
                        PlotKML_Contours()
                    Else
                        bCreated = False
                    End If
                Case "Grids"
                    PlotKML_Grids()
            End Select
            KMZ()
        Next
    End Sub

    ''' <summary>Coordinates of every LineString or Polygon of the KML text, in the order written.</summary>
    Friend Function KmlCoordinates(ByVal sKml As String) As List(Of String)
        Return System.Text.RegularExpressions.Regex.Matches(sKml, "<coordinates>\s*([^<]*?)\s*</coordinates>") _
            .Cast(Of System.Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value).ToList()
    End Function

    Friend Function Count(ByVal sText As String, ByVal sWhat As String) As Integer
        Return (sText.Length - sText.Replace(sWhat, "").Length) \ sWhat.Length
    End Function

End Module
