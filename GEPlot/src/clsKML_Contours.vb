''' <summary>
''' Writes a KML document of contour lines from a segment array, with optional logo and legend
''' screen overlays, a camera view and a rectangular domain outline. Callers first assign the
''' write-only properties, which only store values in fields, and then call WriteKML. WriteKML opens
''' the output file and runs the private writers in document order, ending with WriteClosure, which
''' closes the tags and the file. Styles are named LevNN by level index and each contour placemark
''' refers back to them, so the level count, segment counts, colours, widths, captions and values
''' must all describe the same levels. Coordinates are shifted by the DX2UTM/DY2UTM offsets and,
''' unless bLonLat is set, passed to UTMtoLL with the configured zone before being written.
''' </summary>
Friend Class clsKML_Contours

    ''' <summary>
    ''' Third coordinate written after every contour vertex; the domain outline writes a literal 0
    ''' in the same place.
    ''' </summary>
    Private Const m_iHeight As Short = 0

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
    ''' Number of levels; WriteStyles and WriteContours loop from 0 to this value minus 1.
    ''' </summary>
    Private m_iLevels As Integer
    ''' <summary>
    ''' Per-level arrays read by the same level index, so each needs at least m_iLevels entries.
    ''' </summary>
    Private m_dLevels As Double()
    ''' <summary>
    ''' Segment count per level; a count of zero or less skips that level in both the styles and the
    ''' placemarks.
    ''' </summary>
    Private m_lSegments As Integer()
    Private m_lLineColors As Color()
    Private m_iLineWidth As Byte()
    ''' <summary>
    ''' A blank caption makes the numeric level value serve as both the placemark name and the
    ''' balloon value.
    ''' </summary>
    Private m_sCaption As String()

    Private m_bTessellate As Boolean
    Private m_bUseView As Boolean

    ''' <summary>
    ''' Offsets subtracted from every input X and Y before conversion or output, in UTM and lon/lat
    ''' mode alike.
    ''' </summary>
    Private m_dDX2UTM As Double
    Private m_dDY2UTM As Double
    ''' <summary>
    ''' Zone number and letter are joined as text, e.g. 32 and 'T' give "32 T", and passed to
    ''' UTMtoLL.
    ''' </summary>
    Private m_iUTMZone As Short
    Private m_sUTMZoneLetter As Char

    Private m_dCentreLon As Double
    Private m_dCentreLat As Double

    Private m_dAltitude As Double

    Private m_dRange As Double
    Private m_dTilt As Double
    Private m_dHeading As Double

    ''' <summary>
    ''' Written verbatim into every LineString's altitudeMode element.
    ''' </summary>
    Private m_sAltitudeMode As String

    Private m_bDrawDomain As Boolean
    Private m_iDomainLineWidth As Short
    Private m_lDomainLineColor As Color

    ''' <summary>
    ''' Domain bounds, printed in the description and used as the outline corners.
    ''' </summary>
    Private m_dX_Min As Double
    Private m_dY_Min As Double
    Private m_dX_Max As Double
    Private m_dY_Max As Double
    Private m_bLonLat As Boolean

    ''' <summary>
    ''' Metadata kept as text and placed verbatim in the document description.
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
    ''' These three are trimmed with the .Trim method in the balloon text, so they must be assigned,
    ''' even to an empty string, before WriteKML.
    ''' </summary>
    Private m_VariableObject As String
    Private m_VariableName As String
    Private m_VariableUnits As String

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

    ''' <summary>
    ''' True means input coordinates are already longitude/latitude, so the UTM conversion is
    ''' skipped for contours and domain.
    ''' </summary>
    Public WriteOnly Property bLonLat() As Boolean
        Set(ByVal Value As Boolean)
            m_bLonLat = Value
        End Set
    End Property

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

    Public WriteOnly Property iDomainLineWidth() As Short
        Set(ByVal Value As Short)
            m_iDomainLineWidth = Value
        End Set
    End Property

    Public WriteOnly Property lDomainLineColor() As Color
        Set(ByVal Value As Color)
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
    ''' Legend anchor fractions, written with two decimals into overlayXY and screenXY.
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

    Public WriteOnly Property iLevels() As Integer
        Set(ByVal Value As Integer)
            m_iLevels = Value
        End Set
    End Property

    Public WriteOnly Property dLevels() As Double()
        Set(ByVal Value As Double())
            m_dLevels = Value
        End Set
    End Property

    Public WriteOnly Property sCaptions() As String()
        Set(ByVal Value As String())
            m_sCaption = Value
        End Set
    End Property

    ''' <summary>
    ''' Segment indices in the coordinate array run from 1 to this count for each level.
    ''' </summary>
    Public WriteOnly Property lSegments() As Integer()
        Set(ByVal Value As Integer())
            m_lSegments = Value
        End Set
    End Property

    Public WriteOnly Property lLineColors() As Color()
        Set(ByVal Value As Color())
            m_lLineColors = Value
        End Set
    End Property

    Public WriteOnly Property iLineWidths() As Byte()
        Set(ByVal Value As Byte())
            m_iLineWidth = Value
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

    Public WriteOnly Property sAltitudeMode() As String
        Set(ByVal Value As String)
            m_sAltitudeMode = Value
        End Set
    End Property

    ''' <summary>
    ''' The coordinate array's last dimension must reach the largest segment count, because segments
    ''' are read from index 1 upward.
    ''' </summary>
    Public Sub WriteKML(ByVal dContoursCoord As Double(,,))

        'IN:  dContoursCoord = (I,iLev,J)
        'I=0   X start point (easting or long)
        'I=1   Y start point (northing or lat)
        'I=2   X end point (easting or long)
        'I=3   Y end point (northing or lat)
        'iLev   contour level index
        'J   Segment index

        'OUT: georeferenced kml files containing the above info

        Dim iFn As Integer

        ' FreeFile gives an unused file number; the file is created or overwritten here and stays
        ' open until WriteClosure.
        iFn = FreeFile()
        FileOpen(iFn, m_sFile, OpenMode.Output)

        WriteHeaders(iFn)

        ' Each overlay is written only when its URL is non-blank after trimming.
        If Trim(m_sLogoURL) <> String.Empty Then WriteLogo(iFn)

        If Trim(m_sLegendURL) <> String.Empty Then WriteOverlay(iFn)

        ' Styles come before placemarks so that every #LevNN and #domain reference is defined
        ' earlier in the document.
        WriteStyles(iFn)

        If m_bUseView = True Then WriteLookAt(iFn)

        WriteContours(iFn, dContoursCoord)

        If m_bDrawDomain = True Then WriteDomain(iFn)

        ' Must run last: it writes the closing Document and kml tags and then closes the file
        ' number.
        WriteClosure(iFn)

    End Sub

    Private Sub WriteLookAt(ByVal iFn As Integer)

        PrintLine(iFn, "  <!-- Begin Positioning and View -->")

        PrintLine(iFn, "  <LookAt>")
        ' Values use default ToString formatting of the stored doubles; nothing is validated or
        ' clamped.
        PrintLine(iFn, "    <longitude>" & m_dCentreLon.ToString & "</longitude>")
        PrintLine(iFn, "    <latitude>" & m_dCentreLat.ToString & "</latitude>")
        PrintLine(iFn, "    <altitude>" & m_dAltitude.ToString & "</altitude>")
        PrintLine(iFn, "    <range>" & m_dRange.ToString & "</range>")
        PrintLine(iFn, "    <tilt>" & m_dTilt.ToString & "</tilt>")
        PrintLine(iFn, "    <heading>" & m_dHeading.ToString & "</heading>")

        PrintLine(iFn, "  </LookAt>")

        PrintLine(iFn, "  <!-- End Positioning and View -->")

    End Sub

    Private Sub WriteStyles(ByVal iFn As Integer)

        Dim iLev As Integer
        Dim sStyle As String
        Dim sColor As String

        PrintLine(iFn, "  <!-- Begin Style Definitions -->")

        ' Style ids take the level index padded to two digits, e.g. level 3 gives Lev03, matching
        ' the styleUrl that WriteContours builds.
        For iLev = 0 To m_iLevels - 1

            ' Same test as in WriteContours, so a style exists exactly for the levels that get a
            ' placemark.
            If m_lSegments(iLev) > 0 Then

                sStyle = "Lev" & Format(iLev, "00")
                ' KML colours are alpha, blue, green, red; the FF prefix makes the line fully
                ' opaque.
                sColor = "FF" & sColorToHexBGR(m_lLineColors(iLev))

                PrintLine(iFn, "  <Style id='" & sStyle & "'>")
                PrintLine(iFn, "    <LineStyle>")
                PrintLine(iFn, "      <color>" & sColor & "</color>")
                PrintLine(iFn, "      <width>" & m_iLineWidth(iLev).ToString & "</width>")
                PrintLine(iFn, "    </LineStyle>")

                PrintLine(iFn, "    <BalloonStyle>")
                PrintLine(iFn, "    <bgColor>")
                PrintLine(iFn, "       ffffffff")
                PrintLine(iFn, "    </bgColor>")
                ' The balloon shows the placemark's own description through the $[description]
                ' entity, in black text on a white background.
                PrintLine(iFn, "    <text>")
                PrintLine(iFn, "      <![CDATA[<font size='+1' color='#000000'>$[description]</font>]]>")
                PrintLine(iFn, "    </text>")
                PrintLine(iFn, "    </BalloonStyle>")

                PrintLine(iFn, "  </Style>")
            End If
        Next

        ' Written under the same flag that makes WriteKML call WriteDomain, so the #domain
        ' reference always has a matching style.
        If m_bDrawDomain = True Then
            sColor = "FF" & sColorToHexBGR(m_lDomainLineColor)
            PrintLine(iFn, "  <Style id='domain'>")
            PrintLine(iFn, "    <LineStyle>")
            PrintLine(iFn, "      <color>" & sColor & "</color>")
            PrintLine(iFn, "      <width>" & Format(m_iDomainLineWidth, "") & "</width>")
            PrintLine(iFn, "    </LineStyle>")
            PrintLine(iFn, "  </Style>")
        End If

        PrintLine(iFn, "  <!-- End Style Definitions -->")

    End Sub

    Private Sub WriteOverlay(ByVal iFn As Integer)

        PrintLine(iFn, "  <!-- Begin Screen Overlay -->")
        PrintLine(iFn, "  <ScreenOverlay id='idLegend'>")
        PrintLine(iFn, "    <name>Legend</name>")
        PrintLine(iFn, "    <description>Plot legend</description>")
        PrintLine(iFn, "    <Icon>")
        PrintLine(iFn, "      <href>" & m_sLegendURL & "</href>")
        PrintLine(iFn, "    </Icon>")
        ' With the f2 format, 0.5 is written as 0.50; the units are fractions of the image and of
        ' the screen.
        PrintLine(iFn, "    <overlayXY x='" & m_dXOverlay.ToString("f2") & "' y='" & m_dYOverlay.ToString("f2") & "' xunits='fraction' yunits='fraction'/>")
        PrintLine(iFn, "    <screenXY x='" & m_dXScreen.ToString("f2") & "' y='" & m_dYScreen.ToString("f2") & "' xunits='fraction' yunits='fraction'/>")
        PrintLine(iFn, "    <rotation>0</rotation>")
        ' Zero sizes leave the legend image at its own dimensions.
        PrintLine(iFn, "    <size x='0' y='0' xunits='pixels' yunits='pixels'/>")
        PrintLine(iFn, "  </ScreenOverlay>")

    End Sub

    Private Sub WriteLogo(ByVal iFn As Integer)

        PrintLine(iFn, "  <!-- Begin Screen Overlay -->")
        PrintLine(iFn, "  <ScreenOverlay id='idLogo'>")
        PrintLine(iFn, "    <name>Logo</name>")
        PrintLine(iFn, "    <description></description>")
        PrintLine(iFn, "    <Icon>")
        PrintLine(iFn, "      <href>" & m_sLogoURL & "</href>")
        PrintLine(iFn, "    </Icon>")
        ' Anchors the logo near the lower-right corner, using the same point on the image and on
        ' the screen.
        PrintLine(iFn, "    <overlayXY x='0.95' y='0.05' xunits='fraction' yunits='fraction'/>")
        PrintLine(iFn, "    <screenXY x='0.95' y='0.05' xunits='fraction' yunits='fraction'/>")
        PrintLine(iFn, "    <rotation>0</rotation>")
        PrintLine(iFn, "    <size x='0' y='0' xunits='pixels' yunits='pixels'/>")
        PrintLine(iFn, "  </ScreenOverlay>")

    End Sub

    ''' <summary>
    ''' Returns six hex digits in blue, green, red order and ignores alpha; e.g. R=255, G=0, B=10
    ''' gives "FF", "00" and "0A", joined as 0A00FF.
    ''' </summary>
    Private Function sColorToHexBGR(ByVal lColor As Color) As String

        Dim sBlue As String
        Dim sGreen As String
        Dim sRed As String
        Dim sColor As String

        Dim iRed As Byte
        Dim iGreen As Byte
        Dim iBlue As Byte

        iRed = lColor.R
        iGreen = lColor.G
        iBlue = lColor.B

        sRed = Hex(iRed)
        ' Hex adds no leading zero, so values below 16 are padded to keep exactly two digits per
        ' channel.
        If iRed < 16 Then sRed = "0" & sRed

        sGreen = Hex(iGreen)
        If iGreen < 16 Then sGreen = "0" & sGreen

        sBlue = Hex(iBlue)
        If iBlue < 16 Then sBlue = "0" & sBlue

        sColor = sBlue & sGreen & sRed

        Return sColor

    End Function

    Private Sub WriteHeaders(ByVal iFn As Integer)

        Dim sDescription As String

        ' The description is built before any output, so it reads the domain bounds as they were
        ' set, before WriteDomain shifts them.
        sDescription = sCreateDescription()

        PrintLine(iFn, "<?xml version='1.0' encoding='UTF-8'?>")
        ' The gx namespace is declared because every LineString later writes gx:altitudeOffset.
        PrintLine(iFn, "<kml xmlns='http://earth.google.com/kml/2.1' xmlns:gx='http://www.google.com/kml/ext/2.2'>")
        PrintLine(iFn, "<Document>")
        PrintLine(iFn, "<open>1</open>")
        ' A blank title or description leaves out its element altogether.
        If Trim(m_sTitle) <> String.Empty Then
            PrintLine(iFn, "<name>" & m_sTitle & "</name>")
        End If
        If Trim(sDescription) <> String.Empty Then
            PrintLine(iFn, "<description>" & sDescription & "</description>")
        End If

    End Sub

    Private Function sCreateDescription() As String

        Dim sDescription As String

        ' When all five text fields are blank, the document gets no description element.
        If Trim(m_sDescription) = String.Empty And Trim(m_DateTime) = String.Empty And Trim(m_InputFile) = String.Empty And Trim(m_MinValue) = String.Empty And Trim(m_MaxValue) = String.Empty Then Return String.Empty
        ' When only the free text is present, it is returned trimmed and without the CDATA
        ' wrapper.
        If Trim(m_DateTime) = String.Empty And Trim(m_InputFile) = String.Empty And Trim(m_MinValue) = String.Empty And Trim(m_MaxValue) = String.Empty Then Return Trim(m_sDescription)

        ' CDATA lets the HTML line breaks and font tags pass through the XML unescaped.
        sDescription = "<![CDATA[Click to view the description!<br><br>"

        If Trim(m_sDescription) <> String.Empty Then sDescription &= m_sDescription & "<br/><br/>"
        If Trim(m_DateTime) <> String.Empty Then sDescription &= "Generated at " & m_DateTime & "<br/>"
        If Trim(m_InputFile) <> String.Empty Then sDescription &= "Input file: " & m_InputFile & "<br/>"
        ' Only MinValue decides whether this block appears; MaxValue, spacings and point counts
        ' are printed even when they are blank.
        If Trim(m_MinValue) <> String.Empty Then
            sDescription &= "Inverval of X coordinates: (" & m_dX_Min.ToString & "," & m_dX_Max.ToString & ")<br/>"
            sDescription &= "Inverval of Y coordinates: (" & m_dY_Min.ToString & "," & m_dY_Max.ToString & ")<br/>"
            sDescription &= "Inverval of values: (" & m_MinValue & "," & m_MaxValue & ")<br/>"
            sDescription &= "Spacing along X: " & m_SizeX & "<br/>"
            sDescription &= "Spacing along Y: " & m_SizeY & "<br/>"
            sDescription &= "Points along X: " & m_PointsX & "<br/>"
            sDescription &= "Points along Y: " & m_PointsY & "<br/>"
        End If

        sDescription &= "<br/><br/>"

        sDescription &= "<font size=2>"

        ' The footer line appears only when a logo URL is set; unlike WriteKML, this test does not
        ' trim the URL.
        If m_sLogoURL <> String.Empty Then sDescription &= ProgramInfo.sNome & " - Copyright <a href='http://www.vendor.example'>Vendor srl</a>"

        sDescription &= "</font>"

        sDescription &= "]]>"

        Return sDescription

    End Function

    ''' <summary>
    ''' Builds the CDATA HTML table for one level's balloon; the Object, Variable and Units rows
    ''' appear only when non-blank.
    ''' </summary>
    Private Function sCreateBalloonDescriptionContours(ByVal dLevel As Double, ByVal sCaption As String) As String

        Dim sDescription As String

        sDescription = "<![CDATA[<b>Contours</b><br/><br/>"

        sDescription &= "<table>"

        If m_VariableObject.Trim <> String.Empty Then
            sDescription &= "<tr><td><b>Object</b></td>"
            sDescription &= "<td>" & m_VariableObject.Trim & "</td></tr>"
        End If

        If m_VariableName.Trim <> String.Empty Then
            sDescription &= "<tr><td><b>Variable</b></td>"
            sDescription &= "<td>" & m_VariableName.Trim & "</td></tr>"
        End If

        If m_VariableUnits.Trim <> String.Empty Then
            sDescription &= "<tr><td><b>Units</b></td>"
            sDescription &= "<td>" & m_VariableUnits.Trim & "</td></tr>"
        End If

        ' The caption is trimmed with the .Trim method here, so its array entry must not be
        ' Nothing; a blank caption falls back to the numeric level.
        If sCaption.Trim = String.Empty Then
            sDescription &= "<tr><td><b>Value</b></td>"
            sDescription &= "<td>" & dLevel.ToString & "</td></tr>"
        Else
            sDescription &= "<tr><td><b>Value</b></td>"
            sDescription &= "<td>" & sCaption.Trim & "</td></tr>"
        End If

        sDescription &= "</table>"

        sDescription &= "<br/><br/><font size=1> <a href='http://www.vendor.example'>Vendor srl</a> </font><br/>"

        sDescription &= "]]>"

        Return sDescription

    End Function

    Private Sub WriteContours(ByVal iFn As Integer, ByVal dContoursCoord As Double(,,))

        Dim X1 As Double, Y1 As Double
        Dim X2 As Double, Y2 As Double
        Dim X1utm As Double, Y1utm As Double
        Dim X2utm As Double, Y2utm As Double
        Dim iLev As Integer, iSeg As Integer
        Dim sDescription As String = String.Empty
        Dim sCaption As String
        Dim sStyle As String
        Dim sSegment As String

        Dim sZone As String

        ' Built once and reused for every UTMtoLL call in the loop.
        sZone = m_iUTMZone.ToString & " " & m_sUTMZoneLetter

        For iLev = 0 To m_iLevels - 1

            If m_lSegments(iLev) > 0 Then

                ' Each level with segments becomes one Placemark whose MultiGeometry holds one
                ' LineString per segment.
                PrintLine(iFn, "  <!-- Begin Level " & Format(iLev, "00") & " -->")

                sStyle = "Lev" & Format(iLev, "00")

                PrintLine(iFn, "  <Placemark>")
                ' Captions with text are wrapped in CDATA so that markup in them survives inside
                ' the name element.
                If Trim(m_sCaption(iLev)) = String.Empty Then
                    sCaption = m_dLevels(iLev).ToString
                Else
                    sCaption = "<![CDATA[" & Trim(m_sCaption(iLev)) & "]]>"
                End If
                sDescription = sCreateBalloonDescriptionContours(m_dLevels(iLev), m_sCaption(iLev))
                PrintLine(iFn, "    <name>" & sCaption & "</name>")
                PrintLine(iFn, "    <description>" & sDescription & "</description>")
                ' An empty Snippet with maxLines 0 keeps the places list from showing description
                ' text under the name.
                PrintLine(iFn, "    <Snippet maxLines='0'>")
                PrintLine(iFn, "    </Snippet>")
                PrintLine(iFn, "    <styleUrl>#" & sStyle & "</styleUrl>")
                PrintLine(iFn, "    <MultiGeometry>")

                For iSeg = 1 To m_lSegments(iLev)

                    ' Pumps pending window messages once per segment, so the interface keeps
                    ' responding during long writes.
                    System.Windows.Forms.Application.DoEvents()

                    ' Index 0 to 3 selects start X, start Y, end X, end Y; e.g. an X of 1500 with
                    ' an offset of 500 becomes 1000.
                    X1 = dContoursCoord(0, iLev, iSeg) - m_dDX2UTM
                    Y1 = dContoursCoord(1, iLev, iSeg) - m_dDY2UTM
                    X2 = dContoursCoord(2, iLev, iSeg) - m_dDX2UTM
                    Y2 = dContoursCoord(3, iLev, iSeg) - m_dDY2UTM

                    If m_bLonLat = False Then
                        ' Northing and easting go in that order, and the two results land in the Y
                        ' and X variables respectively.
                        UTMtoLL(22, Y1, X1, sZone, Y1utm, X1utm)
                        UTMtoLL(22, Y2, X2, sZone, Y2utm, X2utm)
                    Else
                        X1utm = X1
                        Y1utm = Y1
                        X2utm = X2
                        Y2utm = Y2
                    End If

                    ' Each segment becomes a two-point line written X, Y, height per vertex, e.g.
                    ' 12.5,45.1,0 13.0,45.2,0.
                    sSegment = X1utm.ToString & "," & Y1utm.ToString & "," & m_iHeight.ToString & " "
                    sSegment &= X2utm.ToString & "," & Y2utm.ToString & "," & m_iHeight.ToString & " "

                    PrintLine(iFn, "      <LineString>")
                    PrintLine(iFn, "          <altitudeMode>" & m_sAltitudeMode & "</altitudeMode>")
                    PrintLine(iFn, "          <gx:altitudeOffset>0</gx:altitudeOffset>")
                    PrintLine(iFn, "          <extrude>0</extrude>")
                    ' Tessellation is set the same way for every segment and for the domain
                    ' outline.
                    If m_bTessellate = True Then
                        PrintLine(iFn, "          <tessellate>1</tessellate>")
                    Else
                        PrintLine(iFn, "          <tessellate>0</tessellate>")
                    End If
                    PrintLine(iFn, "          <coordinates>")
                    PrintLine(iFn, "            " & sSegment)
                    PrintLine(iFn, "          </coordinates>")
                    PrintLine(iFn, "      </LineString>")

                Next

                PrintLine(iFn, "    </MultiGeometry>")
                PrintLine(iFn, "  </Placemark>")

                PrintLine(iFn, "  <!-- End Level " & Format(iLev, "00") & " -->")

            End If

        Next

    End Sub

    Private Sub WriteClosure(ByVal iFn As Integer)

        PrintLine(iFn, "</Document>")
        PrintLine(iFn, "</kml>")

        ' Closes the file opened in WriteKML; the file number becomes free again after this.
        FileClose(iFn)

    End Sub

    Private Sub WriteDomain(ByVal iFn As Integer)

        Dim sZone As String

        Dim sCoord As String

        Dim X1utm As Double
        Dim X2utm As Double
        Dim X3utm As Double
        Dim X4utm As Double

        Dim Y1utm As Double
        Dim Y2utm As Double
        Dim Y3utm As Double
        Dim Y4utm As Double

        sZone = m_iUTMZone.ToString & " " & m_sUTMZoneLetter

        PrintLine(iFn, "  <!-- Begin Domain -->")

        PrintLine(iFn, "  <Placemark>")
        PrintLine(iFn, "    <name>Domain</name>")
        PrintLine(iFn, "    <styleUrl>#domain</styleUrl>")
        PrintLine(iFn, "    <MultiGeometry>")

        ' UTM branch: shift the bounds, then convert the four corners.
        If m_bLonLat = False Then

            ' The stored bounds themselves are shifted, so they keep the shifted values after this
            ' call.
            m_dX_Min -= m_dDX2UTM
            m_dY_Min -= m_dDY2UTM
            m_dX_Max -= m_dDX2UTM
            m_dY_Max -= m_dDY2UTM

            ' Corners go min/min, max/min, max/max, min/max, tracing the rectangle in one
            ' direction.
            UTMtoLL(22, m_dY_Min, m_dX_Min, sZone, Y1utm, X1utm)
            UTMtoLL(22, m_dY_Min, m_dX_Max, sZone, Y2utm, X2utm)
            UTMtoLL(22, m_dY_Max, m_dX_Max, sZone, Y3utm, X3utm)
            UTMtoLL(22, m_dY_Max, m_dX_Min, sZone, Y4utm, X4utm)

        Else

            X1utm = m_dX_Min
            Y1utm = m_dY_Min
            X2utm = m_dX_Max
            Y2utm = m_dY_Min
            X3utm = m_dX_Max
            Y3utm = m_dY_Max
            X4utm = m_dX_Min
            Y4utm = m_dY_Max

        End If

        sCoord = X1utm.ToString & "," & Y1utm.ToString & ",0 "
        sCoord &= X2utm.ToString & "," & Y2utm.ToString & ",0 "
        sCoord &= X3utm.ToString & "," & Y3utm.ToString & ",0 "
        sCoord &= X4utm.ToString & "," & Y4utm.ToString & ",0 "
        ' Repeating the first corner closes the outline, giving five points and four sides.
        sCoord &= X1utm.ToString & "," & Y1utm.ToString & ",0 "

        PrintLine(iFn, "      <LineString>")
        PrintLine(iFn, "          <altitudeMode>" & m_sAltitudeMode & "</altitudeMode>")
        PrintLine(iFn, "          <gx:altitudeOffset>0</gx:altitudeOffset>")
        PrintLine(iFn, "          <extrude>0</extrude>")
        ' Uses the same altitude mode and tessellation settings as the contour lines.
        If m_bTessellate = True Then
            PrintLine(iFn, "          <tessellate>1</tessellate>")
        Else
            PrintLine(iFn, "          <tessellate>0</tessellate>")
        End If
        PrintLine(iFn, "          <coordinates>")
        PrintLine(iFn, "            " & sCoord)
        PrintLine(iFn, "          </coordinates>")
        PrintLine(iFn, "      </LineString>")

        PrintLine(iFn, "    </MultiGeometry>")

        PrintLine(iFn, "  </Placemark>")

        PrintLine(iFn, "  <!-- End Domain -->")

    End Sub

End Class
