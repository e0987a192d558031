Imports System.Drawing

Module modWM

    ''' <summary>
    ''' Inserts a watermark
    ''' </summary>
    ''' <param name="watermark_bm">Bitmap watermark</param>
    ''' <param name="result_bm">Result Bitmap</param>
    ''' <param name="x">Horizontal margin</param>
    ''' <param name="y">Vertical margin</param>
    ''' <remarks></remarks>
    Friend Sub DrawWatermark(ByVal watermark_bm As Bitmap, ByVal result_bm As Bitmap, ByVal x As Integer, ByVal y As Integer)

        Dim i, j As Integer
        Dim px As Color

        ' Sets every pixel's alpha to 128, about half opacity, replacing any existing alpha. This
        ' changes the caller's watermark_bm itself.
        For i = 0 To watermark_bm.Height - 1
            For j = 0 To watermark_bm.Width - 1
                px = watermark_bm.GetPixel(j, i)
                watermark_bm.SetPixel(j, i, Color.FromArgb(128, px.R, px.G, px.B))
            Next
        Next
        ' Runs after the loop. Every pixel matching the top-left one becomes fully transparent,
        ' which acts as a background key.
        watermark_bm.MakeTransparent(watermark_bm.GetPixel(0, 0))
        Dim g As Graphics = Graphics.FromImage(result_bm)
        g.DrawImage(watermark_bm, x, y)
        g.Dispose()
    End Sub

End Module
