' Renders a colour legend to a BMP file: callers set the write-only properties for titles,
' captions, colours, font and layout, then call Plot. Plot first has GetWidth measure every title
' and caption with the chosen font so the bitmap fits them. It then paints a white background, the
' titles, one row per level from the last index down to the first, and a watermark from
' frmMenu.picWM tiled across the image. Exceptions are caught and shown in a message box rather
' than passed to the caller. Option Strict Off lets the Object-typed bmpLeg and g be bound at run
' time.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Imaging

Friend Class clsCreateLegend

    'class which plots the legend

    Private m_lTitleColor As Color
    Private m_sFontName As String
    Private m_iFontSize As Short
    Private m_bFontBold As Boolean
    Private m_bFontItalic As Boolean
    Private m_bFontUnderline As Boolean
    Private m_rX As Single
    Private m_rY As Single
    Private m_rSquareSize As Single
    Private m_iLevelsNumber As Short
    Private m_bSingleColor As Boolean
    Private m_lSingleColor As Color
    Private m_rDistLab As Single
    Private m_sFileBMP As String
    Private m_bFill As Boolean
    Private m_bOutline As Boolean
    ''' <summary>
    ''' The colour and caption arrays are read at indices 0 to m_iLevelsNumber - 1, so each array
    ''' the chosen mode uses must hold at least that many entries; m_sTitle likewise needs m_iTitles
    ''' entries.
    ''' </summary>
    Private m_lFillColors() As Color
    Private m_lOutlineColors() As Color
    Private m_sLevelCaptions() As String
    Private m_lLabelColors() As Color
    Private m_iThickness As Short
    Private m_sTitle() As String
    Private m_iTitles As Short
    Private m_bLines As Boolean

    Private m_BitmapW As Integer
    Private m_BitmapH As Integer

    Public WriteOnly Property bLines() As Boolean
        Set(ByVal Value As Boolean)
            m_bLines = Value
        End Set
    End Property

    Public WriteOnly Property bFill() As Boolean
        Set(ByVal Value As Boolean)
            m_bFill = Value
        End Set
    End Property

    Public WriteOnly Property bOutline() As Boolean
        Set(ByVal Value As Boolean)
            m_bOutline = Value
        End Set
    End Property

    Public WriteOnly Property sFileBMP() As String
        Set(ByVal Value As String)
            m_sFileBMP = Value
        End Set
    End Property

    Public WriteOnly Property lFillColors() As Color()
        Set(ByVal Value() As Color)
            m_lFillColors = Value
        End Set
    End Property

    Public WriteOnly Property lOutlineColors() As Color()
        Set(ByVal Value() As Color)
            m_lOutlineColors = Value
        End Set
    End Property

    Public WriteOnly Property lLabelColors() As Color()
        Set(ByVal Value() As Color)
            m_lLabelColors = Value
        End Set
    End Property

    Public WriteOnly Property sLevelCaptions() As String()
        Set(ByVal Value() As String)
            m_sLevelCaptions = Value
        End Set
    End Property

    Public WriteOnly Property rSquareSize() As Single
        Set(ByVal Value As Single)
            m_rSquareSize = Value
        End Set
    End Property

    Public WriteOnly Property iThickness() As Short
        Set(ByVal Value As Short)
            m_iThickness = Value
        End Set
    End Property

    Public WriteOnly Property iLevelsNumber() As Short
        Set(ByVal Value As Short)
            m_iLevelsNumber = Value
        End Set
    End Property

    Public WriteOnly Property bUseSingleColor() As Boolean
        Set(ByVal Value As Boolean)
            m_bSingleColor = Value
        End Set
    End Property

    Public WriteOnly Property lSingleColor() As Color
        Set(ByVal Value As Color)
            m_lSingleColor = Value
        End Set
    End Property

    Public WriteOnly Property rDistLab() As Single
        Set(ByVal Value As Single)
            m_rDistLab = Value
        End Set
    End Property

    Public WriteOnly Property lFntColor() As Color
        Set(ByVal Value As Color)
            m_lTitleColor = Value
        End Set
    End Property
    Public WriteOnly Property sFntName() As String
        Set(ByVal Value As String)
            m_sFontName = Value
        End Set
    End Property

    Public WriteOnly Property iFntSize() As Short
        Set(ByVal Value As Short)
            m_iFontSize = Value
        End Set
    End Property

    Public WriteOnly Property bFntBold() As Boolean
        Set(ByVal Value As Boolean)
            m_bFontBold = Value
        End Set
    End Property

    Public WriteOnly Property bFntItalic() As Boolean
        Set(ByVal Value As Boolean)
            m_bFontItalic = Value
        End Set
    End Property

    Public WriteOnly Property bFntUnderline() As Boolean
        Set(ByVal Value As Boolean)
            m_bFontUnderline = Value
        End Set
    End Property

    Public WriteOnly Property rX() As Single
        Set(ByVal Value As Single)
            m_rX = Value
        End Set
    End Property

    Public WriteOnly Property rY() As Single
        Set(ByVal Value As Single)
            m_rY = Value
        End Set
    End Property

    Public WriteOnly Property sTitle() As String()
        Set(ByVal Value() As String)
            m_sTitle = Value
        End Set
    End Property

    Public WriteOnly Property iTitles() As Short
        Set(ByVal Value As Short)
            m_iTitles = Value
        End Set
    End Property

#Region "Private functions"

    Public Sub Plot()

        Try

            Dim fntStyle As FontStyle
            Dim i As Byte
            Dim j As Integer

            ' Zero is FontStyle.Regular, and each enabled flag is ORed in, so bold plus italic
            ' gives a combined style.
            fntStyle = 0
            If m_bFontBold Then fntStyle = fntStyle Or FontStyle.Bold
            If m_bFontItalic Then fntStyle = fntStyle Or FontStyle.Italic
            If m_bFontUnderline Then fntStyle = fntStyle Or FontStyle.Underline

            Dim fntLeg As New Font(m_sFontName, m_iFontSize, fntStyle)
            Dim brhLeg As New SolidBrush(m_lTitleColor)

            ' Must run before the bitmap is created, since it fills m_BitmapW and m_BitmapH from
            ' text measured with this same font.
            GetWidth(fntLeg)

            'creates the bitmap
            Dim bmpLeg As Object = New Bitmap(m_BitmapW, m_BitmapH, PixelFormat.Format32bppArgb)
            Dim g As Object
            g = Graphics.FromImage(bmpLeg)

            'colors the background in white
            g.FillRectangle(New SolidBrush(Color.White), New Rectangle(0, 0, m_BitmapW, m_BitmapH))

            'writes the titles
            Dim rX1, rY1 As Single
            rX1 = m_rX
            rY1 = m_rY
            ' Blank or whitespace-only titles are skipped and do not advance the pen. The level
            ' rows therefore start at m_rY plus one m_rSquareSize per title actually drawn.
            If m_iTitles > 0 Then
                For i = 0 To m_iTitles - 1
                    If Trim(m_sTitle(i)) <> String.Empty Then
                        g.DrawString(m_sTitle(i), fntLeg, brhLeg, rX1, rY1)
                        rY1 = rY1 + m_rSquareSize
                    End If
                Next
            End If

            ' Looping from the highest index down puts the last level at the top of the legend and
            ' level 0 at the bottom.
            For j = m_iLevelsNumber - 1 To 0 Step -1
                rX1 = m_rX
                ' Line mode ignores m_bFill and m_bOutline and draws a diagonal from the cell's
                ' top-left to its bottom-right in the outline colour and thickness.
                If m_bLines Then
                    Dim pen As New Pen(m_lOutlineColors(j), m_iThickness)
                    g.Drawline(pen, rX1, rY1, rX1 + m_rSquareSize, rY1 + m_rSquareSize)
                    pen.Dispose()
                Else
                    'plots the square
                    If m_bFill Then
                        ' Fill mode draws the border and interior in the same colour; if
                        ' m_bOutline is also set, the outline pen is drawn afterwards over that
                        ' border.
                        Dim pen As New Pen(m_lFillColors(j))
                        Dim brh As New SolidBrush(m_lFillColors(j))
                        g.DrawRectangle(pen, rX1, rY1, m_rSquareSize, m_rSquareSize)
                        g.FillRectangle(brh, rX1, rY1, m_rSquareSize, m_rSquareSize)
                        pen.Dispose()
                        brh.Dispose()
                    End If
                    If m_bOutline Then
                        Dim pen As New Pen(m_lOutlineColors(j), m_iThickness)
                        g.DrawRectangle(pen, rX1, rY1, m_rSquareSize, m_rSquareSize)
                        pen.Dispose()
                    End If
                End If
                'sets the position (x coord) of the label
                rX1 = rX1 + m_rDistLab * m_rSquareSize
                If m_bSingleColor Then
                    Dim brhlabel As New SolidBrush(m_lSingleColor)
                    g.DrawString(m_sLevelCaptions(j), fntLeg, brhlabel, rX1, rY1)
                    brhlabel.Dispose()
                Else
                    Dim brhlabel As New SolidBrush(m_lLabelColors(j))
                    g.DrawString(m_sLevelCaptions(j), fntLeg, brhlabel, rX1, rY1)
                    brhlabel.Dispose()
                End If
                ' Each level row is m_rSquareSize tall, and GetWidth reserves at least that per
                ' level.
                rY1 = rY1 + m_rSquareSize
            Next

            'to draw the watermark
            Dim i1 As Integer
            Dim j1 As Integer
            Dim iWMColumnStep As Integer
            Dim iWMRowStep As Integer
            Dim bmpPicWM As Bitmap
            'sets WM
            bmpPicWM = New Bitmap(frmMenu.picWM.Image)
            ' i1 and j1 centre one watermark in the bitmap, and the loops offset it by two
            ' watermark widths across and three heights down. For a 142-pixel-wide legend and a
            ' 40-pixel-wide watermark, i1 = 51 and the five columns start at -109, -29, 51, 131
            ' and 211.
            i1 = (m_BitmapW - frmMenu.picWM.Size.Width) \ 2
            j1 = (m_BitmapH - frmMenu.picWM.Size.Height) \ 2
            iWMColumnStep = 2 * frmMenu.picWM.Size.Width
            iWMRowStep = 3 * frmMenu.picWM.Size.Height
            Dim j2 As Short
            Dim i2 As Short
            ' Five column offsets times seven row offsets give 35 calls to modWM.DrawWatermark,
            ' with positions reaching past the bitmap edges on all sides.
            For j2 = -2 To 2
                For i2 = -3 To 3
                    Call modWM.DrawWatermark(bmpPicWM, bmpLeg, i1 + j2 * iWMColumnStep, j1 + i2 * iWMRowStep)
                Next
            Next

            'saves the image
            bmpLeg.Save(m_sFileBMP.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Bmp)
            ' The save just above converts backslashes in m_sFileBMP to the platform separator.
            ' These disposals must come after it, because the bitmap and its Graphics are still
            ' needed while the file is written.
            g.Dispose()
            bmpLeg.Dispose()
            bmpPicWM.Dispose()
            fntLeg.Dispose()
            brhLeg.Dispose()
            bmpLeg = Nothing

        Catch ex As Exception
            ' Callers get no result or exception from Plot, so they cannot tell from it whether
            ' the file was written.
            MessageBox.Show("Error plotting legend." & vbCrLf & ex.Message, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Sizes the legend bitmap. Width is the widest of each title plus 20 and each caption plus 50,
    ''' plus 2. Height is the sum of the title heights, plus 20 or m_rSquareSize (whichever is
    ''' larger) per level, plus 20. Example: two 15-pixel-high titles with the widest at 120 pixels,
    ''' and three levels with square size 12 and captions 40 pixels wide, give 142 by 110.
    ''' </summary>
    Private Sub GetWidth(ByVal fntLeg As Font)

        Dim i, j As Integer

        'creates a bitmap and a graphics object (used to measure the labels)
        Dim bmpLeg As Object = New Bitmap(800, 600, PixelFormat.Format32bppArgb)
        Dim g As Object
        g = Graphics.FromImage(bmpLeg)

        'computes the bitmap width and height
        m_BitmapW = 0
        m_BitmapH = 0

        ' Every title is measured here, including blank ones that Plot skips when drawing.
        If m_iTitles > 0 Then
            For i = 0 To m_iTitles - 1
                Dim LabelSize As SizeF = g.MeasureString(m_sTitle(i), fntLeg)
                Dim imax As Integer = CInt(LabelSize.Width + 20)
                m_BitmapH = CInt(m_BitmapH + LabelSize.Height)
                m_BitmapW = Math.Max(imax, m_BitmapW)
            Next
        End If

        For j = 0 To m_iLevelsNumber - 1
            Dim LabelSize As SizeF = g.MeasureString(m_sLevelCaptions(j), fntLeg)
            Dim lWidth As Integer = CInt(LabelSize.Width)
            Dim imax As Integer = CInt(50.0F + lWidth)
            ' 20 pixels per level row, or the square size when it is larger, independent of font
            ' height.
            m_BitmapH = CInt(m_BitmapH + Math.Max(20.0F, m_rSquareSize))
            m_BitmapW = Math.Max(imax, m_BitmapW)
        Next

        g.Dispose()
        bmpLeg.Dispose()
        bmpLeg = Nothing
        g = Nothing

        m_BitmapW = m_BitmapW + 2
        m_BitmapH = m_BitmapH + 20

    End Sub
#End Region

End Class
