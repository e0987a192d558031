Imports System.ComponentModel

''' <summary>
''' Number of points of the mesh along X and Y; stored as given.
''' </summary>
Public Class clsNumberOfPoints
    Private m_X As Integer
    Private m_Y As Integer

    <Description("Set the number of points along X")> _
    Public Property X() As Integer
        Get
            Return m_X
        End Get
        Set(ByVal Value As Integer)
            m_X = Value
        End Set
    End Property

    <Description("Set the number of points along Y")> _
    Public Property Y() As Integer
        Get
            Return m_Y
        End Get
        Set(ByVal Value As Integer)
            m_Y = Value
        End Set
    End Property

End Class
