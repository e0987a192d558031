#Region "Imports"
Imports System.Net.WebRequest
Imports System.Security.Cryptography
Imports System.IO
Imports System.IO.File
Imports System.Text
Imports System.Math
#End Region

Module modUtilities


#Region "Tools for textBoxes"
    ''' <summary>
    ''' Key-press filter. Setting CodiceASCII to 0 rejects the key, and the value reaches the caller
    ''' through ByRef. Checks run in this order: backspace, decimal point, Enter, codes below "0",
    ''' codes above "9".
    ''' </summary>
    Public Sub AccettaSoloNumeri(ByRef CodiceASCII As Short, ByRef tBox As TextBox, Optional ByRef bNegativi As Boolean = False, Optional ByRef bReali As Boolean = False, Optional ByRef bEsponenziali As Boolean = False)

        ' Backspace is always allowed, whatever the flags.
        If (CodiceASCII = 8) Then ' tasto <backspace> 
            Exit Sub  'il carattere inserito è ammissibile 
        End If

        ' A typed comma is turned into a point, so the text only ever holds "." as the decimal
        ' sign.
        If (bReali) Then
            'accetta solo il punto, non la virgola.
            If CodiceASCII = 44 Then CodiceASCII = 46

            ' Only one point is allowed. The search covers the whole text, including any selected
            ' part.
            If (CodiceASCII = 46) Then
                'il simbolo decimale delimita la parte intera da quella frazionaria

                If (InStr(1, tBox.Text, ".") = 0) Then
                    Exit Sub
                Else
                    CodiceASCII = 0
                    Exit Sub
                End If
            End If

        End If

        ' Enter is swallowed and moves focus to the box instead of being typed.
        If (CodiceASCII = 13) Then 'premendo invio il carattere viene annullato e il focus va alla casella
            CodiceASCII = 0
            tBox.Focus()
            Exit Sub
        End If

        If (CodiceASCII < 48) Then
            ' A minus is rejected when the text already holds one. Its position is not checked.
            If (bNegativi) Then 'per i valori negativi usiamo numerici che cominciano col segno "-" 
                'non è un carattere numerico, bisogna verificare se c'é il segno "-"
                If CodiceASCII = 45 Then
                    If (InStr(1, tBox.Text, "-") <> 0) Then CodiceASCII = 0
                Else
                    ' Only the minus passes among the codes below "0".
                    CodiceASCII = 0
                End If

            Else
                ' Without bNegativi, every code below "0" that reaches this point is rejected.
                CodiceASCII = 0
                Exit Sub  'carattere non ammissibile
            End If
        End If

        ' Above "9", only e or E pass, and only with bEsponenziali. A lowercase e is stored as E,
        ' so the single InStr check for "E" catches both forms.
        If (CodiceASCII > 57) Then
            'he! non è un carattere numerico
            If Not bEsponenziali Then
                CodiceASCII = 0

                Exit Sub  'carattere non ammissibile
            Else
                'vengono accettate 'e' ed 'E' minuscole e maiuscole, da sostituire con 'E' per l'analisi interna.
                If CodiceASCII = 101 Then
                    'metti 'E' maiuscola, non accettare 'e' minuscola
                    CodiceASCII = 69
                    If (InStr(1, tBox.Text, "E") <> 0) Then CodiceASCII = 0

                Else
                    If CodiceASCII = 69 Then
                        If (InStr(1, tBox.Text, "E") <> 0) Then CodiceASCII = 0

                    Else
                        'nessuna 'e' e nessuna 'E', proprio un carattere non ammissibile
                        CodiceASCII = 0

                        Exit Sub  'carattere non ammissibile
                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Disables textBox
    ''' </summary>
    ''' <param name="tB">TextBox to disable</param>
    ''' <remarks></remarks>
    Public Sub DisableTxt(ByRef tB As TextBox)
        'black text on a grey background:
        tB.Enabled = False
        tB.ForeColor = Color.Black
        tB.BackColor = ColorTranslator.FromOle(RGB(230, 230, 230))
    End Sub

    ''' <summary>
    ''' Enables a textBox.
    ''' </summary>
    ''' <param name="tB">TextBox to enable.</param>
    ''' <remarks></remarks>
    Public Sub EnableTxt(ByRef tB As TextBox)
        tB.Enabled = True
        tB.ForeColor = Color.Black
        tB.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Adverts user of input error.
    ''' </summary>
    ''' <param name="txtBox">user input.</param>
    ''' <param name="erMsg">error message.</param>
    ''' <remarks></remarks>
    Public Sub txtIssueError(ByRef txtBox As TextBox, erMsg As String)

        ' The yellow shows only while the modal message box is open. Afterwards the box is always
        ' white, whatever colour it had before.
        txtBox.BackColor = Color.Yellow
        MessageBox.Show(erMsg, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        txtBox.BackColor = Color.White
        txtBox.Focus()

    End Sub

#End Region

    ''' <summary>
    ''' Splits an OLE colour value (red in the low byte) into "RRR,GGG,BBB", each part padded to
    ''' three digits. Example: 197121 = 3*65536 + 2*256 + 1 gives "001,002,003".
    ''' </summary>
    Public Function RGBColorToValue(ByRef lColor As Integer) As String
        Dim sColor As String = String.Empty
        If lColor < 256 Then
            sColor = Trim(Format(lColor, "0##")) & ",000,000"

        ElseIf (lColor > 255 And lColor < 256 * 256) Then
            Dim bGreen, bRed As Byte
            bRed = lColor Mod 256
            bGreen = Int(lColor / 256)
            sColor = Trim(Format(bRed, "0##")) & "," & Trim(Format(bGreen, "0##")) & ",000"

        ElseIf (lColor > (256 * 256 - 1)) Then
            Dim bBlue, bGreen, bRed As Byte
            Dim iRedGreen As Integer

            bBlue = Int(lColor / 256 / 256)
            iRedGreen = lColor Mod (256 * 256)
            ' The middle byte is zero here, so the text gets "000" in the middle.
            If iRedGreen < 256 Then
                sColor = Trim(Format(iRedGreen, "0##")) & ",000," & Trim(Format(bBlue, "0##"))
            Else
                bRed = iRedGreen Mod 256
                bGreen = Int(iRedGreen / 256)
                sColor = Trim(Format(bRed, "0##")) & "," & Trim(Format(bGreen, "0##")) & "," & Trim(Format(bBlue, "0##"))
            End If
        End If

        Return sColor
    End Function

    ''' <summary>
    ''' Converts degrees, minutes and seconds to degrees. Accepts float values.
    ''' </summary>
    ''' <param name="dDeg">Degrees to be converted</param>
    ''' <param name="dMin">Minutes to be converted</param>
    ''' <param name="dSec">Seconds to be converted</param>
    ''' <returns>Converted values (in decimal degrees)</returns>
    ''' <remarks></remarks>
    Public Function dDegMinSec2DegDec(ByRef dDeg As Double, ByRef dMin As Double, ByRef dSec As Double) As Double

        Dim dConvertedValue As Double
        Dim sign As Double

        ' The sign of the degree part is applied to minutes and seconds too: -12, 30, 0 gives
        ' -12.5, not -11.5. A degree part of zero counts as positive.
        If dDeg >= 0 Then sign = 1 Else sign = -1
        dConvertedValue = dDeg + sign * dMin / 60 + sign * dSec / 3600
        Return dConvertedValue

    End Function


    ''' <summary>
    ''' Returns degrees, minutes and seconds separated by "#", with the sign on the degree part
    ''' only. Example: -12.5125 gives "-12#30#45"; seconds may carry floating-point digits. Str uses
    ''' "." as the decimal sign in every culture.
    ''' </summary>
    Public Function sDegDec2DegMinSec(ByRef dDegDec As Double) As String

        Dim dDeg As Double = dDegDec
        Dim dDegInt, dMin, dSec, dFraz As Double
        Dim dSign As Double
        Dim sConversion As String
        If dDeg < 0 Then dSign = -1 Else dSign = 1
        dDeg = Abs(dDeg)

        dDegInt = Int(dDeg)
        dFraz = (dDeg - dDegInt)
        dMin = Int(dFraz * 60)
        dFraz = dFraz * 60 - dMin
        dSec = dFraz * 60
        dDegInt = dSign * dDegInt
        sConversion = Trim(Str(dDegInt)) & "#" & Trim(Str(dMin)) & "#" & Trim(Str(dSec))
        Return sConversion

    End Function

    ''' <summary>
    ''' Truncates a string to display it in a window.
    ''' </summary>
    ''' <param name="sString">String to be truncated (ByRef)</param>
    ''' <param name="iMaxLength">Length of truncated string</param>
    ''' <remarks></remarks>
    Public Function sTruncateString(ByRef sString As String, ByRef iMaxLength As Short) As String

        ' Longer strings keep the first iMaxLength - 13 characters, then "...", then the last 13.
        ' With iMaxLength 30, a 50-character string becomes 17 + 3 + 13 = 33 characters. An
        ' iMaxLength below 13 makes Mid throw.
        If (Len(Trim(sString)) <= iMaxLength) Then
            Return Trim(sString)
        Else
            Return Mid(sString, 1, iMaxLength - 13) & "..." & Mid(sString, Len(Trim(sString)) - 13 + 1, 13)
        End If

    End Function

    ''' <summary>
    ''' Finds the year of the measure
    ''' </summary>
    ''' <param name="sStr">String containing the year (2 or 4 digits).</param>
    ''' <returns>The reference year, if found; -1 otherwise.</returns>
    ''' <remarks></remarks>
    Public Function iGetYear(ByRef sStr As String) As Short

        ' Four characters are read as the year itself. Two or fewer use 70 as the pivot: "69"
        ' gives 2069 and "70" gives 1970. Any other length returns -1. An empty or non-numeric
        ' string makes CShort throw.
        If Len(sStr) = 4 Then
            'la data è più facile da trovare
            Return CShort(sStr)

        ElseIf (Len(sStr) <= 2) Then
            Dim iYear As Short = CShort(sStr)
            If iYear >= 70 Then
                Return iYear + 1900
            Else
                Return iYear + 2000
            End If

        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Opens a file with the appropriate program (notepad, Winword, Excel, I-Sight,...)
    ''' </summary>
    ''' <param name="sFile">File to open.</param>
    ''' <remarks></remarks>
    Public Sub ShowFile(ByVal sFile As String)

        ' Process.Start on a path opens it with the program associated with its extension.
        If System.IO.File.Exists(sFile) Then
            Process.Start(sFile)
        Else
            MessageBox.Show("Unable to load file " & vbCrLf & sFile, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub

#Region "Internet-related"
    ''' <summary>
    ''' Checks whetter a web site is reachable.
    ''' </summary>
    ''' <param name="linkText">Text of the hyperlink</param>
    ''' <returns>True if web address is reachable.</returns>
    ''' <remarks></remarks>
    Friend Function WebSiteIsAvailable(ByVal linkText As String) As Boolean
        ' A malformed address makes the Uri constructor throw here, outside the Try, so the caller
        ' gets the exception.
        Dim oURL As New Uri(linkText)
        Dim wRequest As System.Net.WebRequest
        Dim wResponse As System.Net.WebResponse

        Try
            wRequest = System.Net.WebRequest.Create(oURL)
            ' Any failure, including an HTTP error status, yields False. The request blocks the
            ' calling thread until a response or a timeout.
            wResponse = wRequest.GetResponse()
            ' Closed at once, so the connection is free for the next request to the same host.
            wResponse.Close()
            WebSiteIsAvailable = True
        Catch ex As Exception
            WebSiteIsAvailable = False
        End Try

        wResponse = Nothing
        wRequest = Nothing
        oURL = Nothing
    End Function
#End Region

    ''' <summary>
    ''' Checks whether a string is a valid integer
    ''' </summary>
    ''' <param name="tb">TextBox where is located the string which has to be tested</param>
    ''' <param name="sMsg_Empty">Message to display if string is empty</param>
    ''' <param name="sMsg_NonNumeric">Message to display if string is non-numeric</param>
    ''' <param name="ttab">TabControl in which is located the TextBox to check</param>
    ''' <param name="iTab">Index of the TabPage containing the TextBox</param>
    ''' <param name="iMinVal">Minimum allowed value for the Integer</param>
    ''' <param name="iMaxVal">Maximum allowed value for the Integer</param>
    ''' <param name="sMsg_Outside">Message to display if Integer is outside boundaries.</param>
    ''' <returns>TRUE if all checks are successfully passed, FALSE otherwise</returns>
    ''' <remarks></remarks>
    Friend Function IsValidInteger(tb As TextBox, sMsg_Empty As String, sMsg_NonNumeric As String, Optional ttab As TabControl = Nothing, Optional iTab As Integer = 0, Optional iMinVal As Integer = Integer.MinValue, Optional iMaxVal As Integer = Integer.MaxValue, Optional sMsg_Outside As String = "") As Boolean

        ' Checks run in order: empty, IsNumeric, Integer.Parse, range. The first failure selects
        ' the tab page, reports, focuses the box and returns False.
        Dim s As String = tb.Text
        ' Whitespace-only text is not empty here; it fails the numeric check instead.
        If Not s.Length >= 1 Then
            'testo vuoto
            If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
            txtIssueError(tb, sMsg_Empty)
            tb.Focus()
            Return False
        End If

        If Not IsNumeric(s) Then
            'testo non numerico
            If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
            txtIssueError(tb, sMsg_NonNumeric)
            tb.Select(0, s.Length)
            tb.Focus()
            Return False
        End If

        Dim i As Integer
        Try
            ' IsNumeric accepts text that Integer.Parse rejects, such as "1.5" or a value beyond
            ' the Integer range. Those land in the Catch and show the exception message.
            i = Integer.Parse(s)
        Catch ex As Exception
            If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
            txtIssueError(tb, ex.Message)
            tb.Select(0, s.Length)
            tb.Focus()
            Return False
        End Try

        ' A bound left at the type limit counts as unset. The branches cover both bounds, lower
        ' only and upper only.
        If iMinVal > Integer.MinValue And iMaxVal < Integer.MaxValue Then
            If i < iMinVal Or i > iMaxVal Then
                If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
                txtIssueError(tb, sMsg_Outside)
                tb.Select(0, s.Length)
                tb.Focus()
                Return False
            End If
        ElseIf iMinVal > Integer.MinValue Then
            If i < iMinVal Then
                If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
                txtIssueError(tb, sMsg_Outside)
                tb.Select(0, s.Length)
                tb.Focus()
                Return False
            End If
        ElseIf iMaxVal < Integer.MaxValue Then
            If i > iMaxVal Then
                If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
                txtIssueError(tb, sMsg_Outside)
                tb.Select(0, s.Length)
                tb.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks whether a string is a valid double
    ''' </summary>
    ''' <param name="tb">TextBox where is located the string which has to be tested</param>
    ''' <param name="sMsg_Empty">Message to display if string is empty</param>
    ''' <param name="sMsg_NonNumeric">Message to display if string is non-numeric</param>
    ''' <param name="ttab">TabControl in which is located the TextBox to check</param>
    ''' <param name="iTab">Index of the TabPage containing the TextBox</param>
    ''' <param name="dMinVal">Minimum allowed value for the double</param>
    ''' <param name="dMaxVal">Maximum allowed value for the double</param>
    ''' <param name="sMsg_Outside">Message to display if double is outside boundaries.</param>
    ''' <returns>TRUE if all checks are successfully passed, FALSE otherwise</returns>
    ''' <remarks></remarks>
    Friend Function IsValidDouble(tb As TextBox, sMsg_Empty As String, sMsg_NonNumeric As String, Optional ttab As TabControl = Nothing, Optional iTab As Integer = 0, Optional dMinVal As Double = Double.MinValue, Optional dMaxVal As Double = Double.MaxValue, Optional sMsg_Outside As String = "") As Boolean

        ' Same checks as IsValidInteger, using Double.Parse.
        Dim s As String = tb.Text
        If Not s.Length >= 1 Then
            'testo vuoto
            If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
            txtIssueError(tb, sMsg_Empty)
            tb.Focus()
            Return False
        End If

        If Not IsNumeric(s) Then
            'testo non numerico
            If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
            txtIssueError(tb, sMsg_NonNumeric)
            tb.Select(0, s.Length)
            tb.Focus()
            Return False
        End If

        Dim d As Double
        Try
            d = Double.Parse(s)
        Catch ex As Exception
            If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
            txtIssueError(tb, ex.Message)
            tb.Select(0, s.Length)
            tb.Focus()
            Return False
        End Try

        If dMinVal > Double.MinValue And dMaxVal < Double.MaxValue Then
            If d < dMinVal Or d > dMaxVal Then
                If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
                txtIssueError(tb, sMsg_Outside)
                tb.Select(0, s.Length)
                tb.Focus()
                Return False
            End If
        ElseIf dMinVal > Double.MinValue Then
            If d < dMinVal Then
                If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
                txtIssueError(tb, sMsg_Outside)
                tb.Select(0, s.Length)
                tb.Focus()
                Return False
            End If
        ElseIf dMaxVal < Double.MaxValue Then
            If d > dMaxVal Then
                If Not (ttab Is Nothing) Then ttab.SelectedIndex = iTab
                txtIssueError(tb, sMsg_Outside)
                tb.Select(0, s.Length)
                tb.Focus()
                Return False
            End If
        End If

        Return True
    End Function

#Region "Drawing"

    ''' <summary>
    ''' Clears the drawing area of a pictureBox
    ''' </summary>
    ''' <param name="pic">PictureBox to be cleared</param>
    ''' <remarks></remarks>
    Public Sub ClearPictureBox(pic As PictureBox)
        Dim g As Graphics
        ' Erases what was painted directly on the control. Clearing Image stops the picture from
        ' coming back on the next repaint.
        g = pic.CreateGraphics
        g.Clear(pic.BackColor)
        g.Dispose()
        g = Nothing
        pic.Image = Nothing
    End Sub
