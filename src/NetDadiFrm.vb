' A dice-rolling window where the buttons, the F1 to F6 keys and Enter in the expression box all
' funnel into PrvValuta. PrvValuta either evaluates the text locally through ParserMdl and shows
' the result, or sends it through SocketClientMdl when a remote connection is active. The enabled
' state of TxtIpRemoto is the shared flag that picks between those two modes. A socket server
' started at load reports incoming requests through an event that only writes to the log. The log
' survives restarts in Log.dat beside the application: it is read and descrambled at load, then
' scrambled and rewritten on close, both times with the same key.
Imports System.IO

Public Class NetDadiFrm
    Delegate Sub AddToLogCallback(ByVal St As String)
    Private WithEvents PrvSocketServer As ClsSocketServer

    ' Legge il log dal file
    Friend Shared Function LoadDatFile() As String
        Dim StVal As String = ""
        Dim NomeBan As String = MdlFile.AppPath() & "Log.dat"
        Dim RecBan As Byte
        Dim FBan As FileStream = MdlFile.FOpen(NomeBan, False, False, True)

        ' Each byte becomes one character through Chr until FRead1 returns zero, so an empty file
        ' yields an empty string.
        While MdlFile.FRead1(FBan, RecBan) > 0
            StVal = StVal & Chr(RecBan)
        End While
        FBan.Close()

        ' StVal itself is returned after this call, and the key must match the one used by
        ' ScrambleUIF in FormClosing or the saved log cannot be read back.
        Call ScrambleUifMdl.DeScrambleUIF(StVal, "SCRAMBLE_KEY_PLACEHOLDER")
        LoadDatFile = StVal
    End Function

    Private Sub NetDadiFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Logged before TxtLog.Text is copied, so this closing line is part of what gets saved.
        AddToLog("App End!")     ' Fine..

        ' Salva il log su file...
        Dim NomeBan As String = MdlFile.AppPath() & "Log.dat"
        Dim FBan As FileStream
        Dim StVal As String = TxtLog.Text

        Call ScrambleUifMdl.ScrambleUIF(StVal, "SCRAMBLE_KEY_PLACEHOLDER")
        FBan = MdlFile.FOpen(NomeBan, True, False, False)
        MdlFile.FWrite(FBan, StVal)
        FBan.Close()
    End Sub

    Private Sub NetDadiFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.F1
                ' The function keys reuse the button handlers, so keyboard rolls take the same
                ' local-or-remote path as clicks.
                CmdRoll1d4_Click(sender, e)
            Case System.Windows.Forms.Keys.F2
                CmdRoll1d6_Click(sender, e)
            Case System.Windows.Forms.Keys.F3
                CmdRoll1d8_Click(sender, e)
            Case System.Windows.Forms.Keys.F4
                CmdRoll1d10_Click(sender, e)
            Case System.Windows.Forms.Keys.F5
                CmdRoll1d20_Click(sender, e)
            Case System.Windows.Forms.Keys.F6
                CmdRoll1d100_Click(sender, e)
        End Select
    End Sub

    Private Sub NetDadiFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = Text & " " & MdlUtilGUI.AppVersion()

        TxtLog.Text = LoadDatFile()
        AddToLog(Text & ", Init...")

        AddToLog("Init Random Generator")
        ' Seeds the VB Rnd generator from the seconds elapsed since midnight, once per program
        ' start.
        Call Randomize(Timer)

        PrvSocketServer = New ClsSocketServer
        ' A failed start is only logged, and the form keeps working for local rolls.
        If PrvSocketServer.StartSocketServer(Me) Then
            AddToLog("Init Socket Server")
        Else
            AddToLog("Errore Init Socket Server")
        End If
        AddToLog("Init Done!")
    End Sub

    Friend Sub AddToLog(ByVal St As String)
        ' Socket server events can arrive off the UI thread; BeginInvoke marshals the call without
        ' waiting for the line to be appended, so a UI thread busy waiting on the server cannot hang.
        If TxtLog.InvokeRequired Then
            Dim d As New AddToLogCallback(AddressOf AddToLog)
            Me.BeginInvoke(d, New Object() {St})
        Else
            ' Each entry is the current date and time, " - ", the text and a line break; moving
            ' the caret to the end and scrolling keeps the newest entry visible.
            TxtLog.Text = TxtLog.Text & Now() & " - " & St & vbCrLf
            TxtLog.SelectionStart = TxtLog.TextLength
            TxtLog.ScrollToCaret()
        End If
    End Sub

    Private Sub CmdRoll1d4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRoll1d4.Click
        PrvValuta("1d4")
    End Sub

    Private Sub CmdRoll1d6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRoll1d6.Click
        PrvValuta("1d6")
    End Sub

    Private Sub CmdRoll1d8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRoll1d8.Click
        PrvValuta("1d8")
    End Sub

    Private Sub CmdRoll1d10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRoll1d10.Click
        PrvValuta("1d10")
    End Sub

    Private Sub CmdRoll1d20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRoll1d20.Click
        PrvValuta("1d20")
    End Sub

    Private Sub CmdRoll1d100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRoll1d100.Click
        PrvValuta("1d100")
    End Sub

    Private Sub TxtEspressione_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtEspressione.KeyPress
        If e.KeyChar = ChrW(System.Windows.Forms.Keys.Return) Then
            PrvValuta(TxtEspressione.Text)
            TxtEspressione.Focus()
            ' Marks the Enter key as handled so the TextBox does no further processing of it.
            e.Handled = True
        End If
    End Sub

    Private Sub PrvValuta(ByVal Espressione As String)
        ' An enabled IP box means no remote connection, so the roll happens here; in remote mode
        ' nothing is logged or shown by this method.
        If TxtIpRemoto.Enabled Then
            AddToLog("Valuta " & Espressione)
            Dim RisVal As String = ParserMdl.Valuta(Espressione)
            TxtBigResult.Text = RisVal
            AddToLog(" " & Espressione & " = " & RisVal)
        Else
            Call SocketClientMdl.SendToServer(Espressione)
        End If
    End Sub

    Private Sub PrvSocketServer_RicevutaValutazione(ByVal StRichiesta As String, ByVal IpRemoto As String) Handles PrvSocketServer.RicevutaValutazione
        AddToLog("Richiesta da " & IpRemoto & ": " & StRichiesta)
    End Sub

    Private Sub CmdConnettiRemoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdConnettiRemoto.Click
        ' The button is disabled during ConnectToServer so a second click cannot start another
        ' attempt, and its caption is what records the current mode.
        CmdConnettiRemoto.Enabled = False
        If CmdConnettiRemoto.Text = "Connetti" Then
            If SocketClientMdl.ConnectToServer() Then
                ' On a failed connect, the caption and the IP box stay as they were, leaving the
                ' form in local mode.
                TxtIpRemoto.Enabled = False
                CmdConnettiRemoto.Text = "Disconnetti"
            End If
        Else
            ' Disconnecting only restores the UI state; no call is made into SocketClientMdl here.
            TxtIpRemoto.Enabled = True
            CmdConnettiRemoto.Text = "Connetti"
        End If
        CmdConnettiRemoto.Enabled = True
    End Sub
End Class
