''' <summary>
''' Contouring of a rectangular grid: each cell is split into four triangles around its centre,
''' and each level crossing a triangle gives one straight segment.
''' </summary>
Module modConrec

    ''' <summary>
    ''' Finds the segments of the nc levels z() over the grid d(i, j), whose node coordinates are
    ''' x(i) and y(j), for i from ilb to iub and j from jlb to jub. The segments of level k are
    ''' stored in dContourCoordinates(0 To 3, k, seg) as x1, y1, x2, y2, with seg counted from 1,
    ''' and counted in lSegments(k).
    ''' </summary>
    Public Sub Conrec_Mod(ByVal d(,) As Double, ByVal x() As Double, ByVal y() As Double, ByVal nc As Integer, ByVal z() As Double, _
                          ByVal ilb As Integer, ByVal iub As Integer, ByVal jlb As Integer, ByVal jub As Integer)

        Dim oSegments(nc - 1) As List(Of Double())
        Dim k As Integer
        For k = 0 To nc - 1
            oSegments(k) = New List(Of Double())
        Next

        ' Vertex 0 is the cell centre, vertices 1 to 4 its corners
        Dim h(4) As Double, xh(4) As Double, yh(4) As Double
        Dim sh(4) As Integer
        Dim im() As Integer = {0, 1, 1, 0}
        Dim jm() As Integer = {0, 0, 1, 1}

        Dim i, j, m As Integer
        For j = jlb To jub - 1
            For i = ilb To iub - 1

                Dim dMin As Double = Math.Min(Math.Min(d(i, j), d(i, j + 1)), Math.Min(d(i + 1, j), d(i + 1, j + 1)))
                Dim dMax As Double = Math.Max(Math.Max(d(i, j), d(i, j + 1)), Math.Max(d(i + 1, j), d(i + 1, j + 1)))
                If dMax < z(0) Or dMin > z(nc - 1) Then Continue For

                For k = 0 To nc - 1
                    If z(k) < dMin Or z(k) > dMax Then Continue For

                    For m = 1 To 4
                        h(m) = d(i + im(m - 1), j + jm(m - 1)) - z(k)
                        xh(m) = x(i + im(m - 1))
                        yh(m) = y(j + jm(m - 1))
                    Next
                    h(0) = 0.25 * (h(1) + h(2) + h(3) + h(4))
                    xh(0) = 0.5 * (x(i) + x(i + 1))
                    yh(0) = 0.5 * (y(j) + y(j + 1))
                    For m = 0 To 4
                        sh(m) = Math.Sign(h(m))
                    Next

                    ' Triangles: corner m, centre, next corner
                    For m = 1 To 4
                        Dim v() As Integer = {m, 0, If(m = 4, 1, m + 1)}
                        Dim oPoints As New List(Of Double())
                        Dim p As Integer
                        ' Vertices on the level
                        For p = 0 To 2
                            If sh(v(p)) = 0 Then oPoints.Add(New Double() {xh(v(p)), yh(v(p))})
                        Next
                        ' Sides crossed by the level
                        For p = 0 To 2
                            Dim p1 As Integer = v(p)
                            Dim p2 As Integer = v((p + 1) Mod 3)
                            If sh(p1) * sh(p2) < 0 Then
                                oPoints.Add(New Double() {(h(p2) * xh(p1) - h(p1) * xh(p2)) / (h(p2) - h(p1)), _
                                                          (h(p2) * yh(p1) - h(p1) * yh(p2)) / (h(p2) - h(p1))})
                            End If
                        Next
                        ' Two points make a segment; one point or a flat triangle make none
                        If oPoints.Count = 2 Then
                            oSegments(k).Add(New Double() {oPoints(0)(0), oPoints(0)(1), oPoints(1)(0), oPoints(1)(1)})
                        End If
                    Next
                Next
            Next
        Next

        Dim iMax As Integer = 0
        For k = 0 To nc - 1
            iMax = Math.Max(iMax, oSegments(k).Count)
        Next

        ReDim dContourCoordinates(0 To 3, 0 To nc - 1, 0 To iMax)
        For k = 0 To nc - 1
            Dim iSeg As Integer
            For iSeg = 1 To oSegments(k).Count
                For m = 0 To 3
                    dContourCoordinates(m, k, iSeg) = oSegments(k)(iSeg - 1)(m)
                Next
            Next
            lSegments(k) = lSegments(k) + oSegments(k).Count
        Next

    End Sub

End Module
