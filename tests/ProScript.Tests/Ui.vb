Imports System.Collections.Concurrent
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every test body on one long-lived UI thread, as Excel runs the add-in, and answers the
''' message boxes the product shows, keeping their texts.
''' </summary>
Public Module Ui

    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private UiThread As Thread
    Private WithEvents Answerer As System.Windows.Forms.Timer

    ''' <summary>Texts of the message boxes answered so far.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Buttons to press, in order; OK (or the first button) when empty.</summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)

    Public Sub Run(ByVal body As Action)
        If UiThread Is Nothing Then
            UiThread = New Thread(Sub()
                                      Answerer = New System.Windows.Forms.Timer With {.Interval = 50}
                                      Answerer.Start()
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
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Lets the message loop run for a while.</summary>
    Public Sub Pump(Optional ByVal ms As Integer = 200)
        Dim stopAt = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While Date.Now < stopAt
    End Sub

    Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Dim text = String.Join(" ", From c In AllControls(f) Where TypeOf c IsNot Button Select c.Text)
                Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                If field IsNot Nothing Then text = CStr(field.GetValue(f))
                Messages.Add(text)
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.OK)
                f.Close()
            End If
        Next
    End Sub

    Public Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Public Function OpenForm(ByVal typeName As String) As Form
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = typeName)
    End Function

    Public Function Field(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase).GetValue(owner)
    End Function

End Module
