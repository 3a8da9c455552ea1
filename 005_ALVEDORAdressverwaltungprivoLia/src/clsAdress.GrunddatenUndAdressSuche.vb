' Loads the address module's settings into class fields and form controls, and starts address
' searches on background workers. GrunddatenLesen reads each key through a clsBnNETGrdSrv instance
' and converts it to a flag, number, colour or label, using a default when the value is empty. The
' two search functions reject a lone "*" or "%" and clear the form through FieldsReset. They then
' widen the search term with umlaut spellings and pass it to a form-owned BackgroundWorker, which
' is started only when it is not already busy. While they run, the form's bNoEvents flag and
' cursor are set, and their Finally blocks restore both on every exit path.
#Region " Imports "

Imports System.ComponentModel
Imports System.IO

Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.bnNETGrdSrv
Imports ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuStatusProgress
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv.dsAdressen
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv.dsAdressen.tblAdresseKontaktRow

#End Region

Partial Friend Class clsAdress
    Implements IDisposable

#Region " Member "

#End Region

#Region " Adressen "

#Region " Fehlendes von AdrSrv "

#End Region

#End Region

#Region " Grunddaten lesen "

    ''' <summary>
    ''' Returns without touching any field when the address database path is empty, or when a path
    ''' without the "SQL:" prefix points to a missing file; only then are the settings read.
    ''' </summary>
    Private Sub GrunddatenLesen()
        Dim sFilePath As String
        sFilePath = oFilePath.GetDBPfad(DBArten.Adressen)
        If sFilePath = "" Then Exit Sub
        ' The prefix test is case-insensitive because of ToUpper, and the file check is skipped
        ' for server connections.
        If Not sFilePath.ToUpper.StartsWith("SQL:") Then
            If Not File.Exists(sFilePath) Then Exit Sub
        End If

        ' The settings reader is disposed at the end of the Using block, which covers every
        ' remaining read in this method.
        Using oGrdSrv As New clsBnNETGrdSrv
            oGrdSrv.init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, "")

            Dim sStandardKontakte As String, sHauptKontakte As String, sLand As String, sAbtNr As String,
                sAdrArt As String, sFarbe1 As String, sFarbe2 As String, sFarbe3 As String, sFarbe4 As String,
                sDoubletten As String, sAutoWartung As String, sInfoBoar As String,
                sBenutzerfeld1 As String, sBenutzerfeld2 As String, sBenutzerfeld3 As String,
                sBenutzerfeld4 As String, sBenutzerfeld5 As String, sUmsVerteilg As String,
                sALVEDORIntern As String, sADRESS0005 As String, sADRESS0009 As String
            ' The value holds "|"-separated entries of the form "name,kind". For example,
            ' "Privat,1|Büro,2" gives a count of 2, with ("Privat",1) at index 0 and ("Büro",2) at
            ' index 1. Every entry needs a comma and an integer after it for the conversion to
            ' succeed.
            sStandardKontakte = oGrdSrv.Lesen("ADRESSKontakt")
            If sStandardKontakte = "" Then
                nStandardKontakteCount = 0
            Else
                Dim sVorlagenArray() As String, sVorlagenArray_P() As String

                sVorlagenArray = sStandardKontakte.Split(CType("|", Char))
                ' Split on a non-empty string returns at least one part, so GetUpperBound(0)+1 is
                ' the entry count and is at least 1.
                nStandardKontakteCount = sVorlagenArray.GetUpperBound(0) + 1
                ReDim tStandardKontakte(0 To nStandardKontakteCount - 1)

                For I As Integer = 0 To nStandardKontakteCount - 1
                    sVorlagenArray_P = sVorlagenArray(I).Split(CType(",", Char))
                    tStandardKontakte(I).sKontaktName = sVorlagenArray_P(0)
                    tStandardKontakte(I).nKontaktArt = CType(sVorlagenArray_P(1), Integer)
                Next
            End If

            ' The value is expected as three comma-separated integers; when it is empty, all three
            ' main-contact fields become -1.
            sHauptKontakte = oGrdSrv.Lesen("ADRESSHauptK")
            If sHauptKontakte = "" Then
                nHauptKontakt1 = -1
                nHauptKontakt2 = -1
                nHauptKontakt3 = -1
            Else
                Dim sHKArray() As String

                sHKArray = sHauptKontakte.Split(CType(",", Char))
                nHauptKontakt1 = CType(sHKArray(0), Integer)
                nHauptKontakt2 = CType(sHKArray(1), Integer)
                nHauptKontakt3 = CType(sHKArray(2), Integer)
            End If

            ' Stored as read; it is set to "D" only below, when the automatic-maintenance value is
            ' also empty.
            sLänderKennung = oGrdSrv.Lesen("ADRESSLand")

            ' Which key is read depends on EigeneGrundDaten and on whether BenutzerID has exactly
            ' six characters. Without EigeneGrundDaten a third key is used.
            If clsBnNETInit.EigeneGrundDaten Then
                If clsBnNETInit.BenutzerID.Length = 6 Then
                    sAutoWartung = oGrdSrv.Lesen("ADRESSLandAut")
                Else
                    sAutoWartung = oGrdSrv.Lesen("ADRESSLandAuto")
                End If
            Else
                sAutoWartung = oGrdSrv.Lesen("ADRESSLandAutoWert")
            End If
            ' Empty turns the flag on, "1" turns it on, and "0" or any other value turns it off.
            If sAutoWartung = "" Then
                If sLänderKennung = "" Then sLänderKennung = "D"
                bLänderKennung = True
            Else
                Select Case sAutoWartung
                    Case Is = "0" : bLänderKennung = False
                    Case Is = "1" : bLänderKennung = True
                    Case Else : bLänderKennung = False
                End Select
            End If

            sAbtNr = oGrdSrv.Lesen("GLOBAL_ABTNR")
            ' A value that IsNumeric rejects, including empty, gives department number 0.
            If Not IsNumeric(sAbtNr) Then
                nDefaultAbteilungsNr = 0
            Else
                nDefaultAbteilungsNr = CType(sAbtNr, Integer)
            End If

            ' The default of 2 is used directly as the SelectedIndex of cboAdressArt, so any
            ' stored value must be a valid index of that combo box.
            sAdrArt = oGrdSrv.Lesen("ADRESSAdrArt")
            If sAdrArt = "" Then
                nDefaultAdrArt = 2
            Else
                nDefaultAdrArt = CType(sAdrArt, Integer)
            End If
            oFrmPrivoLia.cboAdressArt.SelectedIndex = nDefaultAdrArt

            ' Loop index 1 to 4 reads keys ADRESSArt1BGC/FGC through ADRESSArt4BGC/FGC and fills
            ' tAdrArtFarben(0) to (3) with ARGB integers.
            For I As Integer = 1 To 4
                sFarbe1 = oGrdSrv.Lesen("ADRESSArt" & I.ToString & "BGC")
                sFarbe2 = oGrdSrv.Lesen("ADRESSArt" & I.ToString & "FGC")
                With tAdrArtFarben(I - 1)
                    If sFarbe1 = "" Then
                        .nBackColor = Color.White.ToArgb
                    ElseIf CType(sFarbe1, Integer) = &HFF000000 Then
                        .nBackColor = Color.Black.ToArgb
                    Else
                        .nBackColor = CType(sFarbe1, Integer)
                    End If
                    ' Any background other than white, or any foreground other than black,
                    ' switches grid highlighting to Never. Nothing in this method switches it
                    ' back.
                    If .nBackColor <> Color.White.ToArgb Then oFrmPrivoLia.C1fgAdressen.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
                    If sFarbe2 = "" Then
                        .nForeColor = Color.Black.ToArgb
                    ElseIf CType(sFarbe2, Integer) = &HFF000000 Then
                        .nForeColor = Color.Black.ToArgb
                    Else
                        .nForeColor = CType(sFarbe2, Integer)
                    End If
                    If .nForeColor <> Color.Black.ToArgb Then oFrmPrivoLia.C1fgAdressen.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
                End With
            Next

            ' Empty or "0" disables the duplicate check and "1" enables it; any other value leaves
            ' bDoublettenCheck as it was.
            sDoubletten = oGrdSrv.Lesen("ADRESSDoubChk")
            If sDoubletten = "" Then
                bDoublettenCheck = False
            Else
                Select Case sDoubletten
                    Case Is = "0" : bDoublettenCheck = False
                    Case Is = "1" : bDoublettenCheck = True
                End Select
            End If

            ' And evaluates both operands, so BenutzerID.Length is read even when EigeneGrundDaten
            ' is False. Note that this key is chosen on a six-character ID, while the field labels
            ' below use five or more.
            If clsBnNETInit.EigeneGrundDaten And clsBnNETInit.BenutzerID.Length = 6 Then
                sAutoWartung = oGrdSrv.Lesen("ADRESSWartAut")
            Else
                sAutoWartung = oGrdSrv.Lesen("ADRESSWartAuto")
            End If
            ' Empty enables the maintenance register; a value other than "0" or "1" leaves
            ' bWartungsRegister unchanged.
            If sAutoWartung = "" Then
                bWartungsRegister = True
            Else
                Select Case sAutoWartung
                    Case Is = "0" : bWartungsRegister = False
                    Case Is = "1" : bWartungsRegister = True
                End Select
            End If

            ' Read with enumFeldtyp.Checkbox, and mapped like the flags above: empty or "0" gives
            ' False, "1" gives True, and anything else keeps the old value.
            sInfoBoar = oGrdSrv.Lesen("AdrInfoBoard", enumFeldtyp.Checkbox)
            If sInfoBoar = "" Then
                Infoboard = False
            Else
                Select Case sInfoBoar
                    Case Is = "0" : Infoboard = False
                    Case Is = "1" : Infoboard = True
                End Select
            End If
            'Infoboard nur freigegeben, wenn SQL-Server
            Using oDBConnect As New DBConnect
                ' A separate connection object checks the order-processing database path. Unless
                ' it starts with "sql:=" (any case), Infoboard is forced off, whatever the setting
                ' says.
                oDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                If Not oDBConnect.GetDBPfad(DBArten.Auftragsabwicklung).ToLower.StartsWith("sql:=") Then
                    Infoboard = False
                End If
            End Using

            ' The key set depends on EigeneGrundDaten and on BenutzerID length of at least five.
            ' An empty label falls back to "Benutzerfeld1" to "Benutzerfeld5".
            If clsBnNETInit.EigeneGrundDaten Then
                If clsBnNETInit.BenutzerID.Length >= 5 Then
                    sBenutzerfeld1 = oGrdSrv.Lesen("ADRESSBenutz1")
                    sBenutzerfeld2 = oGrdSrv.Lesen("ADRESSBenutz2")
                    sBenutzerfeld3 = oGrdSrv.Lesen("ADRESSBenutz3")
                    sBenutzerfeld4 = oGrdSrv.Lesen("ADRESSBenutz4")
                    sBenutzerfeld5 = oGrdSrv.Lesen("ADRESSBenutz5")
                Else
                    sBenutzerfeld1 = oGrdSrv.Lesen("ADRESSBenutzer1")
                    sBenutzerfeld2 = oGrdSrv.Lesen("ADRESSBenutzer2")
                    sBenutzerfeld3 = oGrdSrv.Lesen("ADRESSBenutzer3")
                    sBenutzerfeld4 = oGrdSrv.Lesen("ADRESSBenutzer4")
                    sBenutzerfeld5 = oGrdSrv.Lesen("ADRESSBenutzer5")
                End If
            Else
                sBenutzerfeld1 = oGrdSrv.Lesen("ADRESSBenutzerFeld1")
                sBenutzerfeld2 = oGrdSrv.Lesen("ADRESSBenutzerFeld2")
                sBenutzerfeld3 = oGrdSrv.Lesen("ADRESSBenutzerFeld3")
                sBenutzerfeld4 = oGrdSrv.Lesen("ADRESSBenutzerFeld4")
                sBenutzerfeld5 = oGrdSrv.Lesen("ADRESSBenutzerFeld5")
            End If
            If sBenutzerfeld1 = "" Then sBenutzerfeld1 = "Benutzerfeld1"
            If sBenutzerfeld2 = "" Then sBenutzerfeld2 = "Benutzerfeld2"
            If sBenutzerfeld3 = "" Then sBenutzerfeld3 = "Benutzerfeld3"
            If sBenutzerfeld4 = "" Then sBenutzerfeld4 = "Benutzerfeld4"
            If sBenutzerfeld5 = "" Then sBenutzerfeld5 = "Benutzerfeld5"
            ' Each label text is also written as the caption of the grid column with the key
            ' "Benutzerfeld1" to "Benutzerfeld5", so those column keys must exist in C1fgAdressen.
            With oFrmPrivoLia
                .lblBenutzerFeld1.Text = sBenutzerfeld1
                .lblBenutzerFeld2.Text = sBenutzerfeld2
                .lblBenutzerFeld3.Text = sBenutzerfeld3
                .lblBenutzerFeld4.Text = sBenutzerfeld4
                .lblBenutzerFeld5.Text = sBenutzerfeld5
                .C1fgAdressen.Cols("Benutzerfeld1").Caption = sBenutzerfeld1
                .C1fgAdressen.Cols("Benutzerfeld2").Caption = sBenutzerfeld2
                .C1fgAdressen.Cols("Benutzerfeld3").Caption = sBenutzerfeld3
                .C1fgAdressen.Cols("Benutzerfeld4").Caption = sBenutzerfeld4
                .C1fgAdressen.Cols("Benutzerfeld5").Caption = sBenutzerfeld5
            End With

            ' The comparison ignores case: "vis" gives 1, "SYSKAOFCK" gives 2, "SYSKAEURO" gives
            ' 3, and anything else, including empty, gives -1.
            sUmsVerteilg = oGrdSrv.Lesen("FIBU0004")
            If sUmsVerteilg.ToUpper = "VIS" Then
                nVIS = 1
            ElseIf sUmsVerteilg.ToUpper = "SYSKAOFCK" Then
                nVIS = 2
            ElseIf sUmsVerteilg.ToUpper = "SYSKAEURO" Then
                nVIS = 3
            Else
                nVIS = -1
            End If

            sALVEDORIntern = oGrdSrv.Lesen("KWPINTERN")
            ' "2" only shows the info panel. The internal flag and the license column keep their
            ' earlier state, and bAlvedorShowInfos is not reset in the other branches.
            If sALVEDORIntern = "2" Then
                bAlvedorShowInfos = True
                oFrmPrivoLia.pnlAlvedorInfo.Visible = True
            ElseIf sALVEDORIntern = "1" Then
                ' "1" sets the internal flag and shows both the license column in C1fgWartungen
                ' and the info panel.
                bAlvedorIntern = True
                bAlvedorShowInfos = True
                oFrmPrivoLia.C1fgWartungen.Cols("Lizenz").Visible = True
                oFrmPrivoLia.pnlAlvedorInfo.Visible = True
            Else
                ' Any other value clears the internal flag and hides the license column and the
                ' info panel.
                bAlvedorIntern = False
                oFrmPrivoLia.C1fgWartungen.Cols("Lizenz").Visible = False
                oFrmPrivoLia.pnlAlvedorInfo.Visible = False
            End If

            ' The first character selects the number format, the second character the auto-value
            ' flag, and for "f" the rest is the start number. For example, "f1100" gives
            ' Fortlaufend, auto on and start 100. A non-empty value needs at least two characters,
            ' otherwise the second Substring fails.
            sADRESS0005 = oGrdSrv.Lesen("ADRESS0005")
            If sADRESS0005 Is Nothing Or sADRESS0005 = "" Then
                ' Empty means nine digits with auto-value on; lDebitNrStartValue is not touched
                ' here or in any branch except "f".
                nDebitNrLen = enuDebitKreditNr.dk9Stellig
                bDebitNrAutoValue = True
            Else
                Select Case sADRESS0005.Substring(0, 1)
                    Case Is = "5" : nDebitNrLen = enuDebitKreditNr.dk5Stellig
                    Case Is = "6" : nDebitNrLen = enuDebitKreditNr.dk6Stellig
                    Case Is = "7" : nDebitNrLen = enuDebitKreditNr.dk7Stellig
                    Case Is = "8" : nDebitNrLen = enuDebitKreditNr.dk8Stellig
                    Case Is = "9" : nDebitNrLen = enuDebitKreditNr.dk9Stellig
                    Case Is = "f"
                        nDebitNrLen = enuDebitKreditNr.Fortlaufend
                        ' Only the text after the first two characters is the start number; blank
                        ' means 1.
                        Dim sStartValue As String = sADRESS0005.Substring(2, sADRESS0005.Length - 2)
                        If sStartValue.Trim.Length = 0 Then
                            lDebitNrStartValue = 1
                        Else
                            lDebitNrStartValue = CType(sStartValue, Long)
                        End If
                    ' "D", "E" and "G" select the DATEV variants, which the creditor setting below
                    ' does not offer. An unknown first character falls back to five digits.
                    Case "D" : nDebitNrLen = enuDebitKreditNr.DATEV
                    Case "E" : nDebitNrLen = enuDebitKreditNr.DATEV6
                    Case "G" : nDebitNrLen = enuDebitKreditNr.DATEV7
                    Case Else : nDebitNrLen = enuDebitKreditNr.dk5Stellig
                End Select
                Select Case sADRESS0005.Substring(1, 1)
                    Case Is = "0" : bDebitNrAutoValue = False
                    Case Is = "1" : bDebitNrAutoValue = True
                    Case Else : bDebitNrAutoValue = True
                End Select
            End If
            ' Same layout as the debtor setting, but empty means nine digits, auto-value off and
            ' start 1, and an unknown first character falls back to nine digits.
            sADRESS0009 = oGrdSrv.Lesen("ADRESS0009")
            If sADRESS0009 Is Nothing Or sADRESS0009 = "" Then
                nKreditNrLen = enuDebitKreditNr.dk9Stellig
                bKreditNrAutoValue = False
                lKreditNrStartValue = 1
            Else
                Select Case sADRESS0009.Substring(0, 1)
                    Case Is = "5" : nKreditNrLen = enuDebitKreditNr.dk5Stellig
                    Case Is = "6" : nKreditNrLen = enuDebitKreditNr.dk6Stellig
                    Case Is = "7" : nKreditNrLen = enuDebitKreditNr.dk7Stellig
                    Case Is = "8" : nKreditNrLen = enuDebitKreditNr.dk8Stellig
                    Case Is = "9" : nKreditNrLen = enuDebitKreditNr.dk9Stellig
                    Case Is = "f"
                        nKreditNrLen = enuDebitKreditNr.Fortlaufend
                        Dim sStartValue As String = sADRESS0009.Substring(2, sADRESS0009.Length - 2)
                        If sStartValue.Trim.Length = 0 Then
                            lKreditNrStartValue = 1
                        Else
                            lKreditNrStartValue = CType(sStartValue, Long)
                        End If
                    Case Else : nKreditNrLen = enuDebitKreditNr.dk9Stellig
                End Select
                Select Case sADRESS0009.Substring(1, 1)
                    Case Is = "0" : bKreditNrAutoValue = False
                    Case Is = "1" : bKreditNrAutoValue = True
                    Case Else : bKreditNrAutoValue = True
                End Select
            End If

            ' The catalogue default is stored unchanged, without an empty check.
            sKatBereichDefault = oGrdSrv.Lesen("KATALOG")

            ' Only "1" checks chkSucheNurAdresskürzel; any other value, including empty, unchecks
            ' it.
            Dim sAdrNrGes As String = oGrdSrv.Lesen("adrSucheAdrNr", enumFeldtyp.Checkbox)
            Select Case sAdrNrGes
                Case Is = "1" : oFrmPrivoLia.chkSucheNurAdresskürzel.Checked = True
                Case Else : oFrmPrivoLia.chkSucheNurAdresskürzel.Checked = False
            End Select

            ' The italic font and watermark are applied last, after all settings that affect the
            ' search box have been loaded.
            oFrmPrivoLia.txtSuche.Font = New Font(oFrmPrivoLia.txtSuche.Font, FontStyle.Italic)

            oFrmPrivoLia.SetWatermarkText()
        End Using

    End Sub

