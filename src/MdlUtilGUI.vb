Module MdlUtilGUI
    ' Versione del programma per il titolo della finestra
    Friend Function AppVersion() As String
        AppVersion = Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString(3)
    End Function
End Module
