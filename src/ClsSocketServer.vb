Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Runs a TCP evaluation server on the loopback address, port 9733. StartSocketServer binds,
''' listens and starts an asynchronous accept. Each completed accept lands in PrvAcceptSocket, which
''' starts the next accept on a fresh SocketAsyncEventArgs and then serves its own client in
''' ServerLoop on the same thread. ServerLoop reads a chunk, unscrambles it, evaluates it with
''' Valuta, raises RicevutaValutazione and sends the scrambled result back. It repeats until the
''' client disconnects or an I/O call fails. Both scramble calls use the same key as the client
''' module, so the two sides must agree on it.
''' </summary>
Class ClsSocketServer
#Region "Definizione delle variabili"
    Private WithEvents PrvServer As Socket = Nothing
    ''' <summary>
    ''' WithEvents ties the Handles clause of PrvAcceptSocket to whichever instance this field
    ''' holds, so replacing the instance moves the Completed handler to the new accept.
    ''' </summary>
    Private WithEvents PrvSocketAsyncEventArgs As SocketAsyncEventArgs
    ''' <summary>
    ''' Raised from a thread-pool or I/O thread rather than the UI thread, so handlers that touch
    ''' form controls have to marshal the call.
    ''' </summary>
    Friend Event RicevutaValutazione(ByVal StEspressione As String, ByVal IpRemoto As String)
    Private PrvForm As System.Windows.Forms.Form
#End Region

#Region "Codice per inizializzare il server"
    Friend Function StartSocketServer(ByRef FormMain As System.Windows.Forms.Form) As Boolean
        PrvForm = FormMain
        PrvServer = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Dim Ip As System.Net.IPAddress = System.Net.IPAddress.Parse("127.0.0.1")
        Dim localEndPoint As IPEndPoint = New IPEndPoint(Ip, 9733)

        Try
            PrvServer.Bind(localEndPoint)
        Catch
            Return False
        End Try
        Try
            PrvServer.Listen(0)
        Catch
            Return False
        End Try
        PrvSocketAsyncEventArgs = New SocketAsyncEventArgs
        Try
            'se un client è già in attesa l'accettazione finisce subito e Completed non viene chiamato
            If Not PrvServer.AcceptAsync(PrvSocketAsyncEventArgs) Then Threading.ThreadPool.QueueUserWorkItem(AddressOf PrvAcceptSocket)
        Catch
            Return False
        End Try
        Return True
    End Function

    Private Sub PrvAcceptSocket() Handles PrvSocketAsyncEventArgs.Completed
        Dim PrvSocketAsyncEventArgsTmp = PrvSocketAsyncEventArgs
        Dim PrvRemoteSocket As Sockets.Socket

        ' The next accept is started before this client is served, because ServerLoop blocks until
        ' the client leaves and no other connection could be accepted in the meantime.
        PrvSocketAsyncEventArgs = New SocketAsyncEventArgs
        If Not PrvServer.AcceptAsync(PrvSocketAsyncEventArgs) Then Threading.ThreadPool.QueueUserWorkItem(AddressOf PrvAcceptSocket)
        PrvRemoteSocket = PrvSocketAsyncEventArgsTmp.AcceptSocket
        ServerLoop(PrvRemoteSocket)
    End Sub

    Private Sub ServerLoop(ByVal PrvRemoteSocket As Socket)
        Dim Cont As Integer
        Dim ByteLetti(1024) As Byte
        Dim StParm As String
        Dim StRis As String
        Dim ByteDaRitornare() As Byte

        Do While PrvRemoteSocket.Connected
            Try
                Cont = PrvRemoteSocket.Receive(ByteLetti, 1024, Sockets.SocketFlags.None)
            Catch
                Exit Do
            End Try
            If Cont <= 0 Then Exit Do
            'ha letto qualcosa

            'prende una UIF (un blocco di dati con metodo generico) e la trasforma in una stringa
            StParm = ByteArray2String(ByteLetti, Cont - 1)
            ScrambleUifMdl.DeScrambleUIF(StParm, "CHANGE_ME_SCRAMBLE_KEY")

            'Esegue la valutazione
            StRis = Valuta(StParm)

            'il client può essersi già disconnesso
            Try
                'Chiama l'evento per comunicare il risultato all'utente
                RaiseEvent RicevutaValutazione(StParm & " = " & StRis, PrvRemoteSocket.RemoteEndPoint.ToString)

                'Invia UIF
                ScrambleUifMdl.ScrambleUIF(StRis, "CHANGE_ME_SCRAMBLE_KEY")
                ByteDaRitornare = String2ByteArray(StRis)
                PrvRemoteSocket.Send(ByteDaRitornare, ByteDaRitornare.Length, Sockets.SocketFlags.None)
            Catch
                Exit Do
            End Try
        Loop
        PrvRemoteSocket.Close()
    End Sub
#End Region
End Class
