''' <summary>
''' Holds the settings for one plot as plain properties, each backed by a private field, with
''' System.ComponentModel attributes that give a property editor its description text, its category
''' (Main, Domain, Legend or Options) and, for PlotType and BorderWidth, a converter that limits the
''' editor to a fixed drop-down list. The two converter classes below supply those lists. Nothing
''' here checks values or ties one property to another; notes such as "Used only if PlotType is
''' 'Points'" are guidance for the user, and any use of the values happens elsewhere.
''' </summary>
Public Class clsActionOptions

    ''' <summary>
    ''' Starts as Nothing, because the constructor assigns no field. PlotsTypeList limits only what
    ''' the editor offers, so code that sets PlotType directly can still store any string, including
    ''' one outside "Grids", "Contours" and "Points".
    ''' </summary>
    Private m_PlotType As String
    <System.ComponentModel.Description("Select the plot type."), System.ComponentModel.DefaultValue(""), System.ComponentModel.Category("Main"), System.ComponentModel.TypeConverter(GetType(GEPlot.PlotsTypeList))> Public Property PlotType() As String
        Get
            Return m_PlotType
        End Get
        Set(ByVal Value As String)
            m_PlotType = Value
        End Set

    End Property

    ''' <summary>
    ''' Starts False. DefaultValue("False") on the property does not set the field; it only tells
    ''' the editor which value to treat as the default.
    ''' </summary>
    Private m_ThirdField As Boolean
    <System.ComponentModel.Description("Select True if the input file contains Z values (m) in the third field. Used only if PlotType is 'Points'."), System.ComponentModel.DefaultValue("False"), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Main")> Public Property ThirdField() As Boolean
        Get
            Return m_ThirdField
        End Get
        Set(ByVal Value As Boolean)
            m_ThirdField = Value
        End Set

    End Property

    ''' <summary>
    ''' Starts as Nothing; the icon name is stored as given, with no check for empty text.
    ''' </summary>
    Private m_PointsIcon As String
    <System.ComponentModel.Description("Enter the name of the icon used for each point. Used only if PlotType is 'Points'."), System.ComponentModel.DefaultValue(""), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Main")> Public Property PointsIcon() As String
        Get
            Return m_PointsIcon
        End Get
        Set(ByVal Value As String)
            m_PointsIcon = Value
        End Set

    End Property

    ''' <summary>
    ''' Starts at 0 because Double fields default to zero, and DefaultValue("") does not change
    ''' that. The factor is stored unchanged, so any scaling of the input data is applied by the
    ''' code that reads it.
    ''' </summary>
    Private m_MultiplicationFactor As Double
    <System.ComponentModel.Description("Enter a multiplication factor to apply to the data read from the input file."), System.ComponentModel.DefaultValue(""), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Main")> Public Property MultiplicationFactor() As Double
        Get
            Return m_MultiplicationFactor
        End Get
        Set(ByVal Value As Double)
            m_MultiplicationFactor = Value
        End Set

    End Property

    ''' <summary>
    ''' Starts False; BorderColor and BorderWidth are kept whatever its value, so turning the border
    ''' off and on again keeps the earlier colour and width.
    ''' </summary>
    Private m_DrawBorder As Boolean
    <System.ComponentModel.Description("Select True if you want to draw the data domain border."), System.ComponentModel.DefaultValue("False"), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Domain")> Public Property DrawBorder() As Boolean
        Get
            Return m_DrawBorder
        End Get
        Set(ByVal Value As Boolean)
            m_DrawBorder = Value
        End Set

    End Property

    ''' <summary>
    ''' Starts as Color.Empty, the default value of the Color structure, until a colour is assigned.
    ''' </summary>
    Private m_BorderColor As System.Drawing.Color
    <System.ComponentModel.Description("Select the domain border color."), System.ComponentModel.DefaultValue(""), System.ComponentModel.Category("Domain")> Public Property BorderColor() As System.Drawing.Color
        Get
            Return m_BorderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_BorderColor = Value
        End Set

    End Property

    ''' <summary>
    ''' Stored as Short to match the Short values that LineWidthList offers. It starts at 0, which
    ''' is not in the 1 to 10 list, until the user picks a width or code sets one.
    ''' </summary>
    Private m_BorderWidth As Short
    <System.ComponentModel.Description("Select the domain border width."), System.ComponentModel.DefaultValue(""), System.ComponentModel.Category("Domain"), System.ComponentModel.TypeConverter(GetType(GEPlot.LineWidthList))> Public Property BorderWidth() As Short
        Get
            Return m_BorderWidth
        End Get
        Set(ByVal Value As Short)
            m_BorderWidth = Value
        End Set

    End Property

    ''' <summary>
    ''' Starts False; the legend position and the three title lines are stored even while it is
    ''' False.
    ''' </summary>
    Private m_DrawLegend As Boolean
    <System.ComponentModel.Description("Select True if you want to draw the plot legend."), System.ComponentModel.DefaultValue("False"), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Legend")> Public Property DrawLegend() As Boolean
        Get
            Return m_DrawLegend
        End Get
        Set(ByVal Value As Boolean)
            m_DrawLegend = Value
        End Set

    End Property

    ''' <summary>
    ''' Starts at (0,0), the default Point. The description gives a 1 to 100 scale per axis, for
    ''' example (100,100) for lower right, but the setter stores any X and Y without range checks.
    ''' </summary>
    Private m_LegendPosition As System.Drawing.Point
    <System.ComponentModel.Description("Enter X and Y coordinates over the screen of the legend. (1,1) means upper left; (100,100) means lower right. Used only if DrawLegend is 'True'."), System.ComponentModel.DefaultValue("0"), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Legend")> Public Property LegendPosition() As System.Drawing.Point
        Get
            Return m_LegendPosition
        End Get
        Set(ByVal Value As System.Drawing.Point)
            m_LegendPosition = Value
        End Set

    End Property

    ''' <summary>
    ''' The legend has three separate title lines, each with its own field, and each starts as
    ''' Nothing, so a line the user never fills in is Nothing rather than an empty string.
    ''' </summary>
    Private m_LegendTitle1 As String
    <System.ComponentModel.Description("Enter a line title for the legend. Used only if DrawLegend is 'True'."), System.ComponentModel.DefaultValue(""), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Legend")> Public Property LegendTitle1() As String
        Get
            Return m_LegendTitle1
        End Get
        Set(ByVal Value As String)
            m_LegendTitle1 = Value
        End Set

    End Property

    Private m_LegendTitle2 As String
    <System.ComponentModel.Description("Enter a line title for the legend. Used only if DrawLegend is 'True'."), System.ComponentModel.DefaultValue(""), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Legend")> Public Property LegendTitle2() As String
        Get
            Return m_LegendTitle2
        End Get
        Set(ByVal Value As String)
            m_LegendTitle2 = Value
        End Set

    End Property

    Private m_LegendTitle3 As String
    <System.ComponentModel.Description("Enter a line title for the legend. Used only if DrawLegend is 'True'."), System.ComponentModel.DefaultValue(""), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Legend")> Public Property LegendTitle3() As String
        Get
            Return m_LegendTitle3
        End Get
        Set(ByVal Value As String)
            m_LegendTitle3 = Value
        End Set

    End Property

    ''' <summary>
    ''' Starts False; the description ties it to the 'Grids' plot type, but the setter accepts a
    ''' value for any plot type.
    ''' </summary>
    Private m_Fill As Boolean
    <System.ComponentModel.Description("Select True to fill the polygons. Used only if PlotType is 'Grids'."), System.ComponentModel.DefaultValue("False"), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Options")> Public Property Fill() As Boolean
        Get
            Return m_Fill
        End Get
        Set(ByVal Value As Boolean)
            m_Fill = Value
        End Set

    End Property

    ''' <summary>
    ''' Starts False even though the attribute says DefaultValue("True"). The attribute only affects
    ''' how the editor shows and resets the value, so a new instance has Outline False until it is
    ''' set.
    ''' </summary>
    Private m_Outline As Boolean
    <System.ComponentModel.Description("Select True to outline the polygons."), System.ComponentModel.DefaultValue("True"), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Options")> Public Property Outline() As Boolean
        Get
            Return m_Outline
        End Get
        Set(ByVal Value As Boolean)
            m_Outline = Value
        End Set

    End Property

    ''' <summary>
    ''' Starts False and is stored independently of Fill and Outline.
    ''' </summary>
    Private m_Tessellate As Boolean
    <System.ComponentModel.Description("Select True to tessellate the polygons."), System.ComponentModel.DefaultValue("False"), System.ComponentModel.Browsable(True), System.ComponentModel.DesignOnly(False), System.ComponentModel.ReadOnly(False), System.ComponentModel.Bindable(False), System.ComponentModel.Category("Options")> Public Property Tessellate() As Boolean
        Get
            Return m_Tessellate
        End Get
        Set(ByVal Value As Boolean)
            m_Tessellate = Value
        End Set

    End Property

    ''' <summary>
    ''' Assigns nothing, so every property keeps its type default (Nothing, False, 0, Color.Empty or
    ''' (0,0)) until it is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>
''' A StringConverter that turns the PlotType entry into a closed drop-down list through the three
''' overrides below.
''' </summary>
Public Class PlotsTypeList
    Inherits System.ComponentModel.StringConverter

    ''' <summary>
    ''' The order of this array is the order of the entries in the drop-down list. These strings are
    ''' also the values that end up in PlotType, so renaming one changes what other code receives.
    ''' </summary>
    Private m_PlotsType() As String = New String() {"Grids", "Contours", "Points"}
    Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        ' A new collection is built on each call, but it wraps the same array every time.
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(m_PlotsType)
    End Function
    ''' <summary>
    ''' Returning True tells the editor to show a list of standard values instead of a plain text
    ''' box.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Returning True makes the list exclusive, so the editor accepts only these entries and no
    ''' free text.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class

''' <summary>
''' An Int16Converter that limits BorderWidth in the editor to widths from 1 to 10.
''' </summary>
Public Class LineWidthList
    Inherits System.ComponentModel.Int16Converter

    ''' <summary>
    ''' Holds Short values so that each choice already matches the Short type of BorderWidth; the
    ''' width list is 1 to 10 and has no 0.
    ''' </summary>
    Private m_LineWidth() As Short = New Short() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10}
    Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(m_LineWidth)
    End Function
    ''' <summary>
    ''' Returning True tells the editor to show the width list as a drop-down.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Returning True means a width outside 1 to 10 cannot be typed into the editor, though code
    ''' can still assign one.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function
End Class
