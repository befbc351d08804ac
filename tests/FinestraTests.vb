Imports System.Text.RegularExpressions

' Il programma avviato dalla sua partenza (My.Application), con il suo server sulla porta 9733
<Collection("2 Finestra")>
Public Class FinestraTests
    Implements IClassFixture(Of FinestraFixture)
    ''' <summary>
    ''' xUnit shares this fixture across every test in the class, so one window and its server on
    ''' port 9733 stay up between tests, and state such as the log and the Connetti button carries
    ''' over from one test to the next.
    ''' </summary>
    Private ReadOnly Finestra As FinestraFixture

    Public Sub New(ByVal Finestra As FinestraFixture)
        Me.Finestra = Finestra
    End Sub

    <Fact>
    Public Sub Avvio_apre_la_finestra_e_il_server()
        Dim Form As NetDadiFrm = Finestra.Form
        ' The fixture captured Form on the first Application.Idle; comparing it with
        ' My.Forms.NetDadiFrm on the UI thread confirms that the window started by the program is
        ' the default instance.
        Assert.Same(Form, Finestra.Esegui(Function() WindowsApplication1.My.MyProject.Forms.NetDadiFrm))
        ' The title must be NetDadi followed by a three-part version, for example "NetDadi 1.2.3",
        ' which matches what AppVersion produces with ToString(3).
        Assert.Matches("^NetDadi \d+\.\d+\.\d+$", Finestra.Esegui(Function() Form.Text))
        ' The startup log must list the init steps in exactly this order, with each step line
        ' carrying some prefix before " - ".
        Assert.Matches("Init\.\.\.\r\n.* - Init Random Generator\r\n.* - Init Socket Server\r\n.* - Init Done!\r\n", Finestra.Esegui(Function() Log(Form)))
        Using Client As New Net.Sockets.TcpClient
            Client.Connect("127.0.0.1", 9733)
            Assert.True(Client.Connected)
        End Using
    End Sub

    <Fact>
    Public Sub Espressione_con_Invio_lancia_i_dadi_e_scrive_il_log()
        Dim Form As NetDadiFrm = Finestra.Form
        ' Scrivi sets the text and sends a Return character, so TxtBigResult already holds the
        ' result when it is read on the UI thread.
        Dim Risultato As Integer = CInt(Finestra.Esegui(Function() Scrivi(Form, "3d6+2")))
        Dim Righe As String = Finestra.Esegui(Function() Log(Form))
        ' The pattern is anchored with $, so only the last three log lines count. Group 1 is the
        ' dice sum, groups 2 to 4 are the faces and group 5 is the logged total. For example,
        ' faces 4, 1 and 6 give <<11>> and "3d6+2 = 13".
        Dim Dadi As Match = Regex.Match(Righe, "Valuta 3d6\+2\r\n.* -  <<(\d+)>>: <([1-6])> <([1-6])> <([1-6])>\r\n.* -  3d6\+2 = (\d+)\r\n$")
        Assert.True(Dadi.Success, Righe)
        Assert.Equal(CInt(Dadi.Groups(2).Value) + CInt(Dadi.Groups(3).Value) + CInt(Dadi.Groups(4).Value), CInt(Dadi.Groups(1).Value))
        Assert.Equal(CInt(Dadi.Groups(1).Value) + 2, Risultato)
        Assert.Equal(Risultato, CInt(Dadi.Groups(5).Value))
    End Sub

    <Fact>
    Public Sub Lancio_rapido_con_pulsante_e_tasto_funzione()
        Dim Form As NetDadiFrm = Finestra.Form
        Dim Risultato As Integer = CInt(Finestra.Esegui(Function()
                                                            ' PerformClick runs the handler synchronously on the
                                                            ' UI thread, so the 1d20 roll is already shown when
                                                            ' the text is read.
                                                            Form.CmdRoll1d20.PerformClick()
                                                            Return Form.TxtBigResult.Text
                                                        End Function))
        Assert.InRange(Risultato, 1, 20)
        Assert.Matches("Valuta 1d20\r\n.* -  1d20 = " & Risultato & "\r\n$", Finestra.Esegui(Function() Log(Form)))

        Risultato = CInt(Finestra.Esegui(Function()
                                             Form.TxtEspressione.Focus()
                                             ' Premi goes through ProcessKeyMessage, so the form's
                                             ' key preview handles F2 first; the test expects F2
                                             ' to roll 1d6.
                                             Premi(Form.TxtEspressione, WM_KEYDOWN, Keys.F2)
                                             Return Form.TxtBigResult.Text
                                         End Function))
        Assert.InRange(Risultato, 1, 6)
        Assert.Matches("Valuta 1d6\r\n.* -  1d6 = " & Risultato & "\r\n$", Finestra.Esegui(Function() Log(Form)))
    End Sub

    <Fact>
    Public Sub Connetti_manda_le_espressioni_al_server_e_Disconnetti_torna_locale()
        Dim Form As NetDadiFrm = Finestra.Form
        Finestra.Esegui(Function()
                            Form.CmdConnettiRemoto.PerformClick()
                            Return 0
                        End Function)
        Assert.Equal("Disconnetti", Finestra.Esegui(Function() Form.CmdConnettiRemoto.Text))
        Assert.False(Finestra.Esegui(Function() Form.TxtIpRemoto.Enabled))

        ' With 2d1 both dice always give 1, so the result is 2 times 10 = 20 and the remote reply
        ' can be compared exactly.
        Assert.Equal("20", Finestra.Esegui(Function() Scrivi(Form, "2d1*10")))
        Dim Righe As String = Finestra.Esegui(Function() Log(Form))
        Assert.Contains(" - Richiesta al server 127.0.0.1:9733: 2d1*10" & vbCrLf, Righe)
        Assert.Contains(" - Risposta server 127.0.0.1:9733: 20" & vbCrLf, Righe)
        Assert.Matches(" - Richiesta da 127\.0\.0\.1:\d+: 2d1\*10 = 20\r\n", Righe)
        ' The log holds both sides of the exchange, client and server, and the absence of a Valuta
        ' line proves the expression was not evaluated locally.
        Assert.DoesNotContain("Valuta 2d1*10", Righe)

        Finestra.Esegui(Function()
                            ' The second click disconnects, and 2+3 is then evaluated locally
                            ' again, as the final Valuta line shows.
                            Form.CmdConnettiRemoto.PerformClick()
                            Return 0
                        End Function)
        Assert.Equal("Connetti", Finestra.Esegui(Function() Form.CmdConnettiRemoto.Text))
        Assert.Equal("5", Finestra.Esegui(Function() Scrivi(Form, "2+3")))
        Assert.Matches("Valuta 2\+3\r\n.* -  2\+3 = 5\r\n$", Finestra.Esegui(Function() Log(Form)))
    End Sub
End Class
