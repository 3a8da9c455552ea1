' Loads the invoices and offers of the active address (oAdressen.Item(nActiveAddressIndex)) from
' the journal database, shows them in two grids on the form, and answers whether any exist or how
' much is still unpaid. Each of the five methods first opens the journal through dbOpenJournal. It
' then calls a Query helper, which leaves its result in a shared recordset field such as
' rsRechnungen, rsRechnungenCount, rsAngebote or rsRechnungenUnbezahlt. The method walks that
' recordset, then sets the fields to Nothing and closes and releases dbJournal. Because the
' connection and recordsets are class fields, a query is only valid between opening and closing
' the journal, and two of these methods must not run interleaved.
Partial Friend Class clsAdress
    Implements IDisposable
#Region "Declarations"


    'Aktive Adresse

#End Region

#Region "Rechnungen"

    ''' <summary>
    ''' Fills the invoice grid in two stages. A first query asks for 101 rows; if more than 100 come
    ''' back, a count query gets the total and the user chooses how many to show. For example, with
    ''' 250 invoices the first query yields 101 rows and the dialog offers 250; if the user enters
    ''' 50, the query runs again with 50 before the grid is filled.
    ''' </summary>
    Friend Sub RechnungenGet()

        Dim oFrm As frmPrivoLia
        Dim sDummy As String = ""
        Dim sDummyMahnStatus As String
        Dim sMaxRecords As String

        oFrm = Me.oFrmPrivoLia

        ' Returns before the cursor changes or any database is opened, so nothing needs cleaning
        ' up here.
        If oAdressen Is Nothing Then
            Exit Sub
        End If

        ' The wait cursor is set here, and each exit path below resets it to the default before
        ' leaving.
        oFrm.Cursor = Cursors.WaitCursor
        'Datenbank zur Journal öffnen
        If Not dbOpenJournal(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Journal)) Then
            oFrm.Cursor = Cursors.Default
            dbJournal = Nothing
            Exit Sub
        End If

        '///////////////////////////NEUES RECHNUNGSJOURNAL////////////////////////
        'First 100 will query, if more than 100 we will ask the user

        If Not QueryRechnungen(oAdressen.Item(nActiveAddressIndex).AdrNrGes, 101, bNeuesRechnungsJournal) Then
            'Datenbank Journal schließen
            oFrm.Cursor = Cursors.Default
            rsRechnungen = Nothing
            Call dbJournal.CloseDatabase()
            dbJournal = Nothing

            Exit Sub
        End If

        ' The first query was given a limit of 101, one above the display threshold, so a count
        ' above 100 is the sign that there are more invoices than the default view shows.
        If rsRechnungen.RecordCount > 100 Then
            If Not QueryRechnungenCount(oAdressen.Item(nActiveAddressIndex).AdrNrGes, True) Then
                oFrm.Cursor = Cursors.Default
                rsRechnungenCount = Nothing
                rsRechnungen = Nothing
                Call dbJournal.CloseDatabase()
                dbJournal = Nothing
                Exit Sub
            End If

            ' The dialog shows the total from the Anzahl field and also offers it as the default.
            ' Cancel returns an empty string, which fails the IsNumeric test below and ends the
            ' method without touching the grid.
            sMaxRecords = InputBox("Es sind " & CStr(rsRechnungenCount.Field("Anzahl")) & " Rechnungen vorhanden." & vbNewLine & "Wie viele Datensätze wollen Sie anzeigen?", "Rechnungen zur Adresse " & oAdressen.Item(nActiveAddressIndex).AdrNrGes & " anzeigen", CStr(rsRechnungenCount.Field("Anzahl")))

            If Not IsNumeric(sMaxRecords) Then
                oFrm.Cursor = Cursors.Default
                rsRechnungen = Nothing
                Call dbJournal.CloseDatabase()
                dbJournal = Nothing

                Exit Sub
            Else
                ' The number the user entered replaces the limit of 101. The grid then shows
                ' whatever this second query returns.
                If Not QueryRechnungen(oAdressen.Item(nActiveAddressIndex).AdrNrGes, CInt(sMaxRecords), bNeuesRechnungsJournal) Then
                    'Datenbank Journal schließen
                    oFrm.Cursor = Cursors.Default
                    rsRechnungen = Nothing
                    rsRechnungenCount = Nothing
                    Call dbJournal.CloseDatabase()
                    dbJournal = Nothing

                    Exit Sub
                End If
            End If
        End If

        ''/////////////////////////////ENDE Neue Rechnungsjournal ///////////////////////////

        With oFrm.C1fgRechnungen
            ' Setting the row count to 1 keeps only the first row, which the loop never writes to.
            ' It drops the rows left from a previous address before the new ones are added.
            .Rows.Count = 1
            ' BeginInit and EndInit bracket the bulk row adds, and Refresh then redraws the grid
            ' once the loop is done.
            .BeginInit()
            Do While Not rsRechnungen.EOF
                .Rows.Add()
                ' Rows.Count - 1 addresses the row that Rows.Add just appended, so each record
                ' fills its own row.
                With .Rows(.Rows.Count - 1)
                    .Item("RechNr") = CStr(rsRechnungen.Field("RechNr"))
                    .Item("VorgangsNr") = CStr(rsRechnungen.Field("ProjNr"))
                    .Item("Betreff") = CStr(rsRechnungen.Field("Betreff"))
                    ' The amount column shows the remaining amount when it is non-zero, otherwise
                    ' the gross value. For example, RestBetrag 0 and BruttoWert 119 show 119,
                    ' while RestBetrag 40 shows 40.
                    If Not CDbl(rsRechnungen.Field("RestBetrag")).Equals(0) Then
                        .Item("Betrag") = CStr(rsRechnungen.Field("RestBetrag"))
                    Else
                        .Item("Betrag") = CStr(rsRechnungen.Field("BruttoWert"))
                    End If

                    .Item("Datum") = CStr(rsRechnungen.Field("ErstDat"))
                    ' An empty payment status gives an empty status cell. Otherwise the numeric
                    ' code picks one of the texts below.
                    If CStr(rsRechnungen.Field("ZahlungStatus")) = "" Then
                        sDummy = ""
                    Else
                        Select Case CInt(rsRechnungen.Field("ZahlungStatus"))
                            Case 0
                                sDummy = "Gesamtbetrag offen"
                            Case 1
                                sDummy = "Teilzahlung eingegangen"
                            Case 2
                                sDummy = "Rechnung bezahlt"
                            Case 7
                                sDummy = "teil-verrechnet"
                            Case 8
                                sDummy = "verrechnet"
                            Case 9
                                sDummy = " (Storno)"
                        End Select
                    End If
                    .Item("Status") = sDummy

                    ' The new journal stores the dunning level directly, and 0 is shown as "-".
                    ' The old journal has no such field, so the level comes from the highest
                    ' filled dunning date. For example, with MahnDat1 and MahnDat2 set and
                    ' MahnDat3 and MahnDat4 empty, the cell shows "2".
                    If bNeuesRechnungsJournal Then
                        If CInt(rsRechnungen.Field("Mahnstatus")) = 0 Then
                            sDummyMahnStatus = "-"
                        Else
                            sDummyMahnStatus = CStr(rsRechnungen.Field("Mahnstatus"))
                        End If
                    Else
                        If CStr(rsRechnungen.Field("MahnDat4")) <> "" Then
                            sDummyMahnStatus = "4"
                        ElseIf CStr(rsRechnungen.Field("MahnDat3")) <> "" Then
                            sDummyMahnStatus = "3"
                        ElseIf CStr(rsRechnungen.Field("MahnDat2")) <> "" Then
                            sDummyMahnStatus = "2"
                        ElseIf CStr(rsRechnungen.Field("MahnDat1")) <> "" Then
                            sDummyMahnStatus = "1"
                        Else
                            sDummyMahnStatus = "-"
                        End If
                    End If

                    .Item("MahnStatus") = sDummyMahnStatus

                End With
                ' Moving on one record is what lets the loop reach EOF.
                Call rsRechnungen.MoveNext(1)
            Loop
            .EndInit()
            .Refresh()
        End With
        ' The recordsets are released before the journal connection they came from is closed.
        rsRechnungen = Nothing
        rsRechnungenCount = Nothing
        'Datenbank Journal schließen
        Call dbJournal.CloseDatabase()
        dbJournal = Nothing
        oFrm.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reports whether the active address has any invoices. It decides from the RecordCount of the
    ''' count query's result, not from its Anzahl value, and it opens and closes the journal itself.
    ''' </summary>
    Friend Function RechnungenVorhanden() As Boolean

        'Datenbank zur Journal öffnen
        If Not dbOpenJournal(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Journal)) Then
            dbJournal = Nothing
            Return False
        End If

        '///////////////////////////NEUES RECHNUNGSJOURNAL////////////////////////

        If Not QueryRechnungenCount(oAdressen.Item(nActiveAddressIndex).AdrNrGes, False) Then
            'Datenbank Journal schließen
            rsRechnungenCount = Nothing
            Call dbJournal.CloseDatabase()
            dbJournal = Nothing
            Return False
        End If

        ' Both branches release the recordset and close the journal in the same way; they differ
        ' only in the Boolean returned.
        If rsRechnungenCount.RecordCount > 0 Then
            ''/////////////////////////////ENDE Neue Rechnungsjournal ///////////////////////////
            rsRechnungenCount = Nothing
            'Datenbank Journal schließen
            Call dbJournal.CloseDatabase()
            dbJournal = Nothing
            Return True
        Else
            rsRechnungenCount = Nothing
            'Datenbank Journal schließen
            Call dbJournal.CloseDatabase()
            dbJournal = Nothing
            Return False
        End If
    End Function

    ''' <summary>
    ''' Adds up the Betrag field of unpaid journal entries for the address number passed in, which
    ''' need not be the active address. Returns 0 if the journal cannot be opened.
    ''' </summary>
    Friend Function RechnungenUnbezahlt(ByVal sAdrNrGes As String) As Double

        Dim nDummyStatus As Integer
        Dim nOpenRetourenbetrag As Double

        'Datenbank zur Journal öffnen
        If Not dbOpenJournal(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Journal)) Then
            dbJournal = Nothing
            Return 0
        End If

        ' The sum starts at 0, so the result is 0 when none of the four queries returns rows.
        nOpenRetourenbetrag = 0
        'Loop mit 4 fixen Stati
        For nDummyStatus = 1 To 4
            If QueryRechnungenUnbezahlt(sAdrNrGes, nDummyStatus) Then
                If rsRechnungenUnbezahlt.RecordCount > 0 Then
                    'Summe der Beträge aufaddieren
                    Do Until rsRechnungenUnbezahlt.EOF
                        nOpenRetourenbetrag = nOpenRetourenbetrag + CDbl(rsRechnungenUnbezahlt.Field("Betrag"))
                        rsRechnungenUnbezahlt.MoveNext(1)
                    Loop
                End If
            End If
        Next
        ' Only the last status query's recordset is still held here, and it is released before the
        ' journal closes.
        rsRechnungenUnbezahlt = Nothing
        'Datenbank Journal schließen
        Call dbJournal.CloseDatabase()
        dbJournal = Nothing
        Return CDbl(nOpenRetourenbetrag)

    End Function

