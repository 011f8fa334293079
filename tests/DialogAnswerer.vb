'Answers the modal dialogs that a click opens, as a user would: a file dialog gets the next queued
'path typed into its file name box and is accepted (closed when none is left); a message box has
'its texts recorded and its first button pressed. Each answer is posted, so a dialog it opens is answered too.
Friend NotInheritable Class DialogAnswerer
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Paths As Queue(Of String)
    Private WithEvents Tick As New Timer With {.Interval = 100}

    Public Sub New(ParamArray paths() As String)
        Me.Paths = New Queue(Of String)(paths)
        Tick.Start()
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs) Handles Tick.Tick
        Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
        If dialog Is Nothing Then Exit Sub
        Dim nameBox As ComboBox = dialog.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        Dim press As Action = AddressOf dialog.Close
        If nameBox Is Nothing Then
            For Each field In dialog.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
                If field.FieldType Is GetType(String) Then Messages.Add(CStr(field.GetValue(dialog)))
            Next
            Dim first As Button = dialog.Controls.OfType(Of Button)().OrderBy(Function(b) b.Left).FirstOrDefault()
            If first IsNot Nothing Then press = AddressOf first.PerformClick
        ElseIf Paths.Count > 0 Then
            nameBox.Text = Paths.Dequeue()
            press = AddressOf DirectCast(dialog.AcceptButton, Button).PerformClick
        End If
        Tick.Stop()
        dialog.BeginInvoke(New MethodInvoker(Sub()
                                                 Tick.Start()
                                                 press()
                                             End Sub))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Dispose()
    End Sub
End Class
