Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs test code on one long-lived thread, where the program's default form instances live, and
''' answers the modal dialogs and message boxes that the program opens, so no test waits on a
''' person. The text of every message box is kept in Messages.
''' </summary>
Friend Module Ui

    Private ReadOnly oQueue As New BlockingCollection(Of Action)
    Private oThread As Thread
    Private ReadOnly oAnswered As New HashSet(Of Form)

    ''' <summary>Texts of the message boxes shown since the last Reset.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Button pressed on the next message boxes ("Yes", "No", "OK"); Nothing: the first.</summary>
    Public Answer As String
    ''' <summary>Called with each modal form that is not a message box; Nothing: the form closes.</summary>
    Public OnDialog As Action(Of Form)

    Public Sub Reset()
        Messages.Clear()
        Answer = Nothing
        OnDialog = Nothing
    End Sub

    ''' <summary>Runs the action on the test thread and waits for it.</summary>
    Public Sub Run(ByVal action As Action)
        SyncLock oQueue
            If oThread Is Nothing Then
                oThread = New Thread(AddressOf Loop_)
                oThread.SetApartmentState(ApartmentState.STA)
                oThread.IsBackground = True
                oThread.Start()
            End If
        End SyncLock
        Dim oError As Exception = Nothing
        Dim oDone As New ManualResetEventSlim
        oQueue.Add(Sub()
                       Try
                           action()
                       Catch ex As Exception
                           oError = ex
                       Finally
                           oDone.Set()
                       End Try
                   End Sub)
        If Not oDone.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("The test thread did not finish.")
        If oError IsNot Nothing Then Throw New Exception(oError.Message, oError)
    End Sub

    Private Sub Loop_()
        Dim oTimer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler oTimer.Tick, AddressOf Tick
        oTimer.Start()
        For Each oAction As Action In oQueue.GetConsumingEnumerable()
            Reset()
            oAction()
        Next
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each oForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not oForm.Visible Then Continue For
            If oForm.GetType.Name = "MessageBoxForm" Then
                Dim oText As FieldInfo = oForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Messages.Add(CStr(oText.GetValue(oForm)))
                Dim oButtons As List(Of Button) = oForm.Controls.OfType(Of Button).ToList()
                Dim oButton As Button = oButtons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = Answer)
                If oButton Is Nothing Then oButton = oButtons.First()
                oButton.PerformClick()
            ElseIf oForm.Modal AndAlso oAnswered.Add(oForm) Then
                ' Answered later, so that a message box the answer opens is seen by this timer
                Dim oHandler As Action(Of Form) = If(OnDialog, Sub(f As Form) f.Close())
                oForm.BeginInvoke(Sub() oHandler(oForm))
            End If
        Next
    End Sub

End Module
