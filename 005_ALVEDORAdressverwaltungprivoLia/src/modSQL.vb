Option Strict Off
Option Explicit On

Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adressen
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv.Ort
Imports ALVEDOR.Basics.bnNETDbConn

''' <summary>
''' Opens the address, article, journal, history, project, Regie, maintenance and workflow databases
''' into shared clsConnDB fields and runs SQL text against them. Most Query functions follow one
''' pattern. They point a module-level clsConnRS field at the matching connection, build the SQL by
''' string concatenation and run it through clsConnRS.SQL, then leave the rows in that public field
''' for the caller to read. The Boolean result only reports success; failures go to ErrorLog with a
''' German message. The matching dbOpen function has to succeed before its queries can work, because
''' each recordset takes the connection field as it stands when the query runs. Quoted values pass
''' through SQLReplace and postcodes through GetNum or GetNumLike, and the writes on the address
''' database wrap ExecuteSQL in Begintrans and CommitTrans, with a RollBack in the Catch block.
''' </summary>
Module modSQL

    ''' <summary>
    ''' Selects how QueryOrtID and QuerySelektID compare their text. opEquals builds plain =
    ''' comparisons. opLike builds LIKE patterns, and the bExact flag of those functions decides
    ''' whether the caller's text is the whole pattern or gets % wildcards added around it.
    ''' </summary>
    Friend Enum enuOperator
        opEquals = 0
        opLike = 1
    End Enum

#Region "Common Functions"

    ''' <summary>
    ''' Escapes a string for use between single quotes in SQL text by doubling every apostrophe, so
    ''' it's becomes it''s and the quote cannot end the literal early. Nearly every quoted value in
    ''' this module passes through here. The parameter is declared ByRef, but the function only
    ''' reads it and returns a new string.
    ''' </summary>
    Public Function SQLReplace(ByRef sString As String) As String
        SQLReplace = Replace(sString, "'", "''")
    End Function

    ''' <summary>
    ''' Overload for numbers. Double.ToString with no format follows the current culture, so under a
    ''' culture with a comma decimal separator 12,5 comes out as 12,5 and is turned into 12.5 here,
    ''' the form SQL text expects. Default ToString writes no group separators, so the single
    ''' Replace only touches the decimal separator.
    ''' </summary>
    Public Function SQLReplace(ByRef dDouble As Double) As String
        SQLReplace = Replace(dDouble.ToString, ",", ".")
    End Function
#End Region

