Imports System.ComponentModel
Imports System.Globalization


''' <summary>
''' Converts clsGridSize to and from "X,Y" text. The expandable base also lists X and Y as separate
''' entries.
''' </summary>
Friend Class GridSizeConverter
Inherits ExpandableObjectConverter
    'Comment out or delete entire class if no custom design time properties
    ' This Converter class only supports string conversions.
    Public Overloads Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As [Boolean]
        If sourceType Is GetType(String) Then Return True
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function 'CanConvertFrom

    ' This method performs the actual conversion from a string to a GridSize object.
    Public Overloads Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As [Object]) As [Object]
        If TypeOf value Is String Then
            Try
                ' Parse string to extract "X,Y".
                Dim xyVals As String = CStr(value)
                Dim V() As String
                ' A missing second part, as in "5", leaves V with one element, so V(1) throws and
                ' the Catch turns it into an ArgumentException. Parts after the second, as in
                ' "1,2,3", are ignored.
                V = Split(xyVals, ",", -1, CompareMethod.Binary)

                If Not IsNothing(V) Then
                    Dim newGeo As New clsGridSize
                    ' CDbl here and CStr in ConvertTo use the current culture, not the culture
                    ' argument.
                    If Not IsNothing(V(0)) Then newGeo.X = CDbl(V(0))
                    If Not IsNothing(V(1)) Then newGeo.Y = CDbl(V(1))
                    Return newGeo
                End If
            Catch ex As Exception
                ' Throw the exception.
                Throw New ArgumentException("Cannot convert '" + value + "' to type GridSize")
            End Try
        End If
        Return MyBase.ConvertFrom(context, culture, value)
    End Function 'ConvertFrom

    ' This method performs the actual conversion to a string from the specified object.
    Public Overloads Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As [Object], destinationType As Type) As [Object]
        If destinationType Is GetType(String) AndAlso TypeOf value Is clsGridSize Then
            Dim p As clsGridSize = DirectCast(value, clsGridSize)
            ' X = 10 and Y = 3 give "10,3", the form ConvertFrom reads back.
            Return CStr(p.X) & "," & CStr(p.Y)
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function 'ConvertTo

    Public Overloads Overrides Function CanConvertTo(context As ITypeDescriptorContext, destinationType As Type) As Boolean
        If destinationType Is GetType(clsGridSize) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

End Class
