''' <summary>
''' Shared by the VB test projects: drives the parts' real dialogs. While the code under test
''' shows them modally on the test's thread, a timer on that thread finds each expected form in
''' turn and acts on it through its own controls, and answers every message box (OK unless told
''' otherwise), recording its text.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Private ReadOnly steps As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private ReadOnly answers As New Queue(Of DialogResult)
    Private ReadOnly seen As New Dictionary(Of Form, Date)
    Public ReadOnly Messages As New List(Of String)
    Private WithEvents ticker As New Timer With {.Interval = 100}

    Public Sub New()
        ticker.Start()
    End Sub

    ''' <summary>When a form of this class shows, act on it.</summary>
    Public Function [On](ByVal formClass As String, ByVal act As Action(Of Form)) As Dialogs
        steps.Enqueue(New KeyValuePair(Of String, Action(Of Form))(formClass, act))
        Return Me
    End Function

    ''' <summary>Answer the next message box with this result instead of OK.</summary>
    Public Function Answer(ByVal result As DialogResult) As Dialogs
        answers.Enqueue(result)
        Return Me
    End Function

    Public Shared Function Control(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>A key pressed in the control, as its KeyDown handlers see it.</summary>
    Public Shared Sub Press(ByVal control As Control, ByVal key As Keys)
        control.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {New KeyEventArgs(key)})
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ticker.Tick
        For Each form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
            If form.GetType().Name = "MessageBoxForm" Then
                Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Messages.Add(If(text Is Nothing, form.Text, CStr(text.GetValue(form))))
                form.DialogResult = If(answers.Count > 0, answers.Dequeue(), DialogResult.OK)
                Return
            End If
            If steps.Count > 0 AndAlso form.GetType().Name = steps.Peek().Key Then
                Dim act = steps.Dequeue().Value
                form.BeginInvoke(Sub() act(form)) ' after this tick, so that dialogs it opens run their own loops
                Return
            End If
            ' A form no step expects is closed after a while, so that a test fails instead of hanging.
            If Not seen.ContainsKey(form) Then seen(form) = Date.Now
            If Date.Now - seen(form) > TimeSpan.FromSeconds(30) Then
                Messages.Add("unexpected " & form.GetType().Name)
                form.Close()
                Return
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Dispose()
    End Sub
End Class
