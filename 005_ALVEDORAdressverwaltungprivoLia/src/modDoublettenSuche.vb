''' <summary>
''' Duplicate search keeps the record set, the candidate OrtIDs and the postcode flag in module
''' fields, so one check must finish before the next starts.
''' </summary>
Module modDoublettenSuche


    '########################################################################
    '################### DOUBLETTEN SUCHE ###################################
    '##########################################################################
    Private arrIsuchOrtId_s As Integer()
    Private adressRS As New ALVEDOR.Basics.bnNETDbConn.clsConnRS
    Private bPlzVorhanden As Boolean = False
    ''' <summary>
    ''' Must be set before AdresseVorhanden is called. If the database cannot be opened, the check
    ''' returns False.
    ''' </summary>
    Public sAdressDbPath As String

    ''' <summary>
    ''' bPostfach selects the first P.O.-box place instead of the first street place. Only index 0
    ''' of either list is used.
    ''' </summary>
    Public Function AdresseVorhanden(ByVal oAdresse As ALVEDOR.Adressverwaltung.bnNETAdrSrv.Adresse, ByVal bPostfach As Boolean, ByRef sExistingAdrNrGes As String) As Boolean
        With oAdresse
            If bPostfach = True Then
                Return AdresseVorhanden(.Vorname, .Name, .Strasse, .OrtPstf(0).PLZ, .OrtPstf(0).Ort, sExistingAdrNrGes)
            Else
                Return AdresseVorhanden(.Vorname, .Name, .Strasse, .Ort(0).PLZ, .Ort(0).Ort, sExistingAdrNrGes)
            End If
        End With
    End Function

    ''' <summary>
    ''' Returns True only when an address number was found, and sExistingAdrNrGes then holds it.
    ''' Open failures and exceptions also return False, so False does not prove that no such address
    ''' exists.
    ''' </summary>
    Public Function AdresseVorhanden(ByVal sVorName As String, ByVal sNachName As String, ByVal sStrasse As String, ByVal sPlz As String, ByVal sOrt As String, ByRef sExistingAdrNrGes As String) As Boolean

        Try
            '-----------------------------
            'Form Paralel simulieren 
            '----------------------------
            Dim iSuchOrtId As Integer
            If Not dbOpenAdress(sAdressDbPath) Then Return False

            '-----------------------------
            'Form Paralel simulieren
            '----------------------------
            adressRS = New ALVEDOR.Basics.bnNETDbConn.clsConnRS
            ' A fresh record set for each check. Finally closes and clears dbAdressen, so every
            ' call opens its own connection.
            adressRS.Database = dbAdressen

            '-----------------------------
            'PLZ checken
            '-> es müssen mehr als eine Datensätze sein wenn es mehrere Orte zur PLz gibt
            '-> Wenn kein Ort zur PLz gibt es keine DoubletÉe
            '-----------------------------
            PlzChecken(sPlz, sOrt, iSuchOrtId)
            ' If no OrtID fits the postcode, no address can match.
            If bPlzVorhanden = False Then Return False

            '-----------------------------
            'Datensatz gefunden!!
            'OrtID ist vorhanden -> Feld vorhanden
            '-----------------------------
            vorhandeneAdr_checken(sNachName, sVorName, sStrasse, iSuchOrtId, sExistingAdrNrGes)
            If sExistingAdrNrGes = "" Then Return False

            Return True

        Catch ez As Exception
            Return False
        Finally
            ' Finally also runs after the early returns above, so the database is always closed.
            adressRS = Nothing
            If Not dbAdressen Is Nothing Then
                dbAdressen.CloseDatabase()
                dbAdressen = Nothing
            End If

        End Try



    End Function


    '*********************************************************************************************************************************************
    'Postleitzahl checken 
    'PLZ ist nicht vorhanden           -> keine Adress vorhanden
    'Ort ist nicht vorhanden           -> Suche nach anderer DB 
    'OrtID für nur 1 Ort vorhanden   --> gleich --->>>> Adresse Suchen!!
    '*********************************************************************************************************************************************

    Private Sub PlzChecken(ByVal sPlz As String, ByVal sOrt As String, ByRef iSuchOrtId As Integer)


        '-----------------------------
        'Suche nach OrtÉen mit dieser PLZ
        '-----------------------------
        bPlzVorhanden = False
        iSuchOrtId = -1 'Not Found 
        Dim sSQL As String = "Select adrOrte.OrtID, adrOrte.PLZ " &
                              "from adrOrte " &
                              "where adrOrte.PLZ = '" & Replace(sPlz, "'", "''") & "' "
        Dim nErrorLevel As Short
        adressRS.SQL(sSQL, "AdressOrte", nErrorLevel, 0)

        If adressRS.RecordCount < 1 Then
            'Es gibt keine Adresse diese PLZ 
            iSuchOrtId = -1
            bPlzVorhanden = False


        ElseIf adressRS.RecordCount = 1 Then
            '-----------------------------
            'PlZ ist eindeutig- iSuchOrtId zuweisen!
            '-----------------------------
            iSuchOrtId = adressRS.Field("OrtID")
            bPlzVorhanden = True

        Else
            'Es können mehrere OrtÉen zur PlZ vorhanden sein
            'suche nach OrtID zu dem Ort einer PLZ

            ortsSucheVerfeinern(sPlz, sOrt, iSuchOrtId)

            'Fehlerkorrekturen -
            'vielleicht ist der Name doch abgekï¿½rzt 
            'STR. > STRASSE /Bahnhofsstr != Bahnhof 

        End If


    End Sub

    ''' <summary>
    ''' Narrows a postcode that has several places in three steps: the exact place name, then a 70
    ''' percent name prefix, then every row that still matches. With zero rows at the last step,
    ''' bPlzVorhanden stays False.
    ''' </summary>
    Private Sub ortsSucheVerfeinern(ByVal sPlz As String, ByVal sOrt As String, ByRef iSuchOrtId As Integer)
        Dim nErrorLevel As Short, sSQL As String, i As Integer
        Dim iOrtLenght As Integer = Len(sOrt)
        ' 70 percent of the place-name length, rounded by CInt: "Neustadt" has 8 characters, 5.6
        ' becomes 6, and the pattern is "Neusta%". A Nothing place name makes Substring throw,
        ' which AdresseVorhanden reports as False.
        Dim iOrt7tel As Single = iOrtLenght / 10 * 7
        iOrtLenght = CInt(iOrt7tel)

        Dim sOrt7tel As String
        sOrt7tel = sOrt.Substring(0, iOrtLenght) & "%"
        sSQL = "Select adrOrte.OrtID, adrOrte.PLZ, adrOrte.Ort " & _
                                  "from adrOrte " & _
                                  "where adrOrte.PLZ = '" & Replace(sPlz, "'", "''") & "' AND adrOrte.Ort LIKE '" & Replace(sOrt, "'", "''") & "' "
        adressRS.SQL(sSQL, "OrtsTabelle", nErrorLevel, 0)
        If adressRS.RecordCount = 1 Then
            iSuchOrtId = adressRS.Field("OrtID")
            bPlzVorhanden = True
        Else

            '-------------------------
            'Kein Treffer versuch der Ort könnte nicht ganz übereinstimmen
            '-------------------------
            sSQL = "Select adrOrte.OrtID, adrOrte.PLZ, adrOrte.Ort " & _
                                          "from adrOrte " & _
                                          "where (adrOrte.PLZ = '" & Replace(sPlz, "'", "''") & "' "
            ' With an empty postcode, rows whose PLZ is NULL also match. The parentheses keep the
            ' Ort condition applied to both cases.
            If sPlz = "" Then sSQL = sSQL & " OR adrOrte.PLZ IS NULL "
            sSQL = sSQL & ") AND adrOrte.Ort LIKE '" & Replace(sOrt7tel, "'", "''") & "' "
            adressRS.SQL(sSQL, "OrtsTabelle", nErrorLevel, 0)

            If adressRS.RecordCount = 1 Then
                '-----------------------------
                'Gefunden!
                '-----------------------------
                iSuchOrtId = adressRS.Field("OrtID")
                bPlzVorhanden = True

            Else
                '-----------------------------
                'Immer noch kein Erfolg - es gibt mehrere orte - möglich
                '-----------------------------
                If adressRS.RecordCount > 1 Then adressRS.MoveFirst()
                i = 0
                If adressRS.RecordCount > 1 Then
                    'Gibt es mehrere Ort zum gelichen Ort 
                    Do Until i = adressRS.RecordCount
                        '-----------------------------
                        'Array von Orte erstellen 
                        '-----------------------------
                        ReDim Preserve arrIsuchOrtId_s(i)
                        arrIsuchOrtId_s(i) = adressRS.Field("OrtID")
                        adressRS.MoveNext(1)
                        i = i + 1
                    Loop

                    ' -1 together with bPlzVorhanden True means there are several candidate
                    ' places, and vorhandeneAdr_checken then searches arrIsuchOrtId_s.
                    iSuchOrtId = -1
                    bPlzVorhanden = True

                Else
                    '-----------------------------
                    'Suche verfeinern!

                    'Hier kommt ganz selten, daher unwichtig!

                    '-----------------------------
                End If

                '-----------------------------

            End If

        End If

    End Sub

    '*************************************************************************************************************************************
    'Es kann eine Person oder Unternehemen (GES) vorhanden sein oder nicht
    '-> iSuchOrtId > 0 Dann gibt es ja Adressen fü diese PlZ 
    '
    '*************************************************************************************************************************************
    Private Sub vorhandeneAdr_checken(ByVal sFa_Name1 As String, ByVal sFa_Name2 As String, ByVal sStrasse As String, ByRef iSuchOrtId As Integer, ByRef sLeseAdrID As String)

        Dim nErrorLevel As Short, sSQL As String, i As Integer
        sSQL = ""
        '-----------------------------
        'Replace ' mit´
        '-----------------------------
        sStrasse = Replace(sStrasse, "'", "´")
        ' Guards Trim and Len below against a Nothing street.
        If sStrasse Is Nothing Then sStrasse = ""

        '-------------------------------------
        'Hier nur die Ziffer der Strasse weglassen
        'z.B. Musterstr. 21 -> Musterstr.
        '-------------------------------------
        Dim iPoint As Integer = 0, iHilf As Integer, iSuchLen As Integer
        iHilf = 0
        ' Each digit 0 to 9 is searched, not the first ten characters. iPoint keeps the smallest
        ' position of any digit: in "Musterstr. 21", '2' is at 12 and '1' at 13, so iPoint is 12.
        For i = 0 To 9 'nur die ersten 10 durchgehen
            iHilf = InStr(1, sStrasse, CStr(i))
            If iPoint = 0 Then iPoint = iHilf
            If iPoint > iHilf And iHilf > 0 Then iPoint = iHilf
        Next
        ' Without a digit, iPoint is the length, so Mid below drops the last character: "Hauptweg"
        ' becomes "Hauptwe".
        If iPoint < 1 Then iPoint = Len(sStrasse)

        '...............
        '  Suche nach 60% des eintrages
        '..............
        Dim sSearch_str As String
        If sStrasse.Trim = "" Then
            sSearch_str = ""
        Else
            ' A street starting with a digit gives iPoint 1 and Mid length 0, so the search string
            ' is empty.
            sSearch_str = Mid(sStrasse, 1, iPoint - 1).Trim
        End If
        iSuchLen = Len(sSearch_str)

        ' 60 percent of the cut street, rounded by CInt: "Musterstr." has 10 characters, so the
        ' pattern is "Muster%".
        Dim i_60 As Single = iSuchLen / 10 * 6
        iSuchLen = CInt(i_60)

        If sSearch_str.Length > 0 Then
            sSearch_str = sSearch_str.Substring(0, iSuchLen) & "%"
        Else
            sSearch_str = ""
        End If

        '-----------------------------
        'Gibt es Adressen mit dieser Strasse in den OrtÉen PLZ
        '-----------------------------
        Dim iSuchOrtId1 As Integer = iSuchOrtId
        If iSuchOrtId > 0 Then
            sSQL = "Select adrAdressen.AdrNrGes, adrAdressen.Name, adrAdressen.Vorname, adrAdressen.Strasse, adrAdressen.Ort " &
                                            "from adrAdressen " &
                                            "WHERE adrAdressen.Strasse LIKE '" & sSearch_str &
                                            "' AND adrAdressen.Ort = " & iSuchOrtId
            adressRS.SQL(sSQL, "Adresse-DB", nErrorLevel, 0)
        ElseIf Not arrIsuchOrtId_s Is Nothing Then
            ' Tries each candidate place until one gives exactly one street match. That hit keeps
            ' its row for the name check below; places with several matches are name-checked here.
            For i = 0 To UBound(arrIsuchOrtId_s)
                iSuchOrtId = arrIsuchOrtId_s(i)
                sSQL = "Select adrAdressen.AdrNrGes, adrAdressen.Name, adrAdressen.Vorname, adrAdressen.Strasse, adrAdressen.Ort " &
                                                "from adrAdressen " &
                                                "WHERE adrAdressen.Strasse LIKE '" & sSearch_str &
                                                "' AND adrAdressen.Ort = " & iSuchOrtId
                adressRS.SQL(sSQL, "Adresse-DB", nErrorLevel, 0)
                If adressRS.RecordCount = 1 Then
                    sLeseAdrID = adressRS.Field("AdrNrGes")
                    iSuchOrtId = arrIsuchOrtId_s(i)
                    Exit For
                Else
                    ' After the loop, adressRS holds the result of the last place queried.
                    iSuchOrtId = -1
                    Dim bOrtNameVorhanden As Boolean
                    If adressRS.RecordCount > 1 Then
                        Do While adressRS.EOF <> True
                            namenChecken(sFa_Name1.ToUpper, sFa_Name2.ToUpper, bOrtNameVorhanden)
                            If bOrtNameVorhanden = True Then
                                sLeseAdrID = adressRS.Field("AdrNrGes")
                                Exit Sub
                            End If
                            adressRS.MoveNext(1)
                        Loop
                    End If
                End If
            Next
        End If

        '-----------------------------
        'Eintrag mit dieser Strasse vorhanden 
        '-----------------------------
        Dim bNameVorhanden As Boolean
        If adressRS.RecordCount = 0 Then
            ' With no street match, the original OrtID is restored and the result is cleared.
            If iSuchOrtId < 1 Then iSuchOrtId = iSuchOrtId1  'Kinder DB ausprobieren
            sLeseAdrID = ""
        Else
            '-----------------------------
            'Gibt es weitere Eintrage in einem Kundendatensatz 'KundenID'
            '-----------------------------
            sLeseAdrID = ""
            Do While adressRS.EOF <> True


                '-----------------------------
                'Mit Vorname und Namen des Kunden vergleichen
                '-----------------------------
                namenChecken(sFa_Name1.ToUpper, sFa_Name2.ToUpper, bNameVorhanden)

                'Hier Stelle Kundendatensatz gefunden !!!!!!!!!!!!!!!! aber Adressen vorhanden
                If bNameVorhanden = True Then
                    sLeseAdrID = adressRS.Field("AdrNrGes")
                    Exit Sub
                End If
                adressRS.MoveNext(1)
            Loop
            'Nur wenn es mehr ale ein Datensatzt gibt dann zurück mit Rest sonst wird hier notweding verlasssen
            If adressRS.RecordCount > 1 Then Exit Sub
        End If

    End Sub


    '##########################################################################
    '#################### NAMEN checken #######################################
    '##########################################################################
    Private Sub namenChecken(ByVal sFa_Name1 As String, ByVal sFa_Name2 As String, ByRef bNvorhandenJN As Boolean)

        ' CStr on a NULL field throws here, outside the Try blocks, so the whole check ends as
        ' "not found" in AdresseVorhanden.
        Dim sDBname As String = CStr(adressRS.Field("Name")).ToUpper

        Dim sDBvorname As String = CStr(adressRS.Field("Vorname")).ToUpper

        bNvorhandenJN = False

        Dim iPoint As Integer, j As Integer
        Dim arrNametemp As String()

        Dim sNameSearch As String
        Dim sVornameSearch As String
        Dim iNlen As Integer
        '########################################################################
        '####################### Name1 ##########################################
        '########################################################################
        If Not sFa_Name1 = "" Then
            iNlen = Len(sFa_Name1)
            Dim iName_7tel As Single = iNlen / 10 * 7
            iNlen = CInt(iName_7tel)

            sNameSearch = sFa_Name1.Substring(0, iNlen).ToUpper
            iPoint = InStr(1, sDBname, sNameSearch)
            If iPoint > 0 Then
                bNvorhandenJN = True
            End If
            'Versuch in VornameDB zu suchen
            iPoint = InStr(1, sDBvorname, sNameSearch)
            If iPoint > 0 Then
                bNvorhandenJN = True
            End If
        End If
        '########################################################################
        '####################### Name2 ###########################################
        '########################################################################
        If Not sFa_Name2 = "" Then 'Only One Name
            iNlen = Len(sFa_Name2)

            Dim iName_7tel As Single = iNlen / 10 * 7
            iNlen = CInt(iName_7tel)

            ' No ToUpper here; the caller already passes upper case.
            sVornameSearch = sFa_Name2.Substring(0, iNlen)
            iPoint = InStr(1, sDBname, sVornameSearch)
            If iPoint > 0 Then
                bNvorhandenJN = True
            End If
            'Versuch in Vorname zu suchen
            iPoint = InStr(1, sDBvorname, sVornameSearch)
            If iPoint > 0 Then
                bNvorhandenJN = True
            End If
        End If


        '-----------------------------
        'Name weiter aufsplitten
        'Der erste ist der eigentlicher KundenName, doch es gibt öfter Teile davon in anderen Strings
        'z.B. Muster Ges.f.Kommunaltechnik mbH & Co.KG = 4 Einträge vorhanden,
        'Daher hier aufsplitten
        'Da die Leerzeichen in beiden Felder Name1 und Name2 vorkommen oder auch NachName und Vorname!!
        '-----------------------------
        If sFa_Name1 = "" Then GoTo checkVorname

        'Versuch der Aufteilung der Namen in Teilnamen
        Try
            arrNametemp = Split(sFa_Name1, " ")

            iPoint = 0
            For j = 0 To UBound(arrNametemp) 'Name besteht aus Namen 1 und 0 bis X Namen
                If arrNametemp(j) <> "" Then iPoint = InStr(1, sDBname, arrNametemp(j).ToUpper)
                If iPoint > 0 Then
                    bNvorhandenJN = True
                    Exit For
                End If
            Next
            ' A part match in the stored name ends the check without looking at the first-name
            ' parts.
            If bNvorhandenJN = True Then Exit Sub 'hier gefunden -> Ende
        Catch ex As Exception

            Exit Sub
        End Try

checkVorname:
        If sFa_Name2 = "" Then Exit Sub

        Try
            arrNametemp = Split(sFa_Name2, " ")

            iPoint = 0
            For j = 0 To UBound(arrNametemp) 'Name besteht aus Namen 1 und 0 bis X Namen
                If arrNametemp(j) <> "" Then iPoint = InStr(1, sDBvorname, arrNametemp(j).ToUpper)
                If iPoint > 0 Then
                    bNvorhandenJN = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

End Module
