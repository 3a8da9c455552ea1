' Fills the orders grid on the main form with the project, Regie and Wartung orders of the
' currently active address, and reports whether that address still has any orders at all. Each
' reader opens its own database and runs a list query for the active address. For each returned
' row it then looks up the sum, invoices, label and status text and writes one grid row. The open
' database and the recordsets are shared class fields, and each method releases them again in its
' Finally block. GetAufträgeProjekt resets the grid to its header row, while the Regie and Wartung
' readers only append rows and then sort the whole grid by date. AuftraegeVorhanden checks the
' three databases one after another and stops at the first one that reports orders.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Common
Imports ALVEDOR.Common.Benutzerverwaltung
Imports System.Text
Imports C1.Win.C1FlexGrid

Partial Friend Class clsAdress
    Implements IDisposable

    ''' <summary>
    ''' Both ByRef arguments are outputs. projektAufträgeInListe receives the number of rows the
    ''' list query returned. ProjektAufträgeCount receives the full total, but only when more than
    ''' 100 rows came back; otherwise it keeps the value the caller passed in.
    ''' </summary>
    Private Sub GetAufträgeProjekt(ByRef projektAufträgeInListe As Integer, ByRef ProjektAufträgeCount As Integer)
        ' Lesen der Projekt -Aufträge

        Dim bGridDataExist As Boolean = False                                       ' True, Flexgrid hat Daten 
        Dim Proj As String                                                          ' Temp. Projektnummer (aus DB) 
        Dim Summe As Decimal
        Dim Rechnungen As String                                                    ' Rechnungen vorhanden? 
        Dim Status As String                                                        ' Temp. Auftragstatus 

        Try
            Dim oLocalUser As New ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Servers.clsSrvUser
            ' The filter always starts with the user's project wildcard clause wrapped as " AND
            ' (...) ". It is passed unchanged to both the project list query and the project count
            ' query.
            Dim sSelekt As String = " AND (" + oLocalUser.Benutzer(Common.bnNETBasis.clsBnNETInit.BenutzerID).GetWildCardsProjektText + ") "

            Dim ReturnValue As Integer
            Dim Group As String = ""
            Dim buffer As New StringBuilder(256)

            ' Reads key Vertrieb_Restriktion of section ProjektVerwaltung from bnContrl.ini in the
            ' application folder. The return value is the number of characters copied into the
            ' 256-character buffer, so Substring drops the unused capacity. A missing key yields
            ' the empty default, and then no sales filter is added.
            ReturnValue = frmPrivoLia.GetPrivateProfileString("ProjektVerwaltung", "Vertrieb_Restriktion", "", buffer, buffer.Capacity, Common.bnNETBasis.clsBnNETInit.AppPath + "bnContrl.ini")
            If ReturnValue > 0 Then Group = buffer.ToString.Substring(0, ReturnValue)
            ' Only this exact setting value adds a sales restriction; any other value leaves the
            ' filter as built above.
            If Group = "Adresse.Selekt1" Then
                Dim myListWildcAdr As List(Of String) = oLocalUser.Benutzer(Common.bnNETBasis.clsBnNETInit.BenutzerID).getWildCards_Adressen
                If myListWildcAdr.Count > 0 Then
                    ' An empty first wildcard counts as no restriction, and only the first entry
                    ' of the list is ever used.
                    If myListWildcAdr(0) = "" Then myListWildcAdr.Clear()
                    If myListWildcAdr.Count > 0 AndAlso myListWildcAdr(0) <> "" Then
                        If sSelekt = "" Then
                            sSelekt = "and Vertrieb like '" & myListWildcAdr(0).Replace("*", "%").Replace("'", "''") & "' "
                        Else
                            ' The wildcard is turned into SQL LIKE syntax: * becomes % and single
                            ' quotes are doubled so they stay inside the literal. For example,
                            ' Mü*'s becomes and Vertrieb like 'Mü%''s'.
                            sSelekt = sSelekt & " and Vertrieb like '" & myListWildcAdr(0).Replace("*", "%").Replace("'", "''") & "' "
                        End If
                    End If
                End If
            End If
            ' The user object is needed only for building the filter, so it is disposed before the
            ' database work starts.
            oLocalUser.Dispose()

            ' When the open or the query fails, Exit Sub still runs the Finally block. The grid
            ' stays untouched, because it is only cleared further down.
            If Not dbOpenProjekt(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Projekt)) Then Exit Sub       ' Aufträge existieren 
            If Not QueryProjektAuftraege(oAdressen(nActiveAddressIndex).AdrNrGes, 101, sSelekt) Then Exit Sub
            ' This is the number of rows actually listed; the check below compares it with 100.
            projektAufträgeInListe = rsProjektAuftraege.RecordCount

            If rsProjektAuftraege.RecordCount > 100 Then                        ' nur die Anzahl der Aufträge berechnen 
                ' The separate count query runs only when the list came back with more than 100
                ' rows.
                If Not QueryProjektAuftraegeCount(oAdressen(nActiveAddressIndex).AdrNrGes, True, sSelekt) Then Exit Sub
                ProjektAufträgeCount = rsProjektAuftraegeCount("Anzahl")
            End If


            Rechnungen = ""
            Status = ""
            With oFrmPrivoLia.C1fgAuftraege
                ' Only this reader clears the grid down to its header row; the Regie and Wartung
                ' readers add to whatever rows are already there.
                .Rows.Count = 1 ' immer leeren Grid anzeigen
                ' BeginInit suspends grid updates while rows are added. bGridDataExist records
                ' that the matching EndInit is still owed, so Finally can call it if the loop is
                ' left early.
                .BeginInit()
                bGridDataExist = True
                While Not rsProjektAuftraege.EOF
                    .Rows.Add() : Dim myRow As Integer = .Rows.Count - 1
                    Rechnungen = ""
                    Proj = rsProjektAuftraege("ProjNr")
                    ' Fixed-price projects take their sum from the stored material and labour
                    ' prices, e.g. 1200.50 + 800 = 2000.50. All other projects ask the database
                    ' for the summed order amount of that project number.
                    If rsProjektAuftraege("FestPreis") Then
                        Summe = CDec(rsProjektAuftraege("FestPreisMaterial")) + CDec(rsProjektAuftraege("FestPreisLohn"))
                    Else
                        ' A failed lookup leaves the method at once. Rows already added, including
                        ' this partly filled one, stay in the grid, and Finally ends the init.
                        If Not QueryProjektAuftragsSumme(Proj) Then Exit Sub
                        Summe = rsProjektAuftragsSumme("mySum")
                    End If
                    If Not QueryRechProjCount(Proj, "P") Then Exit Sub
                    ' Any invoice record for this project number with type P marks the Rech column
                    ' with X; otherwise the column stays empty.
                    If rsRechProjCount.RecordCount <> 0 Then Rechnungen = "X"

                    ' Codes 0 to 13 have fixed texts, and code 2 shows an empty status. Code 99
                    ' takes the text from the project status table via BAuftragStatus. Any other
                    ' code shows Status unbekannt!
                    Select Case CInt(rsProjektAuftraege("AAuftragStatus"))
                        Case 0 : Status = "Auftrag noch nicht vergeben"
                        Case 1 : Status = "Auftrag erhalten"
                        Case 2 : Status = ""
                        Case 3 : Status = "Auftrag abgeschlossen"
                        Case 4 : Status = "Auftrag nicht erhalten"
                        Case 5 : Status = "Bauvorh. wird nicht ausgeführt"
                        Case 6 : Status = "Bauvorh. neu ausgeschrieben"
                        Case 7 : Status = "Bauvorhaben mit Ersatzangebot"
                        Case 8 : Status = "Auftragsvergabe zurückgestellt"
                        Case 9 : Status = "Auftrag nicht erhalten, zu teuer"
                        Case 10 : Status = "Auftrag nicht erh. sonstige Gründe"
                        Case 11 : Status = "Auftrag zugesagt"
                        Case 12 : Status = "Auftrag eingegangen"
                        Case 13 : Status = "Auftrag versioniert"
                        Case 99
                            QueryProjektStatus(rsProjektAuftraege("BAuftragStatus"))
                            Status = rsProjektStatus("ProjektstatusText")
                        Case Else : Status = "Status unbekannt!"
                    End Select
                    .SetData(myRow, .Cols("Art").Index, "P")
                    .SetData(myRow, .Cols("VorgangsNr").Index, Proj)
                    .SetData(myRow, .Cols("Datum").Index, CStr(rsProjektAuftraege("ProjAnlage")))
                    .SetData(myRow, .Cols("Bezeichnung").Index, CStr(rsProjektAuftraege("ProjBezeichnung")))
                    ' The sum is stored as a Decimal here, whereas the Regie and Wartung readers
                    ' write it as text.
                    .SetData(myRow, .Cols("AuftrSumme").Index, Summe)
                    .SetData(myRow, .Cols("Rech").Index, Rechnungen)
                    .SetData(myRow, .Cols("Status").Index, Status)
                    rsProjektAuftraege.MoveNext(1)
                End While

                ' EndInit runs before the flag is cleared. If EndInit itself throws, the flag is
                ' still True and Finally calls it once more.
                .EndInit()
                bGridDataExist = False
                .Refresh()
            End With

        Finally
            If bGridDataExist Then oFrmPrivoLia.C1fgAuftraege.EndInit() ' hier kann ein Fehler auftreten, der vorhergehende erst Anzeigen lassen
            rsRechProjCount = Nothing
            rsProjektAuftragsSumme = Nothing
            rsProjektBezeichnung = Nothing
            rsProjektAuftraege = Nothing
            ' The database is closed and the shared field cleared, so the next reader or
            ' AuftraegeVorhanden has to open it again.
            dbProjekt.CloseDatabase() : dbProjekt = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same contract as the project reader: regieAufträgeInListe gets the listed row count, and
    ''' RegieAufträgeCount gets the total only when there are more than 100 rows. No user or sales
    ''' filter is applied to these queries.
    ''' </summary>
    Private Sub GetAufträgeRegie(ByRef regieAufträgeInListe As Integer, ByRef RegieAufträgeCount As Integer)
        ' Lesen der Regie-Aufträge

        Dim bGridDataExist As Boolean = False                                       ' True, Flexgrid hat Daten 
        Dim myRow As Integer                                                        ' My-Row 
        Dim Regie As String                                                         ' Temp. Projektnummer (aus DB) 
        Dim Rechnungen As String
        Dim Status As String

        Try
            If Not dbOpenRegie(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Regie)) Then Exit Sub ' Aufträge existieren 
            ' Exit Sub here still runs Finally, which closes dbRegie only if it exists.
            If Not QueryRegieAuftraege(oAdressen(nActiveAddressIndex).AdrNrGes, 101) Then Exit Sub
            regieAufträgeInListe = rsRegieAuftraege.RecordCount

            If rsRegieAuftraege.RecordCount > 100 Then                        ' nur die Anzahl der Aufträge berechnen 
                If Not QueryRegieAuftraegeCount(oAdressen(nActiveAddressIndex).AdrNrGes, True) Then Exit Sub
                RegieAufträgeCount = rsRegieAuftraegeCount("Anzahl")
            End If


            Rechnungen = ""
            With oFrmPrivoLia.C1fgAuftraege
                ' sorieren nach Datum
                .BeginInit()
                bGridDataExist = True
                While Not rsRegieAuftraege.EOF
                    .Rows.Add() : myRow = .Rows.Count - 1
                    Rechnungen = ""
                    Regie = rsRegieAuftraege("ProjNr")
                    ' The label, sum and invoice lookups each fill a shared recordset field that
                    ' is read below for this row only.
                    If Not QueryRegieBezeichnung(Regie) Then Exit Sub
                    If Not QueryRegieAuftragsSumme(Regie) Then Exit Sub
                    ' Invoices are looked up with type K for Regie orders.
                    If Not QueryRechProjCount(Regie, "K") Then Exit Sub
                    If rsRechProjCount.RecordCount <> 0 Then Rechnungen = "X"
                    ' Regie status codes have their own meanings, separate from the project codes:
                    ' 0 to 7 have fixed texts, and 99 takes its text from the Regie status table.
                    Select Case CInt(rsRegieAuftraege("AAuftragStatus"))
                        Case 0 : Status = "nicht freigegeben"
                        Case 1 : Status = "ohne Rechnung"
                        Case 2 : Status = "Rechnung gedruckt"
                        Case 3 : Status = "ohne Rechnung abgeschlossen"
                        Case 4 : Status = "Auftrag noch nicht vergeben"
                        Case 5 : Status = "Auftrag erhalten"
                        Case 6 : Status = "Auftrag abgeschlossen"
                        Case 7 : Status = "Auftrag nicht erhalten"
                        Case 99
                            QueryRegieStatus(rsRegieAuftraege("BAuftragStatus"))
                            Status = rsRegieStatus("RegiestatusText")
                        Case Else : Status = "Status unbekannt!"
                    End Select
                    ' R/K marks orders where the active address is the invoice address but not the
                    ' project address; every other case is shown as R.
                    If CStr(rsRegieAuftraege("RechAdr")) = oAdressen(nActiveAddressIndex).AdrNrGes And CStr(rsRegieAuftraege("ProjAdr")) <> oAdressen(nActiveAddressIndex).AdrNrGes Then
                        .SetData(myRow, .Cols("Art").Index, "R/K")
                    Else
                        .SetData(myRow, .Cols("Art").Index, "R")
                    End If
                    .SetData(myRow, .Cols("VorgangsNr").Index, Regie)
                    .SetData(myRow, .Cols("Datum").Index, CStr(rsRegieAuftraege("ProjAnlage")))
                    .SetData(myRow, .Cols("Bezeichnung").Index, CStr(rsRegieBezeichnung("ProjBezeichnung")))
                    .SetData(myRow, .Cols("AuftrSumme").Index, CStr(rsRegieAuftragsSumme("mySum")))
                    .SetData(myRow, .Cols("Rech").Index, Rechnungen)
                    .SetData(myRow, .Cols("Status").Index, Status)
                    rsRegieAuftraege.MoveNext(1)
                End While
                ' Sorts all non-header rows in the grid, including any rows added earlier by
                ' another reader, by the Datum column in descending order.
                .Sort(SortFlags.Descending, .Cols("Datum").Index)
                .EndInit()
                bGridDataExist = False
            End With

        Finally
            If bGridDataExist Then oFrmPrivoLia.C1fgAuftraege.EndInit() ' hier kann ein Fehler auftreten, der vorhergehende erst Anzeigen lassen
            rsRechProjCount = Nothing
            rsRegieAuftragsSumme = Nothing
            rsRegieBezeichnung = Nothing
            rsRegieAuftraege = Nothing
            ' The close is guarded by a null check, and the field is cleared in both cases.
            If dbRegie IsNot Nothing Then dbRegie.CloseDatabase()
            dbRegie = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same contract as the other readers for the listed count and the total above 100 rows; no
    ''' user or sales filter is applied.
    ''' </summary>
    Private Sub GetAufträgeWartung(ByRef wartungsAufträgeInListe As Integer, ByRef wartungsAufträgeCount As Integer)
        ' Lesen der Wartungs-Aufträge

        Dim bGridDataExist As Boolean = False                                       ' True, Flexgrid hat Daten 
        Dim myRow As Integer                                                        ' My-Row 
        Dim Wartung As String                                                       ' Auftragsnummer 
        Dim Rechnungen As String
        Dim Status As String


        Try
            If Not dbOpenWartung(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Wartung)) Then Exit Sub    ' Aufträge existieren 
            If Not QueryWartungsAuftraege(oAdressen(nActiveAddressIndex).AdrNrGes, 101) Then Exit Sub
            wartungsAufträgeInListe = rsWartungsAuftraege.RecordCount

            ' The threshold test uses the raw recordset count, before any rows are skipped below.
            If rsWartungsAuftraege.RecordCount > 100 Then                       ' nur die Anzahl der Aufträge berechnen 
                If Not QueryWartungsAuftraegeCount(oAdressen(nActiveAddressIndex).AdrNrGes, True) Then Exit Sub
                wartungsAufträgeCount = rsWartungsAuftraegeCount("Anzahl")
            End If


            Status = ""
            With oFrmPrivoLia.C1fgAuftraege
                ' sorieren nach Datum
                .BeginInit()
                bGridDataExist = True
                While Not rsWartungsAuftraege.EOF
                    Wartung = rsWartungsAuftraege("AuftragsNr")
                    ' Order numbers containing ~V~ get no grid row. They still count in
                    ' wartungsAufträgeInListe, which was taken from the unfiltered recordset.
                    If Not Wartung.Contains("~V~") Then
                        .Rows.Add() : myRow = .Rows.Count - 1
                        Rechnungen = ""
                        If Not QueryWartungsBezeichnung(Wartung) Then Exit Sub
                        If Not QueryWartungsAuftragsSumme(Wartung) Then Exit Sub
                        ' Invoices are looked up with type W for Wartung orders.
                        If Not QueryRechProjCount(Wartung, "W") Then Exit Sub
                        If rsRechProjCount.RecordCount <> 0 Then Rechnungen = "X"
                        ' Status is read as text here, and an empty value is treated like "0"
                        ' (Angebot).
                        Select Case CStr(rsWartungsAuftraege("Status"))
                            Case "0", "" : Status = "Angebot"
                            Case "1" : Status = "Auftrag angelegt"
                            Case "2" : Status = "Auftrag gedruckt"
                            Case "3" : Status = "Positionen angelegt"
                            Case "4" : Status = "Rechnung freigegeben"
                            Case "5" : Status = "Rechnung gedruckt"
                            Case "6" : Status = "ohne Rechnung abgeschl."
                        End Select
                        .SetData(myRow, .Cols("Art").Index, "W")
                        ' VorgangsNr shows the order number followed by the AnlagenNr value in
                        ' parentheses.
                        .SetData(myRow, .Cols("VorgangsNr").Index, Wartung & "(" & CStr(rsWartungsAuftraege("AnlagenNr")) & ")")
                        .SetData(myRow, .Cols("Datum").Index, CStr(rsWartungsAuftraege("AnlageDatum")))
                        .SetData(myRow, .Cols("Bezeichnung").Index, CStr(rsWartungsBezeichnung("Betreff")))
                        .SetData(myRow, .Cols("AuftrSumme").Index, CStr(rsWartungsAuftragsSumme("mySum")))
                        .SetData(myRow, .Cols("Rech").Index, Rechnungen)
                        .SetData(myRow, .Cols("Status").Index, Status)
                    End If
                    rsWartungsAuftraege.MoveNext(1)
                End While
                ' Sorts every non-header row in the grid by Datum in descending order, just as the
                ' Regie reader does.
                .Sort(SortFlags.Descending, .Cols("Datum").Index)
                .EndInit()
                bGridDataExist = False
            End With

        Finally
            If bGridDataExist Then oFrmPrivoLia.C1fgAuftraege.EndInit() ' hier kann ein Fehler auftreten, der vorhergehende erst Anzeigen lassen
            rsRechProjCount = Nothing
            rsWartungsAuftragsSumme = Nothing
            rsWartungsBezeichnung = Nothing
            rsWartungsAuftraege = Nothing
            ' Only an existing database object is closed, and the field is then cleared.
            If dbWartung IsNot Nothing Then dbWartung.CloseDatabase()
            dbWartung = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Checks the project database, then Regie, then Wartung for orders of the active address, and
    ''' returns True at the first that has any. Each database is closed and its field cleared before
    ''' the next one is opened. If a database cannot be opened or a count query fails, the function
    ''' returns False at once without checking the remaining ones.
    ''' </summary>
    Friend Function AuftraegeVorhanden() As Boolean
        ' Liefert True, wenn noch Auftraege vorhanden

        If Not dbOpenProjekt(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Projekt)) Then
            dbProjekt = Nothing
            Return False
        End If
        Dim oLocalUser As New ALVEDOR.Common.Benutzerverwaltung.bnNETBenVerwSrv.Servers.clsSrvUser
        ' Builds the same project and sales filter as GetAufträgeProjekt, so both see the same set
        ' of project orders.
        Dim sSelekt As String = " AND (" + oLocalUser.Benutzer(Common.bnNETBasis.clsBnNETInit.BenutzerID).GetWildCardsProjektText + ") "

        Dim ReturnValue As Integer
        Dim Group As String = ""
        Dim buffer As New StringBuilder(256)

        ReturnValue = frmPrivoLia.GetPrivateProfileString("ProjektVerwaltung", "Vertrieb_Restriktion", "", buffer, buffer.Capacity, Common.bnNETBasis.clsBnNETInit.AppPath + "bnContrl.ini")
        If ReturnValue > 0 Then Group = buffer.ToString.Substring(0, ReturnValue)
        If Group = "Adresse.Selekt1" Then
            Dim myListWildcAdr As List(Of String) = oLocalUser.Benutzer(Common.bnNETBasis.clsBnNETInit.BenutzerID).getWildCards_Adressen
            If myListWildcAdr.Count > 0 Then
                If myListWildcAdr(0) = "" Then myListWildcAdr.Clear()
                If myListWildcAdr.Count > 0 AndAlso myListWildcAdr(0) <> "" Then
                    If sSelekt = "" Then
                        sSelekt = "and Vertrieb like '" & myListWildcAdr(0).Replace("*", "%").Replace("'", "''") & "' "
                    Else
                        sSelekt = sSelekt & " and Vertrieb like '" & myListWildcAdr(0).Replace("*", "%").Replace("'", "''") & "' "
                    End If
                End If
            End If
        End If
        oLocalUser.Dispose()

        If Not QueryProjektAuftraegeCount(oAdressen(nActiveAddressIndex).AdrNrGes, False, sSelekt) Then
            rsProjektAuftraegeCount = Nothing : dbProjekt.CloseDatabase() : dbProjekt = Nothing : Return False
        End If
        ' A count recordset with any record means project orders exist, and the Regie and Wartung
        ' databases are then not opened at all.
        If rsProjektAuftraegeCount.RecordCount > 0 Then
            rsProjektAuftraegeCount = Nothing : dbProjekt.CloseDatabase() : dbProjekt = Nothing : Return True
        Else
            rsProjektAuftraegeCount = Nothing : dbProjekt.CloseDatabase() : dbProjekt = Nothing
        End If


        ' The Regie check uses no user or sales filter.
        If Not dbOpenRegie(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Regie)) Then
            dbRegie = Nothing : Return False
        End If
        If Not QueryRegieAuftraegeCount(oAdressen(nActiveAddressIndex).AdrNrGes, False) Then
            rsRegieAuftraegeCount = Nothing : dbRegie.CloseDatabase() : dbRegie = Nothing : Return False
        End If
        ' Only reached when the project database reported no records.
        If rsRegieAuftraegeCount.RecordCount > 0 Then
            rsRegieAuftraegeCount = Nothing : dbRegie.CloseDatabase() : dbRegie = Nothing : Return True
        Else
            rsRegieAuftraegeCount = Nothing : dbRegie.CloseDatabase() : dbRegie = Nothing
        End If


        If Not dbOpenWartung(oFilePath.GetDBPfad(Basics.bnNETDBConnect.DBArten.Wartung)) Then
            dbWartung.CloseDatabase() : dbWartung = Nothing : Return False
        End If
        If Not QueryWartungsAuftraegeCount(oAdressen(nActiveAddressIndex).AdrNrGes, False) Then
            rsWartungsAuftraegeCount = Nothing : dbWartung.CloseDatabase() : dbWartung = Nothing : Return False
        End If
        ' Wartung is checked last; here, too, any record in the count result means orders exist.
        If rsWartungsAuftraegeCount.RecordCount > 0 Then
            rsWartungsAuftraegeCount = Nothing : dbWartung.CloseDatabase() : dbWartung = Nothing : Return True
        End If
        ' None of the three databases reported orders, so the result is False after the last
        ' database is closed.
        rsWartungsAuftraegeCount = Nothing : dbWartung.CloseDatabase() : dbWartung = Nothing : Return False
    End Function
End Class
