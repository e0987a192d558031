' Holds the coordinate and mesh settings edited through a property grid. The grid reads the
' Category, Description and related attributes to group and explain each property. CoordinatesType
' takes its choices from CoordinatesTypeList. GridSize and NumberOfPoints are nested objects
' created along with the instance. The setters store values as given, so any checks on zone range
' or coordinate type belong to the code that reads them.
Imports System.ComponentModel

Public Class clsCoordinatesOptions

    Private m_SouthernHemisphere As Boolean
    Private m_CoordinatesType As String
    ''' <summary>
    ''' Created here, like m_NumberOfPoints, so both getters return an object before any value is
    ''' assigned.
    ''' </summary>
    Private m_GridSize As New clsGridSize
    Private m_NumberOfPoints As New clsNumberOfPoints
    Private m_UTMZone As Int16
    Private m_UTMCoordinates As Point
    Private m_UserCoordinates As Point

    <Category("Main"),
    DefaultValue("False"),
    Bindable(False),
    DesignOnly(False),
    [ReadOnly](False),
    Description("Select False if the coordinates of the input file are in the Northern hemisphere."),
    Browsable(True)> _
    Public Property SouthernHemisphere() As Boolean
        Get
            Return m_SouthernHemisphere
        End Get
        Set(ByVal value As Boolean)
            m_SouthernHemisphere = value
        End Set
    End Property

    ''' <summary>
    ''' The converter turns the editor into a drop-down of three fixed strings, and the string
    ''' picked is stored unchanged, so code that reads CoordinatesType must compare against that
    ''' exact text.
    ''' </summary>
    <TypeConverter(GetType(CoordinatesTypeList)), _
    Category("Main"), _
    Description("Select the coordinates type of your input file."), _
    DefaultValue("")> _
    Public Property CoordinatesType() As String
        Get
            Return m_CoordinatesType
        End Get
        Set(ByVal value As String)
            m_CoordinatesType = value
        End Set
    End Property

    <Category("Main"),
    DefaultValue("0"),
    Bindable(False),
    DesignOnly(False),
    [ReadOnly](False),
    Description("Enter the UTM zone (a number from 1 to 60). Enter 0 if you are using latitude and longitude."),
    Browsable(True)> _
    Public Property UTMZone() As Int16
        Get
            Return m_UTMZone
        End Get
        Set(ByVal value As Int16)
            ' Any Int16 is accepted, including values outside 0 to 60, so the range given in the
            ' description is not enforced here.
            m_UTMZone = value
        End Set
    End Property

    <Category("Domain"), _
    [ReadOnly](False), _
    Browsable(True), _
    DesignOnly(False), _
    Description("Specify the grid size (i.e. the distance between two consecutive points along X and along Y. Units are m or deg, according to the coordinates type."), _
    Bindable(False), _
    DefaultValue("")> _
    Public Property GridSize() As clsGridSize
        Get
            Return m_GridSize
        End Get
        Set(ByVal value As clsGridSize)
            m_GridSize = value
        End Set
    End Property

    <DefaultValue(""), _
    [ReadOnly](False), _
    Browsable(True), _
    DesignOnly(False), _
    Description("Specify number of points of the mesh along X and along Y."), _
    Bindable(False), _
    Category("Domain")> _
    Public Property NumberOfPoints() As clsNumberOfPoints
        Get
            Return m_NumberOfPoints
        End Get
        Set(ByVal value As clsNumberOfPoints)
            m_NumberOfPoints = value
        End Set
    End Property


    ''' <summary>
    ''' UTMCoordinates and UserCoordinates form a pair: the same reference point expressed in each
    ''' system, which the descriptions tie only to the 'Metric non UTM' type.
    ''' </summary>
    <Category("Traslation"),
    [ReadOnly](False),
    DefaultValue("0"),
    DesignOnly(False),
    Bindable(False),
    Description("Enter the UTM coordinates (m) of the point used for traslation. Used only if CoordinatesType is 'Metric non UTM'."),
    Browsable(True)> _
    Public Property UTMCoordinates() As Point
        Get
            Return m_UTMCoordinates
        End Get
        Set(ByVal value As Point)
            m_UTMCoordinates = value
        End Set
    End Property

    <Category("Traslation"), _
    [ReadOnly](False), _
    DefaultValue("0"), _
    DesignOnly(False), _
    Bindable(False), _
    Browsable(True), _
    Description("Enter the user coordinates (m) of the point used for traslation. Used only if CoordinatesType is 'Metric non UTM'.")> _
    Public Property UserCoordinates() As Point
        Get
            Return m_UserCoordinates
        End Get
        Set(ByVal value As Point)
            m_UserCoordinates = value
        End Set
    End Property

End Class

''' <summary>
''' Supplies the fixed list shown for CoordinatesType, and the order of m_CoordinatesType is the
''' order of the drop-down.
''' </summary>
Public Class CoordinatesTypeList
    Inherits StringConverter
    Private m_CoordinatesType As String() = _
        {"UTM metric", "Metric non UTM", "Latitude, Longidute"}

    'the GetStandardValues method to return a selected set of 
    'CoordinatesType values as a System.ComponentModel.TypeConverter.StandardValuesCollection.
    Public Overrides Function GetStandardValues(ByVal context As _
        System.ComponentModel.ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Return New StandardValuesCollection(m_CoordinatesType)
    End Function

    Public Overrides Function GetStandardValuesSupported(ByVal context As _
        System.ComponentModel.ITypeDescriptorContext) As Boolean
        ' Returning True makes the grid offer a drop-down built from GetStandardValues.
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As _
        System.ComponentModel.ITypeDescriptorContext) As Boolean
        ' True marks the list as exclusive, so the grid shows a closed list instead of a box that
        ' also accepts typed text.
        Return True
    End Function

End Class
