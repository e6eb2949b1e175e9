Imports System.Collections.Concurrent
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every test body on one long-lived UI thread, as Excel runs the add-in, answers the message
''' boxes the product shows (keeping their texts), and plays the user's next steps while the
''' product waits in one of its loops.
''' </summary>
Public Module Ui

    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private UiThread As Thread
    Private WithEvents Ticker As System.Windows.Forms.Timer

    ''' <summary>Texts of the message boxes answered so far.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Buttons to press, in order; OK (the first button) when empty.</summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>What the user does next, in order, each once its screen is there.</summary>
    Private ReadOnly Steps As New Queue(Of Object)
    Private StepFailure As Exception
    Private Running As Integer

    ''' <summary>
    ''' Queues a user step. Each step polls on its own timer and runs only when no other step is
    ''' running, but for steps queued inside a running one (to answer a dialog it opened).
    ''' </summary>
    Public Sub Later(ByVal action As Action, Optional ByVal ready As Func(Of Boolean) = Nothing)
        Dim token As New Object
        Dim depth = Running
        Dim poll As New System.Windows.Forms.Timer With {.Interval = 50}
        Steps.Enqueue(token)
        AddHandler poll.Tick, Sub()
                                  If Not Steps.Contains(token) Then poll.Dispose()
                                  If Steps.Count = 0 OrElse Steps.Peek() IsNot token OrElse Running <> depth Then Return
                                  If ready IsNot Nothing AndAlso Not ready() Then Return
                                  poll.Dispose()
                                  Steps.Dequeue()
                                  Running += 1
                                  Try
                                      action()
                                  Catch ex As Exception
                                      StepFailure = If(StepFailure, ex)
                                      Steps.Clear()
                                  Finally
                                      Running -= 1
                                  End Try
                              End Sub
        poll.Start()
    End Sub

    Public Sub Run(ByVal body As Action)
        If UiThread Is Nothing Then
            UiThread = New Thread(Sub()
                                      Ticker = New System.Windows.Forms.Timer With {.Interval = 50}
                                      Ticker.Start()
                                      For Each a In Work.GetConsumingEnumerable()
                                          a()
                                      Next
                                  End Sub)
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.IsBackground = True
            UiThread.Start()
        End If
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Messages.Clear()
                         StepFailure = Nothing
                         Answers.Clear()
                         Steps.Clear()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             ' The add-in's forms first, so that closing SAP windows reaches no recorder.
                             For Each f In Application.OpenForms.Cast(Of Form).OrderBy(Function(x) Not x.GetType().Name.StartsWith("frm")).ToList()
                                 f.Close()
                             Next
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        failure = If(StepFailure, failure)
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Lets the message loop run until the steps are done and for ms more.</summary>
    Public Sub Pump(Optional ByVal ms As Integer = 200)
        Dim stopAt = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
            If Steps.Count > 0 Then stopAt = Date.Now.AddMilliseconds(ms)
        Loop While Date.Now < stopAt
    End Sub

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(If(field IsNot Nothing, CStr(field.GetValue(f)), f.Text))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                f.Close()
                Return
            End If
        Next
    End Sub

    ''' <summary>Raises a control's event as the user's action does, e.g. "Click" or "DropDown".</summary>
    Public Sub Raise(ByVal ctl As Control, ByVal eventName As String)
        ctl.GetType().GetMethod("On" & eventName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>Opens a combo box's list as the user does, picks the last item that fits and closes it.</summary>
    Public Sub Choose(ByVal combo As ComboBox, ByVal pick As Func(Of String, Boolean))
        combo.DroppedDown = True
        Pump(100)
        combo.SelectedIndex = combo.Items.Cast(Of Object).ToList().FindLastIndex(Function(i) pick(CStr(i)))
        combo.DroppedDown = False
    End Sub

    Public Function OpenForm(ByVal typeName As String) As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = typeName)
    End Function

    ''' <summary>A form's control or field; WithEvents fields are properties.</summary>
    Public Function Field(ByVal owner As Object, ByVal name As String) As Object
        Const flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim p = owner.GetType().GetProperty(name, flags)
        Return If(p IsNot Nothing, p.GetValue(owner), owner.GetType().GetField(name, flags).GetValue(owner))
    End Function

End Module
