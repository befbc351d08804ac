Imports System.Net
Imports System.Net.Sockets

' La porta del server è presa da un altro programma: il server della finestra non parte
<Collection("1 Porta occupata")>
Public Class PortaOccupataTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each test, so this listener holds loopback port 9733 during
    ''' every test here; this collection runs before "2 Finestra".
    ''' </summary>
    Private ReadOnly Occupante As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

    Public Sub New()
        Occupante.Bind(New IPEndPoint(IPAddress.Loopback, 9733))
        Occupante.Listen(0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Occupante.Close()
    End Sub

    <Fact>
    Public Sub Server_e_Connetti_falliscono_e_il_calcolo_resta_locale()
        ' The default instance is used on the test thread; Show runs the startup, so the log
        ' already reports the failed server init while still reaching Init Done!.
        Dim Form As NetDadiFrm = WindowsApplication1.My.MyProject.Forms.NetDadiFrm
        Form.Show()
        Assert.Contains("Errore Init Socket Server", Log(Form))
        Assert.Contains("Init Done!", Log(Form))

        ' With the port closed the connection is refused, so the button stays Connetti, the IP box
        ' stays enabled, and 3+4 is computed locally.
        Occupante.Close()   'ora nessuno ascolta sulla porta
        Form.CmdConnettiRemoto.PerformClick()
        Assert.Equal("Connetti", Form.CmdConnettiRemoto.Text)
        Assert.True(Form.TxtIpRemoto.Enabled)
        Assert.Equal("7", Scrivi(Form, "3+4"))
        Assert.Contains(" 3+4 = 7", Log(Form))
        Form.Close()
    End Sub

    <Fact>
    Public Sub Il_log_salvato_alla_chiusura_torna_al_prossimo_avvio()
        Dim Form As NetDadiFrm = WindowsApplication1.My.MyProject.Forms.NetDadiFrm
        Form.Show()
        Scrivi(Form, "2*21")
        Dim LogPrima As String = Log(Form)
        Form.Close()
        ' Closing the form must write Log.dat in the program folder.
        Assert.True(IO.File.Exists(MdlFile.AppPath() & "Log.dat"))

        ' After Close, My.Forms gives a new window whose log must start with the saved text,
        ' followed by App End! and a fresh Init line.
        Form = WindowsApplication1.My.MyProject.Forms.NetDadiFrm
        Form.Show()
        Dim LogDopo As String = Log(Form)
        Form.Close()
        Assert.StartsWith(LogPrima, LogDopo)
        Assert.Contains(" 2*21 = 42", LogPrima)
        Assert.Matches("^[^\n]* - App End!\r\n[^\n]* - NetDadi [^\n]*, Init\.\.\.\r\n", LogDopo.Substring(LogPrima.Length))
    End Sub
End Class
