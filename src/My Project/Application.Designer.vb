Namespace My
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WindowsApplication1.NetDadiFrm
        End Sub

        ' Mono non chiude il processo finché un thread del server aspetta in Receive un client ancora
        ' connesso (anche sé stesso): la porta resterebbe presa. End chiude come fa .NET su Windows.
        Protected Overrides Sub OnShutdown()
            MyBase.OnShutdown()
            End
        End Sub
    End Class
End Namespace
