''' <summary>
''' Decides which debtor or creditor number to store for an address, either from the user's entry or
''' by generating one from the module's numbering settings. DebitKreditNrErmitteln is the entry
''' point: it settles address kinds other than debtor and creditor without the database, and
''' otherwise opens the shared dbAdressen connection. It then checks a typed number against existing
''' ones or hands over to a generator. The generators read existing numbers through the shared
''' recordsets filled by QueryDebitKreditNr and QueryDebitKreditNrMax, and they close dbAdressen
''' themselves once a number is found. Results are 0 for no number and -1 for failure.
''' </summary>
Friend Module modAdress

    Friend bAlvedorIntern As Boolean = False
    Friend bAlvedorShowInfos As Boolean = False


    'Alle Debitor-/Kreditornummern Einstellungen
    Friend nDebitNrLen As enuDebitKreditNr
    ''' <summary>
    ''' Numbering settings per address kind: the length setting picks the generator and the number
    ''' width, the start value is the lowest number that Fortlaufend numbering hands out, and the
    ''' AutoValue flag decides whether an empty entry gets a generated number at all.
    ''' </summary>
    Friend lDebitNrStartValue As Long
    Friend bDebitNrAutoValue As Boolean
    Friend nKreditNrLen As enuDebitKreditNr
    Friend lKreditNrStartValue As Long
    Friend bKreditNrAutoValue As Boolean

    ''' <summary>
    ''' Values 0 to 4 name the total digit count, made of a two-digit prefix plus a zero-padded
    ''' counter, so dk5Stellig pads the counter to three digits. Example: prefix 02 and counter 7
    ''' give 02007, which is stored as 2007 after integer conversion. The DATEV values use the
    ''' widths of the first three but shift the prefix.
    ''' </summary>
    Friend Enum enuDebitKreditNr
        dk5Stellig = 0
        dk6Stellig = 1
        dk7Stellig = 2
        dk8Stellig = 3
        dk9Stellig = 4
        Fortlaufend = 5
        DATEV = 6
        DATEV6 = 7
        DATEV7 = 8
    End Enum

    ''' <summary>
    ''' Returns the number to store, 0 for none, or -1 on a database failure or a declined
    ''' duplicate. nAdrArt 0 is debtor and 1 is creditor. Any other kind is settled before the
    ''' database is opened. The bAlvedorIntern parameter hides the module field of the same name.
    ''' </summary>
    Friend Function DebitKreditNrErmitteln(ByVal sTxtDebitKreditNr As String, ByVal nDebitKreditNr As Integer, ByVal nAdrArt As Integer, ByVal nOldAdrArt As Integer _
                                           , ByVal sAdrNrA As String, ByVal sAdrDBPath As String, ByVal bAlvedorIntern As Boolean, ByVal bNew As Boolean) As Integer

        Dim sBezeichnung As String = ""
        Dim nNrLen As enuDebitKreditNr
        Dim lStartValue As Long
        Dim bAutoValue As Boolean

        ' Only kinds 0 and 1 get numbers. For any other kind the branch below returns without the
        ' database: a new address gets 0, and an edited one keeps or drops its number depending on
        ' its previous kind.
        Select Case nAdrArt
            Case 0
                sBezeichnung = "Debitorennummer"
                bAutoValue = bDebitNrAutoValue
                nNrLen = nDebitNrLen
                lStartValue = lDebitNrStartValue
            Case 1
                sBezeichnung = "Kreditorennummer"
                bAutoValue = bKreditNrAutoValue
                nNrLen = nKreditNrLen
                lStartValue = lKreditNrStartValue
            Case Else
                If Not bNew Then
                    'Ändern
                    If nDebitKreditNr > 0 Then
                        ' If the previous kind was creditor, the number is dropped. If it was
                        ' debtor, the user decides whether to keep it. Any other previous kind
                        ' keeps it.
                        If nOldAdrArt = 1 Then
                            Return 0
                        ElseIf nOldAdrArt = 0 Then
                            Dim iRes As DialogResult = MessageBox.Show("Soll die Debitorennummer beibehalten werden?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            If iRes = Windows.Forms.DialogResult.Yes Then
                                Return nDebitKreditNr
                            Else
                                Return 0
                            End If
                        Else
                            Return nDebitKreditNr
                        End If
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
        End Select

        '-------------------------------------------------------------------------
        'NEU 
        '-------------------------------------------------------------------------
        If Not dbOpenAdress(sAdrDBPath) Then
            ' dbAdressen is shared module state. From here on, each return in this function closes
            ' and clears it, except the two generator calls, which close it themselves on success.
            dbAdressen = Nothing
            Return -1
        End If

        'Es ist eine Debitorennummer eingegeben
        If sTxtDebitKreditNr <> "" And Val(sTxtDebitKreditNr) <> 0 Then
            ' Val reads only the leading numeric part, so text like 'abc' counts as no entry and
            ' goes to the generator. Text like '12x' passes this test but fails the CInt
            ' conversion below and is rejected with a message.
            Dim nEingabeNr As Integer
            If Not TryDebitKreditNrWandeln(sTxtDebitKreditNr, nEingabeNr) Then
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing
                MessageBox.Show("Die " & sBezeichnung & " '" & sTxtDebitKreditNr & "' ist ungültig!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return -1
            End If
            'Pufen, ob die Debit- bzw. Kreditorennummer schon vorhanden ist
            If Not QueryDebitKreditNr(sTxtDebitKreditNr, nAdrArt) Then
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing
                Return -1
            End If
            ' QueryDebitKreditNr leaves the matches for the given kind in rsDebitKreditNr. No
            ' record means the number is free, and it is returned as entered.
            With rsDebitKreditNr
                If .RecordCount = 0 Then
                    'OK - Debit- bzw. Kreditorennummer nicht vergeben
                    rsDebitKreditNr = Nothing
                    dbAdressen.CloseDatabase()
                    dbAdressen = Nothing
                    Return CInt(sTxtDebitKreditNr)
                Else
                    ' Neu - Fehler = Doppelt!
                    If bNew Then
                        Dim iRes As DialogResult = MessageBox.Show("Die " & sBezeichnung & " '" & sTxtDebitKreditNr & "' ist bereits vergeben!" & vbNewLine _
                                                                & "Soll sie als diverse " & sBezeichnung & " erneut vergeben werden?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If iRes = System.Windows.Forms.DialogResult.Yes Then
                            dbAdressen.CloseDatabase()
                            dbAdressen = Nothing
                            Return CInt(sTxtDebitKreditNr)
                        Else
                            dbAdressen.CloseDatabase()
                            dbAdressen = Nothing
                            Return -1
                        End If
                    Else
                        ' Ändern - Fehler = Doppelt!
                        If nDebitKreditNr <> Val(sTxtDebitKreditNr) Then
                            Dim iRes As DialogResult = MessageBox.Show("Die " & sBezeichnung & " '" & sTxtDebitKreditNr & "' ist bereits vergeben!" & vbNewLine _
                                                                    & "Soll sie als diverse " & sBezeichnung & " erneut vergeben werden?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                            If iRes = System.Windows.Forms.DialogResult.Yes Then
                                dbAdressen.CloseDatabase()
                                dbAdressen = Nothing
                                Return CInt(sTxtDebitKreditNr)
                            Else
                                dbAdressen.CloseDatabase()
                                dbAdressen = Nothing
                                Return -1
                            End If
                        Else
                            dbAdressen.CloseDatabase()
                            dbAdressen = Nothing
                            Return CInt(sTxtDebitKreditNr)
                        End If
                    End If
                End If
            End With
        Else
            ' An empty entry without automatic numbering returns 0, meaning no number is stored.
            If Not bAutoValue Then
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing
                Return 0
            Else
                ' Fortlaufend counts on from the highest existing number, and every other length
                ' builds a prefixed number from the address number.
                Select Case nNrLen
                    Case enuDebitKreditNr.Fortlaufend
                        Return DebitKreditNrErmittlenFortlaufend(nAdrArt, sBezeichnung)
                    Case Else
                        Return DebitKreditNrErmittlenMehrstellig(sAdrNrA, nAdrArt, sBezeichnung, nNrLen)
                End Select
            End If
        End If
    End Function

    ''' <summary>
    ''' Wraps CInt so that text CInt cannot convert yields False instead of an exception.
    ''' </summary>
    Private Function TryDebitKreditNrWandeln(ByVal sNr As String, ByRef nNr As Integer) As Boolean
        Try
            nNr = CInt(sNr)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function DebitKreditNrErmittlenFortlaufend(ByVal nAdrArt As Integer, ByVal sBezeichnung As String) As Integer
        Dim sDebitKreditNrMax As String = ""
        Dim lDebitKreditNrMax As Long
        Dim sDebitKreditNr As String = ""
        Dim lDebitKreditNr As Long

        Try
            Select Case nAdrArt
                Case 0
                    ' The start value is both the first number and a floor, so a successful result
                    ' is never below it.
                    lDebitKreditNrMax = lDebitNrStartValue
                Case 1
                    lDebitKreditNrMax = lKreditNrStartValue
            End Select
            'Max.Nummer sichern
            If Not QueryDebitKreditNrMax(nAdrArt) Then
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing
                Return -1
            End If
            With rsDebitKreditNrMax
                ' Example with start 10000: no existing numbers, or a highest of 500, give 10000,
                ' and a highest of 10041 gives 10042.
                If .RecordCount = 0 Then
                    'Erste Debitor/Kreditor-Nr. 
                    sDebitKreditNr = lDebitKreditNrMax.ToString
                ElseIf CStr(.Field("DebitKreditNrMax")) = "0" And CStr(.Field("AdrNrGesMax")) = "" Then
                    'Erste Debitor/Kreditor-Nr.
                    sDebitKreditNr = lDebitKreditNrMax.ToString
                ElseIf CLng(.Field("DebitKreditNrMax")) < lDebitKreditNrMax Then
                    'Erste Debitor/Kreditor-Nr.
                    sDebitKreditNr = lDebitKreditNrMax.ToString
                Else
                    'NeueDebitor/Kreditor-Nr.
                    sDebitKreditNrMax = CStr(.Field("DebitKreditNrMax"))
                    lDebitKreditNr = CLng(sDebitKreditNrMax) + 1
                    sDebitKreditNr = lDebitKreditNr.ToString
                End If
            End With
            dbAdressen.CloseDatabase()
            dbAdressen = Nothing
            Return CInt(sDebitKreditNr)

        Catch ex As Exception
            ' Any conversion or database error, such as a non-numeric maximum, gives -1.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Counts on numbers whose last digit is the marker 1: the highest existing number loses that
    ''' digit, the rest is incremented, and 1 is appended again. With no usable maximum it starts at
    ''' a fixed first number.
    ''' </summary>
    Private Function DebitKreditNrErmittlenALVEDORLogik(ByVal nAdrArt As Integer, ByVal sBezeichnung As String) As Integer
        Try
            Dim sDebitKreditNr As String = ""
            Dim sDebitKreditNrMax As String = ""

            'Max.Nummer sichern
            If Not QueryDebitKreditNrMax(nAdrArt) Then
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing
                Return -1
            End If

            With rsDebitKreditNrMax
                If .RecordCount = 0 Then
                    'Erste Debitor/Kreditor-Nr.
                    sDebitKreditNr = "1400001"
                ElseIf CStr(.Field("DebitKreditNrMax")) = "0" And CStr(.Field("AdrNrGesMax")) = "" Then
                    'Erste Debitor/Kreditor-Nr.
                    sDebitKreditNr = "1400001"
                Else
                    'NeueDebitor/Kreditor-Nr.
                    sDebitKreditNrMax = CStr(.Field("DebitKreditNrMax"))
                    'Kontrolle der erkannten Nummer:
                    If Right(sDebitKreditNrMax, 1) <> "1" Then
                        'Es wurde keine Zahl zum Weiterzählen gefunden/erkannt(letzte Kennung = 1)
                        MessageBox.Show("Die " & sBezeichnung & " der Adresse '" & CStr(.Field("AdrNrGesMax")) & "' lässt kein Weiterzählen der " & sBezeichnung & " zu!", _
                     APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ' A highest number that does not end in 1 cannot be continued, so the user
                        ' is warned and -1 is returned.
                        Return -1
                    End If
                    'Zahl von 7-stellig auf 6-stellig(ohne Kennung) kürzen
                    sDebitKreditNrMax = Microsoft.VisualBasic.Left(sDebitKreditNrMax, sDebitKreditNrMax.Length - 1)
                    ' Example: a highest number of 2500031 becomes 250003, then 250004, then
                    ' 2500041.
                    sDebitKreditNr = (CLng(sDebitKreditNrMax) + 1).ToString & "1"
                End If
            End With
            dbAdressen.CloseDatabase()
            dbAdressen = Nothing
            Return CInt(sDebitKreditNr)

        Catch ex As Exception
            Return -1
        End Try
    End Function

    Private Function DebitKreditNrErmittlenMehrstellig(ByVal sAdrNrA As String, ByVal nAdrArt As Integer, ByVal sBezeichnung As String, ByVal nDebitKreditNrLen As Integer) As Integer
        ' Declared outside the Try and starting at 0, so the first candidate counter is 1 and each
        ' search begins at the lowest counter for the prefix.
        Dim lDebitKreditNrNo As Long
        Try
            Dim sDebitKreditNrAlpha As String = ""
            Dim sFormat As String = ""
            Dim sDebitKreditNr As String = ""

            ' The prefix comes from the first character of the address number: a digit keeps its
            ' value, and a letter maps to its character code minus 64, so A is 1 and Z is 26.
            ' DATEV adds 10 for debtors and 70 for creditors. Example: B gives 02, or 12 and 72
            ' under DATEV. An empty address number throws and ends in -1.
            If nDebitKreditNrLen = enuDebitKreditNr.DATEV Or nDebitKreditNrLen = enuDebitKreditNr.DATEV6 Or nDebitKreditNrLen = enuDebitKreditNr.DATEV7 Then
                Select Case nAdrArt
                    Case 0
                        If IsNumeric(sAdrNrA.Substring(0, 1)) Then
                            sDebitKreditNrAlpha = Format(CInt(sAdrNrA.Substring(0, 1)) + 10, "00")
                        Else
                            sDebitKreditNrAlpha = Format(Asc(sAdrNrA.Substring(0, 1)) - 64 + 10, "00")
                        End If
                    Case 1
                        If IsNumeric(sAdrNrA.Substring(0, 1)) Then
                            sDebitKreditNrAlpha = Format(CInt(sAdrNrA.Substring(0, 1)) + 70, "00")
                        Else
                            sDebitKreditNrAlpha = Format(Asc(sAdrNrA.Substring(0, 1)) - 64 + 70, "00")
                        End If
                End Select
            ElseIf nDebitKreditNrLen = enuDebitKreditNr.Fortlaufend Then
                sDebitKreditNrAlpha = ""
            Else
                If IsNumeric(sAdrNrA.Substring(0, 1)) Then
                    sDebitKreditNrAlpha = Format(CInt(sAdrNrA.Substring(0, 1)), "00")
                Else
                    sDebitKreditNrAlpha = Format(Asc(sAdrNrA.Substring(0, 1)) - 64, "00")
                End If
            End If

            ' The counter width is the total digits minus the two prefix digits, and the DATEV
            ' widths match dk5Stellig, dk6Stellig and dk7Stellig.
            Select Case nDebitKreditNrLen
                Case enuDebitKreditNr.DATEV
                    sFormat = "000"
                Case enuDebitKreditNr.DATEV6
                    sFormat = "0000"
                Case enuDebitKreditNr.DATEV7
                    sFormat = "00000"
                Case enuDebitKreditNr.dk5Stellig
                    sFormat = "000"
                Case enuDebitKreditNr.dk6Stellig
                    sFormat = "0000"
                Case enuDebitKreditNr.dk7Stellig
                    sFormat = "00000"
                Case enuDebitKreditNr.dk8Stellig
                    sFormat = "000000"
                Case enuDebitKreditNr.dk9Stellig
                    sFormat = "0000000"
                Case enuDebitKreditNr.Fortlaufend
                    sFormat = ""
            End Select

            Dim bCreate As Boolean = False
            Do
                lDebitKreditNrNo = lDebitKreditNrNo + 1

                If nDebitKreditNrLen <> enuDebitKreditNr.Fortlaufend Then
                    ' When the counter reaches the first value too wide for the format, such as
                    ' 1000 for 000, it restarts at 0 and the prefix rises by 26. Example: prefix
                    ' 02 continues as 28, 54 and 80, and then 106 ends the search with a message.
                    If lDebitKreditNrNo = CLng("1" & sFormat) Then
                        lDebitKreditNrNo = 0
                        sDebitKreditNrAlpha = (CInt(sDebitKreditNrAlpha) + 26).ToString
                        If CInt(sDebitKreditNrAlpha) >= 100 Then
                            dbAdressen.CloseDatabase()
                            dbAdressen = Nothing
                            MessageBox.Show("Es können keine weiteren " & sBezeichnung & " mehr vergeben werden!", APP_NAME _
                                                , MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return -1
                        End If
                    End If
                End If
                ' An empty format occurs only for Fortlaufend, where the counter is appended
                ' without padding.
                If sFormat = "" Then
                    sDebitKreditNr = sDebitKreditNrAlpha & lDebitKreditNrNo.ToString
                Else
                    sDebitKreditNr = sDebitKreditNrAlpha & Format(lDebitKreditNrNo, sFormat)
                End If

                ' Each candidate is checked against the database, and the loop stops at the first
                ' one with no record for this kind.
                If Not QueryDebitKreditNr(sDebitKreditNr, nAdrArt) Then
                    dbAdressen.CloseDatabase()
                    dbAdressen = Nothing
                    Return -1
                End If
                If rsDebitKreditNr.RecordCount = 0 Then
                    bCreate = True
                Else
                    bCreate = False
                End If
            Loop Until bCreate
            If bCreate Then
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing
                Return CInt(sDebitKreditNr)
            Else
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing
                Return -1
            End If

        Catch ex As Exception
            ' The shared connection is closed only if it is still set, since paths above clear it
            ' before returning.
            If dbAdressen IsNot Nothing Then
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing
            End If
            Return -1
        End Try
    End Function

End Module
