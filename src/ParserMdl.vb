''' <summary>
''' Evaluates a text expression for the calculator and dice roller in two stages. GeneraOperazioni
''' recursively splits the text at the lowest-priority operator outside parentheses and builds a
''' postfix list of operands and operators. CalcolaEspressione then walks that list, and
''' ParseOperatore replaces each operator and its two preceding items with one result.
''' TrovaOperatore sets the priority through the order in which it asks RicercaOperatore for each
''' operator. Results travel between steps as strings with a point as decimal separator, so Val can
''' read them back, and unary operators get an empty left operand so every operator consumes two
''' items.
''' </summary>
Module ParserMdl

#Region "Interfaccia"
    ''' <summary>
    ''' Example: "2+3*4" becomes the list 2, 3, 4, *, + and evaluates to "14"; text with no operator
    ''' comes back unchanged as its only item.
    ''' </summary>
    Friend Function Valuta(ByVal Espressione As String) As String
        Dim ClOperazioni As Collection

        ClOperazioni = GeneraOperazioni(Trim(Espressione))
        Valuta = CalcolaEspressione(ClOperazioni)
    End Function
#End Region

#Region "Funzioni private"
    ''' <summary>
    ''' Returns the postfix list: the left operand's items, then the right operand's items, then the
    ''' operator. For "2+3*4" the split is at "+" (position 2); "2" gives 2 and "3*4" gives 3, 4, *,
    ''' so the result is 2, 3, 4, *, +. "log(100)" splits at position 1, so its left part is empty,
    ''' giving "", 100, log.
    ''' </summary>
    Friend Function GeneraOperazioni(ByVal Espressione As String) As Collection
        Dim PosOperatore As Integer
        Dim StOperatore As String
        Dim StOperatoreTmp As String
        Dim ClOperazioni As Collection
        Dim ClOperazioniTmp As Collection

        'solo se la ")" finale chiude la "(" iniziale: dentro non ci sono ")" a livello 0
        Do While Left(Espressione, 1) = "(" And Right(Espressione, 1) = ")" AndAlso Not RicercaOperatore(Mid(Espressione, 2, Espressione.Length - 2), ")", 0, "")
            Espressione = Mid(Espressione, 2, Espressione.Length - 2)    'converto (espressione) in espressione
        Loop

        ClOperazioni = Nothing
        StOperatore = ""
        TrovaOperatore(Espressione, PosOperatore, StOperatore)
        If StOperatore = "" Then
            'Non ho trovato operatori, l'espressione rimane invariata
            ClOperazioni = New Collection
            ClOperazioni.Add(Espressione)
            GeneraOperazioni = ClOperazioni
            Exit Function
        End If
        ClOperazioni = GeneraOperazioni(Trim(Left(Espressione, PosOperatore - 1)))
        ' The right side of rep is kept as raw text rather than parsed, so ParseOperatore can
        ' evaluate it again on each repetition and dice rolls come out different each time.
        If StOperatore = "rep" Then
            ClOperazioni.Add(Trim(Mid(Espressione, PosOperatore + StOperatore.Length)))
        Else
            ClOperazioniTmp = GeneraOperazioni(Trim(Mid(Espressione, PosOperatore + StOperatore.Length)))
            For Each StOperatoreTmp In ClOperazioniTmp
                ClOperazioni.Add(StOperatoreTmp)
            Next
        End If
        ClOperazioni.Add(StOperatore)
        GeneraOperazioni = ClOperazioni
    End Function

    ''' <summary>
    ''' Scans one character at a time while tracking parenthesis depth, and reports the 1-based
    ''' position where TipoOperatore starts at depth 0. The match is tested before the current
    ''' character changes the depth. For "-" and "/" the last match wins, so "8-3-2" splits at the
    ''' second minus as (8-3)-2 = 3. Other operators stop at the first match, so "2^3^2" is 2^(3^2).
    ''' With no match it returns False and leaves both ByRef arguments untouched.
    ''' </summary>
    Friend Function RicercaOperatore(ByVal Espressione As String, _
                                     ByVal TipoOperatore As String, _
                                     ByRef PosOperatore As Integer, _
                                     ByRef StOperatore As String) As Boolean
        Dim LgParentesi As Long
        Dim ContOp As Integer
        Dim StChr As String

        LgParentesi = 0
        ContOp = 1
        'l'operatore cercato non è stato trovato
        RicercaOperatore = False
        While Not Espressione = ""
            If LgParentesi = 0 And Left(Espressione, TipoOperatore.Length) = TipoOperatore Then
                PosOperatore = ContOp
                StOperatore = TipoOperatore
                RicercaOperatore = True 'l'operatore cercato è stato trovato
                If TipoOperatore <> "-" And TipoOperatore <> "/" Then Exit Function
                '- e / si raggruppano da sinistra: cerca l'ultimo
            End If
            StChr = Left(Espressione, 1)
            If StChr = "(" Then LgParentesi = LgParentesi + 1
            If StChr = ")" Then LgParentesi = LgParentesi - 1
            Espressione = Mid(Espressione, 2)
            ContOp = ContOp + 1
        End While
    End Function

    ''' <summary>
    ''' Reduces the postfix list in place from left to right. On success ParseOperatore moves
    ''' PosOperatore back to the slot that now holds the result, so Next resumes just after it. The
    ''' bounds checks are needed because the For limit is fixed at entry while the list shrinks by
    ''' two items per reduction. Trace for 2, 3, 4, *, +: at position 4 the list becomes 2, 12, +;
    ''' at position 3 it becomes 14; item 1 is returned.
    ''' </summary>
    Friend Function CalcolaEspressione(ByVal ClOperazioni As Collection) As String
        Dim PosOperatore As Integer, StOperazione As String

        If ClOperazioni Is Nothing Then
            CalcolaEspressione = ""
            Exit Function
        End If
        If ClOperazioni.Count < 0 Then
            CalcolaEspressione = ""
            Exit Function
        End If

        For PosOperatore = 1 To ClOperazioni.Count
            'ciclo if per fermare il ciclo FOR nel caso ClOperazioni.Count cambiasse dinamicamente
            If ClOperazioni.Count <= 1 Then Exit For
            If PosOperatore > ClOperazioni.Count Then Exit For
            StOperazione = ClOperazioni.Item(PosOperatore).ToString
            ' A result such as "-1" also contains an operator; ParseOperatore then falls to Case
            ' Else and leaves the list unchanged.
            If TrovaOperatore(StOperazione, 0, Nothing) = True Then ParseOperatore(ClOperazioni, PosOperatore)
        Next
        CalcolaEspressione = ClOperazioni.Item(1).ToString
    End Function


    ''' <summary>
    ''' StV2 (two items back) is the left operand and StV1 (one item back) is the right one. Each
    ''' successful case adds the result after the operator, removes the operator and both operands,
    ''' and leaves the result at PosOperatore - 2. A missing left operand or unknown text returns
    ''' False with the list unchanged. Numbers are formatted with the current culture and any
    ''' decimal comma becomes a point, because Val reads only points.
    ''' </summary>
    Friend Function ParseOperatore(ByVal ClOperazioni As Collection, ByRef PosOperatore As Integer) As Boolean
        Dim StV1 As String = ""
        Dim StV2 As String = ""
        Dim StRis As String
        Dim StOperatore As String
        Dim ContRisultati As Integer
        Dim TotaleRisultati As Integer
        Dim StRisultati As String
        Dim IntVal As Integer
        Dim ClElementi As Collection
        Dim ClOrdinata As Collection
        Dim QuanteRes As Integer
        Dim Valore As Integer
        Dim PosMescolata As Integer

        If PosOperatore > 2 Then StV2 = ClOperazioni.Item(PosOperatore - 2).ToString
        If PosOperatore > 1 Then StV1 = ClOperazioni.Item(PosOperatore - 1).ToString
        StOperatore = ClOperazioni.Item(PosOperatore).ToString
        Select Case StOperatore
            Case "?"    '? help operatori
                If PosOperatore < 3 Then
                    ParseOperatore = False  'manca l'acciale di sinistra (o qualcosa di equivalente)
                    Exit Function
                End If
                ' The help text becomes the value of the whole expression, so "?" (parsed as "",
                ' "", ?) returns it as the answer.
                ClOperazioni.Add(HelpOperatori, , , PosOperatore)
                ClOperazioni.Remove(PosOperatore)
                ClOperazioni.Remove(PosOperatore - 1)
                ClOperazioni.Remove(PosOperatore - 2)
                PosOperatore = PosOperatore - 2
                ParseOperatore = True
            Case "rep"  'ripeti l'espressione v2 v1 volte
                If PosOperatore < 3 Then Return False   'manca l'acciale di sinistra (o qualcosa di equivalente)
                StRisultati = ""
                StRis = ""
                ' StV1 holds the raw text kept by GeneraOperazioni and is evaluated again on each
                ' pass. For example, "3 rep 1d6" could give "[4, 1, 6]", while a count of 0 or
                ' less gives "[]".
                For ContRisultati = 1 To Val(StV2)
                    StRis = StRis & Valuta(StV1)
                    If ContRisultati < CInt(Val(StV2)) Then StRis = StRis & ", "
                Next
                StRis = "[" & StRis & "]"
                ClOperazioni.Add(StRis, , , PosOperatore)
                ClOperazioni.Remove(PosOperatore)
                ClOperazioni.Remove(PosOperatore - 1)
                ClOperazioni.Remove(PosOperatore - 2)
                PosOperatore = PosOperatore - 2
                Return True
            Case "+"    'somma v1 = v2+v1
                If PosOperatore < 3 Then Return False 'manca l'acciale di sinistra (o qualcosa di equivalente)
                ClOperazioni.Add((Val(StV2) + Val(StV1)).ToString.Replace(",", "."), , , PosOperatore)
                ClOperazioni.Remove(PosOperatore)
                ClOperazioni.Remove(PosOperatore - 1)
                ClOperazioni.Remove(PosOperatore - 2)
                PosOperatore = PosOperatore - 2
                Return True
            Case "-"  'sottrazione v1 = v2-v1
                If PosOperatore < 3 Then Return False  'manca l'acciale di sinistra (o qualcosa di equivalente)
                ClOperazioni.Add((Val(StV2) - Val(StV1)).ToString.Replace(",", "."), , , PosOperatore)
                ClOperazioni.Remove(PosOperatore)
                ClOperazioni.Remove(PosOperatore - 1)
                ClOperazioni.Remove(PosOperatore - 2)
                PosOperatore = PosOperatore - 2
                Return True
            Case "*"  'prodotto
                If PosOperatore < 3 Then Return False  'manca l'acciale di sinistra (o qualcosa di equivalente)
                ClOperazioni.Add((Val(StV2) * Val(StV1)).ToString.Replace(",", "."), , , PosOperatore)
                ClOperazioni.Remove(PosOperatore)
                ClOperazioni.Remove(PosOperatore - 1)
                ClOperazioni.Remove(PosOperatore - 2)
                PosOperatore = PosOperatore - 2
                Return True
            Case "/" 'divisione
                If PosOperatore < 3 Then Return False 'manca l'acciale di sinistra (o qualcosa di equivalente)
                ClOperazioni.Add((Val(StV2) / Val(StV1)).ToString.Replace(",", "."), , , PosOperatore)
                ClOperazioni.Remove(PosOperatore)
                ClOperazioni.Remove(PosOperatore - 1)
                ClOperazioni.Remove(PosOperatore - 2)
                PosOperatore = PosOperatore - 2
                Return True
            Case "^"  'v2 ^ v1
                If PosOperatore < 3 Then Return False 'manca l'acciale di sinistra (o qualcosa di equivalente)
                ClOperazioni.Add((Val(StV2) ^ Val(StV1)).ToString.Replace(",", "."), , , PosOperatore)
                ClOperazioni.Remove(PosOperatore)
                ClOperazioni.Remove(PosOperatore - 1)
                ClOperazioni.Remove(PosOperatore - 2)
                PosOperatore = PosOperatore - 2
                Return True
            Case "log" 'logaritmo in base 10
                ' log and ln read only the right operand; the left item is the empty placeholder
                ' from GeneraOperazioni and is removed along with the rest.
                If PosOperatore < 2 Then Return False 'manca l'acciale di sinistra (o qualcosa di equivalente)
                ClOperazioni.Add(Math.Log10(Val(StV1)).ToString.Replace(",", "."), , , PosOperatore)
                ClOperazioni.Remove(PosOperatore)
                ClOperazioni.Remove(PosOperatore - 1)
                ClOperazioni.Remove(PosOperatore - 2)
                PosOperatore = PosOperatore - 2
                Return True
            Case "ln" 'logaritmo naturale
                If PosOperatore < 2 Then Return False 'manca l'acciale di sinistra (o qualcosa di equivalente)
                ClOperazioni.Add(Math.Log(Val(StV1)).ToString.Replace(",", "."), , , PosOperatore)
                ClOperazioni.Remove(PosOperatore)
                ClOperazioni.Remove(PosOperatore - 1)
                ClOperazioni.Remove(PosOperatore - 2)
                PosOperatore = PosOperatore - 2
                Return True
            Case "d" 'lancia v2 dadi con v1 lati
                If PosOperatore < 3 Then Return False 'manca l'acciale di sinistra (o qualcosa di equivalente)
                TotaleRisultati = 0
                StRisultati = ""
                For ContRisultati = 1 To Val(StV2)
                    ' Rnd returns values in [0, 1), so Int(Rnd() * sides) + 1 falls between 1 and
                    ' the number of sides.
                    IntVal = CInt(Int(Rnd() * CSng(Val(StV1)))) + 1
                    StRisultati = StRisultati & " " & "<" & IntVal & ">"
                    TotaleRisultati = TotaleRisultati + IntVal
                Next
                ' After the loop ContRisultati is the dice count plus one, so only two or more
                ' dice are logged. For example, "3d6" logs " <<8>>: <2> <5> <1>" and leaves 8.
                If ContRisultati > 2 Then NetDadiFrm.AddToLog(" <<" & TotaleRisultati & ">>:" & StRisultati)
                ClOperazioni.Add(TotaleRisultati.ToString.Replace(",", "."), , , PosOperatore)
                ClOperazioni.Remove(PosOperatore)
                ClOperazioni.Remove(PosOperatore - 1)
                ClOperazioni.Remove(PosOperatore - 2)
                PosOperatore = PosOperatore - 2
                Return True
            Case "seq" 'ritona la sequenza casuale per le prime V1 cifre
                'crea un array casuale inserendo in array mescolata la colonna di posto più basso valido e incrementa
                'scrive array mescolata come risultato
                QuanteRes = Val(StV1)
                '- crea collezione ordinata con gli elementi da scegliere
                ClOrdinata = New Collection
                For Valore = 1 To QuanteRes
                    ClOrdinata.Add(Valore)
                Next
                '- crea la collezione mescolata
                ClElementi = New Collection
                ' Each pass moves a randomly chosen remaining value, which yields a random
                ' permutation of 1 to N; "seq(3)" may give "[2, 3, 1]".
                Do Until ClOrdinata.Count = 0
                    PosMescolata = CInt(Int(Rnd() * ClOrdinata.Count)) + 1
                    ClElementi.Add(ClOrdinata.Item(PosMescolata))
                    ClOrdinata.Remove(PosMescolata)
                Loop
                '- crea l'espressione da ritornare
                StV1 = ""
                For Each Valore In ClElementi
                    If StV1 <> "" Then StV1 = StV1 + ", "
                    StV1 = StV1 + Valore.ToString
                Next
                StV1 = "[" & StV1 & "]"
                '- aggiorna stringa
                ClOperazioni.Add(StV1, , , PosOperatore)
                ClOperazioni.Remove(PosOperatore)
                ClOperazioni.Remove(PosOperatore - 1)
                ClOperazioni.Remove(PosOperatore - 2)
                PosOperatore = PosOperatore - 2
                Return True
            Case Else   'operatore ignoto
                Return False
        End Select
    End Function


    ''' <summary>
    ''' Operators are tried from lowest to highest priority and the first one found decides the
    ''' split, so + and - bind looser than * and /, which bind looser than ^ and the named
    ''' operators. Matching is by substring, so any "d" outside parentheses counts as the dice
    ''' operator. Callers that only want the True/False answer pass throwaway values for the ByRef
    ''' arguments.
    ''' </summary>
    Friend Function TrovaOperatore(ByVal Espressione As String, _
                                   ByRef PosOperatore As Integer, _
                                   ByRef StOperatore As String) As Boolean
        If RicercaOperatore(Espressione, "?", PosOperatore, StOperatore) Then Return True
        If RicercaOperatore(Espressione, "rep", PosOperatore, StOperatore) Then Return True
        If RicercaOperatore(Espressione, "+", PosOperatore, StOperatore) Then Return True
        If RicercaOperatore(Espressione, "-", PosOperatore, StOperatore) Then Return True
        If RicercaOperatore(Espressione, "*", PosOperatore, StOperatore) Then Return True
        If RicercaOperatore(Espressione, "/", PosOperatore, StOperatore) Then Return True
        If RicercaOperatore(Espressione, "^", PosOperatore, StOperatore) Then Return True
        If RicercaOperatore(Espressione, "log", PosOperatore, StOperatore) Then Return True
        If RicercaOperatore(Espressione, "ln", PosOperatore, StOperatore) Then Return True
        If RicercaOperatore(Espressione, "d", PosOperatore, StOperatore) Then Return True
        If RicercaOperatore(Espressione, "seq", PosOperatore, StOperatore) Then Return True

        Return False
    End Function


