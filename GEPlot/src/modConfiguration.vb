' Saves and restores the program's plot settings as an XML document. CreateXmlFile builds a new
' XmlDocument with a GEPlot root and calls one Make…Item function per settings area. Each of these
' copies a shared global record (Files, Coordinates, Options, Legend, Domain, Lookat, PlotInfo, or
' one entry of the Levels array) into text elements. bLoadConfiguration reverses this: it loads
' Files.ConfigurationFile and writes each field back into those globals through GetChildValue,
' which substitutes a default when an element is missing or will not convert. Writer and reader
' must use identical element names, including the numbered Level_n and LegendTitlen, because
' reading is by name, not position.
Imports System.Math
Imports System.Xml
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.IO

Module modConfiguration
    ''' <summary>
    ''' Builds the whole document in memory and returns it without saving; the caller decides where
    ''' it goes. Sections are appended in a fixed order, but bLoadConfiguration finds each one by
    ''' name, so reordering them here would not affect loading.
    ''' </summary>
    Friend Function CreateXmlFile() As XmlDocument
        Dim xml_document As XmlDocument
        Dim root_element As XmlElement
        Dim dtDate As Date
        Dim iCounter As Integer

        ' The timestamp only goes into the root's Date attribute, written in the current culture's
        ' date format; bLoadConfiguration never reads it back.
        dtDate = Date.Now()

        xml_document = New XmlDocument
        ' PreserveWhitespace is set before any node is added, so the whitespace nodes appended
        ' later are kept as they are rather than dropped.
        xml_document.PreserveWhitespace = True
        AddXmlDeclaration(xml_document, "1.0", Nothing, Nothing)
        AddXmlNewLine(xml_document, xml_document, 0)
        AddXmlNewLine(xml_document, xml_document, 0)
        AddXmlNewLine(xml_document, xml_document, 0)
        ' bLoadConfiguration never checks this root name; it only looks up sections under whatever
        ' DocumentElement the loaded file has.
        root_element = AddXmlElement(xml_document, xml_document, "GEPlot")
        AddXmlAttribute(xml_document, root_element, "Date", dtDate.ToString)

        ' Add the child nodes of the root element
        MakeFilesItem(xml_document, root_element)
        ' Each Make…Item call returns the new section, or Nothing after reporting an error. The
        ' results are ignored here, so a failed section keeps whatever it had already appended and
        ' the build goes on with the next one.
        MakeCoordinatesItem(xml_document, root_element)
        MakeOptionsItem(xml_document, root_element)
        MakeLegendItem(xml_document, root_element)
        MakeDomainItem(xml_document, root_element)
        MakeLevelsItem(xml_document, root_element)
        ' Each level gets its own Level_n element directly under the root, numbered from 1 and not
        ' nested inside Levels; the loader rebuilds the same names from the stored Number. With
        ' iLevels = 3 this writes Level_1, Level_2 and Level_3; with 0 the loop is skipped and
        ' only Number = 0 is stored.
        For iCounter = 1 To iLevels
            MakeSingleLevelItem(xml_document, root_element, iCounter)
        Next iCounter
        MakeLookatItem(xml_document, root_element)
        MakePlotInfoItem(xml_document, root_element)

        ' This call comes after the last section, so whatever it adds sits just before the root's
        ' closing tag.
        Call AddXmlNewLine(xml_document, root_element, 0)

        CreateXmlFile = xml_document
    End Function
    ''' <summary>
    ''' Writes the Files record as a Files section, each field becoming one child element. Booleans
    ''' go through CStr and come out as True or False, the exact spelling GetChildValue's boo case
    ''' accepts. The section is added with 4 and its children with 8, the same one-level-deeper
    ''' pattern every section uses.
    ''' </summary>
    Private Function MakeFilesItem(ByVal xml_document As XmlDocument, ByVal parent_node As XmlNode) As XmlElement
        Dim file_item_elements As XmlElement
        Dim new_element As XmlElement
        Dim sError As String

        Try
            ' File item
            Call AddXmlNewLine(xml_document, parent_node, 4)
            file_item_elements = AddXmlElement(xml_document, parent_node, "Files")

            ' InputFile
            Call AddXmlNewLine(xml_document, file_item_elements, 8)
            new_element = AddXmlElement(xml_document, file_item_elements, "InputFile")
            ' String fields go in unchanged; setting InnerText escapes characters such as < or &,
            ' so any path text stays valid XML.
            new_element.InnerText = Files.InputFile

            ' OutputFile
            Call AddXmlNewLine(xml_document, file_item_elements, 8)
            new_element = AddXmlElement(xml_document, file_item_elements, "OutputFile")
            new_element.InnerText = Files.OutputFile

            ' Header
            Call AddXmlNewLine(xml_document, file_item_elements, 8)
            new_element = AddXmlElement(xml_document, file_item_elements, "Headers")
            new_element.InnerText = CStr(Files.Headers)

            ' Separator
            Call AddXmlNewLine(xml_document, file_item_elements, 8)
            new_element = AddXmlElement(xml_document, file_item_elements, "Separator")
            ' Separator is stored as plain text; when it is missing, the loader's default is the
            ' word Space.
            new_element.InnerText = Files.Separator

            ' Columns
            Call AddXmlNewLine(xml_document, file_item_elements, 8)
            new_element = AddXmlElement(xml_document, file_item_elements, "ColumnX")
            new_element.InnerText = CStr(Files.ColumnX)
            Call AddXmlNewLine(xml_document, file_item_elements, 8)
            new_element = AddXmlElement(xml_document, file_item_elements, "ColumnY")
            new_element.InnerText = CStr(Files.ColumnY)

            Call AddXmlNewLine(xml_document, file_item_elements, 8)
            new_element = AddXmlElement(xml_document, file_item_elements, "ColumnValues")
            new_element.InnerText = CStr(Files.ColumnValues)

            Call AddXmlNewLine(xml_document, file_item_elements, 8)
            new_element = AddXmlElement(xml_document, file_item_elements, "Sheet")
            new_element.InnerText = CStr(Files.Sheet)

            Call AddXmlNewLine(xml_document, file_item_elements, 8)
            new_element = AddXmlElement(xml_document, file_item_elements, "OpenStatistics")
            new_element.InnerText = CStr(Files.OpenStatistics)

            'Batch
            Call AddXmlNewLine(xml_document, file_item_elements, 8)
            new_element = AddXmlElement(xml_document, file_item_elements, "Batch")
            ' The field is bBatch but the element is Batch; the loader reads Batch, so the two
            ' names must stay paired.
            new_element.InnerText = CStr(Files.bBatch)

            ' Uses 4 again, the section's own level, after the last child element.
            Call AddXmlNewLine(xml_document, file_item_elements, 4)

            MakeFilesItem = file_item_elements
        Catch ex As Exception
            ' Any exception while building the section is reported through IssueErrorMessage with
            ' the configuration file name and the area, and Nothing is returned. Elements appended
            ' before the failure are not removed from the document.
            sError = "Error saving configuration file " & Files.ConfigurationFile & vbNewLine & _
            "Area: Files" & vbNewLine & _
            ex.Message
            Call IssueErrorMessage(sError)

            file_item_elements = Nothing
            MakeFilesItem = file_item_elements
        End Try
    End Function
    ''' <summary>
    ''' Writes the Coordinates record. Numbers go through ToString in the current culture, so a grid
    ''' size like 12.5 may be written with a comma as the decimal separator. bLoadConfiguration
    ''' parses with CDbl, which also follows the current culture, so files round-trip only under
    ''' matching regional settings.
    ''' </summary>
    Private Function MakeCoordinatesItem(ByVal xml_document As XmlDocument, ByVal parent_node As XmlNode) As XmlElement
        Dim Coordinates_item_elements As XmlElement
        Dim new_element As XmlElement
        Dim sError As String

        Try
            ' Coordinates item
            Call AddXmlNewLine(xml_document, parent_node, 4)
            Coordinates_item_elements = AddXmlElement(xml_document, parent_node, "Coordinates")

            ' CoordinatesType
            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 8)
            new_element = AddXmlElement(xml_document, Coordinates_item_elements, "CoordinatesType")
            new_element.InnerText = Coordinates.CoordinatesType

            ' UTMZoneLetter
            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 8)
            new_element = AddXmlElement(xml_document, Coordinates_item_elements, "UTMZoneLetter")
            ' The zone letter is written through CStr; the loader turns it back into one character
            ' with CChar, keeping only the first character of the text.
            new_element.InnerText = CStr(Coordinates.sUTMZoneLetter)

            ' UTMZone
            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 8)
            new_element = AddXmlElement(xml_document, Coordinates_item_elements, "UTMZone")
            ' The zone is read back through the byt path, so only 0 to 255 survive; anything else
            ' loads as 30.
            new_element.InnerText = Coordinates.UTMZone.ToString

            ' XGridSize
            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 8)
            new_element = AddXmlElement(xml_document, Coordinates_item_elements, "XGridSize")
            new_element.InnerText = Coordinates.XGridSize.ToString

            ' YGridSize
            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 8)
            new_element = AddXmlElement(xml_document, Coordinates_item_elements, "YGridSize")
            new_element.InnerText = Coordinates.YGridSize.ToString

            ' XPoints
            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 8)
            new_element = AddXmlElement(xml_document, Coordinates_item_elements, "XPoints")
            ' XPoints and YPoints are written as whole numbers but read back through the dbl path
            ' and then CInt, so a hand-edited 10.5 would load as 10 under CInt's
            ' round-half-to-even rule.
            new_element.InnerText = Coordinates.XPoints.ToString

            ' YPoints
            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 8)
            new_element = AddXmlElement(xml_document, Coordinates_item_elements, "YPoints")
            new_element.InnerText = Coordinates.YPoints.ToString

            ' ReferenceUserX
            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 8)
            new_element = AddXmlElement(xml_document, Coordinates_item_elements, "ReferenceUserX")
            new_element.InnerText = Coordinates.ReferenceUserX.ToString

            ' ReferenceUserY
            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 8)
            new_element = AddXmlElement(xml_document, Coordinates_item_elements, "ReferenceUserY")
            new_element.InnerText = Coordinates.ReferenceUserY.ToString

            ' ReferenceUTMX
            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 8)
            new_element = AddXmlElement(xml_document, Coordinates_item_elements, "ReferenceUTMX")
            new_element.InnerText = Coordinates.ReferenceUTMX.ToString

            ' ReferenceUTMY
            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 8)
            new_element = AddXmlElement(xml_document, Coordinates_item_elements, "ReferenceUTMY")
            new_element.InnerText = Coordinates.ReferenceUTMY.ToString

            Call AddXmlNewLine(xml_document, Coordinates_item_elements, 4)

            MakeCoordinatesItem = Coordinates_item_elements
        Catch ex As Exception
            sError = "Error saving configuration file " & Files.ConfigurationFile & vbNewLine & _
            "Area: Coordinates" & vbNewLine & _
            ex.Message
            Call IssueErrorMessage(sError)

            Coordinates_item_elements = Nothing
            MakeCoordinatesItem = Coordinates_item_elements
        End Try
    End Function
    ''' <summary>
    ''' Writes the Options record. The element order here differs from the order bLoadConfiguration
    ''' reads them in, which does not matter because each value is fetched by name.
    ''' </summary>
    Private Function MakeOptionsItem(ByVal xml_document As XmlDocument, ByVal parent_node As XmlNode) As XmlElement
        Dim Options_item_elements As XmlElement
        Dim new_element As XmlElement
        Dim sError As String

        Try
            ' Options item
            Call AddXmlNewLine(xml_document, parent_node, 4)
            Options_item_elements = AddXmlElement(xml_document, parent_node, "Options")

            ' Fill
            Call AddXmlNewLine(xml_document, Options_item_elements, 8)
            new_element = AddXmlElement(xml_document, Options_item_elements, "Fill")
            new_element.InnerText = CStr(Options.Fill)

            ' Outline
            Call AddXmlNewLine(xml_document, Options_item_elements, 8)
            new_element = AddXmlElement(xml_document, Options_item_elements, "Outline")
            new_element.InnerText = CStr(Options.Outline)

            ' MultiplicationFactor
            Call AddXmlNewLine(xml_document, Options_item_elements, 8)
            new_element = AddXmlElement(xml_document, Options_item_elements, "MultiplicationFactor")
            ' On load this defaults to 1, not 0, so a missing MultiplicationFactor loads as 1.
            new_element.InnerText = Options.MultiplicationFactor.ToString

            ' PlotType
            Call AddXmlNewLine(xml_document, Options_item_elements, 8)
            new_element = AddXmlElement(xml_document, Options_item_elements, "PlotType")
            new_element.InnerText = Options.PlotType

            ' LowerLeft
            Call AddXmlNewLine(xml_document, Options_item_elements, 8)
            new_element = AddXmlElement(xml_document, Options_item_elements, "LowerLeft")
            new_element.InnerText = CStr(Options.LowerLeft)

            ' PointsIcon
            Call AddXmlNewLine(xml_document, Options_item_elements, 8)
            new_element = AddXmlElement(xml_document, Options_item_elements, "PointsIcon")
            new_element.InnerText = Options.PointsIcon

            ' Tessellate
            Call AddXmlNewLine(xml_document, Options_item_elements, 8)
            new_element = AddXmlElement(xml_document, Options_item_elements, "Tessellate")
            ' Tessellate, Outline and GreaterEqual default to True on load. A missing element
            ' keeps them on; only a present element whose text is not exactly True turns them off.
            new_element.InnerText = CStr(Options.Tessellate)

            ' ZField
            Call AddXmlNewLine(xml_document, Options_item_elements, 8)
            new_element = AddXmlElement(xml_document, Options_item_elements, "ZField")
            new_element.InnerText = Options.ZField.ToString

            ' GreaterEqual
            Call AddXmlNewLine(xml_document, Options_item_elements, 8)
            new_element = AddXmlElement(xml_document, Options_item_elements, "GreaterEqual")
            new_element.InnerText = CStr(Options.GreaterEqual)

            Call AddXmlNewLine(xml_document, Options_item_elements, 4)

            MakeOptionsItem = Options_item_elements
        Catch ex As Exception
            sError = "Error saving configuration file " & Files.ConfigurationFile & vbNewLine & _
            "Area: Options" & vbNewLine & _
            ex.Message
            Call IssueErrorMessage(sError)

            Options_item_elements = Nothing
            MakeOptionsItem = Options_item_elements
        End Try
    End Function
    ''' <summary>
    ''' Writes the Domain record. The border color is split into three elements, BorderColor.R, .G
    ''' and .B, each holding one byte as a decimal number, because the loader rebuilds the color
    ''' channel by channel with CByte.
    ''' </summary>
    Private Function MakeDomainItem(ByVal xml_document As XmlDocument, ByVal parent_node As XmlNode) As XmlElement
        Dim Domain_item_elements As XmlElement
        Dim new_element As XmlElement
        Dim sError As String

        Try
            ' Domain item
            Call AddXmlNewLine(xml_document, parent_node, 4)
            Domain_item_elements = AddXmlElement(xml_document, parent_node, "Domain")

            ' DrawDomain
            Call AddXmlNewLine(xml_document, Domain_item_elements, 8)
            new_element = AddXmlElement(xml_document, Domain_item_elements, "DrawDomain")
            new_element.InnerText = CStr(Domain.DrawDomain)

            ' BorderColor
            Call AddXmlNewLine(xml_document, Domain_item_elements, 8)
            ' A dot is legal inside an XML element name, so BorderColor.R is one flat element
            ' name, not a nested path.
            new_element = AddXmlElement(xml_document, Domain_item_elements, "BorderColor.R")
            new_element.InnerText = Domain.BorderColor.R.ToString
            Call AddXmlNewLine(xml_document, Domain_item_elements, 8)
            new_element = AddXmlElement(xml_document, Domain_item_elements, "BorderColor.G")
            new_element.InnerText = Domain.BorderColor.G.ToString
            Call AddXmlNewLine(xml_document, Domain_item_elements, 8)
            new_element = AddXmlElement(xml_document, Domain_item_elements, "BorderColor.B")
            new_element.InnerText = Domain.BorderColor.B.ToString

            ' BorderWidth
            Call AddXmlNewLine(xml_document, Domain_item_elements, 8)
            new_element = AddXmlElement(xml_document, Domain_item_elements, "BorderWidth")
            ' BorderWidth is read back through the int path and then CShort. A stored value above
            ' 32767 passes GetChildValue but makes CShort throw in bLoadConfiguration, where no
            ' handler surrounds that line.
            new_element.InnerText = Domain.BorderWidth.ToString

            Call AddXmlNewLine(xml_document, Domain_item_elements, 4)

            MakeDomainItem = Domain_item_elements
        Catch ex As Exception
            sError = "Error saving configuration file " & Files.ConfigurationFile & vbNewLine & _
            "Area: Domain" & vbNewLine & _
            ex.Message
            Call IssueErrorMessage(sError)

            Domain_item_elements = Nothing
            MakeDomainItem = Domain_item_elements
        End Try
    End Function
    ''' <summary>
    ''' Writes the Legend record, including a variable number of title lines. The count goes in
    ''' LegendTitleLines and each line in its own LegendTitle1, LegendTitle2, … element, so the
    ''' loader can size its array first and then fetch each numbered name.
    ''' </summary>
    Private Function MakeLegendItem(ByVal xml_document As XmlDocument, ByVal parent_node As XmlNode) As XmlElement
        Dim Legend_item_elements As XmlElement
        Dim new_element As XmlElement
        Dim iCounter As Integer
        Dim sError As String

        Try
            ' Legend item
            Call AddXmlNewLine(xml_document, parent_node, 4)
            Legend_item_elements = AddXmlElement(xml_document, parent_node, "Legend")

            ' DrawLegend
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "DrawLegend")
            new_element.InnerText = CStr(Legend.DrawLegend)

            ' Bold
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "Bold")
            new_element.InnerText = CStr(Legend.Bold)

            ' Italics
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "Italics")
            new_element.InnerText = CStr(Legend.Italics)

            ' Underline
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "Underline")
            new_element.InnerText = CStr(Legend.Underline)

            ' TitleColor
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "TitleColor.R")
            new_element.InnerText = Legend.TitleColor.R.ToString
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "TitleColor.G")
            new_element.InnerText = Legend.TitleColor.G.ToString
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "TitleColor.B")
            new_element.InnerText = Legend.TitleColor.B.ToString

            ' FontFamily
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "FontFamily")
            new_element.InnerText = Legend.FontFamily

            ' FontSize
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "FontSize")
            new_element.InnerText = CStr(Legend.FontSize)

            ' Format
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "Format")
            new_element.InnerText = Legend.Format

            ' Decimals
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "Decimals")
            ' Decimals is assigned to InnerText directly and read back as a string with default 1,
            ' so it is kept as text rather than as a number.
            new_element.InnerText = Legend.Decimals

            ' XLegendPosition
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "XLegendPosition")
            new_element.InnerText = Legend.XLegendPosition.ToString

            ' YLegendPosition
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "YLegendPosition")
            new_element.InnerText = Legend.YLegendPosition.ToString

            ' LegendTitleLines
            Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
            new_element = AddXmlElement(xml_document, Legend_item_elements, "LegendTitleLines")
            ' The count is written from iLegendTitleLines but read back through the byt path, so a
            ' count above 255 would not reload and would fall back to 0.
            new_element.InnerText = CStr(Legend.iLegendTitleLines)

            ' Element names count from 1 while the array counts from 0: with two lines,
            ' LegendTitle1 holds LegendTitle(0) and LegendTitle2 holds LegendTitle(1). The loop
            ' trusts the count; if the array is shorter than iLegendTitleLines, the index throws
            ' and the catch below reports it.
            For iCounter = 1 To Legend.iLegendTitleLines
                Call AddXmlNewLine(xml_document, Legend_item_elements, 8)
                new_element = AddXmlElement(xml_document, Legend_item_elements, "LegendTitle" & iCounter.ToString)
                new_element.InnerText = Legend.LegendTitle(iCounter - 1)
            Next iCounter

            Call AddXmlNewLine(xml_document, Legend_item_elements, 4)

            MakeLegendItem = Legend_item_elements
        Catch ex As Exception
            sError = "Error saving configuration file " & Files.ConfigurationFile & vbNewLine & _
            "Area: Legend" & vbNewLine & _
            ex.Message
            Call IssueErrorMessage(sError)

            Legend_item_elements = Nothing
            MakeLegendItem = Legend_item_elements
        End Try
    End Function
    ''' <summary>
    ''' Writes the Lookat record of six numbers through CStr in current-culture format. The loader
    ''' reads all six as doubles with 0 as the default, in a different order, which does not matter
    ''' since lookup is by name.
    ''' </summary>
    Private Function MakeLookatItem(ByVal xml_document As XmlDocument, ByVal parent_node As XmlNode) As XmlElement
        Dim Lookat_item_elements As XmlElement
        Dim new_element As XmlElement
        Dim sError As String

        Try
            ' Lookat item
            Call AddXmlNewLine(xml_document, parent_node, 4)
            Lookat_item_elements = AddXmlElement(xml_document, parent_node, "Lookat")

            ' Longitude
            Call AddXmlNewLine(xml_document, Lookat_item_elements, 8)
            new_element = AddXmlElement(xml_document, Lookat_item_elements, "Longitude")
            new_element.InnerText = CStr(Lookat.Longitude)

            ' Lat
            Call AddXmlNewLine(xml_document, Lookat_item_elements, 8)
            new_element = AddXmlElement(xml_document, Lookat_item_elements, "Latitude")
            new_element.InnerText = CStr(Lookat.Latitude)

            ' Alt
            Call AddXmlNewLine(xml_document, Lookat_item_elements, 8)
            new_element = AddXmlElement(xml_document, Lookat_item_elements, "Altitude")
            new_element.InnerText = CStr(Lookat.Altitude)

            ' Heading
            Call AddXmlNewLine(xml_document, Lookat_item_elements, 8)
            new_element = AddXmlElement(xml_document, Lookat_item_elements, "Heading")
            new_element.InnerText = CStr(Lookat.Heading)

            ' Range
            Call AddXmlNewLine(xml_document, Lookat_item_elements, 8)
            new_element = AddXmlElement(xml_document, Lookat_item_elements, "Range")
            new_element.InnerText = CStr(Lookat.Range)

            ' Tilt
            Call AddXmlNewLine(xml_document, Lookat_item_elements, 8)
            new_element = AddXmlElement(xml_document, Lookat_item_elements, "Tilt")
            new_element.InnerText = CStr(Lookat.Tilt)

            Call AddXmlNewLine(xml_document, Lookat_item_elements, 4)

            MakeLookatItem = Lookat_item_elements
        Catch ex As Exception
            sError = "Error saving configuration file " & Files.ConfigurationFile & vbNewLine & _
            "Area: Lookat" & vbNewLine & _
            ex.Message
            Call IssueErrorMessage(sError)

            Lookat_item_elements = Nothing
            MakeLookatItem = Lookat_item_elements
        End Try
    End Function
    ''' <summary>
    ''' Writes the PlotInfo record: text fields verbatim and DataRange as True or False. Its
    ''' InputFile element is separate from the one in the Files section; the two are stored and
    ''' loaded independently.
    ''' </summary>
    Private Function MakePlotInfoItem(ByVal xml_document As XmlDocument, ByVal parent_node As XmlNode) As XmlElement
        Dim PlotInfo_item_elements As XmlElement
        Dim new_element As XmlElement
        Dim sError As String

        Try
            ' PlotInfo item
            Call AddXmlNewLine(xml_document, parent_node, 4)
            PlotInfo_item_elements = AddXmlElement(xml_document, parent_node, "PlotInfo")

            ' Title
            Call AddXmlNewLine(xml_document, PlotInfo_item_elements, 8)
            new_element = AddXmlElement(xml_document, PlotInfo_item_elements, "Title")
            new_element.InnerText = PlotInfo.Title

            ' Description
            Call AddXmlNewLine(xml_document, PlotInfo_item_elements, 8)
            new_element = AddXmlElement(xml_document, PlotInfo_item_elements, "Description")
            new_element.InnerText = PlotInfo.Description

            ' DateTime
            Call AddXmlNewLine(xml_document, PlotInfo_item_elements, 8)
            new_element = AddXmlElement(xml_document, PlotInfo_item_elements, "DateTime")
            ' DateTime is a string field, so it is stored exactly as held, with no date conversion
            ' on save or on load.
            new_element.InnerText = PlotInfo.DateTime

            ' InputFile
            Call AddXmlNewLine(xml_document, PlotInfo_item_elements, 8)
            new_element = AddXmlElement(xml_document, PlotInfo_item_elements, "InputFile")
            new_element.InnerText = PlotInfo.InputFile

            Call AddXmlNewLine(xml_document, PlotInfo_item_elements, 8)
            new_element = AddXmlElement(xml_document, PlotInfo_item_elements, "DataRange")
            new_element.InnerText = CStr(PlotInfo.DataRange)

            ' VariableObject
            Call AddXmlNewLine(xml_document, PlotInfo_item_elements, 8)
            new_element = AddXmlElement(xml_document, PlotInfo_item_elements, "VariableObject")
            new_element.InnerText = PlotInfo.VariableObject

            ' VariableName
            Call AddXmlNewLine(xml_document, PlotInfo_item_elements, 8)
            new_element = AddXmlElement(xml_document, PlotInfo_item_elements, "VariableName")
            new_element.InnerText = PlotInfo.VariableName

            ' VariableUnits
            Call AddXmlNewLine(xml_document, PlotInfo_item_elements, 8)
            new_element = AddXmlElement(xml_document, PlotInfo_item_elements, "VariableUnits")
            new_element.InnerText = PlotInfo.VariableUnits

            Call AddXmlNewLine(xml_document, PlotInfo_item_elements, 4)

            MakePlotInfoItem = PlotInfo_item_elements
        Catch ex As Exception
            sError = "Error saving configuration file " & Files.ConfigurationFile & vbNewLine & _
            "Area: PlotInfo" & vbNewLine & _
            ex.Message
            Call IssueErrorMessage(sError)

            PlotInfo_item_elements = Nothing
            MakePlotInfoItem = PlotInfo_item_elements
        End Try
    End Function
    ''' <summary>
    ''' Writes only the level count; the data for each level goes into separate Level_n elements
    ''' written afterwards by MakeSingleLevelItem. The loader reads Number first to decide how many
    ''' Level_n elements to look for, so this value and the Level_n elements written must match.
    ''' </summary>
    Private Function MakeLevelsItem(ByVal xml_document As XmlDocument, ByVal parent_node As XmlNode) As XmlElement
        Dim Levels_item_elements As XmlElement
        Dim new_element As XmlElement
        Dim sError As String

        Try
            ' Levels item
            Call AddXmlNewLine(xml_document, parent_node, 4)
            Levels_item_elements = AddXmlElement(xml_document, parent_node, "Levels")

            ' Number
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "Number")
            new_element.InnerText = CStr(iLevels)

            Call AddXmlNewLine(xml_document, Levels_item_elements, 4)

            MakeLevelsItem = Levels_item_elements
        Catch ex As Exception
            sError = "Error saving configuration file " & Files.ConfigurationFile & vbNewLine & _
            "Area: Levels" & vbNewLine & _
            ex.Message
            Call IssueErrorMessage(sError)

            Levels_item_elements = Nothing
            MakeLevelsItem = Levels_item_elements
        End Try
    End Function
    ''' <summary>
    ''' Writes level iL, counted from 1, as element Level_iL, taking its data from Levels(iL - 1)
    ''' because the array is 0-based. For iL = 1 the element is Level_1 and its data comes from
    ''' Levels(0). Both colors are split into R, G and B bytes, as the Domain and Legend colors are.
    ''' </summary>
    Private Function MakeSingleLevelItem(ByVal xml_document As XmlDocument, ByVal parent_node As XmlNode, ByVal iL As Integer) As XmlElement
        Dim Levels_item_elements As XmlElement
        Dim new_element As XmlElement
        Dim sError As String

        Try
            ' Single level item
            Call AddXmlNewLine(xml_document, parent_node, 4)
            Levels_item_elements = AddXmlElement(xml_document, parent_node, "Level_" & iL.ToString)

            ' Initial value
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "InitialValue")
            ' Initial and final values use ToString in the current culture and are parsed back
            ' with CDbl on load.
            new_element.InnerText = Levels(iL - 1).InitialValue.ToString

            ' Final value
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "FinalValue")
            new_element.InnerText = Levels(iL - 1).FinalValue.ToString

            ' Fill color
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "FillColor.R")
            new_element.InnerText = Levels(iL - 1).FillColor.R.ToString
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "FillColor.G")
            new_element.InnerText = Levels(iL - 1).FillColor.G.ToString
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "FillColor.B")
            new_element.InnerText = Levels(iL - 1).FillColor.B.ToString

            ' Line color
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "LineColor.R")
            new_element.InnerText = Levels(iL - 1).LineColor.R.ToString
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "LineColor.G")
            new_element.InnerText = Levels(iL - 1).LineColor.G.ToString
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "LineColor.B")
            new_element.InnerText = Levels(iL - 1).LineColor.B.ToString

            ' LineWidth
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "LineWidth")
            new_element.InnerText = Levels(iL - 1).LineWidth.ToString

            ' Height
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "Height")
            new_element.InnerText = Levels(iL - 1).Height.ToString

            ' Opacity
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "Opacity")
            ' Opacity and LineWidth are read back as bytes, so stored values must stay within 0 to
            ' 255 or they reload as 0.
            new_element.InnerText = Levels(iL - 1).Opacity.ToString

            ' Caption
            Call AddXmlNewLine(xml_document, Levels_item_elements, 8)
            new_element = AddXmlElement(xml_document, Levels_item_elements, "Caption")
            new_element.InnerText = Levels(iL - 1).Caption

            Call AddXmlNewLine(xml_document, Levels_item_elements, 4)

            MakeSingleLevelItem = Levels_item_elements
        Catch ex As Exception
            ' The error names the area Single level but not which level. Earlier levels are
            ' already in the document, and the caller's loop still writes the later ones.
            sError = "Error saving configuration file " & Files.ConfigurationFile & vbNewLine & _
            "Area: Single level" & vbNewLine & _
            ex.Message
            Call IssueErrorMessage(sError)

            Levels_item_elements = Nothing
            MakeSingleLevelItem = Levels_item_elements
        End Try
    End Function
    Public Function bLoadConfiguration() As Boolean
        '-------------------------------------------------------
        ' Loads the configuration file
        '-------------------------------------------------------
        Dim bReadOK As Boolean = False
        ' Returns True only when the whole file has been read into the globals; the only path that
        ' returns False is a failure to open or parse the file. After a successful load every
        ' field below is overwritten, with either the stored value or its default, so settings
        ' missing from the file are reset rather than kept.
        Dim doc As New XmlDocument
        Dim root_element As XmlNode
        Dim files_item_elements As XmlNode
        Dim coordinates_item_elements As XmlNode
        Dim options_item_elements As XmlNode
        Dim domain_item_elements As XmlNode
        Dim legend_item_elements As XmlNode
        Dim levels_item_elements As XmlNode
        Dim iCounter As Integer
        Dim iLvNumber As Integer

        Try
            ' With XmlResolver set to Nothing, Load does not fetch external resources such as DTDs
            ' or external entities referenced by the file.
            doc.XmlResolver = Nothing
            doc.Load(Files.ConfigurationFile)
        Catch ex As Exception
            ' Any failure to open or parse the file is shown in a message box and jumps to MyExit,
            ' leaving every global untouched and the function returning False.
            MessageBox.Show("Error opening file '" & Files.ConfigurationFile & "'" & vbNewLine & ex.Message, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If Not (doc Is Nothing) Then doc = Nothing
            GoTo MyExit
        End Try


        ' READS the item files
        files_item_elements = doc.DocumentElement.Item("Files")
        ' Item returns Nothing when the Files section is absent; GetChildValue then fails on the
        ' null parent, catches it and returns each default, so a file without this section loads
        ' the defaults below. Each result is an Object that the conversion function on each line
        ' narrows to the field's type.
        Files.InputFile = CStr(GetChildValue(files_item_elements, "InputFile", "str", String.Empty))
        Files.OutputFile = CStr(GetChildValue(files_item_elements, "OutputFile", "str", String.Empty))
        Files.Headers = CInt(GetChildValue(files_item_elements, "Headers", "int", 0))
        ' The default separator is the word Space, not a space character.
        Files.Separator = CStr(GetChildValue(files_item_elements, "Separator", "str", "Space"))
        Files.ColumnX = CInt(GetChildValue(files_item_elements, "ColumnX", "int", 0))
        Files.ColumnY = CInt(GetChildValue(files_item_elements, "ColumnY", "int", 0))
        Files.ColumnValues = CInt(GetChildValue(files_item_elements, "ColumnValues", "int", 0))
        Files.Sheet = CInt(GetChildValue(files_item_elements, "Sheet", "int", 0))
        ' A Boolean counts as True only when its text is exactly True. The True that CStr writes
        ' on save matches, while true or 1 load as False.
        Files.OpenStatistics = CBool(GetChildValue(files_item_elements, "OpenStatistics", "boo", False))
        ' The input file's extension is taken right after this from the just-loaded
        ' Files.InputFile; Path.GetExtension keeps the dot, so data.xls gives .xls, and an empty
        ' path gives an empty string.
        Files.bBatch = CBool(GetChildValue(files_item_elements, "Batch", "boo", False))

        ' Estabilish the input file extension
        sExtension = System.IO.Path.GetExtension(Files.InputFile)

        ' READS the item coordinates
        coordinates_item_elements = doc.DocumentElement.Item("Coordinates")
        ' Defaults when missing: coordinate type UTM metric, zone letter T, zone 30, and zero for
        ' the grid sizes, point counts and reference values.
        Coordinates.CoordinatesType = CStr(GetChildValue(coordinates_item_elements, "CoordinatesType", "str", "UTM metric"))
        ' CChar keeps only the first character of the stored text, so a value like TX loads as T.
        Coordinates.sUTMZoneLetter = CChar(GetChildValue(coordinates_item_elements, "UTMZoneLetter", "str", "T"))
        Coordinates.UTMZone = CByte(GetChildValue(coordinates_item_elements, "UTMZone", "byt", 30))
        Coordinates.XGridSize = CDbl(GetChildValue(coordinates_item_elements, "XGridSize", "dbl", 0))
        Coordinates.YGridSize = CDbl(GetChildValue(coordinates_item_elements, "YGridSize", "dbl", 0))
        ' Read through the dbl path and then CInt: 7 loads as 7, while a hand-edited 2.5 becomes 2
        ' because CInt rounds halves to even.
        Coordinates.XPoints = CInt(GetChildValue(coordinates_item_elements, "XPoints", "dbl", 0))
        Coordinates.YPoints = CInt(GetChildValue(coordinates_item_elements, "YPoints", "dbl", 0))
        Coordinates.ReferenceUserX = CDbl(GetChildValue(coordinates_item_elements, "ReferenceUserX", "dbl", 0))
        Coordinates.ReferenceUserY = CDbl(GetChildValue(coordinates_item_elements, "ReferenceUserY", "dbl", 0))
        Coordinates.ReferenceUTMX = CDbl(GetChildValue(coordinates_item_elements, "ReferenceUTMX", "dbl", 0))
        Coordinates.ReferenceUTMY = CDbl(GetChildValue(coordinates_item_elements, "ReferenceUTMY", "dbl", 0))

        ' READS the item options
        options_item_elements = doc.DocumentElement.Item("Options")
        ' Options defaults: factor 1, plot type Contours, Outline, Tessellate and GreaterEqual on,
        ' Fill and LowerLeft off, an empty points icon and ZField 0.
        Options.MultiplicationFactor = CDbl(GetChildValue(options_item_elements, "MultiplicationFactor", "dbl", 1))
        Options.PlotType = CStr(GetChildValue(options_item_elements, "PlotType", "str", "Contours"))
        Options.Fill = CBool(GetChildValue(options_item_elements, "Fill", "boo", False))
        Options.Outline = CBool(GetChildValue(options_item_elements, "Outline", "boo", True))
        Options.Tessellate = CBool(GetChildValue(options_item_elements, "Tessellate", "boo", True))
        Options.PointsIcon = CStr(GetChildValue(options_item_elements, "PointsIcon", "str", String.Empty))
        Options.ZField = CInt(GetChildValue(options_item_elements, "ZField", "int", 0))
        Options.GreaterEqual = CBool(GetChildValue(options_item_elements, "GreaterEqual", "boo", True))
        Options.LowerLeft = CBool(GetChildValue(options_item_elements, "LowerLeft", "boo", False))

        ' READS the item Domain
        domain_item_elements = doc.DocumentElement.Item("Domain")
        Domain.DrawDomain = CBool(GetChildValue(domain_item_elements, "DrawDomain", "boo", False))
        ' BorderWidth goes through the int path and then CShort. Text that fits an Integer but not
        ' a Short makes CShort throw here, with no handler in this function, instead of falling
        ' back to 1.
        Domain.BorderWidth = CShort(GetChildValue(domain_item_elements, "BorderWidth", "int", 1))
        Domain.BorderColor.R = CByte(GetChildValue(domain_item_elements, "BorderColor.R", "byt", 0))
        Domain.BorderColor.G = CByte(GetChildValue(domain_item_elements, "BorderColor.G", "byt", 0))
        Domain.BorderColor.B = CByte(GetChildValue(domain_item_elements, "BorderColor.B", "byt", 0))

        ' READS the item legend
        legend_item_elements = doc.DocumentElement.Item("Legend")
        Legend.Bold = CBool(GetChildValue(legend_item_elements, "Bold", "boo", False))
        Legend.Italics = CBool(GetChildValue(legend_item_elements, "Italics", "boo", False))
        Legend.Underline = CBool(GetChildValue(legend_item_elements, "Underline", "boo", False))
        Legend.TitleColor.R = CByte(GetChildValue(legend_item_elements, "TitleColor.R", "byt", 0))
        Legend.TitleColor.G = CByte(GetChildValue(legend_item_elements, "TitleColor.G", "byt", 0))
        Legend.TitleColor.B = CByte(GetChildValue(legend_item_elements, "TitleColor.B", "byt", 0))
        ' Legend defaults: Scientific format, 1 decimal as text, size 10 Courier New, a black
        ' title color and no title lines.
        Legend.Format = CStr(GetChildValue(legend_item_elements, "Format", "str", "Scientific"))
        Legend.Decimals = CStr(GetChildValue(legend_item_elements, "Decimals", "str", "1"))
        Legend.DrawLegend = CBool(GetChildValue(legend_item_elements, "DrawLegend", "boo", False))
        Legend.XLegendPosition = CDbl(GetChildValue(legend_item_elements, "XLegendPosition", "dbl", 0))
        Legend.YLegendPosition = CDbl(GetChildValue(legend_item_elements, "YLegendPosition", "dbl", 0))
        Legend.FontSize = CByte(GetChildValue(legend_item_elements, "FontSize", "byt", 10))
        Legend.FontFamily = CStr(GetChildValue(legend_item_elements, "FontFamily", "str", "Courier New"))
        ' The count passes through the byt path, so 0 to 255 lines are accepted; anything else, or
        ' a missing element, loads as 0.
        Legend.iLegendTitleLines = CShort(GetChildValue(legend_item_elements, "LegendTitleLines", "byt", 0))
        ' ReDim with an upper bound of count minus 1 gives exactly count slots. With 0 lines the
        ' bound is -1, which gives an empty array and a loop that never runs.
        ReDim Legend.LegendTitle(Legend.iLegendTitleLines - 1)
        For iCounter = 1 To Legend.iLegendTitleLines
            ' A title line that is counted but missing from the file loads as an empty string, so
            ' the array keeps its full length.
            Legend.LegendTitle(iCounter - 1) = CStr(GetChildValue(legend_item_elements, "LegendTitle" & iCounter.ToString, "str", String.Empty))
        Next iCounter
        ' The stored position is in the units of frmLegend.picDisplay's size and becomes a
        ' fraction of that box, with Y flipped so it counts from the bottom. For a 400 by 300 box
        ' and position (100, 75), X becomes 0.25 and Y becomes 1 - 0.25 = 0.75. The overlay and
        ' screen pairs get the same fractions.
        Legend.XOverlay = Legend.XLegendPosition / frmLegend.picDisplay.Width
        Legend.YOverlay = 1 - Legend.YLegendPosition / frmLegend.picDisplay.Height
        Legend.XScreen = Legend.XLegendPosition / frmLegend.picDisplay.Width
        Legend.YScreen = 1 - Legend.YLegendPosition / frmLegend.picDisplay.Height

        ' READS the item levels
        levels_item_elements = doc.DocumentElement.Item("Levels")
        ' The count decides how many Level_n elements are read; a missing Levels section gives 0
        ' levels and an empty array.
        iLevels = CInt(GetChildValue(levels_item_elements, "Number", "int", 0))
        ' ReDim without Preserve discards the previous levels, so each level afterwards comes only
        ' from the file or from defaults.
        ReDim Levels(iLevels - 1)
        For iCounter = 0 To iLevels - 1
            iLvNumber = iCounter + 1
            ' Level elements sit directly under the root; iLvNumber turns the 0-based index into
            ' the 1-based name, so index 0 reads Level_1. A missing Level_n makes every field of
            ' that level take its default of 0 or empty.
            levels_item_elements = doc.DocumentElement.Item("Level_" & iLvNumber.ToString)
            Levels(iCounter).InitialValue = CDbl(GetChildValue(levels_item_elements, "InitialValue", "dbl", 0))
            Levels(iCounter).FinalValue = CDbl(GetChildValue(levels_item_elements, "FinalValue", "dbl", 0))
            Levels(iCounter).FillColor.R = CByte(GetChildValue(levels_item_elements, "FillColor.R", "byt", 0))
            Levels(iCounter).FillColor.G = CByte(GetChildValue(levels_item_elements, "FillColor.G", "byt", 0))
            Levels(iCounter).FillColor.B = CByte(GetChildValue(levels_item_elements, "FillColor.B", "byt", 0))
            Levels(iCounter).LineColor.R = CByte(GetChildValue(levels_item_elements, "LineColor.R", "byt", 0))
            Levels(iCounter).LineColor.G = CByte(GetChildValue(levels_item_elements, "LineColor.G", "byt", 0))
            Levels(iCounter).LineColor.B = CByte(GetChildValue(levels_item_elements, "LineColor.B", "byt", 0))
            ' LineWidth and Opacity pass through the byt path; values over 255 and non-numbers
            ' load as 0.
            Levels(iCounter).LineWidth = CByte(GetChildValue(levels_item_elements, "LineWidth", "byt", 0))
            Levels(iCounter).Opacity = CByte(GetChildValue(levels_item_elements, "Opacity", "byt", 0))
            Levels(iCounter).Height = CDbl(GetChildValue(levels_item_elements, "Height", "dbl", 0))
            Levels(iCounter).Caption = CStr(GetChildValue(levels_item_elements, "Caption", "str", String.Empty))
        Next iCounter

        ' READS the item lookat
        root_element = doc.DocumentElement.Item("Lookat")

        ' root_element is reused as the section node, first for Lookat and then for PlotInfo; all
        ' six view values default to 0.
        Lookat.Longitude = CDbl(GetChildValue(root_element, "Longitude", "dbl", 0))
        Lookat.Latitude = CDbl(GetChildValue(root_element, "Latitude", "dbl", 0))
        Lookat.Altitude = CDbl(GetChildValue(root_element, "Altitude", "dbl", 0))
        Lookat.Heading = CDbl(GetChildValue(root_element, "Heading", "dbl", 0))
        Lookat.Tilt = CDbl(GetChildValue(root_element, "Tilt", "dbl", 0))
        Lookat.Range = CDbl(GetChildValue(root_element, "Range", "dbl", 0))

        ' READS the item PlotInfo
        root_element = doc.DocumentElement.Item("PlotInfo")

        ' PlotInfo text fields default to empty strings and DataRange to False.
        PlotInfo.Title = CStr(GetChildValue(root_element, "Title", "str", String.Empty))
        PlotInfo.Description = CStr(GetChildValue(root_element, "Description", "str", String.Empty))
        PlotInfo.DateTime = CStr(GetChildValue(root_element, "DateTime", "str", String.Empty))
        PlotInfo.InputFile = CStr(GetChildValue(root_element, "InputFile", "str", String.Empty))
        PlotInfo.DataRange = CBool(GetChildValue(root_element, "DataRange", "boo", False))
        PlotInfo.VariableObject = CStr(GetChildValue(root_element, "VariableObject", "str", String.Empty))
        PlotInfo.VariableName = CStr(GetChildValue(root_element, "VariableName", "str", String.Empty))
        PlotInfo.VariableUnits = CStr(GetChildValue(root_element, "VariableUnits", "str", String.Empty))

        If Not (root_element Is Nothing) Then root_element = Nothing

        ' Reached only when every read above completes; the failed-open path jumps past this line
        ' to MyExit with bReadOK still False.
        bReadOK = True
MyExit:
        bLoadConfiguration = bReadOK
    End Function
    Public Function GetChildValue(ByVal parent_node As XmlNode, ByVal child_name As String, ByVal Type As String, ByVal default_value As Object) As Object
        '-------------------------------------------------------
        'Purpose: This version assumes all elements have values.
        ' If the elements don't have values, it uses default_value.
        ' If an element exists and has a value, but that value won't parse in to the expected type, this function handles that error.
        '-------------------------------------------------------
        Dim child_node As XmlNode
        ' Starts as Nothing, which is also the return value if Type matches none of the five cases
        ' below.
        Dim oChildValue As Object = Nothing

        Try
            ' XmlNode.Item returns Nothing for a missing child without throwing. This catch is
            ' reached when parent_node itself is Nothing, as when a whole section is absent, and
            ' then the default is returned at once.
            child_node = parent_node.Item(child_name)
        Catch
            oChildValue = default_value
            GetChildValue = oChildValue
            Exit Function
        End Try

        Try
            Select Case Type
                Case "str"
                    ' A missing child leaves child_node as Nothing, so reading InnerText throws
                    ' and the catch below returns the default; this holds for each case, including
                    ' boo.
                    oChildValue = child_node.InnerText
                Case "int"
                    ' CInt, CByte and CDbl parse in the current culture and throw on text that is
                    ' not a number or is out of range, such as 256 for a byte, and the catch turns
                    ' that into the default. CInt and CByte round fractions, so 3.7 read as a byte
                    ' gives 4.
                    oChildValue = CInt(child_node.InnerText)
                Case "byt"
                    oChildValue = CByte(child_node.InnerText)
                Case "dbl"
                    oChildValue = CDbl(child_node.InnerText)
                Case "boo"
                    Dim bBool As Boolean
                    ' The comparison is exact and case-sensitive and cannot throw on bad text:
                    ' anything except True, including an empty element, gives False rather than
                    ' the default.
                    If child_node.InnerText = "True" Then
                        bBool = True
                    Else
                        bBool = False
                    End If
                    oChildValue = bBool
            End Select
        Catch
            ' The default is returned as given, as an Object; each caller converts it with the
            ' same function it uses for parsed values.
            oChildValue = default_value
        End Try
        GetChildValue = oChildValue
    End Function
End Module
