''' <summary>
''' Sorts in place. Every routine takes inclusive bounds L and R and reorders only that range.
''' </summary>
Module modSorting
    ''' <summary>
    ''' Sorts in ASCENDING order a DOUBLE-TYPE array
    ''' </summary>
    ''' <param name="dArray">Array to be sorted</param>
    ''' <param name="L">Lowest index</param>
    ''' <param name="R">Highest index</param>
    ''' <remarks></remarks>
    Friend Sub QuickSort(dArray() As Double, L As Integer, R As Integer)
        ' Hoare partition. i scans up and j scans down, swapping values that sit on the wrong side
        ' of the pivot value.
        Dim i As Integer = L   'lowest index 
        Dim j As Integer = R   'highest index
        Dim iTemp As Integer 'temporary index 
        Dim rTemp As Double 'temporary variable
        'evaluates the middle value 
        iTemp = (L + R) / 2
        'takes the middle value
        Dim dMiddle As Double
        ' The pivot value is copied, so it stays fixed while its slot is swapped. "/" divides as
        ' Double and rounds to even on assignment: (0+3)/2 = 1.5 gives 2, and (0+5)/2 = 2.5 gives
        ' 2.
        dMiddle = dArray(iTemp)
        While i <= j
            ' Scans stop on values equal to the pivot, so runs of equal values are split rather
            ' than all falling to one side.
            While (dArray(i) < dMiddle And i < R)
                i = i + 1
            End While
            While (dMiddle < dArray(j) And j > L)
                j = j - 1
            End While
            If i <= j Then
                rTemp = dArray(i)
                dArray(i) = dArray(j)
                dArray(j) = rTemp
                ' Step past the swapped pair. The loop ends with j < i, leaving L..j not above the
                ' pivot and i..R not below it.
                i = i + 1
                j = j - 1

            End If
        End While


        'recunstruction process
        If (L < j) Then QuickSort(dArray, L, j)
        If (i < R) Then QuickSort(dArray, i, R)
    End Sub

    ''' <summary>
    ''' Quick sorts a 2-dimensions array, ordering according to the value of a given column
    ''' </summary>
    ''' <param name="vArray">Array to sort</param>
    ''' <param name="AccordingTo">Array's column according to which sorting will be performed</param>
    ''' <param name="Dimension2Size">Size of second dimensions</param>
    ''' <param name="L">Lower index</param>
    ''' <param name="R">Higher index</param>
    ''' <remarks></remarks>
    Public Sub QuickSortByColumn(vArray(,) As Object, AccordingTo As Integer, Dimension2Size As Integer, L As Integer, R As Integer)
        ' Same partition as QuickSort, comparing column AccordingTo of each row after CDbl. A cell
        ' that CDbl cannot convert throws InvalidCastException.
        Dim i As Integer = L   'lowest index 
        Dim j As Integer = R   'highest index
        Dim iTemp As Integer 'temporary index 
        Dim vTemp As Object 'temporary variable
        Dim kk As Integer
        'evaluates the middle value 
        iTemp = (L + R) / 2
        'takes the middle value
        Dim vMiddle As Object
        vMiddle = vArray(iTemp, AccordingTo)
        While i <= j
            While (CDbl(vArray(i, AccordingTo)) < CDbl(vMiddle) And i < R)
                i = i + 1
            End While
            While (CDbl(vMiddle) < CDbl(vArray(j, AccordingTo)) And j > L)
                j = j - 1
            End While
            If i <= j Then
                ' The key column is swapped here and the two loops swap the columns before and
                ' after it. The whole row moves, and each column is swapped once.
                vTemp = vArray(i, AccordingTo)
                vArray(i, AccordingTo) = vArray(j, AccordingTo)
                vArray(j, AccordingTo) = vTemp
                For kk = 0 To AccordingTo - 1
                    vTemp = vArray(i, kk)
                    vArray(i, kk) = vArray(j, kk)
                    vArray(j, kk) = vTemp
                Next kk
                ' Dimension2Size is used as the last column index, inclusive.
                For kk = AccordingTo + 1 To Dimension2Size
                    vTemp = vArray(i, kk)
                    vArray(i, kk) = vArray(j, kk)
                    vArray(j, kk) = vTemp
                Next kk
                i = i + 1
                j = j - 1

            End If
        End While

        'recunstruction process
        If (L < j) Then QuickSortByColumn(vArray, AccordingTo, Dimension2Size, L, j)
        If (i < R) Then QuickSortByColumn(vArray, AccordingTo, Dimension2Size, i, R)

    End Sub

    ''' <summary>
    ''' Sorts an array with the selection algorithm.
    ''' NOTE: the array will be sorted based on the VALUE, NOT the index
    ''' </summary>
    ''' <param name="vArray">Alphabetic array to be sorted</param>
    ''' <param name="L">Lower index in subarray sort.</param>
    ''' <param name="R">Upper index in subarray sort.</param>
    ''' <remarks></remarks>
    Sub SelectionSort(vArray() As Object, L As Integer, R As Integer)
        Dim i As Integer
        Dim vMin As Object
        Dim j As Integer
        ' After pass i, positions L..i hold the smallest values in ascending order. Items are
        ' compared through CDbl, so each must convert to Double.
        For i = L To R - 1 'delimita la parte destra di vArray in cui eseguire la ricerca del minimo

            vMin = vArray(i) 'trova il minimo in vArray
            j = i
            For k As Integer = i + 1 To R
                ' Strict "<" keeps the first of equal minima.
                If CDbl(vArray(k)) < CDbl(vMin) Then
                    vMin = vArray(k)
                    j = k
                End If
            Next k

            ' When j = i, both writes hit the same slot and leave it unchanged.
            vArray(j) = vArray(i)
            vArray(i) = vMin 'scambia il minimo con il primo elemento
        Next i

    End Sub


End Module
