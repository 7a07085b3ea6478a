Imports System.Reflection

' One of the three windows, created by the program's own start and shown, with its parts by name. Its timer
' answers every modal dialog that a click opens, so that no test hangs on one: a message box is closed and
' counted, the folder browser takes the next of Folders (OK) or is cancelled when none is left.
Friend Class Window
    Implements IDisposable

    Public ReadOnly Form As Form
    Public ReadOnly Folders As New Queue(Of String)
    Public Messages As Integer
    Private ReadOnly answerer As New Timer With {.Interval = 100}

    Public Sub New(ByVal name As String)
        Form = AutoUpdate.My.MyApplication.StartForm({name})
        Form.Show()
        AddHandler answerer.Tick, AddressOf Answer
        answerer.Start()
    End Sub

    Public Function Part(Of T)(ByVal name As String) As T
        Return CType(Form.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Form), T)
    End Function

    Public Sub Click(ByVal button As String)
        Part(Of Button)(button).PerformClick()
    End Sub

    ' Raises a key on the window as its KeyPreview hands it on (Keys.Control Or Keys.D is Ctrl+D).
    Public Sub Press(ByVal keyData As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Form, {New KeyEventArgs(keyData)})
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each dialog As Form In Application.OpenForms
            If dialog.GetType().DeclaringType Is GetType(MessageBox) Then
                Messages += 1
                dialog.Close()
                Exit For
            ElseIf dialog.GetType().DeclaringType Is GetType(CommonDialog) Then
                If Folders.Count = 0 Then
                    dialog.DialogResult = DialogResult.Cancel
                Else
                    Part(Of FolderBrowserDialog)("FolderBrowserDialog1").SelectedPath = Folders.Dequeue()
                    dialog.DialogResult = DialogResult.OK
                End If
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Dispose()
        Form.Dispose()
    End Sub
End Class
