''' <summary>
''' Client side of the evaluation exchange: one shared socket connects to localhost port 9733, where
''' ClsSocketServer listens. SendToServer sends a scrambled expression, waits for one scrambled
''' reply and shows it in the form. ConnectToServer has to succeed before SendToServer is called,
''' because SendToServer uses PrvClient directly.
''' </summary>
Module SocketClientMdl
#Region "Definizione Variabili"
    Private PrvClient As System.Net.Sockets.Socket = Nothing
#End Region

#Region "Richiesta connessione al server"
    Friend Function ConnectToServer() As Boolean
        ' Reconnecting closes the previous socket first, so only one connection is held at a time.
        If PrvClient IsNot Nothing Then PrvClient.Close()
        PrvClient = New System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp)

        Try
            PrvClient.Connect("localhost", 9733)
        Catch
            PrvClient.Close()
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "Invio e ricezione al server"
    Friend Function SendToServer(ByVal StTesto As String) As Boolean
        Dim Cont As Integer
        Dim BfRes() As Byte
        Dim BfSend() As Byte


        NetDadiFrm.AddToLog("Richiesta al server " & PrvClient.RemoteEndPoint.ToString & ": " & StTesto)
        'scambio testo con il server
        ScrambleUifMdl.ScrambleUIF(StTesto, "CHANGE_ME_SCRAMBLE_KEY")
        BfSend = String2ByteArray(StTesto)
        PrvClient.Send(BfSend, BfSend.Length, System.Net.Sockets.SocketFlags.None)
        ReDim BfRes(1024)
        Try
            ' A single Receive of at most 1024 bytes is taken as the whole reply; if it fails,
            ' Cont stays 0 and an empty result is shown.
            Cont = PrvClient.Receive(BfRes, 1024, System.Net.Sockets.SocketFlags.None)
        Catch
        End Try
        'ricezione risposta server
        StTesto = ""
        If Cont > 0 Then
            StTesto = ByteArray2String(BfRes, Cont - 1)
            ScrambleUifMdl.DeScrambleUIF(StTesto, "CHANGE_ME_SCRAMBLE_KEY")
        End If
        NetDadiFrm.TxtBigResult.Text = StTesto
        NetDadiFrm.AddToLog("Risposta server " & PrvClient.RemoteEndPoint.ToString & ": " & StTesto)
        Return True
    End Function
#End Region
End Module