#End Region

#Region "Funzione e variabili dell'help"
    ''' <summary>
    ''' Returns the text that replaces a "?" expression; it starts and ends with line breaks so it
    ''' stands apart from the text around it.
    ''' </summary>
    Friend Function HelpOperatori() As String
        Dim StTxt As String = vbCrLf
        StTxt = StTxt & "  ?: mostra questa guida" & vbCrLf
        StTxt = StTxt & "rep: a rep b: ripete per a volte il calcolo di b" & vbCrLf
        StTxt = StTxt & "  +: a + b: somma" & vbCrLf
        StTxt = StTxt & "  -: a - b: differenza" & vbCrLf
        StTxt = StTxt & "  *: a * b: prodotto" & vbCrLf
        StTxt = StTxt & "  /: a / b: divisione" & vbCrLf
        StTxt = StTxt & "  ^: a ^ b: eleva a alla potenza b" & vbCrLf
        StTxt = StTxt & "log: log(a): logaritmo in base 10 di a" & vbCrLf
        StTxt = StTxt & " ln: ln(a): logaritmop naturale di a" & vbCrLf
        StTxt = StTxt & "  d: a d b: lancia a dadi a b facce" & vbCrLf
        StTxt = StTxt & "seq: seq(a): mescola in ordine casuale a elementi consecutivi e ritorna la sequenza" & vbCrLf
        StTxt = StTxt & vbCrLf
        HelpOperatori = StTxt
    End Function

#End Region
End Module
