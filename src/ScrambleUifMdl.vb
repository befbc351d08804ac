''' <summary>
''' Reversibly scrambles a string in place with a key. ScrambleUIF XORs each character with the
''' previous scrambled character and a key character. DeScrambleUIF undoes this from the end,
''' recovering each character as scrambled(i-1) XOR scrambled(i) XOR key. Position i uses key
''' character (i Mod key length) + 1, so both sides must pass the same key, and empty input is left
''' as it is.
''' </summary>
Module ScrambleUifMdl
    Public Sub ScrambleUIF(ByRef StData As String, ByVal Password As String)
        Dim Pos1 As Integer
        Dim LgPwd As Integer
        Dim Chr1 As Byte
        Dim ByteScrambled As String

        'modifica il buffer passato per l'invio a terminal
        LgPwd = Len(Password)
        If StData = "" Then Exit Sub
        Pos1 = 1
        Chr1 = Asc(Mid(StData, Pos1, 1)) Xor Asc(Mid(Password, (Pos1 Mod LgPwd) + 1, 1))
        ByteScrambled = Chr(Chr1)
        Pos1 = Pos1 + 1
        Do While Pos1 <= Len(StData)
            Chr1 = Chr1 Xor Asc(Mid(StData, Pos1, 1)) Xor Asc(Mid(Password, (Pos1 Mod LgPwd) + 1, 1))
            ByteScrambled = ByteScrambled & Chr(Chr1)
            Pos1 = Pos1 + 1
        Loop
        StData = ByteScrambled
    End Sub

    Public Sub DeScrambleUIF(ByRef StData As String, ByVal Password As String)

        Dim LgPwd As Integer
        Dim Pos1 As Integer
        Dim Chr1 As Byte
        Dim ByteScrambled As String

        'modifica il buffer passato per l'invio a terminal
        If Len(StData) = 0 Then Exit Sub
        LgPwd = Len(Password)
        ByteScrambled = ""
        Pos1 = Len(StData)
        ' Walking backwards keeps the previous scrambled character available, because StData is
        ' replaced only at the end; the first character has no predecessor and is handled after
        ' the loop.
        Do While Pos1 <> 1
            Chr1 = Asc(Mid(StData, Pos1 - 1, 1))
            Chr1 = Chr1 Xor Asc(Mid(StData, Pos1, 1)) Xor Asc(Mid(Password, (Pos1 Mod LgPwd) + 1, 1))
            ByteScrambled = Chr(Chr1) & ByteScrambled
            Pos1 = Pos1 - 1
        Loop
        Chr1 = Asc(Mid(StData, Pos1, 1)) Xor Asc(Mid(Password, (Pos1 Mod LgPwd) + 1, 1))
        ByteScrambled = Chr(Chr1) & ByteScrambled
        StData = ByteScrambled
    End Sub
End Module
