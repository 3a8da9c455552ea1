' Works out a symbol index and a description text by comparing one field of either an address
' record or an order record with prefix patterns kept in the MontStrgEinstellungen table. Two
' settings read through clsBnNETGrdSrv switch the feature on and choose the source field. Values
' starting with "LIEFER" read from the address database; any other value reads from the Regie,
' Projekt or WartAuftraege database. The chosen field is mapped to a numeric index, which selects
' the pattern rows from the Temp database. The first pattern row whose text is a case-insensitive
' prefix of the field supplies the result; every other path returns -1, and each opened database
' is released in a Finally block.
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Common.bnNETBasis
Public Class clsFarbkennzeichnung
    ''' <summary>
    ''' Returns -1 when nothing matches or a precondition fails. beschreibung is written only on a
    ''' match and otherwise keeps the caller's value. adrNrGes is used only for "LIEFER" settings,
    ''' and vorgangsart and vorgangsnummer only for the others.
    ''' </summary>
    Public Function getSymbolIDTermin(ByVal adrNrGes As String, ByVal vorgangsart As String, ByVal vorgangsnummer As String, ByRef beschreibung As String) As Integer
        ' -1 is the "no symbol" result returned by every early exit.
        Dim symbolID As Integer = -1
        Dim rc As Short
        Dim rcTemp As Short

        Dim grd As New ALVEDOR.Basics.bnNETGrdSrv.clsBnNETGrdSrv
        grd.init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, "")
        Dim wert As String = ""
        ' The feature counts as enabled only when this setting is exactly "1"; an empty or any
        ' other value disables it.
        wert = grd.Lesen("MONTFARBKENNUSE", enumFeldtyp.textanzeigeNum)
        If wert <> "1" Then
            Return symbolID
        End If

        ' This setting names the compared field, such as "LIEFERADRESSE.SELEKT1" or
        ' "AUFTRAG.KATEGORIE". Later comparisons against it ignore case.
        wert = grd.Lesen("MONTFARBKENN", enumFeldtyp.textanzeigeNum)
        If wert = "" Then
            Return symbolID
        End If

        ' Any value not starting with "LIEFER" falls to the order branch, even if it is none of
        ' the AUFTRAG names. In that case the Select at the pattern stage returns -1.
        If wert.ToUpper.StartsWith("LIEFER") = True Then
            If adrNrGes = "" Then
                Return symbolID
            End If
            Dim dbAdr As clsConnDB
            Dim rsAdr As New clsConnRS
            ' Both selection names are joined in through separate aliases of adrSelekts, so
            ' Selekt1 and Selekt2 arrive as S1 and S2. Single quotes in the address number are
            ' doubled before being embedded in the SQL.
            Dim sqlAdr As String = "SELECT adr.AdrNrGes, orte.Land, orte.PLZ, adr.BenutzerFeld1, adr.BenutzerFeld2, adr.BenutzerFeld3, adr.BenutzerFeld4, adr.BenutzerFeld5, adrSelekts.Selekt as S1, adrSelekts_1.Selekt as S2 FROM ((adrAdressen AS adr LEFT JOIN adrOrte AS orte ON adr.Ort = orte.OrtID) LEFT JOIN adrSelekts ON adr.Selekt1 = adrSelekts.SelektID) " &
"LEFT JOIN adrSelekts AS adrSelekts_1 ON adr.Selekt2 = adrSelekts_1.SelektID where adr.AdrNrGes = '" & adrNrGes.Replace("'", "''") & "'"
            dbAdr = New clsConnDB
            Dim db As String = ""
            Dim dcAdr As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
            ' The path of the address database is resolved through DBConnect, which is disposed as
            ' soon as the path has been read.
            dcAdr.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, clsBnNETInit.EigeneGrundDaten)
            db = dcAdr.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Adressen)
            dcAdr.Dispose()
            dcAdr = Nothing
            ' Everything after the open sits inside Try/Finally, so the early Returns below still
            ' reach CloseDatabase.
            dbAdr.OpenDatabase(db, rc)
            Try
            rsAdr.Database = dbAdr
            rsAdr.SQL(sqlAdr, "findAdresse", rc)

            Dim feldIndex As Integer = -1
            If rsAdr.RecordCount > 0 Then
                ' Maps the setting to the index stored in the HintergrundFarbe column of the
                ' pattern table. Address fields use 0 to 7 and order fields use 8 to 10. An
                ' unknown LIEFER value ends the search with -1.
                Select Case wert.ToUpper
                    Case "LIEFERADRESSE.SELEKT1"
                        feldIndex = 0
                    Case "LIEFERADRESSE.SELEKT2"
                        feldIndex = 1
                    Case "LIEFERADRESSE.LAND+PLZ"
                        feldIndex = 2
                    Case "LIEFERADRESSE.BENUTZERFELD1"
                        feldIndex = 3
                    Case "LIEFERADRESSE.BENUTZERFELD2"
                        feldIndex = 4
                    Case "LIEFERADRESSE.BENUTZERFELD3"
                        feldIndex = 5
                    Case "LIEFERADRESSE.BENUTZERFELD4"
                        feldIndex = 6
                    Case "LIEFERADRESSE.BENUTZERFELD5"
                        feldIndex = 7
                    Case Else
                        Return symbolID
                End Select

                Dim dbFarben As New clsConnDB
                Dim rsFarben As New clsConnRS
                ' Errors while resolving or opening the Temp database are swallowed. The query
                ' below then runs against an unopened connection, and its own errors are swallowed
                ' as well.
                Try
                    Dim dbTemp As String = ""
                    Using dc As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                        dc.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                        dbTemp = dc.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Temp)
                    End Using
                    dbFarben.OpenDatabase(dbTemp, rcTemp, False, "", "")
                Catch ex As Exception

                End Try
                rsFarben.Database = dbFarben
                Try
                ' A failed query is ignored here, and the RecordCount check that follows decides
                ' whether any patterns are examined.
                Try
                    rsFarben.SQL("SELECT * FROM MontStrgEinstellungen where Art = 3 and HintergrundFarbe = " & feldIndex, "GetEinstellungen", rcTemp)
                Catch ex As Exception

                End Try

                If rsFarben.RecordCount > 0 Then
                    Do Until rsFarben.EOF
                        Dim feldInhalt As String = rsFarben.Field("Bezeichnung")
                        ' An empty pattern aborts the whole search with -1, even if later rows
                        ' could still match.
                        If feldInhalt = "" Then
                            Return symbolID
                        End If
                        ' Wildcard characters are stripped, leaving a plain prefix. For example,
                        ' "DE8*" becomes "DE8", which matches any value beginning with "de8" in
                        ' any case.
                        feldInhalt = feldInhalt.Replace("*", "")
                        feldInhalt = feldInhalt.Replace("?", "")
                        Select Case wert.ToUpper
                            Case "LIEFERADRESSE.SELEKT1"
                                If rsAdr.Field("S1").ToString.ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                    symbolID = rsFarben.Field("ImageIndex")
                                    beschreibung = rsFarben.Field("TextbausteinInhalt")
                                    Return symbolID
                                End If
                            Case "LIEFERADRESSE.SELEKT2"
                                If rsAdr.Field("S2").ToString.ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                    symbolID = rsFarben.Field("ImageIndex")
                                    beschreibung = rsFarben.Field("TextbausteinInhalt")
                                    Return symbolID
                                End If
                            Case "LIEFERADRESSE.LAND+PLZ"
                                ' With no country stored, the postcode is tried under both "D" and
                                ' "DE" prefixes. For PLZ "80331", the pattern "D8" matches
                                ' "D80331" and the pattern "DE80" matches "DE80331".
                                If CStr(rsAdr.Field("Land")) = "" Then
                                    If ("D" + rsAdr.Field("PLZ").ToString).ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                        symbolID = rsFarben.Field("ImageIndex")
                                        beschreibung = rsFarben.Field("TextbausteinInhalt")
                                        Return symbolID
                                    End If
                                    If ("DE" + rsAdr.Field("PLZ").ToString).ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                        symbolID = rsFarben.Field("ImageIndex")
                                        beschreibung = rsFarben.Field("TextbausteinInhalt")
                                        Return symbolID
                                    End If
                                Else
                                    ' With a country present, the value compared is Land plus PLZ
                                    ' with no separator. For example, "AT" plus "1010" gives
                                    ' "AT1010".
                                    If (rsAdr.Field("Land").ToString + rsAdr.Field("PLZ").ToString).ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                        symbolID = rsFarben.Field("ImageIndex")
                                        beschreibung = rsFarben.Field("TextbausteinInhalt")
                                        Return symbolID
                                    End If
                                End If

                            Case "LIEFERADRESSE.BENUTZERFELD1"
                                If rsAdr.Field("BenutzerFeld1").ToString.ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                    symbolID = rsFarben.Field("ImageIndex")
                                    beschreibung = rsFarben.Field("TextbausteinInhalt")
                                    Return symbolID
                                End If
                            Case "LIEFERADRESSE.BENUTZERFELD2"
                                If rsAdr.Field("BenutzerFeld2").ToString.ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                    symbolID = rsFarben.Field("ImageIndex")
                                    beschreibung = rsFarben.Field("TextbausteinInhalt")
                                    Return symbolID
                                End If
                            Case "LIEFERADRESSE.BENUTZERFELD3"
                                If rsAdr.Field("BenutzerFeld3").ToString.ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                    symbolID = rsFarben.Field("ImageIndex")
                                    beschreibung = rsFarben.Field("TextbausteinInhalt")
                                    Return symbolID
                                End If
                            Case "LIEFERADRESSE.BENUTZERFELD4"
                                If rsAdr.Field("BenutzerFeld4").ToString.ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                    symbolID = rsFarben.Field("ImageIndex")
                                    beschreibung = rsFarben.Field("TextbausteinInhalt")
                                    Return symbolID
                                End If
                            Case "LIEFERADRESSE.BENUTZERFELD5"
                                If rsAdr.Field("BenutzerFeld5").ToString.ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                    symbolID = rsFarben.Field("ImageIndex")
                                    beschreibung = rsFarben.Field("TextbausteinInhalt")
                                    Return symbolID
                                End If
                        End Select

                        ' Rows are tested in the order the recordset returns them, so the first
                        ' matching pattern wins.
                        rsFarben.MoveNext()
                    Loop
                End If

                rsFarben = Nothing
                Finally
                dbFarben.Dispose()
                End Try
                rsFarben = Nothing
            Else
                Return symbolID
            End If

            rsAdr = Nothing
            Finally
            ' Runs whether the search returned early or fell through.
            dbAdr.CloseDatabase()
            End Try
        Else
            ' The order branch needs a process number, and the process type selects both the table
            ' and the database below. Only "R", "P" and "W" are handled; any other type returns
            ' -1.
            If vorgangsnummer = "" Then
                Return symbolID
            End If
            Dim dbAuftrag As clsConnDB
            Dim rsAuftrag As New clsConnRS
            Dim sql As String
            Select Case vorgangsart
                Case "R"
                    ' Regie and Projekt are keyed by projnr, while WartAuftraege is keyed by
                    ' AuftragsNr. Quotes in the number are doubled as in the address query.
                    sql = "SELECT AbtNr,Kategorie,Qualifikation FROM Regie where [projnr] = '" & vorgangsnummer.Replace("'", "''") & "'"
                Case "P"
                    sql = "SELECT AbtNr,Kategorie,Qualifikation FROM Projekt where [projnr] = '" & vorgangsnummer.Replace("'", "''") & "'"
                Case "W"
                    sql = "SELECT AbtNr,Kategorie,Qualifikation FROM WartAuftraege where [AuftragsNr] = '" & vorgangsnummer.Replace("'", "''") & "'"
                Case Else
                    Return symbolID
            End Select

            dbAuftrag = New clsConnDB
            Dim db As String = ""
            Dim dcAuftrag As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
            dcAuftrag.Init(modDefaultDim.AppPath, modDefaultDim.LoginInfo, clsBnNETInit.EigeneGrundDaten)
            Select Case vorgangsart
                Case "R"
                    db = dcAuftrag.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Regie)
                Case "P"
                    db = dcAuftrag.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Projekt)
                Case "W"
                    db = dcAuftrag.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.WartAuftraege)
                Case Else
                    Return symbolID
            End Select
            dcAuftrag.Dispose()
            dcAuftrag = Nothing

            ' From here on the connection is closed in the Finally block, including on the early
            ' Returns at 234 and 260.
            dbAuftrag.OpenDatabase(db, rc)
            Try
            rsAuftrag.Database = dbAuftrag

            rsAuftrag.SQL(sql, "findInfos", rc)

            ' For type "W" with the category setting, a number that is not an AuftragsNr is tried
            ' as a TerminKey in WartTermine instead. That fallback selects only Kategorie, which
            ' is the only field read for this setting.
            If vorgangsart = "W" And wert.ToUpper = "AUFTRAG.KATEGORIE" Then
                If rsAuftrag.RecordCount = 0 Then
                    sql = "SELECT Kategorie FROM WartTermine where [TerminKey] = '" & vorgangsnummer.Replace("'", "''") & "'"
                    rsAuftrag.SQL(sql, "findInfos", rc)
                End If
            End If

            ' If neither query found a record, the result stays -1.
            If rsAuftrag.RecordCount > 0 Then
                Dim feldIndex As Integer = -1
                ' Order fields map to indexes 8 to 10, after the eight address indexes. Only these
                ' three settings get past this point.
                Select Case wert.ToUpper
                    Case "AUFTRAG.KATEGORIE"
                        feldIndex = 8
                    Case "AUFTRAG.ABTEILUNG"
                        feldIndex = 9
                    Case "AUFTRAG.QUALIFIKATION"
                        feldIndex = 10
                    Case Else
                        Return symbolID
                End Select

                Dim dbFarben As New clsConnDB
                Dim rsFarben As New clsConnRS
                Try
                    Dim dbTemp As String = ""
                    Using dc As New ALVEDOR.Basics.bnNETDBConnect.DBConnect
                        dc.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                        dbTemp = dc.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Temp)
                    End Using
                    dbFarben.OpenDatabase(dbTemp, rcTemp, False, "", "")
                Catch ex As Exception

                End Try
                rsFarben.Database = dbFarben
                Try
                Try
                    rsFarben.SQL("SELECT * FROM MontStrgEinstellungen where Art = 3 and HintergrundFarbe = " & feldIndex, "GetEinstellungen", rcTemp)
                Catch ex As Exception

                End Try

                ' Unlike the address branch, there is no RecordCount guard here; an empty or
                ' failed query simply starts at EOF and skips the loop.
                Do Until rsFarben.EOF
                    Dim feldInhalt As String = rsFarben.Field("Bezeichnung")
                    ' As in the address branch, an empty pattern stops the search with -1.
                    If feldInhalt = "" Then
                        Return symbolID
                    End If
                    feldInhalt = feldInhalt.Replace("*", "")
                    feldInhalt = feldInhalt.Replace("?", "")
                    Select Case wert.ToUpper
                        Case "AUFTRAG.KATEGORIE"
                            ' The comparison is the same case-insensitive prefix test as for
                            ' address fields, applied to the order's Kategorie, AbtNr or
                            ' Qualifikation.
                            If rsAuftrag.Field("Kategorie").ToString.ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                symbolID = rsFarben.Field("ImageIndex")
                                beschreibung = rsFarben.Field("TextbausteinInhalt")
                                Return symbolID
                            End If
                        Case "AUFTRAG.ABTEILUNG"
                            If rsAuftrag.Field("AbtNr").ToString.ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                symbolID = rsFarben.Field("ImageIndex")
                                beschreibung = rsFarben.Field("TextbausteinInhalt")
                                Return symbolID
                            End If
                        Case "AUFTRAG.QUALIFIKATION"
                            If rsAuftrag.Field("Qualifikation").ToString.ToUpper.StartsWith(feldInhalt.ToUpper) = True Then
                                symbolID = rsFarben.Field("ImageIndex")
                                beschreibung = rsFarben.Field("TextbausteinInhalt")
                                Return symbolID
                            End If
                    End Select

                    rsFarben.MoveNext()
                Loop
                Finally
                ' Disposes the Temp connection even when a match returned from inside the loop.
                dbFarben.Dispose()
                End Try
            Else
                Return symbolID
            End If

            rsAuftrag = Nothing
            Finally
            dbAuftrag.CloseDatabase()
            End Try
        End If

        ' Reached only when the pattern loop ran out without a match, so the value here is still
        ' -1.
        Return symbolID
    End Function

End Class
