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
    Private oDialogError As Exception
    ' Set by Mono once a form has been loaded and shown
    Private ReadOnly oShown As FieldInfo = GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance)

    ''' <summary>Texts of the message boxes shown since the last Reset.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Button pressed on the next message boxes ("Yes", "No", "OK"); Nothing: the first.</summary>
    Public Answer As String
    ''' <summary>Called with each modal form that is not a message box; Nothing: the form closes.</summary>
    Public OnDialog As Action(Of Form)
    ''' <summary>File chosen in the next open or save file dialogs.</summary>
    Public FileName As String

    Public Sub Reset()
        Messages.Clear()
        Answer = Nothing
        OnDialog = Nothing
        FileName = Nothing
        oAnswered.Clear()
        oDialogError = Nothing
    End Sub

    ''' <summary>Runs the action on the test thread and waits for it.</summary>
    Public Sub Run(ByVal action As Action)
        SyncLock oQueue
            If oThread Is Nothing Then oThread = StartThread(AddressOf Loop_)
        End SyncLock
        Dim oError As Exception = Nothing
        Dim oDone As New ManualResetEventSlim
        oQueue.Add(Sub()
                       oError = Execute(action)
                       oDone.Set()
                   End Sub)
        If Not oDone.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("The test thread did not finish.")
        If oError IsNot Nothing Then Throw New Exception(oError.Message, oError)
    End Sub

    ''' <summary>
    ''' Runs the action on a thread of its own, with its own form instances and message queue, for
    ''' code that ends the message loops of its thread (Application.Exit).
    ''' </summary>
    Public Sub RunAlone(ByVal action As Action)
        Dim oError As Exception = Nothing
        Dim oAlone As Thread = StartThread(Sub()
                                               Using oTimer As System.Windows.Forms.Timer = NewTimer()
                                                   oError = Execute(action)
                                               End Using
                                           End Sub)
        If Not oAlone.Join(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("The test thread did not finish.")
        ' Mono keeps the quit that Application.Exit posts for a later message loop: a dialog of the
        ' test thread takes it, rather than the next test's
        Run(Sub()
                Using oLast As New Form
                    oLast.ShowDialog()
                End Using
            End Sub)
        If oError IsNot Nothing Then Throw New Exception(oError.Message, oError)
    End Sub

    Private Function StartThread(ByVal oStart As ThreadStart) As Thread
        Dim oNew As New Thread(oStart)
        oNew.SetApartmentState(ApartmentState.STA)
        oNew.IsBackground = True
        oNew.Start()
        Return oNew
    End Function

    Private Function NewTimer() As System.Windows.Forms.Timer
        Dim oTimer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler oTimer.Tick, AddressOf Tick
        oTimer.Start()
        Return oTimer
    End Function

    Private Function Execute(ByVal action As Action) As Exception
        Dim oError As Exception = Nothing
        Reset()
        Try
            action()
        Catch ex As Exception
            oError = ex
        End Try
        ' A failure while answering a dialog comes first: it explains the rest
        Return If(oDialogError, oError)
    End Function

    Private Sub Loop_()
        NewTimer()
        For Each oAction As Action In oQueue.GetConsumingEnumerable()
            oAction()
        Next
    End Sub

    ''' <summary>The dialog on top: the last modal form opened that is still shown.</summary>
    Private Function TopDialog() As Form
        Return Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        oAnswered.RemoveWhere(Function(f) Not f.Visible)
        Dim oDialog As Form = TopDialog()
        If oDialog Is Nothing OrElse Not CBool(oShown.GetValue(oDialog)) OrElse Not oAnswered.Add(oDialog) Then Exit Sub
        ' Answered from the dialog's own message loop, which has started by then, so that a message
        ' box that the answer opens is seen by this timer too
        oDialog.BeginInvoke(Sub()
                                ' Another dialog came on top meanwhile: that one is answered first
                                If TopDialog() IsNot oDialog Then
                                    oAnswered.Remove(oDialog)
                                    Exit Sub
                                End If
                                Try
                                    If oDialog.GetType.Name = "MessageBoxForm" Then
                                        AnswerMessageBox(oDialog)
                                    ElseIf oDialog.GetType.Name = "DialogForm" Then
                                        AnswerFileDialog(oDialog)
                                    ElseIf OnDialog Is Nothing Then
                                        oDialog.Close()
                                    Else
                                        OnDialog(oDialog)
                                    End If
                                Catch ex As Exception
                                    oDialogError = ex
                                    oDialog.Close()
                                Finally
                                    ' Closed: it may be shown again
                                    If Not oDialog.Visible Then oAnswered.Remove(oDialog)
                                End Try
                            End Sub)
    End Sub

    Private Sub AnswerFileDialog(ByVal oDialog As Form)
        Dim oName As ComboBox = oDialog.Controls.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso Not c.Text.Contains("(*."))
        oName.Text = FileName
        oDialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Save" Or b.Text = "Open").PerformClick()
    End Sub

    Private Sub AnswerMessageBox(ByVal oBox As Form)
        Dim oText As FieldInfo = oBox.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Messages.Add(CStr(oText.GetValue(oBox)))
        Dim oButtons As List(Of Button) = oBox.Controls.OfType(Of Button).ToList()
        Dim oButton As Button = oButtons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = Answer)
        If oButton Is Nothing Then oButton = oButtons.First()
        oButton.PerformClick()
    End Sub

End Module
