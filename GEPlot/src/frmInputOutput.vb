' A dialog that collects the input file, output file, header count, separator and option flags,
' and copies them into the shared Files settings only when OK passes validation. On load it fills
' its controls from Files and sSeparators, and enables them according to the module-level
' sExtension. Choosing a new input file updates sExtension, clears bDataAlreadyRead, proposes a
' .kml output next to the input and reruns the same enabling logic. Preload checks the fields with
' message boxes, writes file, headers and separator into Files, reads mesh information for ASCII
' or Excel input, then preloads the data and may open a statistics file.
Option Explicit On

Imports System.IO
Public Class frmInputOutput

    ''' <summary>
    ''' bCheckInput puts error icons on controls, and they stay until Load or btnOk_Click clears
    ''' them before the next check; NeverBlink keeps the icons steady.
    ''' </summary>
    Private errPrv As New System.Windows.Forms.ErrorProvider

    Private Sub frmInputOutput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Create your own ToolTip and associate it with the form
            Dim toolTip1 As New ToolTip
            toolTip1.SetToolTip(btnExit, "Exit without save")
            toolTip1.SetToolTip(btnOk, "Save and exit")
            toolTip1.SetToolTip(btnPreload, "Pre-load data")
            toolTip1.SetToolTip(btnExcelFields, "Excel fields")
            toolTip1.SetToolTip(btnInputFile, "Specify the input file")
            toolTip1.SetToolTip(btnOutputFile, "Specify the output file")
            toolTip1.Active = True

            errPrv.BlinkStyle = ErrorBlinkStyle.NeverBlink
            errPrv.Clear()

            ' Clearing first means the list holds exactly the entries of sSeparators, in array
            ' order.
            cmbSeparator.Items.Clear()
            Dim i As Byte
            For i = 0 To modDichiarazioni.sSeparators.GetUpperBound(0)
                cmbSeparator.Items.Add(modDichiarazioni.sSeparators(i))
            Next i

            ' Excel input takes its positions from the Excel fields dialog and grid input needs
            ' neither headers nor a separator, so only other extensions, read as delimited ASCII,
            ' enable those two controls; EnableDisable repeats this branching and the two must
            ' stay in step.
            If sExtension = ".xls" Or sExtension = ".xlsx" Then
                txtHeaders.Enabled = False
                cmbSeparator.Enabled = False
                btnExcelFields.Enabled = True
            ElseIf sExtension = ".grd" Then
                txtHeaders.Enabled = False
                cmbSeparator.Enabled = False
                btnExcelFields.Enabled = False
            Else
                txtHeaders.Enabled = True
                cmbSeparator.Enabled = True
                btnExcelFields.Enabled = False
            End If

            txtInputFile.Text = Files.InputFile
            txtOutputFile.Text = Files.OutputFile
            ' Setting Text rather than SelectedIndex lets a stored separator show even when it is
            ' not one of the list entries.
            cmbSeparator.Text = Files.Separator
            txtHeaders.Text = Files.Headers.ToString
            chkOpenStatistics.Checked = Files.OpenStatistics

            chkBatch.Checked = Files.bBatch


        Catch ex As Exception
            Dim sErrorMsg As String = "Error initialising Input and Output form." + vbCrLf + ex.Message
            modUtilities.IssueErrorMessage(sErrorMsg)
        End Try


    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Every check runs even after one fails, so all faulty controls get their icon at once; the
    ''' result depends only on whether any check assigned sMsg, not on which message it holds.
    ''' </summary>
    Private Function bCheckInput() As Boolean

        Dim sMsg As String = Nothing

        bCheckInput = False

        If Trim(txtInputFile.Text) = String.Empty Then
            sMsg = "Specify the input file."
            errPrv.SetError(txtInputFile, sMsg)
        Else
            ' Existence is tested only when the box is not blank, and on the untrimmed text, so
            ' surrounding spaces make an existing file fail this check.
            If Not IO.File.Exists(txtInputFile.Text) Then
                sMsg = "Input file does not exist" & vbNewLine & _
                       "(" & txtInputFile.Text & ")."
                errPrv.SetError(txtInputFile, sMsg)
            End If
        End If

        If Trim(txtOutputFile.Text) = String.Empty Then
            sMsg = "Specify the output file."
            errPrv.SetError(txtOutputFile, sMsg)
        End If

        ' The header count is checked only for delimited ASCII input; IsNumeric accepts any
        ' numeric text, so "2.5" passes here and CInt(Val) in btnOk_Click turns it into 2.
        If Not sExtension = ".grd" And Not sExtension = ".xls" And Not sExtension = ".xlsx" Then
            If Not IsNumeric(txtHeaders.Text) Then
                sMsg = "Insert a non negative integer value for the number of header records."
                errPrv.SetError(txtHeaders, sMsg)
            End If
        End If

        If sExtension = ".xlsx" Or sExtension = ".xls" Then
            ' A zero in any of these four settings means that selection was not made; the icon
            ' goes on the button that opens frmExcel.
            If (Files.Sheet = 0 Or Files.ColumnX = 0 Or _
                Files.ColumnY = 0 Or Files.ColumnValues = 0) Then
                sMsg = "Select the worksheet and the columns" + vbCrLf + _
                       "with coordinates and values."
                errPrv.SetError(btnExcelFields, sMsg)
            End If
        End If

        If sMsg Is Nothing Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        errPrv.Clear()

        If Not bCheckInput() Then Exit Sub

        ' Files is written only after every check passes, so a rejected attempt leaves the stored
        ' settings unchanged.
        ' The header box of a grid or Excel input is not checked, and left empty it counts as 0.
        Files.Headers = CInt(Val(txtHeaders.Text))
        ' These values come from the controls, while the Excel sheet and columns are already in
        ' Files and are not touched here.
        Files.InputFile = txtInputFile.Text
        Files.OutputFile = txtOutputFile.Text
        Files.Separator = cmbSeparator.Text
        Files.OpenStatistics = chkOpenStatistics.Checked
        Files.bBatch = chkBatch.Checked

        ' The flag is set before EnableDisableMenu runs so the menu state and the summary in
        ' frmMenu reflect the saved settings.
        modDichiarazioni.InputDefined.bInputOutput = True

        'enable/disable the menu items
        EnableDisableMenu()
        FillSummary(frmMenu.rtfInputSummary)

        Me.Close()

    End Sub

    Private Sub btnInputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputFile.Click

        Dim ofdInputFile As New OpenFileDialog
        ' The catch-all entry comes first, so the dialog opens showing every file type.
        ofdInputFile.Filter = "Multifields ASCII files (*.*)|*.*|MS Excel (*.xls;*.xlsx)|*.xls;*.xlsx|Surfer grid ASCII (*.grd)|*.grd"
        ofdInputFile.CheckFileExists = True

        ' The application folder is used only when nothing is stored yet; otherwise the FileName
        ' set below steers the starting location.
        If Files.InputFile = String.Empty Then
            ofdInputFile.InitialDirectory = ProgramInfo.sApplicationFolder
        End If

        If Trim(txtInputFile.Text) <> String.Empty Then
            ofdInputFile.FileName = txtInputFile.Text
        End If

        If ofdInputFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The extension is lowercased so ".XLS" matches the comparisons elsewhere, and the
            ' preloaded-data flag is reset so data read from the previous file is not reused; the
            ' output becomes the input's folder and name with .kml, e.g. C:\data\site.csv gives
            ' C:\data\site.kml, replacing any earlier output choice.
            txtInputFile.Text = ofdInputFile.FileName
            ' set the file extension
            sExtension = System.IO.Path.GetExtension(ofdInputFile.FileName).ToLower
            'set to false the flag for the preloaded data
            bDataAlreadyRead = False
            'change the output folder name, keeping the previous path
            txtOutputFile.Text = IO.Path.GetDirectoryName(ofdInputFile.FileName) + "\" + IO.Path.GetFileNameWithoutExtension(ofdInputFile.FileName) + ".kml"

            ' Must run after sExtension is updated, since the enabled controls depend on it.
            EnableDisable()
            ofdInputFile = Nothing
        End If

    End Sub

    Private Sub btnOutputFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOutputFile.Click

        Dim sdfOutput As New SaveFileDialog
        ' FilterIndex 1 is .kml and 2 is .kmz, which the extension swap below relies on.
        sdfOutput.Filter = "Google Earth file (*.kml)|*.kml|Google Earth file (*.kmz)|*.kmz"

        If Trim(txtOutputFile.Text) <> String.Empty Then
            sdfOutput.FileName = txtOutputFile.Text
        End If

        If sdfOutput.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim sExt As String = String.Empty
            Dim FileName As String = sdfOutput.FileName
            Dim sKmzFileName As String = sdfOutput.FileName
            Dim extension As String = System.IO.Path.GetExtension(FileName)
            ' When the typed extension disagrees with the chosen filter it is swapped, e.g. filter
            ' 2 with "a.kml" gives "a.kmz"; other extensions, none at all, or different letter
            ' case such as ".KML" are kept as typed.
            If Not extension = String.Empty Then
                If sdfOutput.FilterIndex = 1 And extension = ".kmz" Then
                    sExt = IO.Path.GetFileNameWithoutExtension(FileName) & ".kml"
                    sKmzFileName = IO.Path.GetDirectoryName(FileName) & "\" & sExt
                ElseIf sdfOutput.FilterIndex = 2 And extension = ".kml" Then
                    sExt = IO.Path.GetFileNameWithoutExtension(FileName) & ".kmz"
                    sKmzFileName = IO.Path.GetDirectoryName(FileName) & "\" & sExt
                End If
            End If
            txtOutputFile.Text = sKmzFileName
            sdfOutput = Nothing
        End If

    End Sub

    Private Sub btnExcelFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcelFields.Click

        ' Files.InputFile changes here, before OK, so it stays changed even if this dialog is then
        ' closed with Exit.
        Files.InputFile = txtInputFile.Text
        frmExcel.ShowDialog()

    End Sub

    ''' <summary>
    ''' These checks mirror bCheckInput with message boxes, but skip the output file and the
    ''' worksheet, since preloading only reads the input.
    ''' </summary>
    Private Sub btnPreload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreload.Click

        Dim sMsg As String

        'check if the file exists
        If txtInputFile.Text = String.Empty Then
            sMsg = "Select an input file."
            MessageBox.Show(sMsg, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            If Not File.Exists(txtInputFile.Text) Then
                sMsg = "Input file does not exist" & vbNewLine & _
                       "(" & txtInputFile.Text & ")."
                MessageBox.Show(sMsg, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        If Not sExtension = ".grd" And Not sExtension = ".xls" And Not sExtension = ".xlsx" Then
            'check if the headers is an integer positive number
            If Not IsNumeric(txtHeaders.Text) Then
                sMsg = "Specify the number of header records to skip."
                MessageBox.Show(sMsg, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        If sExtension = ".xls" Or sExtension = ".xlsx" Then
            If (Files.ColumnX = 0 Or _
                Files.ColumnY = 0 Or Files.ColumnValues = 0) Then
                sMsg = "Specify the Excel columns with coordinates and data values."
                MessageBox.Show(sMsg, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' These three settings are written to Files at preload time, whether or not the dialog is
        ' later confirmed with OK.
        Files.InputFile = txtInputFile.Text
        Files.Headers = CInt(Val(txtHeaders.Text))
        Files.Separator = Me.cmbSeparator.Text


        'load data from an ASCII file
        If Not (sExtension = ".grd") Then
            If Not (sExtension = ".xls") And Not (sExtension = ".xlsx") Then
                If Not bGetMeshInformation_ASCII() Then Exit Sub
            Else
                If Not bGetMeshInformation_Excel() Then Exit Sub
            End If
        End If

        'load the input data and the information about the mesh
        If bPreLoadData(frmMenu.pgbProgress, frmMenu.lblStatus) Then
            ' The checkbox is read directly rather than Files.OpenStatistics, so its current state
            ' counts even before OK.
            If chkOpenStatistics.Checked Then OpenStatistics()
        End If

    End Sub

    ''' <summary>
    ''' Builds the path as the input folder plus the input name with "_stat.txt", e.g.
    ''' C:\data\site.csv gives C:\data\site_stat.txt, and opens it with the program associated with
    ''' .txt files.
    ''' </summary>
    Private Sub OpenStatistics()

        Try
            Dim sMsg As String
            If Trim(txtInputFile.Text) = String.Empty Then
                sMsg = "Load an input file first."
                System.Windows.Forms.MessageBox.Show(sMsg, "GEPlot", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            Else
                'file statistics
                Dim sFileStat As String = System.IO.Path.GetFileNameWithoutExtension(txtInputFile.Text) + "_stat.txt"
                Dim sFileStatAndPath As String = System.IO.Path.GetDirectoryName(txtInputFile.Text) + "\" + sFileStat
                If System.IO.File.Exists(sFileStatAndPath) Then
                    System.Diagnostics.Process.Start(sFileStatAndPath)
                Else
                    sMsg = "Unable to load the statistics file" & vbCrLf & sFileStatAndPath
                    System.Windows.Forms.MessageBox.Show(sMsg, "GEPlot", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                End If
            End If
        Catch ex As Exception
            Dim sErrMsg As String = "Error loading statistics file." + vbCrLf + ex.Message
            IssueErrorMessage(sErrMsg)
        End Try

    End Sub

    Private Sub EnableDisable()

        If sExtension = ".xls" Or sExtension = ".xlsx" Then
            txtHeaders.Enabled = False
            cmbSeparator.Enabled = False
            btnExcelFields.Enabled = True
        ElseIf sExtension = ".grd" Then
            txtHeaders.Enabled = False
            cmbSeparator.Enabled = False
            btnExcelFields.Enabled = False
        Else
            txtHeaders.Enabled = True
            cmbSeparator.Enabled = True
            btnExcelFields.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Starting the selection at the text length moves the caret after the last character instead
    ''' of highlighting the whole path on entry.
    ''' </summary>
    Private Sub txtInputFile_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInputFile.Enter

        Dim iLen As Integer = txtInputFile.Text.Length
        txtInputFile.Select(iLen, iLen)

    End Sub


End Class
