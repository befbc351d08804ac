Module MdlFile
    ' Cartella del programma, con il separatore finale
    Friend Function AppPath() As String
        AppPath = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location) & Path.DirectorySeparatorChar
    End Function

    ' Apre il file: Sovrascrivi lo ricrea vuoto, Accoda scrive in fondo, SolaLettura lo legge (se manca lo crea vuoto)
    Friend Function FOpen(ByVal NomeFile As String, ByVal Sovrascrivi As Boolean, ByVal Accoda As Boolean, ByVal SolaLettura As Boolean) As FileStream
        Dim Modo As FileMode = FileMode.OpenOrCreate
        If Sovrascrivi Then Modo = FileMode.Create
        If Accoda Then Modo = FileMode.Append
        If SolaLettura Then Return New FileStream(NomeFile, Modo, FileAccess.Read)
        Return New FileStream(NomeFile, Modo, FileAccess.Write)
    End Function

    ' Legge un byte, ritorna i byte letti (0 a fine file)
    Friend Function FRead1(ByVal FBan As FileStream, ByRef Dato As Byte) As Integer
        Dim Letto As Integer = FBan.ReadByte()
        If Letto < 0 Then Return 0
        Dato = CByte(Letto)
        Return 1
    End Function

    ' Scrive la stringa, un byte per carattere
    Friend Sub FWrite(ByVal FBan As FileStream, ByVal StTesto As String)
        Dim BfScrivi() As Byte = String2ByteArray(StTesto)
        FBan.Write(BfScrivi, 0, BfScrivi.Length)
    End Sub

    ' Un carattere per byte, da 0 a UltimoByte compreso
    Friend Function ByteArray2String(ByVal BfDati() As Byte, ByVal UltimoByte As Integer) As String
        Dim Pos As Integer
        ByteArray2String = ""
        For Pos = 0 To UltimoByte
            ByteArray2String = ByteArray2String & Chr(BfDati(Pos))
        Next
    End Function

    ' Un byte per carattere
    Friend Function String2ByteArray(ByVal StTesto As String) As Byte()
        Dim Pos As Integer
        Dim BfDati(Len(StTesto) - 1) As Byte
        For Pos = 1 To Len(StTesto)
            BfDati(Pos - 1) = CByte(Asc(Mid(StTesto, Pos, 1)))
        Next
        String2ByteArray = BfDati
    End Function
End Module