#End Region

#Region "Angebote"

    ''' <summary>
    ''' Fills the offer grid with the same 101-row check and count dialog as the invoice list. The
    ''' status text depends on the offer kind in AngArt. "P" and "K" read AAngStatus, and their code
    ''' 99 looks up a text in the project or Regie database using BAngStatus. Every other kind reads
    ''' AngStatus with its own numbering.
    ''' </summary>
    Friend Sub AngeboteGet()
        Dim oFrm As frmPrivoLia
        Dim sDummy As String = ""
        Dim sMaxRecords As String

        oFrm = Me.oFrmPrivoLia

        If oAdressen Is Nothing Then
            Exit Sub
        End If

        'Datenbank zur Journal öffnen
        If Not dbOpenJournal(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Journal)) Then
            dbJournal = Nothing
            Exit Sub
        End If

        If Not QueryAngebote(oAdressen.Item(nActiveAddressIndex).AdrNrGes, 101) Then
            'Datenbank Journal schließen
            rsAngebote = Nothing
            Call dbJournal.CloseDatabase()
            dbJournal = Nothing
            Exit Sub
        End If

        ' The first query was limited to 101 rows, so more than 100 means the user is asked how
        ' many offers to show.
        If rsAngebote.RecordCount > 100 Then
            If Not QueryAngeboteCount(oAdressen.Item(nActiveAddressIndex).AdrNrGes, True) Then
                oFrm.Cursor = Cursors.Default
                rsAngeboteCount = Nothing
                rsAngebote = Nothing
                Call dbJournal.CloseDatabase()
                dbJournal = Nothing
                Exit Sub
            End If

            ' Cancelling returns an empty string, which is not numeric and so ends the method
            ' before the grid is changed.
            sMaxRecords = InputBox("Es sind " & CStr(rsAngeboteCount.Field("Anzahl")) & " Angebote vorhanden." & vbNewLine & "Wie viele Datensätze wollen Sie anzeigen?", "Angebote zur Adresse " & oAdressen.Item(nActiveAddressIndex).AdrNrGes & " anzeigen", CStr(rsAngeboteCount.Field("Anzahl")))

            If Not IsNumeric(sMaxRecords) Then
                oFrm.Cursor = Cursors.Default
                rsAngeboteCount = Nothing
                rsAngebote = Nothing
                Call dbJournal.CloseDatabase()
                dbJournal = Nothing
                Exit Sub
            Else
                If Not QueryAngebote(oAdressen.Item(nActiveAddressIndex).AdrNrGes, CInt(sMaxRecords)) Then
                    'Datenbank Journal schließen
                    oFrm.Cursor = Cursors.Default
                    rsAngeboteCount = Nothing
                    rsAngebote = Nothing
                    Call dbJournal.CloseDatabase()
                    dbJournal = Nothing
                    Exit Sub
                End If
            End If
        End If

        With oFrm.C1fgAngebote
            ' Keeps only the first grid row, which the loop never writes to, so offers from an
            ' earlier address are removed.
            .Rows.Count = 1
            .BeginInit()
            Do While Not rsAngebote.EOF

                .Rows.Add()
                With .Rows(.Rows.Count - 1)
                    ' Upper-casing the kind makes "p" and "P" take the same branch.
                    Select Case CStr(rsAngebote.Field("AngArt")).ToUpper()

                        Case "P"
                            ' The project database is opened for every "P" row and closed at the
                            ' end of the branch. Only code 99 uses it: QueryProjektStatus leaves
                            ' its row in rsProjektStatus. For example, AAngStatus 99 with
                            ' BAngStatus 5 shows the ProjektstatusText stored for status 5.
                            Call dbOpenProjekt(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Projekt))
                            Select Case CInt(rsAngebote.Field("AAngStatus"))
                                Case 0
                                    sDummy = "Auftrag noch nicht vergeben"
                                Case 1
                                    sDummy = "Auftrag erhalten"
                                Case 2
                                    sDummy = ""
                                Case 3
                                    sDummy = "Auftrag abgeschlossen"
                                Case 4
                                    sDummy = "Auftrag nicht erhalten"
                                Case 5
                                    sDummy = "Bauvorh. wird nicht ausgeführt"
                                Case 6
                                    sDummy = "Bauvorh. neu ausgeschrieben"
                                Case 7
                                    sDummy = "Bauvorhaben mit Ersatzangebot"
                                Case 8
                                    sDummy = "Auftragsvergabe zurückgestellt"
                                Case 9
                                    sDummy = "Auftrag nicht erhalten, zu teuer"
                                Case 10
                                    sDummy = "Auftrag nicht erh. sonstige Gründe"
                                Case 11
                                    sDummy = "Auftrag zugesagt"
                                Case 12
                                    sDummy = "Auftrag eingegangen"
                                Case 13
                                    sDummy = "Auftrag versioniert"
                                Case 99
                                    QueryProjektStatus(CInt(rsAngebote.Field("BAngStatus")))
                                    sDummy = CStr(rsProjektStatus.Field("ProjektstatusText"))
                                Case Else
                                    sDummy = "Status unbekannt!"
                            End Select
                            ' Closing inside the branch pairs with the open at the start of this
                            ' case, so the next "P" row opens it again.
                            Call dbProjekt.CloseDatabase()
                            dbProjekt = Nothing

                        Case "K"
                            ' The Regie database is opened and closed per "K" row in the same way.
                            ' Code 99 reads RegiestatusText through QueryRegieStatus with
                            ' BAngStatus.
                            Call dbOpenRegie(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Regie))
                            Select Case CInt(rsAngebote.Field("AAngStatus"))
                                Case 0
                                    sDummy = "nicht freigegeben"
                                Case 1
                                    sDummy = "ohne Rechnung"
                                Case 2
                                    sDummy = "Rechnung gedruckt"
                                Case 3
                                    sDummy = "ohne Rechnung abgeschlossen"
                                Case 4
                                    sDummy = "Auftrag noch nicht vergeben"
                                Case 5
                                    sDummy = "Auftrag erhalten"
                                Case 6
                                    sDummy = "Auftrag abgeschlossen"
                                Case 7
                                    sDummy = "Auftrag nicht erhalten"
                                Case 99
                                    QueryRegieStatus(CInt(rsAngebote.Field("BAngStatus")))
                                    sDummy = CStr(rsRegieStatus.Field("RegiestatusText"))
                                Case Else
                                    sDummy = "Status unbekannt!"
                            End Select
                            Call dbRegie.CloseDatabase()
                            dbRegie = Nothing
                        ' Offers of any other kind use AngStatus, whose codes mean different
                        ' things than in the "P" branch. For example, 1 here is "Bauvorh. wird
                        ' nicht ausgeführt", while 1 there is "Auftrag erhalten".
                        Case Else
                            Select Case CInt(rsAngebote.Field("AngStatus"))
                                Case 0
                                    sDummy = "Auftrag noch nicht vergeben"
                                Case 1
                                    sDummy = "Bauvorh. wird nicht ausgeführt"
                                Case 2
                                    sDummy = "Bauvorh. neu ausgeschrieben"
                                Case 3
                                    sDummy = "Bauvorhaben mit Ersatzangebot"
                                Case 4
                                    sDummy = "Auftragsvergabe zurückgestellt"
                                Case 5
                                    sDummy = "Auftrag nicht erhalten, zu teuer"
                                Case 6
                                    sDummy = "Auftrag nicht erh. sonstige Gründe"
                                Case 7
                                    sDummy = "Auftrag zugesagt"
                                Case 8
                                    sDummy = "Auftrag eingegangen"
                                Case 9
                                    sDummy = "Auftrag abgeschlossen"
                            End Select
                    End Select

                    .Item("AngNr") = CStr(rsAngebote.Field("AngebotsNr"))
                    .Item("VorgangsNr") = CStr(rsAngebote.Field("ProjektNr"))
                    .Item("Betreff") = CStr(rsAngebote.Field("Betreff"))
                    ' The status text chosen above is written together with the other columns of
                    ' the same row.
                    .Item("Status") = sDummy
                    .Item("Angebotsdatum") = CStr(rsAngebote.Field("ErstellungsDatum"))

                End With
                ' Advancing one record moves the loop toward EOF.
                Call rsAngebote.MoveNext(1)

            Loop
            .EndInit()
            .Refresh()
        End With
        ' Both offer recordsets are released before the journal connection is closed.
        rsAngeboteCount = Nothing
        rsAngebote = Nothing
        'Datenbank Journal schließen
        Call dbJournal.CloseDatabase()
        dbJournal = Nothing

    End Sub

    ''' <summary>
    ''' Reports whether the active address has any offers, following the same pattern as
    ''' RechnungenVorhanden. It returns False both when the journal or the count query fails and
    ''' when the count result has no records.
    ''' </summary>
    Friend Function AngeboteVorhanden() As Boolean

        'Datenbank zur Journal öffnen
        If Not dbOpenJournal(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Journal)) Then
            dbJournal = Nothing
            Return False
        End If

        If Not QueryAngeboteCount(oAdressen.Item(nActiveAddressIndex).AdrNrGes, False) Then
            'Datenbank Journal schließen
            rsAngeboteCount = Nothing
            Call dbJournal.CloseDatabase()
            dbJournal = Nothing
            Return False
        End If
        ' The decision rests on the RecordCount of the count result. Both branches release it and
        ' close the journal before returning.
        If rsAngeboteCount.RecordCount > 0 Then
            rsAngeboteCount = Nothing
            'Datenbank Journal schließen
            Call dbJournal.CloseDatabase()
            dbJournal = Nothing
            Return True
        Else
            rsAngeboteCount = Nothing
            'Datenbank Journal schließen
            Call dbJournal.CloseDatabase()
            dbJournal = Nothing
            Return False
        End If
    End Function

#End Region

End Class
