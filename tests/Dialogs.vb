Imports System.Windows.Forms

''' <summary>Answers the dialogs a command opens as a user would: each step waits until a visible
''' form of the given name (a message box: "MessageBox") is open, then acts on it.</summary>
Public Class Dialogs
    Private ReadOnly Steps As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Public ReadOnly Seen As New List(Of String)

    Public Function [Then](formName As String, action As Action(Of Form)) As Dialogs
        Steps.Enqueue(New KeyValuePair(Of String, Action(Of Form))(formName, action))
        Return Me
    End Function

    Public Function Click(formName As String, ParamArray controlNames As String()) As Dialogs
        Return [Then](formName, Sub(f) Array.ForEach(controlNames, Sub(n) Press(f, n)))
    End Function

    ''' <summary>Finds a control by name, or a button by its caption (message boxes).</summary>
    Public Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso (c.Name = name OrElse c.Text.Replace("&", "") = name) Then Return CType(c, T)
            Dim inner = Find(Of T)(c, name)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Public Shared Sub Press(form As Form, name As String)
        Find(Of Button)(form, name).PerformClick()
    End Sub

    Public Shared Sub Pick(form As Form, listName As String, item As String)
        Find(Of ListBox)(form, listName).SelectedItem = item
    End Sub

    ''' <summary>Runs the action with a timer on its thread that works through the steps.</summary>
    Public Sub Around(action As Action)
        Dim timer As New Timer With {.Interval = 50}
        Dim deadline = DateTime.Now.AddSeconds(20)
        AddHandler timer.Tick, Sub()
                                   If DateTime.Now > deadline Then
                                       ' A dialog no step answers: close it so the test fails instead of hanging.
                                       Seen.Add("timed out")
                                       For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                           f.Hide()
                                       Next
                                   End If
                                   If Steps.Count = 0 Then Return
                                   Dim target = Steps.Peek()
                                   Dim form = Application.OpenForms.Cast(Of Form)().LastOrDefault(
                                       Function(f) f.Visible AndAlso (f.Name = target.Key OrElse (target.Key = "MessageBox" AndAlso f.GetType().Name.Contains("MessageBox"))))
                                   If form Is Nothing Then Return
                                   Steps.Dequeue()
                                   ' A message box draws its text itself: read it from the form's own field.
                                   Dim text = If(Find(Of Label)(form, "Label1")?.Text, CStr(form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(form)))
                                   Seen.Add(target.Key & ":" & text)
                                   target.Value.Invoke(form)
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
    End Sub
End Class
