Imports System.Net.Sockets

' Il programma avviato come lo avvia l'utente, in un suo processo: lì un'eccezione non gestita lo chiude
<Collection("0 Programma")>
Public Class ProgrammaTests
    <Fact>
    Public Sub Un_client_che_chiude_prima_della_risposta_non_ferma_il_programma()
        Dim Richiesta As String = "1+1"
        ScrambleUifMdl.ScrambleUIF(Richiesta, "CHANGE_ME_SCRAMBLE_KEY")
        Using Programma As Process = Process.Start("mono", """" & MdlFile.AppPath() & "WindowsApplication1.exe""")
            Try
                Using Interrotto As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
                    Do Until Interrotto.Connected OrElse Programma.HasExited
                        Try
                            Interrotto.Connect("127.0.0.1", 9733)
                        Catch Ex As SocketException
                            Threading.Thread.Sleep(200)   'il server non è ancora partito
                        End Try
                    Loop
                    Interrotto.Send(String2ByteArray(Richiesta))
                    Interrotto.LingerState = New LingerOption(True, 0)   'alla chiusura manda un reset
                End Using
                Threading.Thread.Sleep(500)
                Assert.False(Programma.HasExited)
            Finally
                If Not Programma.HasExited Then Programma.Kill()
                Programma.WaitForExit()
            End Try
        End Using
    End Sub
End Class