#Region "Common Queries"
    ''' <summary>
    ''' Reduces a string to the characters that IsNumeric accepts one at a time, in practice the
    ''' digits, in their original order. For example, A-1010 yields 1010. QueryOrtID uses the result
    ''' to compare against the digits-only column PLZN, so postcodes entered with a country prefix
    ''' or spaces still match.
    ''' </summary>
    Friend Function GetNum(ByVal sString As String) As String
        Dim i As Integer
        Dim sTemp As String = ""

        ' Nothing gives the same -1 marker as an input without any digit, so a caller cannot tell
        ' the two cases apart from the result.
        If sString Is Nothing Then
            Return "-1"
        Else
            ' Tests each character separately, so non-digits are dropped without leaving a gap: 80
            ' 10 becomes 8010 and D-8010 also becomes 8010.
            For i = 0 To sString.Length - 1
                If IsNumeric(sString.Substring(i, 1)) Then
                    sTemp = sTemp & sString.Substring(i, 1)
                End If
            Next i

            ' An empty result falls back to -1 rather than an empty string, so the comparison
            ' built from it never turns into PLZN = '' and instead simply finds no postcode.
            If sTemp.Length > 0 Then
                Return sTemp
            Else
                Return "-1"
            End If
        End If
    End Function

    ''' <summary>
    ''' Works like GetNum, but also keeps the four LIKE wildcards *, %, ? and _. A postcode pattern
    ''' typed by the user therefore survives the digit filtering: D-80* becomes 80*, and 1_1_ stays
    ''' 1_1_. Nothing, or input with neither digits nor wildcards, gives -1.
    ''' </summary>
    Friend Function GetNumLike(ByVal sString As String) As String
        Dim i As Integer
        Dim sTemp As String = ""

        If sString Is Nothing Then
            Return "-1"
        Else
            For i = 0 To sString.Length - 1
                ' Digits are tested first. The ElseIf branch keeps both the asterisk/question-mark
                ' and the percent/underscore wildcard styles unchanged, so whichever style the
                ' database understands reaches it as typed.
                If IsNumeric(sString.Substring(i, 1)) Then
                    sTemp = sTemp & sString.Substring(i, 1)
                ElseIf sString.Substring(i, 1) = "*" Or sString.Substring(i, 1) = "%" Or sString.Substring(i, 1) = "?" Or sString.Substring(i, 1) = "_" Then
                    sTemp = sTemp & sString.Substring(i, 1)
                End If
            Next i

            ' Returns -1 when nothing was kept, so the pattern PLZN LIKE '-1' matches no normal
            ' postcode instead of matching everything.
            If sTemp.Length > 0 Then
                Return sTemp
            Else
                Return "-1"
            End If
        End If
    End Function
#End Region

#Region "Package Adressverwaltung"
#Region "GemeinsameVariablen"
#End Region

#Region "gemeinsameFunktionen"
    ''' <summary>
    ''' Connection to the address database. It is shared by every address query and by the link and
    ''' update functions further down. dbOpenAdress creates it on first use and reuses the same
    ''' object afterwards.
    ''' </summary>
    Public dbAdressen As clsConnDB
    ''' <summary>
    ''' Result set shared by QueryAdressen, QueryAdressenWhere and QueryAdressenVerteilerWhere. Each
    ''' of these calls replaces the contents, so a caller has to read the rows before another of
    ''' them runs.
    ''' </summary>
    Public rsAdressen As clsConnRS
    ''' <summary>
    ''' Holds at most six AdrNrGes values from QueryAdressenTop6. It is kept apart from rsAdressen,
    ''' so reading it does not disturb a loaded address list.
    ''' </summary>
    Public rsAdressenTop6 As clsConnRS
    ''' <summary>
    ''' Filled by QueryOrtID with the OrtID values matching a place search, ordered by OrtID.
    ''' </summary>
    Public rsOrtId As clsConnRS
    ''' <summary>
    ''' Filled by QuerySelektID with the SelektId values matching a selection text within one
    ''' SelektIndex.
    ''' </summary>
    Public rsSelektId As clsConnRS
    Public rsVerteilerID As clsConnRS
    ''' <summary>
    ''' Shared by QueryBenutzerfeld and QueryBenutzerfeldTop, so calling one replaces what the other
    ''' loaded.
    ''' </summary>
    Public rsBenutzerfeld As clsConnRS
    Public rsDebitNrs As clsConnRS
    ''' <summary>
    ''' One row with DebitKreditNrMax and AdrNrGesMax from QueryDebitKreditNrMax. The function
    ''' recreates this object on every call.
    ''' </summary>
    Public rsDebitKreditNrMax As clsConnRS
    ''' <summary>
    ''' Rows from QueryDebitKreditNr. An empty set means the number is not yet used for the
    ''' requested address kind.
    ''' </summary>
    Public rsDebitKreditNr As clsConnRS
    Public rsKreditNrs As clsConnRS
    Public rsAdressRabatt As clsConnRS
    Public rsRabattGruppen As clsConnRS
    Public rsKonditIndex As clsConnRS
    Public rsKonditValues As clsConnRS
    Public rsZahlungsKonditionen As clsConnRS
    ''' <summary>
    ''' Either a single COUNT value or at most one RabattKey, depending on the bCount flag passed to
    ''' QueryNachlässeCount.
    ''' </summary>
    Public rsNachlässeCount As clsConnRS
    Public rsSonderpreiseCount As clsConnRS
    Public rsAdressenCount As clsConnRS
    ''' <summary>
    ''' Links in which a given address is the child, loaded by QueryVerknüpfungenParent.
    ''' </summary>
    Public rsParent As clsConnRS
    ''' <summary>
    ''' Links in which a given address is the parent, loaded by QueryVerknüpfungenChild.
    ''' </summary>
    Public rsChild As clsConnRS
    Public rsVerknüpfungsBemerkungen As clsConnRS
    Public rsRechnungsAdresseChilds As clsConnRS

    ''' <summary>
    ''' Opens the address database at sDbPath into dbAdressen, keeping an existing connection object
    ''' instead of replacing it. Recordsets already bound to dbAdressen therefore still point at the
    ''' same object after a reopen. OpenDatabase reports failure through nTemp. An exception is
    ''' caught as well, so both failure paths end as a logged error and a False result.
    ''' </summary>
    Public Function dbOpenAdress(ByVal sDbPath As String) As Boolean
        Dim nTemp As Short

        Try
            If dbAdressen Is Nothing Then dbAdressen = New clsConnDB
            dbAdressen.OpenDatabase(sDbPath, nTemp)

            ' nTemp is a Short evaluated as a Boolean: 0 means success and any other value means
            ' OpenDatabase reported an error. Every function in this module that passes nTemp to
            ' OpenDatabase or SQL tests it this way.
            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Öffnen der Adressdatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                dbOpenAdress = False
                Exit Function
            End If

            dbOpenAdress = True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Öffnen der Adressdatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            dbOpenAdress = False
        End Try
    End Function

    ''' <summary>
    ''' Loads AdrNrGes, AdrNrA and AdrNrN of every address into rsAdressen, sorted by the chosen
    ''' column and direction. The Ort and PLZ sorts join adrOrte through the Ort id, and the Selekt
    ''' sorts join adrSelekts through Selekt1 or Selekt2. Addresses with no matching row in the
    ''' joined table therefore drop out of those sorted lists.
    ''' </summary>
    Public Function QueryAdressen(ByVal nSortBy As enuSortBy, nSortOrder As enuSortOrder) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short
        Dim sTemp As String = ""

        Try
            ' Any value other than Ascending gives descending order, so an unexpected enum value
            ' sorts descending rather than failing.
            If nSortOrder = enuSortOrder.Ascending Then
                sTemp = "asc"
            Else
                sTemp = "desc"
            End If

            ' The recordset object is created once and then reused across calls.
            If rsAdressen Is Nothing Then rsAdressen = New clsConnRS
            ' Database is reassigned on every call, so the query always runs against the current
            ' dbAdressen object even though the recordset object is reused.
            rsAdressen.Database = dbAdressen

            ' Keine and Adresskürzel share the AdrNrGes sort. A value without a Case here leaves
            ' sSQL as the empty string it was initialised with.
            Select Case nSortBy
                Case enuSortBy.Keine, enuSortBy.Adresskürzel
                    sSQL = "SELECT AdrNrGes, AdrNrA, AdrNrN FROM adrAdressen ORDER BY AdrNrGes " & sTemp
                Case enuSortBy.Debitornummer
                    sSQL = "SELECT AdrNrGes, AdrNrA, AdrNrN FROM adrAdressen ORDER BY DebitKreditNr " & sTemp
                Case enuSortBy.Ort
                    sSQL = "SELECT AdrNrGes, AdrNrA, AdrNrN FROM adrAdressen, adrOrte WHERE adrAdressen.Ort = adrOrte.OrtId " & _
                    "ORDER BY adrOrte.Ort " & sTemp
                Case enuSortBy.PLZ
                    sSQL = "SELECT AdrNrGes, AdrNrA, AdrNrN FROM adrAdressen, adrOrte WHERE adrAdressen.Ort = adrOrte.OrtId " & _
                    "ORDER BY adrOrte.PLZ " & sTemp
                Case enuSortBy.Selekt1
                    sSQL = "SELECT AdrNrGes, AdrNrA, AdrNrN FROM adrAdressen, adrSelekts WHERE adrAdressen.Selekt1 = " & _
                        "adrSelekts.SelektId ORDER BY adrSelekts.Selekt " & sTemp
                Case enuSortBy.Selekt2
                    sSQL = "SELECT AdrNrGes, AdrNrA, AdrNrN FROM adrAdressen, adrSelekts WHERE adrAdressen.Selekt2 = " & _
                        "adrSelekts.SelektId ORDER BY adrSelekts.Selekt " & sTemp
            End Select

            ' The second argument is a label string for this query. The outcome comes back through
            ' nTemp and is checked right below.
            rsAdressen.SQL(sSQL, "GetAdressen", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen aller Adresskürzel!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryAdressen = False
                Exit Function
            End If

            QueryAdressen = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen aller Adresskürzel!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryAdressen = False
        End Try
    End Function

    ''' <summary>
    ''' Fills rsAdressen with address numbers, the debitor/creditor number, both Selekt texts and
    ''' PLZ and Ort, filtered by a WHERE clause and sorted by an ORDER BY clause that the caller
    ''' builds. The two derived tables turn the Selekt1 and Selekt2 ids of each address into their
    ''' text and are joined back on AdrNrGes. An address appears only when both Selekt ids and its
    ''' Ort id resolve.
    ''' </summary>
    Public Function QueryAdressenWhere(ByVal sWhere As String, ByVal sOrderBy As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            If rsAdressen Is Nothing Then rsAdressen = New clsConnRS
            rsAdressen.Database = dbAdressen

            ' When sWhere is given, it must begin with WHERE and end with a space, because the
            ' fixed join conditions follow directly and start with AND. An empty sWhere is
            ' replaced by WHERE 1 = 1 for the same reason. sOrderBy must carry its own ORDER BY
            ' keyword. For example, sWhere = "WHERE adr.AdrNrA LIKE 'M%' " yields ... WHERE
            ' adr.AdrNrA LIKE 'M%' AND adr.AdrNrGes = selekt1.AdrNrGes ...
            sSQL = "SELECT adr.AdrNrGes as AdrNrGes, adr.AdrNrA as AdrNrA, adr.AdrNrN as AdrNrN, adr.DebitKreditNr as DebitKreditNr, " & _
                "selekt1.Selekt as Selekt1, selekt2.Selekt as Selekt2, adrOrte.PLZ as PLZ, adrOrte.Ort as Ort " & _
                "FROM adrAdressen adr, adrOrte, " & _
                "(SELECT adrAdressen.AdrNrGes, adrSelekts.selekt FROM adrAdressen, adrSelekts WHERE adrAdressen.Selekt1 = adrSelekts.SelektId) selekt1, " & _
                "(SELECT adrAdressen.AdrNrGes, adrSelekts.selekt FROM adrAdressen, adrSelekts WHERE adrAdressen.Selekt2 = adrSelekts.SelektId) selekt2 " & _
                "" & If(sWhere = "", "WHERE 1 = 1 ", sWhere) & _
                "AND adr.AdrNrGes = selekt1.AdrNrGes And adr.AdrNrGes = selekt2.AdrNrGes " & _
                "AND adr.Ort = adrOrte.OrtId " & _
                "" & sOrderBy

            rsAdressen.SQL(sSQL, "GetAdressenWhere", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Adresskürzel!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryAdressenWhere = False
                Exit Function
            End If

            QueryAdressenWhere = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Adresskürzel!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryAdressenWhere = False
        End Try
    End Function
    ''' <summary>
    ''' Returns the same columns as QueryAdressenWhere, but only for addresses that have a row in
    ''' adrAdressVerteiler, and writes them into the same shared rsAdressen. The join has no
    ''' DISTINCT, so an address listed in several distribution rows appears once for each matching
    ''' row.
    ''' </summary>
    Friend Function QueryAdressenVerteilerWhere(ByVal sWhere As String, ByVal sOrderBy As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            If rsAdressen Is Nothing Then rsAdressen = New clsConnRS
            rsAdressen.Database = dbAdressen

            ' Here the WHERE keyword is fixed and the last fixed condition ends with a space.
            ' sWhere must therefore begin with AND and end with a space before sOrderBy, for
            ' example "AND vert.VerteilerID = 3 ". An empty sWhere adds no filter at all.
            sSQL = "SELECT adr.AdrNrGes as AdrNrGes, adr.AdrNrA as AdrNrA, adr.AdrNrN as AdrNrN, adr.DebitKreditNr as DebitKreditNr, " & _
                "selekt1.Selekt as Selekt1, selekt2.Selekt as Selekt2, adrOrte.PLZ as PLZ, adrOrte.Ort as Ort " & _
                "FROM adrAdressen adr, adrOrte, adrAdressVerteiler vert, " & _
                "(SELECT adrAdressen.AdrNrGes, adrSelekts.selekt FROM adrAdressen, adrSelekts WHERE adrAdressen.Selekt1 = adrSelekts.SelektId) selekt1, " & _
                "(SELECT adrAdressen.AdrNrGes, adrSelekts.selekt FROM adrAdressen, adrSelekts WHERE adrAdressen.Selekt2 = adrSelekts.SelektId) selekt2 " & _
                "WHERE adr.AdrNrGes = vert.AdrNrGes AND adr.AdrNrGes = selekt1.AdrNrGes And adr.AdrNrGes = selekt2.AdrNrGes " & _
                "AND adr.Ort = adrOrte.OrtId " & _
                "" & sWhere & sOrderBy


            rsAdressen.SQL(sSQL, "GetAdressenVerteilerWhere", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Adressen zu den Auswahlkriterien!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryAdressenVerteilerWhere = False
                Exit Function
            End If

            QueryAdressenVerteilerWhere = True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Abfragen der Adressen zu den Auswahlkriterien!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryAdressenVerteilerWhere = False
        End Try
    End Function

    ''' <summary>
    ''' Fetches at most six AdrNrGes values into its own recordset. There is no ORDER BY, so which
    ''' six rows come back is left to the database.
    ''' </summary>
    Public Function QueryAdressenTop6() As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            If rsAdressenTop6 Is Nothing Then rsAdressenTop6 = New clsConnRS
            rsAdressenTop6.Database = dbAdressen

            sSQL = "SELECT TOP 6 AdrNrGes FROM adrAdressen "

            rsAdressenTop6.SQL(sSQL, "GetAdressenTop6", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der TOP 6 Adresskürzel!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryAdressenTop6 = False
                Exit Function
            End If

            QueryAdressenTop6 = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der TOP 6 Adresskürzel!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryAdressenTop6 = False
        End Try
    End Function

    ''' <summary>
    ''' Looks up OrtID values in adrOrte for a combination of country, postcode and place name of
    ''' one OrtTyp, and writes the matches, ordered by OrtID, into rsOrtId. Empty criteria are
    ''' skipped, and each non-empty one adds one condition. The postcode is always compared against
    ''' the digits-only column PLZN after GetNum or GetNumLike, so 1010 and A-1010 search the same
    ''' way.
    ''' </summary>
    Public Function QueryOrtID(ByVal sLand As String, ByVal sPLZ As String, ByVal sOrt As String, ByVal nType As enuTyp, ByVal nOperator As enuOperator, ByVal bExact As Boolean) As Boolean
        Dim sSQL As String = ""
        Dim sTemp As String = ""
        Dim sFirst As String = ""
        Dim nTemp As Short

        Try
            If rsOrtId Is Nothing Then rsOrtId = New clsConnRS
            rsOrtId.Database = dbAdressen

            ' The base statement has no WHERE. Each criterion below adds its own connecting
            ' keyword.
            sSQL = "SELECT OrtID  FROM adrOrte "

            Select Case nOperator
                Case enuOperator.opEquals
                    If sLand <> "" Then
                        ' sFirst is recomputed for each criterion from whether sTemp is still
                        ' empty. The first criterion present therefore opens the clause, whichever
                        ' one it is. With only sOrt given, the result is WHERE Ort = '...'. With
                        ' sLand and sOrt it is WHERE Land = '...' AND Ort = '...'.
                        sFirst = IIf(sTemp.Length = 0, "WHERE ", "AND ").ToString
                        sTemp = sTemp & sFirst & "Land = '" & SQLReplace(sLand) & "' "
                    End If
                    If sPLZ <> "" Then
                        sFirst = IIf(sTemp.Length = 0, "WHERE ", "AND ").ToString
                        sTemp = sTemp & sFirst & "PLZN = '" & GetNum(sPLZ) & "' "
                    End If
                    If sOrt <> "" Then
                        sFirst = IIf(sTemp.Length = 0, "WHERE ", "AND ").ToString
                        sTemp = sTemp & sFirst & "Ort = '" & SQLReplace(sOrt) & "' "
                    End If
                ' With bExact, the input is the full LIKE pattern, so wildcards typed by the user
                ' take effect. Without it, Land and Ort are wrapped in % for a contains search.
                ' The postcode gets only a trailing %, a prefix search, so 80 finds 8010 but not
                ' 1080.
                Case enuOperator.opLike
                    If sLand <> "" Then
                        sFirst = IIf(sTemp.Length = 0, "WHERE ", "AND ").ToString
                        If bExact Then
                            sTemp = sTemp & sFirst & "Land LIKE '" & SQLReplace(sLand) & "' "
                        Else
                            sTemp = sTemp & sFirst & "Land LIKE '%" & SQLReplace(sLand) & "%' "
                        End If
                    End If
                    If sPLZ <> "" Then
                        sFirst = IIf(sTemp.Length = 0, "WHERE ", "AND ").ToString
                        If bExact Then
                            ' GetNumLike keeps wildcards in the postcode, so an exact pattern such
                            ' as 10_0 survives the digit filtering and reaches the LIKE unchanged.
                            sTemp = sTemp & sFirst & "PLZN LIKE '" & GetNumLike(sPLZ) & "' "
                        Else
                            ' GetNum returns -1 for a postcode with no digits, and the prefix
                            ' search then becomes PLZN LIKE '-1%'.
                            sTemp = sTemp & sFirst & "PLZN LIKE '" & GetNum(sPLZ) & "%' "
                        End If
                    End If
                    If sOrt <> "" Then
                        sFirst = IIf(sTemp.Length = 0, "WHERE ", "AND ").ToString
                        If bExact Then
                            sTemp = sTemp & sFirst & "Ort LIKE '" & SQLReplace(sOrt) & "' "
                        Else
                            sTemp = sTemp & sFirst & "Ort LIKE '%" & SQLReplace(sOrt) & "%' "
                        End If
                    End If
            End Select
            ' The OrtTyp condition is appended with AND, so it relies on at least one of the three
            ' criteria having opened the WHERE clause. CInt writes the enum's numeric value into
            ' the SQL text, so the OrtTyp column is compared as a number.
            sSQL = sSQL & sTemp & "AND OrtTyp = " & CInt(nType).ToString & " ORDER BY OrtID "

            rsOrtId.SQL(sSQL, "GetOrtID", nTemp)

            If nTemp Then
                ' The message shows the raw PLZ and place name as entered, not the filtered
                ' digits.
                ErrorLog(Err.GetException, "Fehler beim Abfragen der ID zum Ort '" & sPLZ & " " & sOrt & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryOrtID = False
                Exit Function
            End If

            QueryOrtID = True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Abfragen der ID zum Ort '" & sPLZ & " " & sOrt & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryOrtID = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the SelektId values whose text matches sSelekt within the list numbered nSelektIndex,
    ''' and writes them, ordered by id, into rsSelektId. opEquals compares exactly. opLike uses
    ''' sSelekt as the whole pattern when bExact is set, or as a contains search wrapped in % when
    ''' it is not.
    ''' </summary>
    Public Function QuerySelektID(ByVal sSelekt As String, nSelektIndex As Integer, ByVal nOperator As enuOperator, ByVal bExact As Boolean) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            If rsSelektId Is Nothing Then rsSelektId = New clsConnRS
            rsSelektId.Database = dbAdressen

            sSQL = "SELECT SelektId  FROM adrSelekts "

            ' Both listed operators open the WHERE clause themselves, which is what lets the
            ' SelektIndex condition below be appended with AND.
            Select Case nOperator
                Case enuOperator.opEquals
                    sSQL = sSQL & "WHERE Selekt = '" & SQLReplace(sSelekt) & "' "
                Case enuOperator.opLike
                    If bExact Then
                        sSQL = sSQL & "WHERE Selekt LIKE '" & SQLReplace(sSelekt) & "' "
                    Else
                        sSQL = sSQL & "WHERE Selekt LIKE '%" & SQLReplace(sSelekt) & "%' "
                    End If
            End Select
            ' nSelektIndex is an Integer written with ToString, so it goes into the SQL unquoted
            ' as a numeric comparison.
            sSQL = sSQL & "AND SelektIndex = " & nSelektIndex.ToString & " ORDER BY SelektID "

            rsSelektId.SQL(sSQL, "GetSelektID", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der ID zum Selekt '" & sSelekt & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QuerySelektID = False
                Exit Function
            End If

            QuerySelektID = True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Abfragen der ID zum Selekt '" & sSelekt & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QuerySelektID = False
        End Try
    End Function

    ''' <summary>
    ''' Returns every VerteilerID whose name equals sVerteiler exactly, ordered by id. An empty
    ''' result means the name is free. More than one row means the name is used by several lists.
    ''' </summary>
    Public Function QueryVerteilerID(ByVal sVerteiler As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            If rsVerteilerID Is Nothing Then rsVerteilerID = New clsConnRS
            rsVerteilerID.Database = dbAdressen

            sSQL = "SELECT VerteilerID  FROM adrVerteiler WHERE Verteiler = '" & SQLReplace(sVerteiler) & "' ORDER BY VerteilerID "

            rsVerteilerID.SQL(sSQL, "GetVerteilerID", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der ID zum Verteiler '" & sVerteiler & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryVerteilerID = False
                Exit Function
            End If

            QueryVerteilerID = True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Abfragen der ID zum Verteiler '" & sVerteiler & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryVerteilerID = False
        End Try
    End Function

    ''' <summary>
    ''' Lists the distinct non-empty values of one adrAdressen column, sorted, into rsBenutzerfeld.
    ''' sBenutzerFeld is inserted unquoted as a column name in the select list, the WHERE clause and
    ''' the ORDER BY, so it has to be an existing column of adrAdressen. It also forms the query
    ''' label, so a column X gives the label GetX. NULL values fail the &lt;&gt; '' test under SQL
    ''' comparison rules, so they are left out too.
    ''' </summary>
    Public Function QueryBenutzerfeld(ByVal sBenutzerFeld As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            If rsBenutzerfeld Is Nothing Then rsBenutzerfeld = New clsConnRS
            rsBenutzerfeld.Database = dbAdressen

            sSQL = "SELECT DISTINCT " & sBenutzerFeld & " FROM adrAdressen WHERE " & sBenutzerFeld & " <> '' ORDER BY " & sBenutzerFeld

            rsBenutzerfeld.SQL(sSQL, "Get" & sBenutzerFeld, nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Einträge zum Benutzerfeld '" & sBenutzerFeld & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryBenutzerfeld = False
                Exit Function
            End If

            QueryBenutzerfeld = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Einträge zum Benutzerfeld '" & sBenutzerFeld & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryBenutzerfeld = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether sValue already occurs in the given column. At most one row comes back, so an
    ''' empty rsBenutzerfeld means the value does not exist yet. Only sValue is escaped; the column
    ''' name is inserted as in QueryBenutzerfeld. The recordset is shared, so this call replaces a
    ''' value list loaded by QueryBenutzerfeld.
    ''' </summary>
    Public Function QueryBenutzerfeldTop(ByVal sBenutzerFeld As String, ByVal sValue As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            If rsBenutzerfeld Is Nothing Then rsBenutzerfeld = New clsConnRS
            rsBenutzerfeld.Database = dbAdressen

            sSQL = "SELECT TOP 1 " & sBenutzerFeld & " FROM adrAdressen WHERE " & sBenutzerFeld & " = '" & SQLReplace(sValue) & "' "

            rsBenutzerfeld.SQL(sSQL, "Get" & sBenutzerFeld & "TOP", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen des Eintrags '" & sValue & "' zum Benutzerfeld '" & sBenutzerFeld & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryBenutzerfeldTop = False
                Exit Function
            End If

            QueryBenutzerfeldTop = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen des Eintrags '" & sValue & "' zum Benutzerfeld '" & sBenutzerFeld & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryBenutzerfeldTop = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether a debitor or creditor number is already taken. nAdrArt 0 also matches
    ''' AdressArt 3, while any other value matches only its own AdressArt. For example, nAdrArt 0
    ''' and 1234 give WHERE DebitKreditNr = 1234 AND (AdressArt = 0 OR AdressArt = 3), and nAdrArt 1
    ''' gives AND (AdressArt = 1).
    ''' </summary>
    Public Function QueryDebitKreditNr(ByVal sDebitKreditNr As String, ByVal nAdrArt As Integer) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short
        Dim sText As String = ""

        Try
            ' sText only feeds the error message. Values other than 0 and 1 leave it empty, and
            ' the query still runs.
            Select Case nAdrArt
                Case 0
                    sText = "Debitorennummer"
                Case 1
                    sText = "Kreditorennummer"
            End Select

            ' A new recordset object replaces the previous one on every call instead of being
            ' reused.
            rsDebitKreditNr = New clsConnRS
            rsDebitKreditNr.Database = dbAdressen

            ' The number goes into the SQL without quotes, so DebitKreditNr is compared as a
            ' number and sDebitKreditNr has to be a numeric literal. SQLReplace only doubles
            ' apostrophes and does not check this.
            sSQL = "SELECT DebitKreditNr FROM adrAdressen WHERE DebitKreditNr = " & SQLReplace(sDebitKreditNr) & " AND (AdressArt = " & nAdrArt
            If nAdrArt = 0 Then
                sSQL = sSQL & " OR AdressArt = 3) "
            Else
                sSQL = sSQL & ")"
            End If

            rsDebitKreditNr.SQL(sSQL, "GetDebitNr", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der " & sText & " '" & sDebitKreditNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryDebitKreditNr = False
                Exit Function
            End If

            QueryDebitKreditNr = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der " & sText & " '" & sDebitKreditNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryDebitKreditNr = False
        End Try
    End Function

    ''' <summary>
    ''' Reads, in a single row, the highest DebitKreditNr as DebitKreditNrMax and the highest
    ''' AdrNrGes as AdrNrGesMax for the address kinds chosen by nAdrArt. For nAdrArt 0 the set is
    ''' AdressArt 0, 2 and 3, one kind wider than the 0 and 3 used by QueryDebitKreditNr. Other
    ''' values cover only their own AdressArt. When no address matches, MAX still returns one row,
    ''' with NULL in both columns.
    ''' </summary>
    Public Function QueryDebitKreditNrMax(ByVal nAdrArt As Integer) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short
        Dim sText As String = ""

        Try
            Select Case nAdrArt
                Case 0
                    sText = "Debitorennummer"
                Case 1
                    sText = "Krediotrennummer"
            End Select

            rsDebitKreditNrMax = New clsConnRS
            rsDebitKreditNrMax.Database = dbAdressen

            ' The opening parenthesis is closed by one of the two branches below. Both branches
            ' are needed for the SQL to be valid.
            sSQL = "SELECT MAX(DebitKreditNr) as DebitKreditNrMax, MAX(AdrNrGes) as AdrNrGesMax FROM adrAdressen WHERE (AdressArt = " & nAdrArt.ToString
            If nAdrArt = 0 Then
                sSQL = sSQL & " OR AdressArt = 3 OR AdressArt = 2) "
            Else
                sSQL = sSQL & ")"
            End If

            rsDebitKreditNrMax.SQL(sSQL, "GetDebitNrMax", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der maximalen " & sText & "!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryDebitKreditNrMax = False
                Exit Function
            End If

            QueryDebitKreditNrMax = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der maximalen " & sText & "!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryDebitKreditNrMax = False
        End Try
    End Function


    ''' <summary>
    ''' Counts all addresses. The single result row carries the total in the column Anzahl.
    ''' </summary>
    Public Function QueryAdressenCount() As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsAdressenCount = New clsConnRS
            rsAdressenCount.Database = dbAdressen

            sSQL = "SELECT COUNT(AdrNrGes) as Anzahl FROM adrAdressen "

            rsAdressenCount.SQL(sSQL, "GetAdressenCount", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Adressen'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryAdressenCount = False
                Exit Function
            End If

            QueryAdressenCount = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Adressen'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryAdressenCount = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the discount rows stored for one address (RabattKey, Katalog, RabattGruppe, Rabatt),
    ''' ordered by RabattKey, into a newly created rsAdressRabatt.
    ''' </summary>
    Public Function QueryAdressRabatt(ByVal sAdrNrGes As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsAdressRabatt = New clsConnRS
            rsAdressRabatt.Database = dbAdressen

            sSQL = "SELECT RabattKey, AdrNrGes, Katalog, RabattGruppe, Rabatt " & _
                "FROM adrRabatt WHERE AdrNrGes = '" & SQLReplace(sAdrNrGes) & "' ORDER BY RabattKey "

            rsAdressRabatt.SQL(sSQL, "GetAdressRabatt", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der adressbezogenen Nachlässe zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryAdressRabatt = False
                Exit Function
            End If

            QueryAdressRabatt = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der adressbezogenen Nachlässe zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryAdressRabatt = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the Konditionsnummer column of the address with the given AdrNrGes into a fresh
    ''' rsKonditIndex. An unknown address gives an empty recordset, not an error.
    ''' </summary>
    Public Function QueryKonditIndex(ByVal sAdrNrGes As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsKonditIndex = New clsConnRS
            rsKonditIndex.Database = dbAdressen

            sSQL = "SELECT Konditionsnummer FROM adrAdressen WHERE AdrNrGes = '" & SQLReplace(sAdrNrGes) & "' "

            rsKonditIndex.SQL(sSQL, "GetKonditIndex", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Zahlungskondition zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryKonditIndex = False
                Exit Function
            End If

            QueryKonditIndex = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Zahlungskondition zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryKonditIndex = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the rows of adrKonditionen whose KonditionsNr equals nKonditIndex: discount rate,
    ''' discount days, net days, discount kind and text. The Integer is written unquoted with
    ''' ToString.
    ''' </summary>
    Public Function QueryKonditValues(ByVal nKonditIndex As Integer) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsKonditValues = New clsConnRS
            rsKonditValues.Database = dbAdressen

            sSQL = "SELECT KonditionsNr, Skonto, SkontoTage, NettoTage, SkontoArt, SkontoText " & _
                "FROM adrKonditionen " & _
                "WHERE KonditionsNr = " & nKonditIndex.ToString & " " & _
                "ORDER BY KonditionsNr"

            rsKonditValues.SQL(sSQL, "GetKonditValues", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der adressbezogenen Zahlungskonditionen zur Konditionsnummer '" & nKonditIndex.ToString & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryKonditValues = False
                Exit Function
            End If

            QueryKonditValues = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der adressbezogenen Zahlungskonditionen zur Konditionsnummer '" & nKonditIndex.ToString & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryKonditValues = False
        End Try
    End Function

    ''' <summary>
    ''' Loads every row of adrKonditionen, sorted by KondNr, into a fresh rsZahlungsKonditionen.
    ''' There is no filter, so the whole table is read.
    ''' </summary>
    Public Function QueryZahlungsKonditionen() As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsZahlungsKonditionen = New clsConnRS
            rsZahlungsKonditionen.Database = dbAdressen

            sSQL = "SELECT KondNr, Skonto, SkontoTage, NettoTage, SkontoArt, SkontoText " & _
                "FROM adrKonditionen ORDER BY KondNr"

            rsZahlungsKonditionen.SQL(sSQL, "GetZahlungsKonditionen", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Zahlungskonditionen!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryZahlungsKonditionen = False
                Exit Function
            End If

            QueryZahlungsKonditionen = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Zahlungskonditionen!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryZahlungsKonditionen = False
        End Try
    End Function

    ''' <summary>
    ''' Lists the discount groups in RabTab whose RabGr begins with sKatBereich, sorted by RabGr.
    ''' Unlike the other functions in this region it binds to dbArtikel, so dbOpenArtikel has to
    ''' have succeeded first. An empty sKatBereich makes the pattern '%', which returns every group.
    ''' </summary>
    Public Function QueryRabattGruppen(ByVal sKatBereich As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsRabattGruppen = New clsConnRS
            rsRabattGruppen.Database = dbArtikel

            sSQL = "SELECT RabGr, RabBesch, RabWert FROM RabTab WHERE RabGr like '" & _
                SQLReplace(sKatBereich) & "%' ORDER BY RabGr"

            rsRabattGruppen.SQL(sSQL, "GetRabattGruppen", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Rabattgruppen zum Katalog '" & sKatBereich & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryRabattGruppen = False
                Exit Function
            End If

            QueryRabattGruppen = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Rabattgruppen zum Katalog '" & sKatBereich & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryRabattGruppen = False
        End Try
    End Function

    ''' <summary>
    ''' With bCount set, it returns one COUNT value for the address. Otherwise it returns at most
    ''' one RabattKey, which only tells whether any discount exists, and is cheaper for that
    ''' question. The COUNT column has no alias, so a caller has to read it by position.
    ''' </summary>
    Public Function QueryNachlässeCount(ByVal sAdrNrGes As String, ByVal bCount As Boolean) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsNachlässeCount = New clsConnRS
            rsNachlässeCount.Database = dbAdressen

            If bCount Then
                sSQL = "SELECT COUNT(RabattKey) FROM adrRabatte WHERE AdrNrGes = '" & SQLReplace(sAdrNrGes) & "' "
            Else
                sSQL = "SELECT TOP 1 RabattKey FROM adrRabatte WHERE AdrNrGes = '" & SQLReplace(sAdrNrGes) & "' "
            End If

            rsNachlässeCount.SQL(sSQL, "GetNachlaesseCount", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Nachlässe zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryNachlässeCount = False
                Exit Function
            End If

            QueryNachlässeCount = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Nachlässe zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryNachlässeCount = False
        End Try
    End Function

    ''' <summary>
    ''' Same two modes as QueryNachlässeCount, for special prices: a COUNT when bCount is set,
    ''' otherwise at most one SonderPreisKey as an existence check. Here too the COUNT column has no
    ''' alias.
    ''' </summary>
    Public Function QuerySonderpreiseCount(ByVal sAdrNrGes As String, ByVal bCount As Boolean) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsSonderpreiseCount = New clsConnRS
            rsSonderpreiseCount.Database = dbAdressen

            If bCount Then
                sSQL = "SELECT COUNT(SonderPreisKey) FROM adrSonderPreise WHERE AdrNrGes = '" & SQLReplace(sAdrNrGes) & "' "
            Else
                sSQL = "SELECT TOP 1 SonderPreisKey FROM adrSonderPreise WHERE AdrNrGes = '" & SQLReplace(sAdrNrGes) & "' "
            End If

            rsSonderpreiseCount.SQL(sSQL, "GetSonderpreiseCount", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Sonderpreise zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QuerySonderpreiseCount = False
                Exit Function
            End If

            QuerySonderpreiseCount = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Sonderpreise zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QuerySonderpreiseCount = False
        End Try
    End Function

    ''' <summary>
    ''' Stores a link between two addresses in its own transaction. The key is the parent's AdrNrGes
    ''' followed directly by the child's, so parent A1 and child B2 give the key A1B2.
    ''' UpdateVerknüpfung and DeleteVerknüpfung rebuild the key the same way, so all three have to
    ''' keep this concatenation in step. Any exception from building the SQL, ExecuteSQL or the
    ''' commit rolls the transaction back and returns False.
    ''' </summary>
    Public Function InsertVerknüpfung(ByVal sAdrNrGesParent As String, ByVal sAdrNrGesChild As String, ByVal sBemerkung As String) As Boolean
        Dim sSQL As String = ""

        Try
            ' The transaction is opened first, so a failure while building the string or executing
            ' it is covered by the RollBack in the Catch block.
            dbAdressen.Begintrans()

            sSQL = "INSERT INTO adrVerknuepfungen " & _
                "(VerknuepfungsKey, Parent, Child, Bemerkung) VALUES('" & _
                SQLReplace(sAdrNrGesParent & sAdrNrGesChild) & "','" & _
                SQLReplace(sAdrNrGesParent) & "','" & _
                SQLReplace(sAdrNrGesChild) & "','" & _
                SQLReplace(sBemerkung) & "')"

            dbAdressen.ExecuteSQL(sSQL)
            dbAdressen.CommitTrans()
            InsertVerknüpfung = True
        Catch ex As Exception
            dbAdressen.RollBack()
            ErrorLog(ex, "Die Verknüpfung von der Adresse '" & sAdrNrGesParent & "' zur Adresse '" & sAdrNrGesChild & "' konnte nicht gespeichert werden!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            InsertVerknüpfung = False
        End Try
    End Function

    ''' <summary>
    ''' Changes only the Bemerkung of the link identified by the parent+child key, inside its own
    ''' transaction. Parent and child themselves cannot change here, because they make up the key.
    ''' </summary>
    Public Function UpdateVerknüpfung(ByVal sAdrNrGesParent As String, ByVal sAdrNrGesChild As String, ByVal sBemerkung As String) As Boolean
        Dim sSQL As String = ""

        Try
            dbAdressen.Begintrans()

            sSQL = "UPDATE adrVerknuepfungen SET Bemerkung = '" & SQLReplace(sBemerkung) & _
                "' WHERE VerknuepfungsKey = '" & SQLReplace(sAdrNrGesParent & sAdrNrGesChild) & "' "

            dbAdressen.ExecuteSQL(sSQL)
            dbAdressen.CommitTrans()
            UpdateVerknüpfung = True
        Catch ex As Exception
            dbAdressen.RollBack()
            ErrorLog(ex, "Die Verknüpfung von der Adresse '" & sAdrNrGesParent & "' zur Adresse '" & sAdrNrGesChild & "' konnte nicht aktualisiert werden!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            UpdateVerknüpfung = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the link with the parent+child key inside its own transaction. The order of the
    ''' arguments matters: DeleteVerknüpfung(B, A) builds the key BA and does not remove a link
    ''' stored from A to B.
    ''' </summary>
    Public Function DeleteVerknüpfung(ByVal sAdrNrGesParent As String, ByVal sAdrNrGesChild As String) As Boolean
        Dim sSQL As String = ""

        Try
            dbAdressen.Begintrans()

            sSQL = "DELETE FROM adrVerknuepfungen WHERE VerknuepfungsKey = '" & SQLReplace(sAdrNrGesParent & sAdrNrGesChild) & "' "

            dbAdressen.ExecuteSQL(sSQL)
            dbAdressen.CommitTrans()
            DeleteVerknüpfung = True
        Catch ex As Exception
            dbAdressen.RollBack()
            ErrorLog(ex, "Fehler beim Löschen der Verknüpfung von der Adresse '" & sAdrNrGesParent & "' zur Adresse '" & sAdrNrGesChild & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            DeleteVerknüpfung = False
        End Try
    End Function

    ''' <summary>
    ''' Loads every link in which sAdrNrGes is the child, meaning its parents, with key and remark,
    ''' ordered by Parent, into a fresh rsParent.
    ''' </summary>
    Public Function QueryVerknüpfungenParent(ByVal sAdrNrGes As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsParent = New clsConnRS
            rsParent.Database = dbAdressen

            sSQL = "SELECT VerknuepfungsKey, Parent, Bemerkung FROM adrVerknuepfungen " & _
                "WHERE Child = '" & SQLReplace(sAdrNrGes) & "' ORDER BY Parent"

            rsParent.SQL(sSQL, "GetParent", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der übergeordneten Verknüpfungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryVerknüpfungenParent = False
                Exit Function
            End If

            QueryVerknüpfungenParent = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der übergeordneten Verknüpfungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryVerknüpfungenParent = False
        End Try
    End Function

    ''' <summary>
    ''' Mirror of QueryVerknüpfungenParent: loads every link in which sAdrNrGes is the parent,
    ''' meaning its children, ordered by Child, into rsChild.
    ''' </summary>
    Public Function QueryVerknüpfungenChild(ByVal sAdrNrGes As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsChild = New clsConnRS
            rsChild.Database = dbAdressen

            sSQL = "SELECT VerknuepfungsKey, Child, Bemerkung FROM adrVerknuepfungen " & _
                "WHERE Parent = '" & SQLReplace(sAdrNrGes) & "' ORDER BY Child"

            rsChild.SQL(sSQL, "GetChild", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der untergeordneten Verknüpfungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryVerknüpfungenChild = False
                Exit Function
            End If

            QueryVerknüpfungenChild = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der untergeordneten Verknüpfungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryVerknüpfungenChild = False
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as QueryVerknüpfungenParent, but only for links whose Bemerkung is exactly the
    ''' text Rechnungsadresse. The remark text therefore acts as the link type, and a remark spelled
    ''' differently is not found.
    ''' </summary>
    Public Function QueryRechnungsadresseChilds(ByVal sAdrNrGes As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsRechnungsAdresseChilds = New clsConnRS
            rsRechnungsAdresseChilds.Database = dbAdressen

            sSQL = "SELECT VerknuepfungsKey, Parent, Bemerkung FROM adrVerknuepfungen " & _
                "WHERE Child = '" & SQLReplace(sAdrNrGes) & "' AND Bemerkung = 'Rechnungsadresse' ORDER BY Parent"

            rsRechnungsAdresseChilds.SQL(sSQL, "GetRechnungsadresseChilds", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Adressen zur Rechnungsadresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryRechnungsadresseChilds = False
                Exit Function
            End If

            QueryRechnungsadresseChilds = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Adressen zur Rechnungsadresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryRechnungsadresseChilds = False
        End Try
    End Function

    ''' <summary>
    ''' Lists each distinct remark used on links, sorted. The parentheses around Bemerkung are only
    ''' grouping; DISTINCT applies to the row, which here is that one column. NULL remarks, if any,
    ''' come back as a row of their own.
    ''' </summary>
    Public Function QueryVerknüpfungsBemerkungen() As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsVerknüpfungsBemerkungen = New clsConnRS
            rsVerknüpfungsBemerkungen.Database = dbAdressen

            sSQL = "SELECT DISTINCT(Bemerkung) FROM adrVerknuepfungen ORDER BY Bemerkung"

            rsVerknüpfungsBemerkungen.SQL(sSQL, "rsVerknüpfungsBemerkungen", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Bemerkungen zu den Verknüpfungen!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryVerknüpfungsBemerkungen = False
                Exit Function
            End If

            QueryVerknüpfungsBemerkungen = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Bemerkungen zu den Verknüpfungen!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryVerknüpfungsBemerkungen = False
        End Try
    End Function
#End Region

#End Region

#Region "Package Artikelverwaltung"
#Region "GemeinsameVariablen"
#End Region

#Region "gemeinsameFunktionen"
    ''' <summary>
    ''' Connection to the article database, used by QueryRabattGruppen and opened by dbOpenArtikel.
    ''' </summary>
    Public dbArtikel As clsConnDB
    ''' <summary>
    ''' Result set read by QueryArtikelRabatt.
    ''' </summary>
    Public rsArtikelRabatt As clsConnRS

    ''' <summary>
    ''' Opens the article database. Unlike the other open functions it always creates a new
    ''' clsConnDB and replaces any previous dbArtikel object instead of reusing it. Recordsets bound
    ''' afterwards by QueryRabattGruppen use the new object.
    ''' </summary>
    Public Function dbOpenArtikel(ByVal sDbName As String) As Boolean
        Dim nTemp As Short

        Try
            dbArtikel = New clsConnDB
            dbArtikel.OpenDatabase(sDbName, nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Öffnen der Artikeldatenbank '" & sDbName & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                dbOpenArtikel = False
                Exit Function
            End If

            dbOpenArtikel = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Öffnen der Artikeldatenbank '" & sDbName & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            dbOpenArtikel = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the RabTab rows of exactly one discount group into rsArtikelRabatt. This function
    ''' neither creates that recordset nor sets its Database, so it has to exist already and be
    ''' bound to the article database.
    ''' </summary>
    Public Function QueryArtikelRabatt(ByVal sRabGr As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            sSQL = "SELECT rabGr, rabBesch, RabWert FROM RabTab " & _
                      "WHERE RabGr = '" & _
                      SQLReplace(sRabGr) & _
                      "' ORDER BY rabGr "

            rsArtikelRabatt.SQL(sSQL, "GetArtikelRabatt", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der artikelbezogenen Nachlässe zur Rabattgruppe '" & sRabGr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryArtikelRabatt = False
                Exit Function
            End If

            QueryArtikelRabatt = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der artikelbezogenen Nachlässe zur Rabattgruppe '" & sRabGr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryArtikelRabatt = False
        End Try
    End Function
#End Region
#End Region

#Region "Package Journal"
#Region "GemeinsameVariablen"
    ''' <summary>
    ''' Connection to the journal database. The invoice and offer queries below bind their
    ''' recordsets to it.
    ''' </summary>
    Public dbJournal As clsConnDB
#End Region
#Region "gemeinsameFunktionen"
    Public rsRechnungen As clsConnRS
    Public rsRechnungenUnbezahlt As clsConnRS
    Public rsRechnungenCount As clsConnRS
    Public rsRechProjCount As clsConnRS
    Public rsAngebote As clsConnRS
    Public rsAngeboteCount As clsConnRS

    ''' <summary>
    ''' Opens the journal database and reuses an existing dbJournal object, so recordsets bound
    ''' earlier keep pointing at the same connection object.
    ''' </summary>
    Public Function dbOpenJournal(ByVal sDbPath As String) As Boolean
        Dim nTemp As Short

        Try
            If dbJournal Is Nothing Then dbJournal = New clsConnDB
            dbJournal.OpenDatabase(sDbPath, nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Öffnen der Journaldatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                dbOpenJournal = False
                Exit Function
            End If

            dbOpenJournal = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Öffnen der Journaldatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            dbOpenJournal = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the most recent lCount invoices of one address from Rechnung, newest ErstDat first,
    ''' with RechNr breaking ties. Invoices without ErstDat are left out. The address is matched
    ''' through the column AdrKuerz.
    ''' </summary>
    Public Function QueryRechnungen(ByVal sAdrNrGes As String, ByVal lCount As Long, bNeuesRechnungsJournal As Boolean) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            If rsRechnungen Is Nothing Then rsRechnungen = New clsConnRS
            rsRechnungen.Database = dbJournal

            ' lCount becomes the literal TOP value, so the number of rows is decided entirely by
            ' the caller.
            sSQL = "SELECT TOP " & lCount.ToString & " " & _
                "RechNr, ProjNr, Betreff, ZahlungStatus, BruttoWert, ZahlBetr, RestBetrag, MahnDat1, MahnDat2, MahnDat3, MahnDat4, ErstDat "

            ' The leading comma continues the column list, which is why FROM is appended only
            ' afterwards. Passing True against a Rechnung table without a Mahnstatus column makes
            ' the query fail and the function return False.
            If bNeuesRechnungsJournal Then
                sSQL &= ", Mahnstatus "
            End If

            sSQL &= "FROM Rechnung WHERE AdrKuerz = '" & SQLReplace(sAdrNrGes) & "' AND ErstDat IS NOT NULL ORDER BY ErstDat DESC, RechNr"

            rsRechnungen.SQL(sSQL, "GetRechnungen", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Rechnungsdaten zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryRechnungen = False
                Exit Function
            End If

            QueryRechnungen = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Rechnungsdaten zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryRechnungen = False
        End Try
    End Function

    ''' <summary>
    ''' Sums one category of outstanding amount for an address, chosen by nStep from 1 to 4, into
    ''' the single column Betrag. All steps share rsRechnungenUnbezahlt, so a caller that needs
    ''' several steps has to read Betrag between the calls. The step number is appended to the query
    ''' label and the error message.
    ''' </summary>
    Public Function QueryRechnungenUnbezahlt(ByVal sAdrNrGes As String, ByVal nStep As Integer) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short
        Dim sWhere As String = ""

        Try
            ' Database is bound only when the recordset is first created. This relies on dbJournal
            ' staying the same object, which dbOpenJournal ensures by reusing it.
            If rsRechnungenUnbezahlt Is Nothing Then
                rsRechnungenUnbezahlt = New clsConnRS
                rsRechnungenUnbezahlt.Database = dbJournal
            End If

            ' The shared filter ends with a space, so each step can continue it with AND.
            sWhere = "WHERE (AdrKuerz = '" & SQLReplace(sAdrNrGes) & "') AND ErstDat IS NOT NULL "

            ' Step 1 sums BruttoWert of status-0 invoices with no remainder and no ErhRech. Step 2
            ' sums RestBetrag of status-0 invoices with a remainder. Step 3 sums BruttoWert minus
            ' ZahlBetr for status 1 without a remainder, and step 4 sums RestBetrag minus ZahlBetr
            ' for status 1 with one. For example, BruttoWert 1000, ZahlBetr 400, RestBetrag 0 and
            ' status 1 adds 600 in step 3. A step outside 1 to 4 leaves sSQL empty, and SUM over
            ' no rows gives a NULL Betrag.
            Select Case nStep
                Case 1
                    sSQL = "SELECT SUM(BruttoWert) AS Betrag FROM Rechnung " & sWhere & _
                        "AND Zahlungstatus = 0 AND (RestBetrag = 0 OR RestBetrag IS NULL) AND (ErhRech IS NULL)"
                Case 2
                    sSQL = "SELECT SUM(RestBetrag) AS Betrag FROM Rechnung " & sWhere & _
                        "AND Zahlungstatus = 0 AND RestBetrag <> 0"
                Case 3
                    sSQL = "SELECT SUM(BruttoWert - ZahlBetr) AS Betrag FROM Rechnung " & sWhere & _
                        "AND Zahlungstatus = 1 AND RestBetrag = 0"
                Case 4
                    sSQL = "SELECT SUM(RestBetrag - ZahlBetr) AS Betrag FROM Rechnung " & sWhere & _
                        "AND Zahlungstatus = 1 AND RestBetrag <> 0"
            End Select

            rsRechnungenUnbezahlt.SQL(sSQL, "GetRechnungenUnbezahlt" & nStep.ToString, nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der unbezahlten Rechnungen zur Adresse '" & sAdrNrGes & "' (Schritt " & nStep.ToString & ")!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryRechnungenUnbezahlt = False
                Exit Function
            End If

            QueryRechnungenUnbezahlt = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der unbezahlten Rechnungen zur Adresse '" & sAdrNrGes & "' (Schritt " & nStep.ToString & ")!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryRechnungenUnbezahlt = False
        End Try
    End Function

    ''' <summary>
    ''' With bCount set, it returns the number of dated invoices of the address as Anzahl. Otherwise
    ''' it returns at most one RechNr as an existence check. Both forms ignore invoices without
    ''' ErstDat, like QueryRechnungen.
    ''' </summary>
    Public Function QueryRechnungenCount(ByVal sAdrNrGes As String, ByVal bCount As Boolean) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsRechnungenCount = New clsConnRS
            rsRechnungenCount.Database = dbJournal

            If bCount Then
                sSQL = "SELECT COUNT(RechNr) as Anzahl FROM Rechnung WHERE AdrKuerz = '" & SQLReplace(sAdrNrGes) & "' AND ErstDat IS NOT NULL "
            Else
                sSQL = "SELECT TOP 1 RechNr FROM Rechnung WHERE AdrKuerz = '" & SQLReplace(sAdrNrGes) & "' AND ErstDat IS NOT NULL "
            End If

            rsRechnungenCount.SQL(sSQL, "GetRechnungenCount", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Rechnungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryRechnungenCount = False
                Exit Function
            End If

            QueryRechnungenCount = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Rechnungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryRechnungenCount = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether an invoice of kind sRechArt exists for a project. For kind W the number is
    ''' matched against AuftrNr, and for every other kind against ProjNr. Only TOP 1 is fetched, so
    ''' the result tells whether such an invoice exists, not how many there are.
    ''' </summary>
    Public Function QueryRechProjCount(ByVal sProjNr As String, ByVal sRechArt As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsRechProjCount = New clsConnRS
            rsRechProjCount.Database = dbJournal

            sSQL = "SELECT Top 1 ProjNr FROM Rechnung "
            If sRechArt = "W" Then
                sSQL = sSQL & "WHERE AuftrNr = '" & SQLReplace(sProjNr) & "' "
            Else
                sSQL = sSQL & "WHERE ProjNr = '" & SQLReplace(sProjNr) & "' "
            End If
            ' The kind filter is added in both branches, so the same number can be looked up for
            ' several invoice kinds by separate calls.
            sSQL = sSQL & "AND RechArt = '" & SQLReplace(sRechArt) & "'"

            rsRechProjCount.SQL(sSQL, "GetRechnungenCount", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Rechnungen zum Projekt '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryRechProjCount = False
                Exit Function
            End If

            QueryRechProjCount = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Rechnungen zum Projekt '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryRechProjCount = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the newest lCount offers addressed to the address through AngAdresse. Offers without
    ''' ErstellungsDatum are left out, and the rest are ordered newest first, with AngebotsNr
    ''' breaking ties.
    ''' </summary>
    Public Function QueryAngebote(ByVal sAdrNrGes As String, ByVal lCount As Long) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsAngebote = New clsConnRS
            rsAngebote.Database = dbJournal

            sSQL = "SELECT TOP " & lCount.ToString & " " & _
                "AngebotsNr, ProjektNr, Betreff, AngStatus, AAngStatus, BAngStatus, AngArt, ErstellungsDatum " & _
                "FROM Angebot WHERE AngAdresse = '" & SQLReplace(sAdrNrGes) & "' " & _
                "AND ErstellungsDatum IS NOT NULL " & _
                "ORDER BY ErstellungsDatum DESC, AngebotsNr"

            rsAngebote.SQL(sSQL, "GetAngebote", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Angebotsdaten zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryAngebote = False
                Exit Function
            End If

            QueryAngebote = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Angebotsdaten zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryAngebote = False
        End Try
    End Function

    ''' <summary>
    ''' Count or existence check for offers, with the same filter as QueryAngebote. bCount chooses
    ''' between COUNT as Anzahl and a TOP 1 AngebotsNr.
    ''' </summary>
    Public Function QueryAngeboteCount(ByVal sAdrNrGes As String, ByVal bCount As Boolean) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsAngeboteCount = New clsConnRS
            rsAngeboteCount.Database = dbJournal

            If bCount Then
                sSQL = "SELECT COUNT(AngebotsNr) as Anzahl FROM Angebot WHERE AngAdresse = '" & SQLReplace(sAdrNrGes) & "' AND ErstellungsDatum IS NOT NULL "
            Else
                sSQL = "SELECT TOP 1 AngebotsNr FROM Angebot WHERE AngAdresse = '" & SQLReplace(sAdrNrGes) & "' AND ErstellungsDatum IS NOT NULL "
            End If

            rsAngeboteCount.SQL(sSQL, "GetAngeboteCount", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Angebote zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryAngeboteCount = False
                Exit Function
            End If

            QueryAngeboteCount = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Angebote zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryAngeboteCount = False
        End Try
    End Function
#End Region
#End Region

#Region "Package Geschichte"
#Region "GemeinsameVariablen"
    ''' <summary>
    ''' Connection to the history database. It serves both the history counts and the deletes below.
    ''' </summary>
    Public dbHistory As clsConnDB
#End Region
#Region "gemeinsameFunktionen"
    Public rsRechHistory As clsConnRS
    Public rsAuftHistory As clsConnRS

    ''' <summary>
    ''' Opens the history database and reuses an existing dbHistory object, like dbOpenAdress does
    ''' for the address database.
    ''' </summary>
    Public Function dbOpenHistory(ByVal sDbPath As String) As Boolean
        Dim nTemp As Short

        Try
            If dbHistory Is Nothing Then dbHistory = New clsConnDB
            dbHistory.OpenDatabase(sDbPath, nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Öffnen der Geschichtsdatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                dbOpenHistory = False
                Exit Function
            End If

            dbOpenHistory = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Öffnen der Geschichtsdatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            dbOpenHistory = False
        End Try
    End Function

    ''' <summary>
    ''' Counts the archived invoices of the address in HistRech. The result is one row with the
    ''' column Anzahl.
    ''' </summary>
    Public Function QueryHistoryRechnungen(ByVal sAdrNrGes As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            If rsRechHistory Is Nothing Then rsRechHistory = New clsConnRS
            rsRechHistory.Database = dbHistory

            sSQL = "SELECT COUNT(RechNr) AS Anzahl FROM HistRech WHERE AdrKuerz = '" & SQLReplace(sAdrNrGes) & "' "

            rsRechHistory.SQL(sSQL, "rsRechHistory", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Geschichtsdaten der Rechnungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryHistoryRechnungen = False
                Exit Function
            End If

            QueryHistoryRechnungen = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Geschichtsdaten der Rechnungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryHistoryRechnungen = False
        End Try
    End Function

    ''' <summary>
    ''' Counts archived orders in which the address appears in any of four roles: ProjAdr, RechAdr,
    ''' ArchAdr or BauHrAdr. An order is counted once even when the address fills several roles,
    ''' because COUNT counts rows.
    ''' </summary>
    Public Function QueryHistoryAufträge(ByVal sAdrNrGes As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            If rsAuftHistory Is Nothing Then rsAuftHistory = New clsConnRS
            rsAuftHistory.Database = dbHistory

            sSQL = "SELECT COUNT(ProjNr) AS Anzahl FROM HistAuftr " & _
                "WHERE ProjAdr = '" & SQLReplace(sAdrNrGes) & "' OR RechAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR ArchAdr = '" & SQLReplace(sAdrNrGes) & "' OR BauHrAdr = '" & SQLReplace(sAdrNrGes) & "' "

            rsAuftHistory.SQL(sSQL, "rsAuftHistory", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Geschichtsdaten der Aufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryHistoryAufträge = False
                Exit Function
            End If

            QueryHistoryAufträge = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Geschichtsdaten der Aufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryHistoryAufträge = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes archived orders whose RechAdr is the address. Unlike QueryHistoryAufträge it matches
    ''' only this one role, so orders linked through the other three roles stay. The statement runs
    ''' directly on dbHistory without a transaction.
    ''' </summary>
    Public Function DeleteHistoryAufträge(ByVal sAdrNrGes As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            sSQL = "DELETE FROM HistAuftr " & _
                "WHERE RechAdr = '" & SQLReplace(sAdrNrGes) & "' "

            dbHistory.ExecuteSQL(sSQL)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Löschen der Geschichtsdaten der Aufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                DeleteHistoryAufträge = False
                Exit Function
            End If

            DeleteHistoryAufträge = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Löschen der Geschichtsdaten der Aufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            DeleteHistoryAufträge = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the archived invoices of the address from HistRech, directly on dbHistory and
    ''' without a transaction.
    ''' </summary>
    Public Function DeleteHistoryRechnungen(ByVal sAdrNrGes As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            sSQL = "DELETE FROM HistRech " & _
                "WHERE AdrKuerz = '" & SQLReplace(sAdrNrGes) & "' "

            dbHistory.ExecuteSQL(sSQL)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Löschen der Geschichtsdaten der Rechnungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                DeleteHistoryRechnungen = False
                Exit Function
            End If

            DeleteHistoryRechnungen = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Löschen der Geschichtsdaten der Rechnungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            DeleteHistoryRechnungen = False
        End Try
    End Function


    ''' <summary>
    ''' Deletes the foreign-currency rows of the address's archived invoices, found through a
    ''' subquery on HistRech. Those HistRech rows have to still exist, so this has to run before
    ''' DeleteHistoryRechnungen. Run afterwards, the subquery finds nothing and no HistRechFw row is
    ''' removed.
    ''' </summary>
    Public Function DeleteHistoryRechnungenFw(ByVal sAdrNrGes As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            sSQL = "DELETE FROM HistRechFw " & _
                "WHERE HistRechFw.RechNr IN (SELECT HistRech.RechNr FROM HistRech WHERE HistRech.AdrKuerz = '" & SQLReplace(sAdrNrGes) & "') "

            dbHistory.ExecuteSQL(sSQL)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Löschen der Geschichtsdaten der Rechnungen in Fremdwährung zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                DeleteHistoryRechnungenFw = False
                Exit Function
            End If

            DeleteHistoryRechnungenFw = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Löschen der Geschichtsdaten der Rechnungen in Fremdwährung zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            DeleteHistoryRechnungenFw = False
        End Try
    End Function

#End Region
#End Region

#Region "Package Projekt"
#Region "GemeinsameVariablen"
    ''' <summary>
    ''' Connection to the project database. The project order queries below bind to it.
    ''' </summary>
    Public dbProjekt As clsConnDB
    Public rsProjektAuftraege As clsConnRS
    Public rsProjektAuftraegeCount As clsConnRS
    Public rsProjektAuftragsSumme As clsConnRS
    Public rsProjektBezeichnung As clsConnRS
    Public rsProjektStatus As clsConnRS
#End Region
#Region "gemeinsameFunktionen"
    ''' <summary>
    ''' Opens the project database and reuses an existing dbProjekt object.
    ''' </summary>
    Public Function dbOpenProjekt(ByVal sDbPath As String) As Boolean
        Dim nTemp As Short

        Try
            If dbProjekt Is Nothing Then dbProjekt = New clsConnDB
            dbProjekt.OpenDatabase(sDbPath, nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Öffnen der Projektdatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                dbOpenProjekt = False
                Exit Function
            End If

            dbOpenProjekt = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Öffnen der Projektdatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            dbOpenProjekt = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the newest lCount project orders in which the address appears as ProjAdr, BauHrAdr,
    ''' RechAdr or ArchAdr, ordered by ProjAnlage descending. sWhere is appended after the closing
    ''' parenthesis of the role test, so it has to be empty or start with AND, for example "AND
    ''' AuftragStatus = 2".
    ''' </summary>
    Public Function QueryProjektAuftraege(ByVal sAdrNrGes As String, ByVal lCount As Long, sWhere As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsProjektAuftraege = New clsConnRS
            rsProjektAuftraege.Database = dbProjekt

            ' The parentheses around the four OR conditions make an AND from sWhere apply to all
            ' roles. Without them it would bind only to the last OR term.
            sSQL = "SELECT TOP " & lCount.ToString & " " & _
                "ProjNr, ProjBezeichnung, ProjAnlage, FestPreis, FestPreisMaterial, FestPreisLohn, ProjAdr, RechAdr, ArchAdr, BauHrAdr, AuftragStatus , AuftragStatus, AAuftragStatus, BAuftragStatus " & _
                "FROM Projekt WHERE (ProjAdr = '" & SQLReplace(sAdrNrGes) & "' OR BauHrAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR RechAdr = '" & SQLReplace(sAdrNrGes) & "' OR ArchAdr = '" & SQLReplace(sAdrNrGes) & _
                "') " & sWhere & " ORDER BY ProjAnlage DESC"

            rsProjektAuftraege.SQL(sSQL, "ProjektAuftraege", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Projektaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryProjektAuftraege = False
                Exit Function
            End If

            QueryProjektAuftraege = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Projektaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryProjektAuftraege = False
        End Try
    End Function

    ''' <summary>
    ''' bCountAll chooses between the full COUNT as Anzahl and a TOP 1 existence check. sWhere is
    ''' appended to either form in the same way as in QueryProjektAuftraege, followed by a space.
    ''' </summary>
    Public Function QueryProjektAuftraegeCount(ByVal sAdrNrGes As String, ByVal bCountAll As Boolean, sWhere As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsProjektAuftraegeCount = New clsConnRS
            rsProjektAuftraegeCount.Database = dbProjekt

            If bCountAll Then
                sSQL = "SELECT COUNT(ProjNr) as Anzahl FROM Projekt WHERE (ProjAdr = '" & SQLReplace(sAdrNrGes) & "' OR BauHrAdr = '" & SQLReplace(sAdrNrGes) & "' OR RechAdr = '" & SQLReplace(sAdrNrGes) & "' OR ArchAdr = '" & SQLReplace(sAdrNrGes) & "') "
            Else
                sSQL = "SELECT TOP 1 ProjNr FROM Projekt WHERE (ProjAdr = '" & SQLReplace(sAdrNrGes) & "' OR BauHrAdr = '" & SQLReplace(sAdrNrGes) & "' OR RechAdr = '" & SQLReplace(sAdrNrGes) & "' OR ArchAdr = '" & SQLReplace(sAdrNrGes) & "') "
            End If
            sSQL &= sWhere & " "

            rsProjektAuftraegeCount.SQL(sSQL, "ProjektAuftraegeCount", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Projektaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryProjektAuftraegeCount = False
                Exit Function
            End If

            QueryProjektAuftraegeCount = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Projektaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryProjektAuftraegeCount = False
        End Try
    End Function

    ''' <summary>
    ''' Sums PosGP over the positions of one project that have either PosSAKZ P with PosSaSZ N, or
    ''' PosSaKZ Z with PosSaSz NULL. AND binds tighter than OR, so the first pair needs no
    ''' parentheses of its own. The result is one row with mySum, which is NULL when no position
    ''' matches.
    ''' </summary>
    Public Function QueryProjektAuftragsSumme(ByVal sProjNr As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsProjektAuftragsSumme = New clsConnRS
            rsProjektAuftragsSumme.Database = dbProjekt

            ' The brackets make the table name Position read as an identifier.
            sSQL = "SELECT SUM(PosGP) AS mySum FROM [Position] " & _
                "WHERE PosProj = '" & SQLReplace(sProjNr) & _
                "' AND (PosSAKZ = 'P' AND PosSaSZ = 'N' OR (PosSaKZ = 'Z' AND PosSaSz IS NULL)) "

            rsProjektAuftragsSumme.SQL(sSQL, "ProjektAuftragsSumme", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Auftragssumme zum Projektauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryProjektAuftragsSumme = False
                Exit Function
            End If

            QueryProjektAuftragsSumme = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Auftragssumme zum Projektauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryProjektAuftragsSumme = False
        End Try
    End Function

    ''' <summary>
    ''' Reads ProjBezeichnung of the project with the given ProjNr. An unknown number gives an empty
    ''' recordset.
    ''' </summary>
    Public Function QueryProjektBezeichnung(ByVal sProjNr As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsProjektBezeichnung = New clsConnRS
            rsProjektBezeichnung.Database = dbProjekt

            sSQL = "SELECT ProjBezeichnung FROM Projekt " & _
                "WHERE ProjNr = '" & SQLReplace(sProjNr) & "' "

            rsProjektBezeichnung.SQL(sSQL, "ProjektBezeichnung", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Projektbezeichnung zum Projektauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryProjektBezeichnung = False
                Exit Function
            End If

            QueryProjektBezeichnung = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Projektbezeichnung zum Projektauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryProjektBezeichnung = False
        End Try
    End Function

    ''' <summary>
    ''' Loads every column of the ProjektStatus row with the given Id. The Integer is written
    ''' unquoted.
    ''' </summary>
    Public Function QueryProjektStatus(ByVal nId As Integer) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsProjektStatus = New clsConnRS
            rsProjektStatus.Database = dbProjekt

            sSQL = "SELECT * FROM ProjektStatus WHERE Id = " & nId.ToString & " "

            rsProjektStatus.SQL(sSQL, "ProjektStatus", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen des Projektstatus mit der Id '" & nId.ToString & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryProjektStatus = False
                Exit Function
            End If

            QueryProjektStatus = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen des Projektstatus mit der Id '" & nId.ToString & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryProjektStatus = False
        End Try
    End Function
#End Region
#End Region

#Region "Package Regie"
#Region "GemeinsameVariablen"
    ''' <summary>
    ''' Connection to the Regie database. The Regie order queries below bind to it.
    ''' </summary>
    Public dbRegie As clsConnDB
    Public rsRegieAuftraege As clsConnRS
    Public rsRegieAuftraegeCount As clsConnRS
    Public rsRegieAuftragsSumme As clsConnRS
    Public rsRegieBezeichnung As clsConnRS
    Public rsRegieStatus As clsConnRS
#End Region
#Region "gemeinsameFunktionen"
    ''' <summary>
    ''' Opens the Regie database and reuses an existing dbRegie object.
    ''' </summary>
    Public Function dbOpenRegie(ByVal sDbPath As String) As Boolean
        Dim nTemp As Short

        Try
            If dbRegie Is Nothing Then dbRegie = New clsConnDB
            dbRegie.OpenDatabase(sDbPath, nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Öffnen der Regiedatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                dbOpenRegie = False
                Exit Function
            End If

            dbOpenRegie = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Öffnen der Regiedatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            dbOpenRegie = False
        End Try
    End Function

    ''' <summary>
    ''' Same shape as QueryProjektAuftraege, but on the Regie table. It checks three address roles
    ''' (no ArchAdr), skips orders without ProjAnlage, and takes no filter from the caller. Rows
    ''' come newest ProjAnlage first, limited to lCount.
    ''' </summary>
    Public Function QueryRegieAuftraege(ByVal sAdrNrGes As String, ByVal lCount As Long) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsRegieAuftraege = New clsConnRS
            rsRegieAuftraege.Database = dbRegie

            ' The role conditions are parenthesised so that ProjAnlage IS NOT NULL applies to all
            ' three of them.
            sSQL = "SELECT TOP " & lCount.ToString & " " & _
                "ProjNr, ProjAnlage, ProjAdr ,BauHrAdr, RechAdr, Sperrvermerk, RechnungGedruckt , AuftragStatus, AAuftragStatus, BAuftragStatus " & _
                "FROM Regie WHERE ProjAnlage IS NOT NULL AND " & _
                "(ProjAdr = '" & SQLReplace(sAdrNrGes) & "' OR BauHrAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR RechAdr = '" & SQLReplace(sAdrNrGes) & "')" & _
                "ORDER BY ProjAnlage DESC"

            rsRegieAuftraege.SQL(sSQL, "RegieAuftraege", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Regieaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryRegieAuftraege = False
                Exit Function
            End If

            QueryRegieAuftraege = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Regieaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryRegieAuftraege = False
        End Try
    End Function

    ''' <summary>
    ''' bCountAll chooses between COUNT as Anzahl and a TOP 1 ProjNr existence check. Both use the
    ''' same filter as QueryRegieAuftraege.
    ''' </summary>
    Public Function QueryRegieAuftraegeCount(ByVal sAdrNrGes As String, ByVal bCountAll As Boolean) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsRegieAuftraegeCount = New clsConnRS
            rsRegieAuftraegeCount.Database = dbRegie

            If bCountAll Then
                sSQL = "SELECT COUNT(ProjNr) as Anzahl FROM Regie WHERE ProjAnlage IS NOT NULL AND " & _
                    "(ProjAdr = '" & SQLReplace(sAdrNrGes) & "' OR BauHrAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR RechAdr = '" & SQLReplace(sAdrNrGes) & "')"
            Else
                sSQL = "SELECT TOP 1 ProjNr FROM Regie WHERE ProjAnlage IS NOT NULL AND " & _
                    "(ProjAdr = '" & SQLReplace(sAdrNrGes) & "' OR BauHrAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR RechAdr = '" & SQLReplace(sAdrNrGes) & "')"
            End If

            rsRegieAuftraegeCount.SQL(sSQL, "RegieAuftraegeCount", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Regieaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryRegieAuftraegeCount = False
                Exit Function
            End If

            QueryRegieAuftraegeCount = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Regieaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryRegieAuftraegeCount = False
        End Try
    End Function

    ''' <summary>
    ''' Sums PosGP over the RegiePos rows of one Regie order with the same position filter as
    ''' QueryProjektAuftragsSumme. The result is in mySum, NULL when nothing matches.
    ''' </summary>
    Public Function QueryRegieAuftragsSumme(ByVal sProjNr As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsRegieAuftragsSumme = New clsConnRS
            rsRegieAuftragsSumme.Database = dbRegie

            sSQL = "SELECT SUM(PosGP) AS mySum FROM RegiePos " & _
                "WHERE PosProj = '" & SQLReplace(sProjNr) & _
                "' AND (PosSAKZ = 'P' AND PosSaSZ = 'N' OR (PosSaKZ = 'Z' AND PosSaSz IS NULL)) "

            rsRegieAuftragsSumme.SQL(sSQL, "RegieAuftrgasSumme", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Auftragssumme zum Regieauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryRegieAuftragsSumme = False
                Exit Function
            End If

            QueryRegieAuftragsSumme = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Auftragssumme zum Regieauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryRegieAuftragsSumme = False
        End Try
    End Function

    ''' <summary>
    ''' Reads ProjBezeichnung of the Regie order with the given ProjNr into a fresh
    ''' rsRegieBezeichnung.
    ''' </summary>
    Public Function QueryRegieBezeichnung(ByVal sProjNr As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsRegieBezeichnung = New clsConnRS
            rsRegieBezeichnung.Database = dbRegie

            sSQL = "SELECT ProjBezeichnung FROM Regie " & _
                "WHERE ProjNr = '" & SQLReplace(sProjNr) & "' "

            rsRegieBezeichnung.SQL(sSQL, "RegieBezeichnung", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Projektbezeichnung zum Regieauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryRegieBezeichnung = False
                Exit Function
            End If

            QueryRegieBezeichnung = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Projektbezeichnung zum Regieauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryRegieBezeichnung = False
        End Try
    End Function

    ''' <summary>
    ''' Loads every column of the RegieStatus row with the given Id.
    ''' </summary>
    Public Function QueryRegieStatus(ByVal nId As Integer) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsRegieStatus = New clsConnRS
            rsRegieStatus.Database = dbRegie

            sSQL = "SELECT * FROM RegieStatus WHERE Id = " & nId.ToString & " "

            rsRegieStatus.SQL(sSQL, "RegieStatus", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen des Regiestatus mit der Id '" & nId.ToString & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryRegieStatus = False
                Exit Function
            End If

            QueryRegieStatus = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen des Regiestatus mit der Id '" & nId.ToString & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryRegieStatus = False
        End Try
    End Function
#End Region
#End Region

#Region "Package Wartung"
#Region "GemeinsameVariablen"
    ''' <summary>
    ''' Connection to the maintenance database. The installation, contract and order queries below
    ''' bind to it.
    ''' </summary>
    Public dbWartung As clsConnDB
    Public rsWartungen As clsConnRS
    ''' <summary>
    ''' Single-column result of QueryWartungsAnlage, used as an existence check.
    ''' </summary>
    Public rsWartung As clsConnRS
    Public rsWartungenCount As clsConnRS
    Public rsWartungsVertrag As clsConnRS
    Public rsWartungsAuftraege As clsConnRS
    Public rsWartungsAuftraegeCount As clsConnRS
    Public rsWartungsAuftragsSumme As clsConnRS
    Public rsWartungsBezeichnung As clsConnRS
#End Region
#Region "gemeinsameFunktionen"
    ''' <summary>
    ''' Opens the maintenance database and reuses an existing dbWartung object.
    ''' </summary>
    Public Function dbOpenWartung(ByVal sDbPath As String) As Boolean
        Dim nTemp As Short

        Try
            If dbWartung Is Nothing Then dbWartung = New clsConnDB
            dbWartung.OpenDatabase(sDbPath, nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Öffnen der Wartungsdatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                dbOpenWartung = False
                Exit Function
            End If

            dbOpenWartung = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Öffnen der Wartungsdatenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            dbOpenWartung = False
        End Try
    End Function

    ''' <summary>
    ''' Variant of QueryWartungen without the contract join. It returns only WartAnlagen columns for
    ''' installations in which the address has any of seven roles, and writes into the same
    ''' rsWartungen.
    ''' </summary>
    Public Function QueryWartungen_old(ByVal sAdrNrGes As String, ByVal lCount As Long) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsWartungen = New clsConnRS
            rsWartungen.Database = dbWartung

            sSQL = "SELECT TOP " & lCount.ToString & " AnlagenNr, Bezeichnung, AnlagenAdr, EigentuemerAdr, MieterAdr, HausverwalterAdr, HausmeisterAdr, PaechterAdr, RechnungsAdr " & _
                "FROM WartAnlagen WHERE AnlagenAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR EigentuemerAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR MieterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR HausverwalterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR HausmeisterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR PaechterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR RechnungsAdr = '" & SQLReplace(sAdrNrGes) & "' " & _
                "ORDER BY AnlagenNr, Bezeichnung"

            rsWartungen.SQL(sSQL, "GetWartungen", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Wartungsdaten zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryWartungen_old = False
                Exit Function
            End If

            QueryWartungen_old = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Wartungsdaten zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryWartungen_old = False
        End Try
    End Function

    ''' <summary>
    ''' Loads up to lCount installations in which the address holds any of seven roles, together
    ''' with contract dates and further installation data. The LEFT JOIN keeps installations without
    ''' a contract, with the contract columns NULL. An installation with several contracts appears
    ''' once per contract, and each of those rows counts toward the TOP limit.
    ''' </summary>
    Public Function QueryWartungen(ByVal sAdrNrGes As String, ByVal lCount As Long) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsWartungen = New clsConnRS
            rsWartungen.Database = dbWartung

            sSQL = "SELECT TOP " & lCount.ToString & " anl.AnlagenNr, anl.Bezeichnung, anl.AnlagenAdr, anl.EigentuemerAdr, anl.MieterAdr, anl.HausverwalterAdr, anl.HausmeisterAdr, anl.PaechterAdr, anl.RechnungsAdr, vert.Beginn, vert.Ende, vert.VertragZurueck, anl.Brennstoffart, anl.Selekt, anl.AbteilungsNr " & _
                "FROM WartAnlagen anl LEFT JOIN WartVertraege vert ON anl.AnlagenNr = vert.AnlagenNr " & _
                "WHERE anl.AnlagenAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR anl.EigentuemerAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR anl.MieterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR anl.HausverwalterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR anl.HausmeisterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR anl.PaechterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR anl.RechnungsAdr = '" & SQLReplace(sAdrNrGes) & "' " & _
                "ORDER BY anl.AnlagenNr, anl.Bezeichnung"

            rsWartungen.SQL(sSQL, "GetWartungen", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Wartungsdaten zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryWartungen = False
                Exit Function
            End If

            QueryWartungen = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Wartungsdaten zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryWartungen = False
        End Try
    End Function

    ''' <summary>
    ''' bCountAll chooses between COUNT as Anzahl and a TOP 1 existence check. In the COUNT form the
    ''' OR chain is parenthesised and in the TOP 1 form it is not. With no further conditions, both
    ''' forms select the same rows.
    ''' </summary>
    Public Function QueryWartungenCount(ByVal sAdrNrGes As String, ByVal bCountAll As Boolean) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsWartungenCount = New clsConnRS
            rsWartungenCount.Database = dbWartung

            If bCountAll Then
                sSQL = "SELECT COUNT(AnlagenNr) as Anzahl FROM WartAnlagen " & _
                    "WHERE (AnlagenAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR EigentuemerAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR MieterAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR HausverwalterAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR HausmeisterAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR PaechterAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR RechnungsAdr = '" & SQLReplace(sAdrNrGes) & "') "
            Else
                sSQL = "SELECT TOP 1 AnlagenNr FROM WartAnlagen " & _
                    "WHERE AnlagenAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR EigentuemerAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR MieterAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR HausverwalterAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR HausmeisterAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR PaechterAdr = '" & SQLReplace(sAdrNrGes) & _
                    "' OR RechnungsAdr = '" & SQLReplace(sAdrNrGes) & "' "
            End If

            rsWartungenCount.SQL(sSQL, "GetWartungenCount", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Wartungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryWartungenCount = False
                Exit Function
            End If

            QueryWartungenCount = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Wartungen zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryWartungenCount = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the contracts of an installation that have been returned (VertragZurueck not 0) and
    ''' are in force today. That means Beginn is on or before today or empty, and Ende is after
    ''' today or empty. A contract that ends today therefore no longer counts.
    ''' </summary>
    Public Function QueryWartungsVertrag(ByVal sAnlagenNr As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsWartungsVertrag = New clsConnRS
            rsWartungsVertrag.Database = dbWartung

            ' The date literal is written month first inside # signs, built from three separate
            ' Format calls joined with literal slashes. This keeps the current culture's date
            ' separator out of the literal, so the fifth day of the third month is always written
            ' as 03/05.
            sSQL = "SELECT AnlagenNr, Datum, Beginn, Ende FROM WartVertraege " & _
                "WHERE AnlagenNr = '" & SQLReplace(sAnlagenNr) & "' " & _
                "AND VertragZurueck <> 0 AND (Beginn <= #" & Format(Now.Date, "MM") & "/" & Format(Now.Date, "dd") & "/" & Format(Now.Date, "yyyy") & "# OR Beginn IS NULL) " & _
                "AND (Ende > #" & Format(Now.Date, "MM") & "/" & Format(Now.Date, "dd") & "/" & Format(Now.Date, "yyyy") & "# OR Ende IS NULL)"

            rsWartungsVertrag.SQL(sSQL, "GetWartungsVertrag", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen des Wartungsvertrags zur Anlage '" & sAnlagenNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryWartungsVertrag = False
                Exit Function
            End If

            QueryWartungsVertrag = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen des Wartungsvertrags zur Anlage '" & sAnlagenNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryWartungsVertrag = False
        End Try
    End Function


    ''' <summary>
    ''' Loads up to lCount maintenance orders of installations in which the address holds any of the
    ''' seven roles, newest AnlageDatum first. The INNER JOIN lists only installations that have at
    ''' least one order.
    ''' </summary>
    Public Function QueryWartungsAuftraege(ByVal sAdrNrGes As String, ByVal lCount As Long) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsWartungsAuftraege = New clsConnRS
            rsWartungsAuftraege.Database = dbWartung

            sSQL = "SELECT TOP " & lCount.ToString & " WartAuftraege.AuftragsNr, WartAuftraege.AnlagenNr, WartAuftraege.AnlageDatum, WartAuftraege.Status " & _
                "FROM WartAnlagen INNER JOIN WartAuftraege ON WartAnlagen.AnlagenNr = WartAuftraege.AnlagenNr " & _
                "WHERE (WartAuftraege.AnlagenNr Is Not Null) AND " & _
                "(WartAnlagen.AnlagenAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR WartAnlagen.EigentuemerAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR WartAnlagen.MieterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR WartAnlagen.HausverwalterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR WartAnlagen.HausmeisterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR WartAnlagen.PaechterAdr = '" & SQLReplace(sAdrNrGes) & _
                "' OR WartAnlagen.RechnungsAdr = '" & SQLReplace(sAdrNrGes) & "') " & _
                "ORDER BY WartAuftraege.AnlageDatum DESC"

            rsWartungsAuftraege.SQL(sSQL, "WartungsAuftraege", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Wartungsaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryWartungsAuftraege = False
                Exit Function
            End If

            QueryWartungsAuftraege = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Wartungsaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryWartungsAuftraege = False
        End Try
    End Function

    ''' <summary>
    ''' bCountAll chooses between a COUNT as Anzahl and a TOP 1 existence check over the same join
    ''' and role filter as QueryWartungsAuftraege. The COUNT counts order rows, not distinct
    ''' installations.
    ''' </summary>
    Public Function QueryWartungsAuftraegeCount(ByVal sAdrNrGes As String, ByVal bCountAll As Boolean) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsWartungsAuftraegeCount = New clsConnRS
            rsWartungsAuftraegeCount.Database = dbWartung

            If bCountAll Then
                sSQL = "SELECT COUNT(WartAnlagen.AnlagenNr) AS Anzahl " & _
                    "FROM WartAnlagen INNER JOIN WartAuftraege ON WartAnlagen.AnlagenNr = WartAuftraege.AnlagenNr " & _
                    "WHERE (WartAuftraege.AnlagenNr Is Not Null) AND " & _
                    "(WartAnlagen.AnlagenAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.EigentuemerAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.MieterAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.HausverwalterAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.HausmeisterAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.PaechterAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.RechnungsAdr='" & SQLReplace(sAdrNrGes) & "')"
            Else
                sSQL = "SELECT TOP 1 WartAnlagen.AnlagenNr " & _
                    "FROM WartAnlagen INNER JOIN WartAuftraege ON WartAnlagen.AnlagenNr = WartAuftraege.AnlagenNr " & _
                    "WHERE (WartAuftraege.AnlagenNr Is Not Null) AND " & _
                    "(WartAnlagen.AnlagenAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.EigentuemerAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.MieterAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.HausverwalterAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.HausmeisterAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.PaechterAdr='" & SQLReplace(sAdrNrGes) & _
                    "' OR WartAnlagen.RechnungsAdr='" & SQLReplace(sAdrNrGes) & "')"
            End If

            rsWartungsAuftraegeCount.SQL(sSQL, "WartungsAuftraegeCount", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Wartungsaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryWartungsAuftraegeCount = False
                Exit Function
            End If

            QueryWartungsAuftraegeCount = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Anzahl der Wartungsaufträge zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryWartungsAuftraegeCount = False
        End Try
    End Function

    ''' <summary>
    ''' Sums PosGP over the WartAuftragPos rows of one maintenance order with the same position
    ''' filter as the project and Regie sums. The extra outer parentheses do not change the result.
    ''' </summary>
    Public Function QueryWartungsAuftragsSumme(ByVal sProjNr As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsWartungsAuftragsSumme = New clsConnRS
            rsWartungsAuftragsSumme.Database = dbWartung

            sSQL = "SELECT SUM(PosGP) AS mySum FROM WartAuftragPos " & _
                "WHERE PosProj = '" & SQLReplace(sProjNr) & "' AND ((PosSAKZ = 'P' AND PosSaSZ = 'N' OR (PosSaKZ = 'Z' AND PosSaSz IS NULL)))"

            rsWartungsAuftragsSumme.SQL(sSQL, "WartungsAuftrgasSumme", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Auftragssumme zum Wartungsauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryWartungsAuftragsSumme = False
                Exit Function
            End If

            QueryWartungsAuftragsSumme = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Auftragssumme zum Wartungsauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryWartungsAuftragsSumme = False
        End Try
    End Function

    ''' <summary>
    ''' sProjNr is compared with AuftragsNr, and the column returned is Betreff.
    ''' </summary>
    Public Function QueryWartungsBezeichnung(ByVal sProjNr As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsWartungsBezeichnung = New clsConnRS
            rsWartungsBezeichnung.Database = dbWartung

            sSQL = "SELECT Betreff FROM Wartauftraege " & _
                "WHERE AuftragsNr = '" & SQLReplace(sProjNr) & "' "

            rsWartungsBezeichnung.SQL(sSQL, "WartungsBezeichnung", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Projektbezeichnung zum Wartungsauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryWartungsBezeichnung = False
                Exit Function
            End If

            QueryWartungsBezeichnung = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Projektbezeichnung zum Wartungsauftrag '" & sProjNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryWartungsBezeichnung = False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether an installation number exists. rsWartung holds the matching AnlagenNr row, or
    ''' is empty when the number is unknown.
    ''' </summary>
    Public Function QueryWartungsAnlage(ByVal sAnlagenNr As String) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsWartung = New clsConnRS
            rsWartung.Database = dbWartung

            sSQL = "SELECT AnlagenNr FROM WartAnlagen WHERE AnlagenNr = '" & SQLReplace(sAnlagenNr) & "' "

            rsWartung.SQL(sSQL, "GetWartungsAnlage", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Anlage '" & sAnlagenNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryWartungsAnlage = False
                Exit Function
            End If

            QueryWartungsAnlage = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Anlage '" & sAnlagenNr & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryWartungsAnlage = False
        End Try
    End Function
#End Region
#End Region

#Region "Package Modul"
#Region "GemeinsameVariablen"
#End Region
#Region "gemeinsameFunktionen"
    ''' <summary>
    ''' Records who last accessed an address and when, in its own transaction. sDatumLetzterZugriff
    ''' is parsed with CDate under the current culture and rewritten as a month-first #date time#
    ''' literal, with the date parts joined by literal slashes. A string that cannot be parsed
    ''' throws inside the Try, which rolls back and returns False.
    ''' </summary>
    Public Function UpdateLetzterZugriff(ByVal sAdrNrGes As String, ByVal sUserLetzterZugriff As String, ByVal sDatumLetzterZugriff As String) As Boolean
        Dim sSQL As String = ""

        Try
            dbAdressen.Begintrans()

            sSQL = "UPDATE adrAdressen SET DatumLetzterZugriff = #" & Format(CDate(sDatumLetzterZugriff), "MM") & "/" & Format(CDate(sDatumLetzterZugriff), "dd") & "/" & Format(CDate(sDatumLetzterZugriff), "yyyy") & " " & Format(CDate(sDatumLetzterZugriff), "HH:mm:ss") & "#, UserLetzterZugriff = '" & SQLReplace(sUserLetzterZugriff) & "' WHERE AdrNrGes = '" & SQLReplace(sAdrNrGes) & "'"

            dbAdressen.ExecuteSQL(sSQL)
            dbAdressen.CommitTrans()
            UpdateLetzterZugriff = True
        Catch ex As Exception
            dbAdressen.RollBack()
            ErrorLog(ex, "Datum und Benutzer des letzten Zugriffs konnten nicht geändert werden!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            UpdateLetzterZugriff = False
        End Try
    End Function

    ''' <summary>
    ''' Renames the distribution list with the given id in its own transaction. No check for an
    ''' existing name happens here; QueryVerteilerID lists the ids already using a name.
    ''' </summary>
    Public Function UpdateVerteiler(ByVal nVerteilerId As Integer, ByVal sVerteiler As String) As Boolean
        Dim sSQL As String = ""

        Try
            dbAdressen.Begintrans()

            sSQL = "UPDATE adrVerteiler SET Verteiler = '" & SQLReplace(sVerteiler) & "' WHERE VerteilerId = " & nVerteilerId.ToString

            dbAdressen.ExecuteSQL(sSQL)
            dbAdressen.CommitTrans()
            UpdateVerteiler = True
        Catch ex As Exception
            dbAdressen.RollBack()
            ErrorLog(ex, "Der Verteiler konnte nicht in '" & sVerteiler & "' umbenannt werden!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            UpdateVerteiler = False
        End Try
    End Function
#End Region
#End Region

#Region "Package WorkFlow"
#Region "GemeinsameVariablen"
    ''' <summary>
    ''' Connection to the workflow database, opened by dbOpenWorkFlow and used by QueryAktivitäten.
    ''' </summary>
    Public dbWorkFlow As clsConnDB
    Public rsAktivitaeten As clsConnRS
    Public rsAktivitaetenCount As clsConnRS
#End Region
#Region "gemeinsameFunktionen"

    ''' <summary>
    ''' Opens the workflow database and reuses an existing dbWorkFlow object.
    ''' </summary>
    Public Function dbOpenWorkFlow(ByVal sDbPath As String) As Boolean
        Dim nTemp As Short

        Try
            If dbWorkFlow Is Nothing Then dbWorkFlow = New clsConnDB
            dbWorkFlow.OpenDatabase(sDbPath, nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Öffnen der WorkFlow-Datenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                dbOpenWorkFlow = False
                Exit Function
            End If

            dbOpenWorkFlow = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Öffnen der WorkFlow-Datenbank!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            dbOpenWorkFlow = False
        End Try
    End Function

    ''' <summary>
    ''' Loads every column of the newest lCount activities recorded for the address, ordered by
    ''' DatumErfasst descending, into a fresh rsAktivitaeten.
    ''' </summary>
    Public Function QueryAktivitäten(ByVal sAdrNrGes As String, ByVal lCount As Long) As Boolean
        Dim sSQL As String = ""
        Dim nTemp As Short

        Try
            rsAktivitaeten = New clsConnRS
            rsAktivitaeten.Database = dbWorkFlow

            sSQL = "SELECT TOP " & lCount.ToString & " * FROM wflowAktivitaeten WHERE " & _
                  "AdrNrGes = '" & SQLReplace(sAdrNrGes) & _
                  "' ORDER BY DatumErfasst DESC"

            rsAktivitaeten.SQL(sSQL, "GetAktivitaeten", nTemp)

            If nTemp Then
                ErrorLog(Err.GetException, "Fehler beim Abfragen der Aktivitäten zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
                QueryAktivitäten = False
                Exit Function
            End If

            QueryAktivitäten = True
        Catch ex As Exception
            ErrorLog(Err.GetException, "Fehler beim Abfragen der Aktivitäten zur Adresse '" & sAdrNrGes & "'!", , , MessageBoxIcon.Exclamation, , APP_NAME, sLogFile)
            QueryAktivitäten = False
        End Try
    End Function
#End Region
#End Region

End Module
