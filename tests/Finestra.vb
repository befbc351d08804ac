' Appoggio dei test: la finestra avviata come la avvia il programma, su un suo thread
Imports System.Threading
Imports Xunit.Abstractions

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("NetDadi.Tests.OrdinePerNome", "NetDadi.Tests")>

' La porta 9733 resta al primo server che la prende: le raccolte girano in ordine di nome
Public Class OrdinePerNome
    Implements ITestCollectionOrderer
    Public Function OrderTestCollections(ByVal Raccolte As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return Raccolte.OrderBy(Function(R) R.DisplayName)
    End Function
End Class

Public Class FinestraFixture
    Implements IDisposable
    Friend Form As NetDadiFrm

    Public Sub New()
        Dim Pronta As New ManualResetEvent(False)
        Dim UI As New Thread(Sub()
                                 AddHandler Application.Idle, Sub()
                                                                  Form = Application.OpenForms.OfType(Of NetDadiFrm).FirstOrDefault
                                                                  Pronta.Set()
                                                              End Sub
                                 WindowsApplication1.My.MyProject.Application.Run(New String() {})
                             End Sub)
        UI.SetApartmentState(ApartmentState.STA)
        UI.IsBackground = True
        UI.Start()
        Pronta.WaitOne()
    End Sub

    ' Il programma chiude la connessione di Connetti solo uscendo; il processo qui è quello dei test,
    ' che sotto Mono non finisce finché il server aspetta su quella connessione
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim Client As Net.Sockets.Socket = GetType(SocketClientMdl).GetField("PrvClient", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        If Client IsNot Nothing Then Client.Close()
    End Sub

    ' Esegue sul thread della finestra, dove NetDadiFrm è la finestra mostrata
    Friend Function Esegui(Of T)(ByVal Azione As Func(Of T)) As T
        Dim Chiamata As IAsyncResult = Form.BeginInvoke(Azione)
        If Not Chiamata.AsyncWaitHandle.WaitOne(20000) Then Throw New TimeoutException("la finestra non risponde")
        Return CType(Form.EndInvoke(Chiamata), T)
    End Function
End Class

Module Tasti
    Friend Const WM_KEYDOWN As Integer = &H100
    Friend Const WM_CHAR As Integer = &H102

    ' Il tasto arriva al controllo come dal ciclo dei messaggi: prima l'anteprima della finestra
    Friend Sub Premi(ByVal Controllo As Control, ByVal Messaggio As Integer, ByVal Tasto As Integer)
        Dim Msg As Message = Message.Create(Controllo.Handle, Messaggio, New IntPtr(Tasto), IntPtr.Zero)
        GetType(Control).GetMethod("ProcessKeyMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Controllo, New Object() {Msg})
    End Sub

    Friend Function Scrivi(ByVal Form As NetDadiFrm, ByVal Espressione As String) As String
        Form.TxtEspressione.Text = Espressione
        Premi(Form.TxtEspressione, WM_CHAR, Keys.Return)
        Return Form.TxtBigResult.Text
    End Function

    Friend Function Log(ByVal Form As NetDadiFrm) As String
        Return Form.Controls("TxtLog").Text
    End Function
End Module
