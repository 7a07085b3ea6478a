Namespace My

    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.EnableVisualStyles = True
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = StartForm(Me.CommandLineArgs)
        End Sub

        'The first argument names the window by its patch folder: iserv (also with no argument), iss or issod.
        Friend Shared Function StartForm(ByVal args As IList(Of String)) As Form
            Select Case If(args.Count > 0, args(0), "iserv")
                Case "iss"
                    Return Global.AutoUpdate.frmiss
                Case "issod"
                    Return Global.AutoUpdate.frmissod
                Case Else
                    Return Global.AutoUpdate.frmiserv
            End Select
        End Function
    End Class
End Namespace
