' Writes a KML document that draws gridded values as coloured square cells, grouped into value
' bands, for viewing in Google Earth. Callers fill the instance through write-only properties and
' then call WriteKML. WriteKML opens the output file and calls the private writers in document
' order: header and description, optional logo and legend overlays, one style per band, optional
' view, one placemark per band, optional domain outline, and closing tags. Every writer shares the
' VB file number opened by WriteKML and reads the fields set beforehand. The style ids written by
' WriteStyles must match the styleUrl references written by WriteGrids and WriteDomain.
Option Explicit On

Imports melnetor
Imports Microsoft.VisualBasic.FileSystem

Friend Class clsKML_Grids

  Private m_sFile As String
  Private m_sTitle As String
  Private m_sDescription As String
  Private m_sLegendURL As String
  Private m_dXOverlay As Double
  Private m_dYOverlay As Double
  Private m_dXScreen As Double
  Private m_dYScreen As Double
  Private m_sLogoURL As String
  ''' <summary>
  ''' Number of value bands. Every per-band array below is read at indexes 0 to m_iLevels-1, so each
  ''' must hold at least that many elements.
  ''' </summary>
  Private m_iLevels As Short
  ''' <summary>
  ''' Lower and upper limit of each band; which end is inclusive depends on m_bGreaterEqual (see
  ''' WriteGrids).
  ''' </summary>
  Private m_dLevelsMin() As Double
  Private m_dLevelsMax() As Double
  Private m_lFillColors() As System.Drawing.Color
  Private m_lLineColors() As System.Drawing.Color
  ''' <summary>
  ''' Per-band fill opacity. WriteStyles multiplies it by 2.54 and writes it as hex alpha, so 100
  ''' gives 254 ("FE"); values above 100 give three hex digits.
  ''' </summary>
  Private m_iOpacity() As Byte
  Private m_iLineWidth() As Byte
  ''' <summary>
  ''' Per-band altitude written into every vertex of that band's cells; a value above zero also
  ''' makes the cells extruded.
  ''' </summary>
  Private m_dHeight() As Double
  ''' <summary>
  ''' Optional per-band labels; a blank entry makes the band's name and balloon fall back to "min -
  ''' max".
  ''' </summary>
  Private m_sCaption() As String
  Private m_bFill As Boolean
  Private m_bOutline As Boolean
  Private m_bTessellate As Boolean
  Private m_bUseView As Boolean
  ''' <summary>
  ''' Number of cell records; the X, Y and value arrays are read at indexes 0 to m_lRecords-1.
  ''' </summary>
  Private m_lRecords As Integer
  ''' <summary>
  ''' Each point is the lower-left (south-west) corner of its cell: UTM easting/northing before the
  ''' offsets are removed, or degrees when m_bLonLat is set.
  ''' </summary>
  Private m_dXCoordinates() As Double
  Private m_dYCoordinates() As Double
  Private m_dValues() As Double
  Private m_dGridSizeX As Double        'Size of the grid in meters
  Private m_dGridSizeY As Double        'Size of the grid in meters
  ''' <summary>
  ''' Offsets subtracted from cell coordinates in both modes, but from the domain bounds only in UTM
  ''' mode.
  ''' </summary>
  Private m_dDX2UTM As Double, m_dDY2UTM As Double
  Private m_iUTMZone As Short
  Private m_sUTMZoneLetter As Char
  ''' <summary>
  ''' When True, X is taken as longitude and Y as latitude, and no UTM conversion is done.
  ''' </summary>
  Private m_bLonLat As Boolean
  Private m_dCentreLon As Double
  Private m_dCentreLat As Double
  Private m_dAltitude As Double
  Private m_dRange As Double
  Private m_dTilt As Double
  Private m_dHeading As Double
  Private m_sAltitudeMode As String
  Private m_bDrawDomain As Boolean
  Private m_iDomainLineWidth As Short
  Private m_lDomainLineColor As System.Drawing.Color
  ''' <summary>
  ''' Domain bounds. In UTM mode WriteDomain shifts these fields in place, so they hold shifted
  ''' values after WriteKML; set them again before writing another file.
  ''' </summary>
  Private m_dX_Min As Double, m_dY_Min As Double, m_dX_Max As Double, m_dY_Max As Double

  ''' <summary>
  ''' Free text used only in the document description built by sCreateDescription, copied as given.
  ''' </summary>
  Private m_DateTime As String
  Private m_InputFile As String
  Private m_MinValue As String
  Private m_MaxValue As String
  Private m_SizeX As String
  Private m_SizeY As String
  Private m_PointsX As String
  Private m_PointsY As String

  ''' <summary>
  ''' Chooses the inclusive band limit: True gives min &lt;= v &lt; max, False gives min &lt; v
  ''' &lt;= max.
  ''' </summary>
  Private m_bGreaterEqual As Boolean

  ''' <summary>
  ''' Read through String.Trim in sCreateBalloonDescriptionGrids, so these must be assigned (an
  ''' empty string is enough) before WriteKML runs.
  ''' </summary>
  Private m_VariableObject As String
  Private m_VariableName As String
  Private m_VariableUnits As String

#Region "Proprieta'"


  ''' <summary>
  ''' Every property here is a write-only setter storing into a field that WriteKML reads later; no
  ''' value is validated at assignment.
  ''' </summary>
  Public WriteOnly Property VariableObject() As String
    Set(ByVal Value As String)
      m_VariableObject = Value
    End Set
  End Property

  Public WriteOnly Property VariableName() As String
    Set(ByVal Value As String)
      m_VariableName = Value
    End Set
  End Property

  Public WriteOnly Property VariableUnits() As String
    Set(ByVal Value As String)
      m_VariableUnits = Value
    End Set
  End Property

  Public WriteOnly Property DateTime() As String
    Set(ByVal Value As String)
      m_DateTime = Value
    End Set
  End Property

  Public WriteOnly Property InputFile() As String
    Set(ByVal Value As String)
      m_InputFile = Value
    End Set
  End Property

  Public WriteOnly Property MinValue() As String
    Set(ByVal Value As String)
      m_MinValue = Value
    End Set
  End Property

  Public WriteOnly Property MaxValue() As String
    Set(ByVal Value As String)
      m_MaxValue = Value
    End Set
  End Property

  Public WriteOnly Property SizeX() As String
    Set(ByVal Value As String)
      m_SizeX = Value
    End Set
  End Property

  Public WriteOnly Property SizeY() As String
    Set(ByVal Value As String)
      m_SizeY = Value
    End Set
  End Property

  Public WriteOnly Property PointsX() As String
    Set(ByVal Value As String)
      m_PointsX = Value
    End Set
  End Property

  Public WriteOnly Property PointsY() As String
    Set(ByVal Value As String)
      m_PointsY = Value
    End Set
  End Property

  Public WriteOnly Property bLonLat() As Boolean
    Set(ByVal Value As Boolean)
      m_bLonLat = Value
    End Set
  End Property

  ''' <summary>
  ''' The bounds also appear in the document description. WriteHeaders runs before WriteDomain, so
  ''' the description shows them before the UTM offsets are removed.
  ''' </summary>
  Public WriteOnly Property dXMin() As Double
    Set(ByVal Value As Double)
      m_dX_Min = Value
    End Set
  End Property

  Public WriteOnly Property dYMin() As Double
    Set(ByVal Value As Double)
      m_dY_Min = Value
    End Set
  End Property

  Public WriteOnly Property dXMax() As Double
    Set(ByVal Value As Double)
      m_dX_Max = Value
    End Set
  End Property

  Public WriteOnly Property dYMax() As Double
    Set(ByVal Value As Double)
      m_dY_Max = Value
    End Set
  End Property

  Public WriteOnly Property bDrawDomain() As Boolean
    Set(ByVal Value As Boolean)
      m_bDrawDomain = Value
    End Set
  End Property

  Public WriteOnly Property bGreaterEqual() As Boolean
    Set(ByVal Value As Boolean)
      m_bGreaterEqual = Value
    End Set
  End Property

  Public WriteOnly Property iDomainLineWidth() As Short
    Set(ByVal Value As Short)
      m_iDomainLineWidth = Value
    End Set
  End Property

  Public WriteOnly Property lDomainLineColor() As System.Drawing.Color
    Set(ByVal Value As System.Drawing.Color)
      m_lDomainLineColor = Value
    End Set
  End Property

  Public WriteOnly Property sLogoURL() As String
    Set(ByVal Value As String)
      m_sLogoURL = Value
    End Set
  End Property

  Public WriteOnly Property sLegendURL() As String
    Set(ByVal Value As String)
      m_sLegendURL = Value
    End Set
  End Property

  ''' <summary>
  ''' overlayXY is the point on the legend image and screenXY the screen point it is pinned to; both
  ''' are written as fractions with two decimals.
  ''' </summary>
  Public WriteOnly Property dXOverlay() As Double
    Set(ByVal Value As Double)
      m_dXOverlay = Value
    End Set
  End Property

  Public WriteOnly Property dYOverlay() As Double
    Set(ByVal Value As Double)
      m_dYOverlay = Value
    End Set
  End Property

  Public WriteOnly Property dXScreen() As Double
    Set(ByVal Value As Double)
      m_dXScreen = Value
    End Set
  End Property

  Public WriteOnly Property dYScreen() As Double
    Set(ByVal Value As Double)
      m_dYScreen = Value
    End Set
  End Property

  ''' <summary>
  ''' WriteKML opens this path with OpenMode.Output, which replaces any existing file of that name.
  ''' </summary>
  Public WriteOnly Property sKMLFile() As String
    Set(ByVal Value As String)
      m_sFile = Value
    End Set
  End Property

  Public WriteOnly Property sTitle() As String
    Set(ByVal Value As String)
      m_sTitle = Value
    End Set
  End Property

  Public WriteOnly Property sDescription() As String
    Set(ByVal Value As String)
      m_sDescription = Value
    End Set
  End Property

  Public WriteOnly Property iLevels() As Short
    Set(ByVal Value As Short)
      m_iLevels = Value
    End Set
  End Property

  ''' <summary>
  ''' Array setters store the caller's array reference, so later changes to that array are seen by
  ''' WriteKML.
  ''' </summary>
  Public WriteOnly Property rLevelsMin() As Double()
    Set(ByVal Value() As Double)
      m_dLevelsMin = Value
    End Set
  End Property

  Public WriteOnly Property rLevelsMax() As Double()
    Set(ByVal Value() As Double)
      m_dLevelsMax = Value
    End Set
  End Property

  Public WriteOnly Property lLineColors() As System.Drawing.Color()
    Set(ByVal Value() As System.Drawing.Color)
      m_lLineColors = Value
    End Set
  End Property

  Public WriteOnly Property lFillColors() As System.Drawing.Color()
    Set(ByVal Value() As System.Drawing.Color)
      m_lFillColors = Value
    End Set
  End Property

  Public WriteOnly Property iOpacities() As Byte()
    Set(ByVal Value() As Byte)
      m_iOpacity = Value
    End Set
  End Property

  Public WriteOnly Property iLineWidths() As Byte()
    Set(ByVal Value() As Byte)
      m_iLineWidth = Value
    End Set
  End Property

  Public WriteOnly Property dHeights() As Double()
    Set(ByVal Value() As Double)
      m_dHeight = Value
    End Set
  End Property

  Public WriteOnly Property sCaptions() As String()
    Set(ByVal Value() As String)
      m_sCaption = Value
    End Set
  End Property

  Public WriteOnly Property bFillPolygons() As Boolean
    Set(ByVal Value As Boolean)
      m_bFill = Value
    End Set
  End Property

  Public WriteOnly Property bOutlinePolygons() As Boolean
    Set(ByVal Value As Boolean)
      m_bOutline = Value
    End Set
  End Property

  Public WriteOnly Property bTessellate() As Boolean
    Set(ByVal Value As Boolean)
      m_bTessellate = Value
    End Set
  End Property

  Public WriteOnly Property bUseView() As Boolean
    Set(ByVal Value As Boolean)
      m_bUseView = Value
    End Set
  End Property

  Public WriteOnly Property lRecords() As Integer
    Set(ByVal Value As Integer)
      m_lRecords = Value
    End Set
  End Property

  Public WriteOnly Property rX_Coordinates() As Double()
    Set(ByVal Value() As Double)
      m_dXCoordinates = Value
    End Set
  End Property

  Public WriteOnly Property rY_Coordinates() As Double()
    Set(ByVal Value() As Double)
      m_dYCoordinates = Value
    End Set
  End Property

  Public WriteOnly Property rValues() As Double()
    Set(ByVal Value() As Double)
      m_dValues = Value
    End Set
  End Property

  ''' <summary>
  ''' Added to a cell's corner to get the opposite corner, in the same units as the coordinates:
  ''' metres in UTM mode, degrees in lon/lat mode.
  ''' </summary>
  Public WriteOnly Property dGridSizeX() As Double
    Set(ByVal Value As Double)
      m_dGridSizeX = Value
    End Set
  End Property

  Public WriteOnly Property dGridSizeY() As Double
    Set(ByVal Value As Double)
      m_dGridSizeY = Value
    End Set
  End Property

  ''' <summary>
  ''' Joined with the zone letter as "number letter" for UTMtoLL; zone 32 with letter 'T' gives "32
  ''' T".
  ''' </summary>
  Public WriteOnly Property iUTMZone() As Short
    Set(ByVal Value As Short)
      m_iUTMZone = Value
    End Set
  End Property

  Public WriteOnly Property sUTMZoneLetter() As Char
    Set(ByVal Value As Char)
      m_sUTMZoneLetter = Value
    End Set
  End Property

  Public WriteOnly Property dDX2UTM() As Double
    Set(ByVal Value As Double)
      m_dDX2UTM = Value
    End Set
  End Property

  Public WriteOnly Property dDY2UTM() As Double
    Set(ByVal Value As Double)
      m_dDY2UTM = Value
    End Set
  End Property

  Public WriteOnly Property dCentreLon() As Double
    Set(ByVal Value As Double)
      m_dCentreLon = Value
    End Set
  End Property

  Public WriteOnly Property dCentreLat() As Double
    Set(ByVal Value As Double)
      m_dCentreLat = Value
    End Set
  End Property

  Public WriteOnly Property dRange() As Double
    Set(ByVal Value As Double)
      m_dRange = Value
    End Set
  End Property

  Public WriteOnly Property dAltitude() As Double
    Set(ByVal Value As Double)
      m_dAltitude = Value
    End Set
  End Property

  Public WriteOnly Property dTilt() As Double
    Set(ByVal Value As Double)
      m_dTilt = Value
    End Set
  End Property

  Public WriteOnly Property dHeading() As Double
    Set(ByVal Value As Double)
      m_dHeading = Value
    End Set
  End Property

  ''' <summary>
  ''' Written verbatim into every cell polygon and the domain line, so it must be a KML altitude
  ''' mode keyword.
  ''' </summary>
  Public WriteOnly Property sAltitudeMode() As String
    Set(ByVal Value As String)
      m_sAltitudeMode = Value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Writes the whole document in one pass. The file handle is closed by WriteClosure on success,
  ''' or by the Catch block before the error is rethrown.
  ''' </summary>
  Public Sub WriteKML()

    Dim iFn As Integer

    'Gets a free file handler
    iFn = FreeFile()

    'Open the output file
    FileOpen(iFn, m_sFile, OpenMode.Output)
    ' The file is opened before the Try, so a failure to open reaches the caller with no handle
    ' left to close.
    Try

      ' -------------------------------------------------------------------------
      '   Writes the file headers
      ' -------------------------------------------------------------------------

      'Writes the overall document headers and metadata
      WriteHeaders(iFn)

      ' -------------------------------------------------------------------------
      '   Writes the screen logo if required
      ' -------------------------------------------------------------------------

      If Trim$(m_sLogoURL) <> vbNullString Then
        WriteLogo(iFn)
      End If

      ' -------------------------------------------------------------------------
      '   Writes the legend if required
      ' -------------------------------------------------------------------------

      If Trim$(m_sLegendURL) <> vbNullString Then
        WriteOverlay(iFn)
      End If

      ' -------------------------------------------------------------------------
      '   Writes the individual levels STYLE definitions
      ' -------------------------------------------------------------------------

      WriteStyles(iFn)

      ' -------------------------------------------------------------------------
      '   Writes a "look-at" element to determine the view when the file will be
      '   loaded in Google Earth
      ' -------------------------------------------------------------------------

      If m_bUseView = True Then
        WriteLookAt(iFn)
      End If

      ' -------------------------------------------------------------------------
      '   Writes the actual geometric elements
      ' -------------------------------------------------------------------------

      WriteGrids(iFn)

      ' -------------------------------------------------------------------------
      '   Writes the domain
      ' -------------------------------------------------------------------------

      If m_bDrawDomain = True Then
        WriteDomain(iFn)
      End If

      ' -------------------------------------------------------------------------
      '   Writes the footer
      ' -------------------------------------------------------------------------

      WriteClosure(iFn)

    Catch ex As Exception
      ' The file is closed before the error reaches the caller, so it is not left open.
      FileClose(iFn)
      Throw
    End Try

  End Sub

  ''' <summary>
  ''' Str$ always uses a period as the decimal separator and puts a leading space before
  ''' non-negative numbers, which Trim$ removes: 12.5 gives " 12.5", then "12.5".
  ''' </summary>
  Private Sub WriteLookAt(ByVal iFn As Integer)

    ' -------------------------------------------------------------------------
    '   Writes the point of view
    ' -------------------------------------------------------------------------

    PrintLine(iFn, "  <!-- Begin Positioning and View -->")
    PrintLine(iFn, "  <LookAt>")
    PrintLine(iFn, "    <longitude>" & Trim$(Str$(m_dCentreLon)) & "</longitude>")
    PrintLine(iFn, "    <latitude>" & Trim$(Str$(m_dCentreLat)) & "</latitude>")
    PrintLine(iFn, "    <altitude>" & Trim$(Str$(m_dAltitude)) & "</altitude>")
    PrintLine(iFn, "    <range>" & Trim$(Str$(m_dRange)) & "</range>")
    PrintLine(iFn, "    <tilt>" & Trim$(Str$(m_dTilt)) & "</tilt>")
    PrintLine(iFn, "    <heading>" & Trim$(Str$(m_dHeading)) & "</heading>")
    PrintLine(iFn, "  </LookAt>")
    PrintLine(iFn, "  <!-- End Positioning and View -->")

  End Sub

  ''' <summary>
  ''' Writes one Style per band with id "Lev" plus a two-digit index, then a "domain" style when the
  ''' domain is drawn. Colours are KML aabbggrr strings: alpha first, then the BGR digits from
  ''' sColorToHexBGR.
  ''' </summary>
  Private Sub WriteStyles(ByVal iFn As Integer)

    Dim sFillColor As String, sLineColor As String
    Dim sHexOpacity As String, sStyleId As String, i As Integer

    PrintLine(iFn, "  <!-- Begin Style Definitions -->")

    For i = 0 To m_iLevels - 1

      ' Level 3 gives "Lev03", the same id WriteGrids builds for its styleUrl.
      sStyleId = "Lev" & Format(i, "00")
      PrintLine(iFn, "  <Style id='" & sStyleId & "'>")
      ' Hex$ rounds the product to a whole number: opacity 50 gives 127 ("7F"), and opacity 5
      ' gives 12.7, rounded to 13 ("D").
      sHexOpacity = Hex$(m_iOpacity(i) * 2.54)

      ' Pads to the two digits the alpha byte needs, so "D" becomes "0D".
      If Len(sHexOpacity) = 1 Then
        sHexOpacity = "0" & sHexOpacity
      End If

      ' Lines are always fully opaque ("FF"), while the fill carries the band opacity; opacity 50
      ' with fill RGB(255,128,0) gives "7F0080FF".
      sLineColor = "FF" & sColorToHexBGR(m_lLineColors(i))
      sFillColor = sHexOpacity & sColorToHexBGR(m_lFillColors(i))

      ' Outline-only bands draw their outline in the band's fill colour, so each band stays
      ' distinguishable without fill.
      If m_bFill = False And m_bOutline = True Then
        sLineColor = "FF" & sColorToHexBGR(m_lFillColors(i))
      End If

      ' Width is written only with the LineStyle, so m_iLineWidth is read only when outlines are
      ' on.
      If m_bOutline = True Then
        PrintLine(iFn, "    <LineStyle>")
        PrintLine(iFn, "      <color>" & sLineColor & "</color>")
        PrintLine(iFn, "      <width>" & Format(m_iLineWidth(i), "0") & "</width>")
        PrintLine(iFn, "    </LineStyle>")
      End If

      'Always write out the color to prevent problems with balloons
      PrintLine(iFn, "    <PolyStyle>")
      ' When fill and outline are both set or both clear, no fill/outline elements are written and
      ' the KML defaults (both on) apply.
      If m_bFill = True And m_bOutline = False Then
        PrintLine(iFn, "      <fill>1</fill>")
        PrintLine(iFn, "      <outline>0</outline>")
      ElseIf m_bFill = False And m_bOutline = True Then
        PrintLine(iFn, "      <fill>0</fill>")
        PrintLine(iFn, "      <outline>1</outline>")
      End If
      PrintLine(iFn, "      <color>" & sFillColor & "</color>")
      PrintLine(iFn, "    </PolyStyle>")

      'Default balloon style
      PrintLine(iFn, "    <BalloonStyle>")
      PrintLine(iFn, "    <bgColor>")
      PrintLine(iFn, "       ffffffff")
      PrintLine(iFn, "    </bgColor>")
      PrintLine(iFn, "    <text>")
      PrintLine(iFn, "      <![CDATA[<font size='+1' color='#000000'>$[description]</font>]]>")
      PrintLine(iFn, "    </text>")
      PrintLine(iFn, "    </BalloonStyle>")


      PrintLine(iFn, "  </Style>")

    Next i

    ' -----------------------------------------------------------------
    '   Write style for domain lines
    ' -----------------------------------------------------------------
    If m_bDrawDomain = True Then
      ' Written only under the same flag that makes WriteKML call WriteDomain, whose placemark
      ' refers to "#domain".
      sLineColor = "FF" & sColorToHexBGR(m_lDomainLineColor)
      PrintLine(iFn, "  <Style id='domain'>")
      PrintLine(iFn, "    <LineStyle>")
      PrintLine(iFn, "      <color>" & sLineColor & "</color>")
      PrintLine(iFn, "      <width>" & Format(m_iDomainLineWidth, "") & "</width>")
      PrintLine(iFn, "    </LineStyle>")
      PrintLine(iFn, "  </Style>")
    End If

    PrintLine(iFn, "  <!-- End Style Definitions -->")

  End Sub

  Private Sub WriteOverlay(ByVal iFn As Integer)

    ' -------------------------------------------------------------------------
    '   Writes the screen overlay
    ' -------------------------------------------------------------------------

    PrintLine(iFn, "  <!-- Begin Screen Overlay -->")
    PrintLine(iFn, "  <ScreenOverlay id='idLegend'>")
    PrintLine(iFn, "    <name>Legend</name>")
    PrintLine(iFn, "    <description>Plot legend</description>")
    PrintLine(iFn, "    <Icon>")
    PrintLine(iFn, "      <href>" & m_sLegendURL & "</href>")
    PrintLine(iFn, "    </Icon>")
    ' ToString("f2") keeps two decimals, so 0.5 is written as "0.50".
    PrintLine(iFn, "    <overlayXY x='" & m_dXOverlay.ToString("f2") & "' y='" & m_dYOverlay.ToString("f2") & "' xunits='fraction' yunits='fraction'/>")
    PrintLine(iFn, "    <screenXY x='" & m_dXScreen.ToString("f2") & "' y='" & m_dYScreen.ToString("f2") & "' xunits='fraction' yunits='fraction'/>")
    PrintLine(iFn, "    <rotation>0</rotation>")
    ' A zero size in pixels keeps the image at its native dimensions.
    PrintLine(iFn, "    <size x='0' y='0' xunits='pixels' yunits='pixels'/>")
    PrintLine(iFn, "  </ScreenOverlay>")

  End Sub

  Private Sub WriteLogo(ByVal iFn As Integer)

    ' -------------------------------------------------------------------------
    '   Writes the screen logo
    ' -------------------------------------------------------------------------

    PrintLine(iFn, "  <!-- Begin Screen Overlay -->")
    ' Fixed anchor: the image point 95% across and 5% up is pinned to the same screen point, so
    ' the logo sits at the lower-right corner.
    PrintLine(iFn, "  <ScreenOverlay id='idLogo'>")
    PrintLine(iFn, "    <name>Logo</name>")
    PrintLine(iFn, "    <description></description>")
    PrintLine(iFn, "    <Icon>")
    PrintLine(iFn, "      <href>" & m_sLogoURL & "</href>")
    PrintLine(iFn, "    </Icon>")
    PrintLine(iFn, "    <overlayXY x='0.95' y='0.05' xunits='fraction' yunits='fraction'/>")
    PrintLine(iFn, "    <screenXY x='0.95' y='0.05' xunits='fraction' yunits='fraction'/>")
    PrintLine(iFn, "    <rotation>0</rotation>")
    PrintLine(iFn, "    <size x='0' y='0' xunits='pixels' yunits='pixels'/>")
    PrintLine(iFn, "  </ScreenOverlay>")

  End Sub

  ''' <summary>
  ''' Returns six hex digits in blue-green-red order, the colour part of a KML aabbggrr value;
  ''' callers prepend the alpha. RGB(255,128,0) gives "0080FF".
  ''' </summary>
  Private Function sColorToHexBGR(ByVal lColor As System.Drawing.Color) As String

    Dim r As Byte, g As Byte, b As Byte
    Dim sR As String, sG As String, sB As String

    r = lColor.R
    g = lColor.G
    b = lColor.B

    sR = Hex$(r)
    ' Hex$ drops leading zeros, so channels below 16 are padded: 10 gives "A", then "0A".
    If (r < 16) Then sR = "0" & sR

    sG = Hex$(g)
    If (g < 16) Then sG = "0" & sG

    sB = Hex$(b)
    If (b < 16) Then sB = "0" & sB

    sColorToHexBGR = sB & sG & sR

  End Function

  ''' <summary>
  ''' Opens the kml and Document elements that WriteClosure closes. Title and description are left
  ''' out when blank.
  ''' </summary>
  Private Sub WriteHeaders(ByVal iFn As Integer)

    Dim sDesc As String = sCreateDescription()

    ' ---------------------------------------------------------------------------
    '   Writes the XML and KML headers, document name, open information and
    '   general caption
    ' ---------------------------------------------------------------------------
    PrintLine(iFn, "<?xml version='1.0' encoding='UTF-8'?>")
    ' Besides the KML namespace, this declares the gx extension prefix used by gx:altitudeOffset
    ' in WriteDomain.
    PrintLine(iFn, "<kml xmlns='http://earth.google.com/kml/2.1' xmlns:gx='http://www.google.com/kml/ext/2.2'>")
    PrintLine(iFn, "<Document>")
    ' Makes the document start expanded in the viewer's place list.
    PrintLine(iFn, "<open>1</open>")

    If Trim$(m_sTitle) <> String.Empty Then
      PrintLine(iFn, "<name>" & m_sTitle & "</name>")
    End If

    If Trim$(sDesc) <> String.Empty Then
      PrintLine(iFn, "<description>" & sDesc & "</description>")
    End If

  End Sub

  ''' <summary>
  ''' Chooses one of three results. It returns empty when every field is blank, so WriteHeaders
  ''' writes no description. It returns the trimmed text when only m_sDescription is filled.
  ''' Otherwise it returns an HTML block wrapped in CDATA.
  ''' </summary>
  Private Function sCreateDescription() As String

    If Trim$(m_sDescription) = String.Empty And _
      Trim$(m_DateTime) = String.Empty And _
      Trim$(m_InputFile) = String.Empty And _
      Trim$(m_MinValue) = String.Empty And _
      Trim$(m_MaxValue) = String.Empty Then

      sCreateDescription = String.Empty

    ElseIf Trim$(m_DateTime) = String.Empty And Trim$(m_InputFile) = String.Empty And _
      Trim$(m_MinValue) = String.Empty And Trim$(m_MaxValue) = String.Empty Then

      sCreateDescription = Trim$(m_sDescription)

    Else

      ' The CDATA wrapper lets the HTML tags pass through the XML unescaped; it is closed at the
      ' end of this branch.
      Dim sD As String = "<![CDATA[Click to view the description!<br><br>"

      If Trim$(m_sDescription) <> String.Empty Then
        sD &= m_sDescription & "<br/><br/>"
      End If

      If Trim$(m_DateTime) <> String.Empty Then
        sD &= "Generated at " & m_DateTime & "<br/>"
      End If

      If Trim$(m_InputFile) <> String.Empty Then
        sD &= "Input file: " & m_InputFile & "<br/>"
      End If

      ' The whole statistics block depends only on MinValue; MaxValue, sizes and point counts are
      ' printed even when blank.
      If Trim$(m_MinValue) <> String.Empty Then
        sD &= "Inverval of X coordinates: (" & m_dX_Min.ToString & "," & m_dX_Max.ToString & ")<br/>"
        sD &= "Inverval of Y coordinates: (" & m_dY_Min.ToString & "," & m_dY_Max.ToString & ")<br/>"
        sD &= "Inverval of values: (" & m_MinValue & "," & m_MaxValue & ")<br/>"
        sD &= "Spacing along X: " & m_SizeX & "<br/>"
        sD &= "Spacing along Y: " & m_SizeY & "<br/>"
        sD &= "Points along X: " & m_PointsX & "<br/>"
        sD &= "Points along Y: " & m_PointsY & "<br/>"
      End If

      sD &= "<br/><br/>"

      sD &= "<font size=2>"
      ' The program credit is added only when a logo URL is set, compared here without trimming.
      If m_sLogoURL <> String.Empty Then
        sD &= ProgramInfo.sNome & " - Copyright <a href='http://www.zalronia.example'>Zalronia srl</a>"
      End If
      sD &= "</font>"

      sD &= "]]>"

      sCreateDescription = sD

    End If
  End Function

  ''' <summary>
  ''' Builds the HTML balloon for one band as a CDATA table. Object, variable and units rows appear
  ''' only when non-blank, and the Value row shows the caption or "from - to"; limits 0 and 10 with
  ''' no caption give "0 - 10".
  ''' </summary>
  Private Function sCreateBalloonDescriptionGrids(ByVal dLevelFrom As Double, ByVal dLevelTo As Double, ByVal sCaption As String) As String

    Dim sDesc As String = "<![CDATA[<b>Grids</b><br/><br/>"
    sDesc &= "<table>"
    If m_VariableObject.Trim() <> String.Empty Then
      sDesc &= "<tr><td><b>Object</b></td>"
      sDesc &= "<td>" & m_VariableObject.Trim() & "</td></tr>"
    End If
    If m_VariableName.Trim() <> String.Empty Then
      sDesc &= "<tr><td><b>Variable</b></td>"
      sDesc &= "<td>" & Me.m_VariableName.Trim() & "</td></tr>"
    End If
    If m_VariableUnits.Trim() <> String.Empty Then
      sDesc &= "<tr><td><b>Units</b></td>"
      sDesc &= "<td>" & Me.m_VariableUnits.Trim() & "</td></tr>"
    End If
    ' Trim$ tolerates a Nothing caption, unlike the String.Trim calls above.
    If Trim$(sCaption) = String.Empty Then
      sDesc &= "<tr><td><b>Value</b></td>"
      sDesc &= "<td>" & dLevelFrom.ToString & " - " & dLevelTo.ToString & "</td></tr>"
    Else
      sDesc &= "<tr><td><b>Value</b></td>"
      sDesc &= "<td>" & sCaption.Trim & "</td></tr>"
    End If
    sDesc &= "</table>"
    sDesc &= "<br/><br/><font size=1> <a href='http://www.zalronia.example'>Zalronia srl</a> </font><br/>"
    sDesc &= "]]>"

    Return sDesc

  End Function

  ''' <summary>
  ''' Writes one Placemark per band holding a MultiGeometry of square polygons. Every record is
  ''' tested against every band, so the cost is bands times records; with overlapping bands, a
  ''' record is drawn once in each band that contains it.
  ''' </summary>
  Private Sub WriteGrids(ByVal iFn As Integer)

    Dim dX As Double, dXR As Double, dY As Double, dYR As Double
    Dim dSWLat As Double, dSWLon As Double, dNELat As Double, dNELon As Double
    Dim dNWLat As Double, dNWLon As Double, dSELat As Double, dSELon As Double
    Dim i As Integer, sCoordinates As String
    Dim sName As String = String.Empty, sDescription As String = String.Empty
    Dim sStyleId As String, bVal As Boolean
    Dim sZone As String

    ' Zone string shared by all UTMtoLL calls in this method.
    sZone = m_iUTMZone.ToString + " " + m_sUTMZoneLetter


    ' ---------------------------------------------------------------------
    '   Writes the dataset
    ' ---------------------------------------------------------------------

    For iLev As Integer = 0 To m_iLevels - 1

      ' Processes pending window messages once per band, so the user interface keeps responding
      ' during long writes.
      Application.DoEvents()

      PrintLine(iFn, "  <!-- Begin Level " & Format(iLev, "00") & " -->")

      sStyleId = "Lev" & Format(iLev, "00")

      PrintLine(iFn, "  <Placemark>")

      ' A caption goes into CDATA so any markup in it passes through; without one, the band limits
      ' form the name.
      If Trim$(m_sCaption(iLev)) = String.Empty Then
        sName = m_dLevelsMin(iLev).ToString & " - " & m_dLevelsMax(iLev).ToString
      Else
        sName = "<![CDATA[" & Trim$(m_sCaption(iLev)) & "]]>"
      End If

      sDescription = sCreateBalloonDescriptionGrids(m_dLevelsMin(iLev), m_dLevelsMax(iLev), m_sCaption(iLev))

      PrintLine(iFn, "    <name>" & sName & "</name>")
      PrintLine(iFn, "    <description>" & sDescription & "</description>")
      ' A Snippet with maxLines 0 stops the list view previewing the long HTML description.
      PrintLine(iFn, "    <Snippet maxLines='0'>")
      PrintLine(iFn, "    </Snippet>")
      PrintLine(iFn, "    <styleUrl>#" & sStyleId & "</styleUrl>")
      PrintLine(iFn, "    <MultiGeometry>")

      For i = 0 To m_lRecords - 1

        bVal = False
        ' A value of 10 with bands 0-10 and 10-20 lands in the second band when True and in the
        ' first when False.
        If (m_bGreaterEqual = True) Then
          If m_dValues(i) >= m_dLevelsMin(iLev) And m_dValues(i) < m_dLevelsMax(iLev) Then
            bVal = True
          End If
        Else
          If m_dValues(i) > m_dLevelsMin(iLev) And m_dValues(i) <= m_dLevelsMax(iLev) Then
            bVal = True
          End If
        End If

        If bVal = True Then
          ' Offsets come off first, then the grid size gives the far corner: X 500100, offset 100
          ' and size 50 give 500000 and 500050.
          dX = m_dXCoordinates(i) - m_dDX2UTM
          dY = m_dYCoordinates(i) - m_dDY2UTM

          dXR = dX + m_dGridSizeX
          dYR = dY + m_dGridSizeY

          ' Each corner is converted separately, since a UTM square is not exactly axis-aligned in
          ' degrees; the calls pass Y before X and receive latitude before longitude.
          If m_bLonLat = False Then
            Call UTMtoLL(22, dY, dX, sZone, dSWLat, dSWLon)
            Call UTMtoLL(22, dY, dXR, sZone, dSELat, dSELon)
            Call UTMtoLL(22, dYR, dXR, sZone, dNELat, dNELon)
            Call UTMtoLL(22, dYR, dX, sZone, dNWLat, dNWLon)
          Else
            dSWLon = dX
            dSWLat = dY
            dSELon = dXR
            dSELat = dY
            dNELon = dXR
            dNELat = dYR
            dNWLon = dX
            dNWLat = dYR
          End If

          'In KML the closing vertex has to be identical
          'to the starting one to close the ring
          sCoordinates = dSWLon.ToString & "," & dSWLat.ToString & "," & m_dHeight(iLev).ToString & " "
          ' Vertices run SW, SE, NE, NW and back to SW, each as lon,lat,height using the band's
          ' height, separated by spaces.
          sCoordinates = sCoordinates & dSELon.ToString & "," & dSELat.ToString & "," & m_dHeight(iLev).ToString & " "
          sCoordinates = sCoordinates & dNELon.ToString & "," & dNELat.ToString & "," & m_dHeight(iLev).ToString & " "
          sCoordinates = sCoordinates & dNWLon.ToString & "," & dNWLat.ToString & "," & m_dHeight(iLev).ToString & " "
          sCoordinates = sCoordinates & dSWLon.ToString & "," & dSWLat.ToString & "," & m_dHeight(iLev).ToString & " "

          '----------------------------------------------------------------------------------------------------------------------
          ' Do we have to tessellate ?
          '----------------------------------------------------------------------------------------------------------------------

          PrintLine(iFn, "    <Polygon>")
          ' Extrusion joins raised cells to the ground; at height zero it is left out.
          If m_dHeight(iLev) > 0 Then
            PrintLine(iFn, "      <extrude>1</extrude>")
          End If
          PrintLine(iFn, "      <altitudeMode>" & m_sAltitudeMode & "</altitudeMode>")
          ' Tessellation lets the polygon follow the terrain.
          If m_bTessellate = True Then
            PrintLine(iFn, "      <tessellate>1</tessellate>")
          Else
            PrintLine(iFn, "      <tessellate>0</tessellate>")
          End If
          PrintLine(iFn, "      <outerBoundaryIs>")
          PrintLine(iFn, "        <LinearRing>")
          PrintLine(iFn, "          <coordinates>")
          PrintLine(iFn, "            " & sCoordinates)
          PrintLine(iFn, "          </coordinates>")
          PrintLine(iFn, "        </LinearRing>")
          PrintLine(iFn, "      </outerBoundaryIs>")
          PrintLine(iFn, "    </Polygon>")

        End If

      Next i

      ' Closed even when no record matched, so a band can be an empty placemark.
      PrintLine(iFn, "    </MultiGeometry>")
      PrintLine(iFn, "  </Placemark>")

      PrintLine(iFn, "  <!-- End Level" & Format(iLev, "00") & " -->")

    Next iLev

  End Sub

  ''' <summary>
  ''' Ends the document and releases the handle; no writer may use iFn afterwards.
  ''' </summary>
  Private Sub WriteClosure(ByVal iFn As Integer)

    ' ---------------------------------------------------------------------------
    '   Writes the footer
    ' ---------------------------------------------------------------------------

    PrintLine(iFn, "</Document>")
    PrintLine(iFn, "</kml>")

    FileClose(iFn)

  End Sub

  ''' <summary>
  ''' Draws the domain as one closed LineString at altitude 0, running from corner (min, min)
  ''' through (max, min), (max, max), (min, max) and back.
  ''' </summary>
  Private Sub WriteDomain(ByVal iFn As Integer)

    ' ---------------------------------------------------------------------------
    '   Writes the gridded domain
    ' ---------------------------------------------------------------------------

    Dim dLon1 As Double, dLat1 As Double, dLon2 As Double, dLat2 As Double
    Dim dLon3 As Double, dLat3 As Double, dLon4 As Double, dLat4 As Double
    Dim sQuad As String, sQ As String, sZone As String

    sZone = m_iUTMZone.ToString + " " + m_sUTMZoneLetter

    PrintLine(iFn, "  <!-- Begin Domain -->")
    PrintLine(iFn, "  <Placemark>")
    PrintLine(iFn, "    <name>Domain</name>")
    PrintLine(iFn, "    <styleUrl>#domain</styleUrl>")
    PrintLine(iFn, "    <MultiGeometry>")

    '-------------------------------------------
    '   Gets the corners and writes them out
    '-------------------------------------------

    If m_bLonLat = False Then

      'Gets the coordinates of the corners
      m_dX_Min -= m_dDX2UTM
      ' The shift is stored back into the fields, unlike the cell loop, which works on local
      ' copies.
      m_dY_Min -= m_dDY2UTM

      m_dX_Max -= m_dDX2UTM
      m_dY_Max -= m_dDY2UTM

      ' Corners 1 to 4 are SW, SE, NE and NW, passed northing first like the cell conversions.
      Call UTMtoLL(22, m_dY_Min, m_dX_Min, sZone, dLat1, dLon1)
      Call UTMtoLL(22, m_dY_Min, m_dX_Max, sZone, dLat2, dLon2)
      Call UTMtoLL(22, m_dY_Max, m_dX_Max, sZone, dLat3, dLon3)
      Call UTMtoLL(22, m_dY_Max, m_dX_Min, sZone, dLat4, dLon4)

    Else

      dLon1 = m_dX_Min
      dLat1 = m_dY_Min
      dLon2 = m_dX_Max
      dLat2 = m_dY_Min
      dLon3 = m_dX_Max
      dLat3 = m_dY_Max
      dLon4 = m_dX_Min
      dLat4 = m_dY_Max

    End If

    ' Corner 1 is repeated at the end so the line closes the rectangle.
    sQuad = dLon1.ToString & "," & dLat1.ToString & ",0 "
    sQ = dLon2.ToString & "," & dLat2.ToString & ",0 "
    sQuad &= sQ
    sQ = dLon3.ToString & "," & dLat3.ToString & ",0 "
    sQuad &= sQ
    sQ = dLon4.ToString & "," & dLat4.ToString & ",0 "
    sQuad &= sQ
    sQ = dLon1.ToString & "," & dLat1.ToString & ",0 "
    sQuad &= sQ

    PrintLine(iFn, "      <LineString>")
    PrintLine(iFn, "          <altitudeMode>" & m_sAltitudeMode & "</altitudeMode>")
    ' This gx element relies on the gx prefix declared in WriteHeaders.
    PrintLine(iFn, "          <gx:altitudeOffset>0</gx:altitudeOffset>")
    PrintLine(iFn, "          <extrude>0</extrude>")

    If m_bTessellate = True Then
      PrintLine(iFn, "          <tessellate>1</tessellate>")
    Else
      PrintLine(iFn, "          <tessellate>0</tessellate>")
    End If

    PrintLine(iFn, "          <coordinates>")
    PrintLine(iFn, "            " & sQuad)
    PrintLine(iFn, "          </coordinates>")
    PrintLine(iFn, "      </LineString>")
    PrintLine(iFn, "    </MultiGeometry>")
    PrintLine(iFn, "  </Placemark>")
    PrintLine(iFn, "  <!-- End Domain -->")

  End Sub

End Class
