' Holds the mesh spacing along X and Y as two doubles. The class-level TypeConverter attribute
' hands its display and editing in a property grid to GridSizeConverter.
Imports System.ComponentModel

<System.ComponentModel.TypeConverter(GetType(GridSizeConverter))> _
Public Class clsGridSize
    Private m_X As Double
    Private m_Y As Double

    <Description("Set the grid size along X")> _
    Public Property X() As Double
        Get
            Return m_X
        End Get
        Set(ByVal Value As Double)
            m_X = Value
        End Set
    End Property

    <Description("Set the grid size along Y")> _
    Public Property Y() As Double
        Get
            Return m_Y
        End Get
        Set(ByVal Value As Double)
            m_Y = Value
        End Set
    End Property

End Class