#End Region

#Region "Cryptography and Security"

    ''' <summary>
    ''' Returns the SHA-1 key of a given file.
    ''' </summary>
    ''' <param name="sF">Name of the file</param>
    ''' <returns>SHA-1 key, as a string, or an empty string in case of errors</returns>
    ''' <remarks></remarks>
    Public Function GetSHA1(sF As String) As String
        Dim fs As System.IO.FileStream
        'hash algorithm that will compute hash of file
        Dim sha1Obj As System.Security.Cryptography.SHA1CryptoServiceProvider
        Try
            ' FileShare.Read lets other readers keep the file open meanwhile. 8192 is the read
            ' buffer size.
            fs = New System.IO.FileStream(sF, System.IO.FileMode.Open, _
                        System.IO.FileAccess.Read, System.IO.FileShare.Read, _
                        8192)
            'read from file
            sha1Obj = _
                New System.Security.Cryptography.SHA1CryptoServiceProvider
            sha1Obj.ComputeHash(fs)
            fs.Close()
            'get hash value
            Dim sBuilder As New StringBuilder
            ' The return value of ComputeHash is not kept; the Hash property holds the same 20
            ' bytes afterwards.
            Dim hashValue As Byte() = sha1Obj.Hash
            'convert to hex string
            sBuilder = New StringBuilder
            Dim b As Byte
            For Each b In hashValue
                ' "X1" writes bytes below 0x10 as a single digit (0x0A gives "A"), so the result
                ' is 20 to 40 characters long. Compare it only with strings built the same way.
                sBuilder.Append(String.Format("{0:X1}", b))
            Next
            'return results
            Return sBuilder.ToString()
        Catch ex As Exception
            Dim s As String = "Error getting SHA-1" & vbCrLf & ex.Message
            ' Callers must treat an empty string as failure.
            IssueErrorMessage(s)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Issues an error message box.
    ''' </summary>
    ''' <param name="sMsg">Message to be issued</param>
    ''' <remarks></remarks>
    Public Sub IssueErrorMessage(sMsg As String)

        MessageBox.Show(sMsg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

    ''' <summary>
    ''' Opens the default browser and displays a given URL (if web page is reachable)
    ''' </summary>
    ''' <param name="sURL">Web page to be opened.</param>
    ''' <remarks></remarks>
    Public Sub GoToURL(ByVal sURL As String)
        ' The address is requested first, so the browser opens only after a response. A malformed
        ' address throws from WebSiteIsAvailable.
        If WebSiteIsAvailable(sURL) Then
            Process.Start(sURL)
        Else

            Dim sMSG As String = "Unable to connect to Internet." & vbCrLf & "Please check the network connection."
            MessageBox.Show(sMSG, "No Response", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Assigns a color to a button, modifying the background color. The colorDialog opens in the 
    ''' current button BackColor.
    ''' </summary>
    ''' <param name="btn">Button</param>
    ''' <remarks></remarks>
    Public Sub PickColor(ByVal btn As Button)

        Dim dColor As New ColorDialog()

        dColor.Color = btn.BackColor
        ' Cancel leaves the colour unchanged.
        If dColor.ShowDialog() = Windows.Forms.DialogResult.OK Then btn.BackColor = dColor.Color

        dColor = Nothing

    End Sub

    ''' <summary>
    ''' Checks if a TextBox is empty
    ''' </summary>
    ''' <param name="txt">TextBox whose text has to be checked</param>
    ''' <param name="sMsg">Message to be displayed if TextBox is empty</param>
    ''' <returns>TRUE if TextBox is empty, FALSE otherwise</returns>
    ''' <remarks></remarks>
    Public Function bTextFieldIsEmpty(ByVal txt As TextBox, ByVal sMsg As String) As Boolean

        Dim bEmpty As Boolean

        ' Whitespace-only text counts as empty. True means empty, the opposite sense to
        ' IsValidInteger.
        If (txt.Text.Trim = String.Empty) Then
            bEmpty = True
            txtIssueError(txt, sMsg)
        Else
            bEmpty = False
        End If

        Return bEmpty

    End Function

    ''' <summary>
    ''' fills a textField with single real values. If the value is a negative number, the field
    ''' is left empty 
    ''' (one number is reqired for uniform processing)
    ''' </summary>
    ''' <param name="txt"></param>
    ''' <param name="rValue"></param>
    ''' <remarks></remarks>
    Public Sub FillTextField(ByVal txt As TextBox, ByVal rValue As Single)
        ' A negative value stands for "no value" and leaves the field empty. Zero is shown as "0".
        If (rValue < 0) Then
            txt.Text = String.Empty
        Else
            txt.Text = rValue.ToString
        End If

    End Sub

    ''' <summary>
    ''' Deletes a file from disk.
    ''' </summary>
    ''' <param name="sFile">File to delete</param>
    ''' <remarks></remarks>
    Public Sub DeleteFile(sFile As String)
        Try
            ' A missing file is not an error. Other failures are reported, not thrown.
            If File.Exists(sFile) Then File.Delete(sFile)
        Catch ex As Exception
            Dim s As String = "Unable to delete file " & sFile & vbCrLf & ex.Message
            IssueErrorMessage(s)
        End Try
    End Sub


    ''' <summary>
    ''' Checks whether a given string contains a valid date
    ''' </summary>
    ''' <param name="sString">String to be converted</param>
    ''' <returns>The DateTime value of the specified string, parsed with the current culture or, failing that, with the user culture.</returns>
    ''' <remarks></remarks>
    Public Function DateValidated(ByVal sString As String) As DateTime
        ' Only a FormatException leads to the second try with UserCultureInfo. If that parse fails
        ' too, its exception reaches the caller.
        Try
            'Parse the input string.
            DateValidated = DateTime.Parse(sString)
        Catch e As FormatException
            ' Try to parse with the formats of the user culture: 
            DateValidated = DateTime.Parse(sString, UserCultureInfo)

        End Try

        Return DateValidated
    End Function

    ''' <summary>
    ''' Opens a file with the appropriate program
    ''' </summary>
    ''' <param name="sFileToOpen">File to open</param>
    ''' <remarks></remarks>
    Public Sub OpenFile(ByVal sFileToOpen As String)
        ' Same behaviour as ShowFile.
        If System.IO.File.Exists(sFileToOpen) Then
            Process.Start(sFileToOpen)
        Else
            MessageBox.Show("Unable to open file" & vbCrLf & _
                          sFileToOpen, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

End Module