#End Region

	''' <summary>ermittelt Adressen aus der Datenbank</summary>
    ''' <remarks>
    ''' RefactoringPath: clsAdress
    ''' </remarks>
	Friend Function AddressGet(sAdrNrA As String) As Boolean
        ' sStep records the step in progress so that the error message in the Catch block names
        ' where the failure happened.
        Dim sStep As String = ""
		Try
			With oFrmPrivoLia
                'kein Ergebnis bei: Sternzeichen und Prozentzeichen abfangen
                If (sAdrNrA = "*") Or (sAdrNrA = "%") Then
                    MessageBox.Show("Ungültiges Zeichen!" & vbCrLf &
                                    "Bitte geben Sie ein gültiges Adresskürzel ein.",
                                    APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    .txtAdrNrA.Focus()
                    .txtAdrNrA.SelectAll()
                    Return False
                End If

                sStep = "Mauszeiger auf Sanduhr setzen"
				' bNoEvents tells the form's handlers to ignore the control changes made while the
				' form is reset.
				.Cursor = Cursors.WaitCursor
                .bNoEvents = True

                sStep = "Felder zurücksetzen"
                ' If FieldsReset reports failure, the search is abandoned and False is returned;
                ' Finally restores the cursor and events again.
                If Not FieldsReset(True) Then
                    .Cursor = Cursors.Default
                    .bNoEvents = False
                    Return False
                End If
                ' Events stay suppressed while txtSuche is disabled and the first tab is selected,
                ' and are re-enabled right after.
                .bNoEvents = True

                'der Suchbegriff selbst wird eigentlich im txtSuch_TextChanged Ereigns ausgewertet.
                'der Suchbegriff ist aber auch vorhanden, wenn Filterung gesetzt wurde
                '=> keine Endlos-Ereignisse erzeugen durch wiederholtes Filtern durch das Setzen von txtSuche.Text
                .txtSuche.Enabled = False

                sStep = "Register Infos anzeigen"
                .tabDetails.SelectedIndex = 0
                .bNoEvents = False
                .txtSuche.Enabled = True

                sStep = "Neues Adressobjekt erzeugen"
                ' The Adressen object is created on first use with oAdrSrv and then reused for
                ' later searches.
                If oAdressen Is Nothing Then oAdressen = New Adressen(oAdrSrv)

                sStep = "Umlaute ersetzen"
                Dim sSearchOri As String = sAdrNrA
                ' Both spellings are appended with commas. "Mueller" becomes "MÜLLER" by the first
                ' mapping and "MUELLER" by the second, so the term sent is
                ' "Mueller,MÜLLER,MUELLER". Because the comparison uses the original casing,
                ' lower-case input always gets its upper-case form added.
                Dim sSearchNew As String = sSearchOri.ToUpper.Replace("OE", "Ö").Replace("AE", "Ä").Replace("UE", "Ü").Replace("SS", "ß")
                If sSearchNew <> "" And sSearchNew <> sSearchOri Then sAdrNrA = sAdrNrA & "," & sSearchNew
                Dim sSearchNew2 As String = sSearchOri.ToUpper.Replace("Ö", "OE").Replace("Ä", "AE").Replace("Ü", "UE").Replace("ß", "SS")
                If sSearchNew2 <> "" And sSearchNew2 <> sSearchOri Then sAdrNrA = sAdrNrA & "," & sSearchNew2

                ' The status bar progress is started with a visible cancel button; nothing in this
                ' function stops it.
                .bnStatusProgress = Start
                .bnStatusProgressText = "Adressen werden gesucht ..."
                .bnStatusProgressButtonCancelVisible = True

                ' bSearchAdrNrGes is set before the worker starts.
                bSearchAdrNrGes = True
                ' The worker is created on first use. RunWorkerAsync runs only when it is idle, so
                ' a request made during a running search is dropped while the function still
                ' returns True.
                If oFrmPrivoLia.bgwAdressGet Is Nothing Then _
                    oFrmPrivoLia.bgwAdressGet = New BackgroundWorker
                If Not oFrmPrivoLia.bgwAdressGet.IsBusy Then _
                    oFrmPrivoLia.bgwAdressGet.RunWorkerAsync(sAdrNrA)
            End With
            Return True
		Catch ex As Exception
            ErrorLog(ex,
                     "Fehler beim Ermitteln der Adresse!" & vbCrLf &
                     "Bei: '" & sStep & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
			Return False
        Finally
            ' These run on every exit, including the early returns, and usually before the
            ' background search has finished.
            oFrmPrivoLia.bNoEvents = False
			oFrmPrivoLia.Cursor = Cursors.Default
		End Try
	End Function

    ''' <summary>
    ''' ermittelt Adressen aus der Datenbank
    ''' </summary>
    Friend Function AddressGet_FindAdrNrGesAndInTextRech(sSuchBegriff As String) As Boolean
        ' Works like AddressGet, but reports errors on txtSuche, leaves txtSuche enabled and shows
        ' no progress bar. It joins the spelling variants with spaces instead of commas and uses
        ' the bgwFindAdrNrGesAndInTextRech worker.
        Dim sStep As String = ""
        Try
            With oFrmPrivoLia
                'kein Ergebnis bei: Sternzeichen und Prozentzeichen abfangen
                If (sSuchBegriff = "*") Or (sSuchBegriff = "%") Then
                    MessageBox.Show("Ungültiges Zeichen!" & vbCrLf &
                                    "Bitte geben Sie einen gültigen Suchbegriff ein.",
                                    APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    .txtSuche.Focus()
                    .txtSuche.SelectAll()
                    Return False
                End If

                sStep = "Mauszeiger auf Sanduhr setzen"
                .Cursor = Cursors.WaitCursor
                .bNoEvents = True

                sStep = "Felder zurücksetzen"
                If Not FieldsReset(True) Then
                    .Cursor = Cursors.Default
                    .bNoEvents = False
                    Return False
                End If
                .bNoEvents = True

                sStep = "Register Infos anzeigen"
                .tabDetails.SelectedIndex = 0
                .bNoEvents = False

                sStep = "Neues Adressobjekt erzeugen"
                If oAdressen Is Nothing Then oAdressen = New Adressen(oAdrSrv)

                sStep = "Umlaute ersetzen"
                Dim sSearchOri As String = sSuchBegriff
                Dim sSearchNew As String = sSearchOri.ToUpper.Replace("OE", "Ö").Replace("AE", "Ä").Replace("UE", "Ü").Replace("SS", "ß")
                ' With "Strasse" the first mapping gives "STRAßE" and the second gives "STRASSE",
                ' so the term sent is "Strasse STRAßE STRASSE".
                If sSearchNew <> "" And sSearchNew <> sSearchOri Then sSuchBegriff = sSuchBegriff & " " & sSearchNew
                Dim sSearchNew2 As String = sSearchOri.ToUpper.Replace("Ö", "OE").Replace("Ä", "AE").Replace("Ü", "UE").Replace("ß", "SS")
                If sSearchNew2 <> "" And sSearchNew2 <> sSearchOri Then sSuchBegriff = sSuchBegriff & " " & sSearchNew2

                bSearchAdrNrGes = True
                ' As in AddressGet, the worker is created on first use and started only when idle,
                ' so a second request during a running search is dropped.
                If oFrmPrivoLia.bgwFindAdrNrGesAndInTextRech Is Nothing Then _
                    oFrmPrivoLia.bgwFindAdrNrGesAndInTextRech = New BackgroundWorker
                If Not oFrmPrivoLia.bgwFindAdrNrGesAndInTextRech.IsBusy Then _
                    oFrmPrivoLia.bgwFindAdrNrGesAndInTextRech.RunWorkerAsync(sSuchBegriff)
            End With
            Return True
        Catch ex As Exception
            ErrorLog(ex,
                     "Fehler beim Ermitteln der Adresse!" & vbCrLf &
                     "Bei: '" & sStep & "'", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Warning, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        Finally
            ' Restores the form's event handling and cursor on every exit path, even while the
            ' background search is still running.
            oFrmPrivoLia.bNoEvents = False
            oFrmPrivoLia.Cursor = Cursors.Default
        End Try
    End Function
End Class
