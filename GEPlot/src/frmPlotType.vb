' Lets the user pick a plot type, either Contours or Grids, and choose whether grid polygon
' coordinates give the lower-left corner. The lower-left checkbox is enabled only for grid plots.
' Load applies this rule from the stored Options, and SelectedIndexChanged applies it from the
' combo text as the user changes it. OK stores both values in Options, marks the plot type as
' defined and refreshes the main menu and its input summary. The stored plot type later decides
' whether the Options form requires outline or fill.
Imports GEPlot.modDichiarazioni
Imports GEPlot.modUtilities
Imports GEPlot.modGEPlot

''' --------------------------------------------------------------------------------
''' <summary>
''' frmPlotType
''' 
''' Asks the user to specify the type of plot and how the coordinates for a grid
''' polygon are interpreted.
''' 
''' </summary>
''' <remarks>
''' </remarks>
''' --------------------------------------------------------------------------------
Public Class frmPlotType

    Private Sub frmPlotType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '*********************************************************************************************
        ' FORM LOAD
        '********************************************************************************************* 
        Dim myToolTip As ToolTip
        Try
            'tool tips
            myToolTip = New ToolTip()
            myToolTip.SetToolTip(btnExit, "Exit without save")
            myToolTip.SetToolTip(btnOk, "Save and exit")
            myToolTip.Active = True
            'controls
            cmbPlotType.Items.Clear()
            ' The items are the enum names, so Options.PlotType can be compared against
            ' PlotType.Grids.ToString elsewhere.
            cmbPlotType.Items.Add(PlotType.Contours.ToString)
            cmbPlotType.Items.Add(PlotType.Grids.ToString)
            cmbPlotType.Text = Options.PlotType
            chkLowerLeft.Checked = Options.LowerLeft
            ' This uses the saved value rather than the combo, so the checkbox state matches what
            ' was stored when the form was last confirmed.
            If Options.PlotType = PlotType.Grids.ToString Then
                chkLowerLeft.Enabled = True
            Else
                chkLowerLeft.Enabled = False
            End If
        Catch ex As Exception
            Dim sErrorMsg As String = "Error initialising the Plot type form." & vbCrLf & ex.Message
            Call IssueErrorMessage(sErrorMsg)
        End Try

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        '*********************************************************************************************
        ' EXIT 
        '*********************************************************************************************
        Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        '*********************************************************************************************
        ' OK 
        '*********************************************************************************************
        Options.PlotType = cmbPlotType.Text
        ' The checkbox value is saved even when the checkbox is disabled, so an earlier tick is
        ' kept for contour plots.
        Options.LowerLeft = chkLowerLeft.Checked
        InputDefined.bPlotType = True
        Call EnableDisableMenu()
        Call FillSummary(frmMenu.rtfInputSummary)
        Close()
    End Sub

    Private Sub cmbPlotType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPlotType.SelectedIndexChanged
        '*********************************************************************************************
        'If the user selected a grid plot type then the checkbox 'Lower left coordinate 
        'of each polygon' must be enabled, otherwise disabled.
        '*********************************************************************************************
        If cmbPlotType.Text = PlotType.Grids.ToString Then
            chkLowerLeft.Enabled = True
        Else
            chkLowerLeft.Enabled = False
        End If
    End Sub
End Class
