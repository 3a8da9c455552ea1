' Startup checks and setup for the address form, plus key handling for the address-number box.
' Init_DatenbankenPrüfen confirms that both databases can be reached and closes the form if not;
' its False result means the form is already closing. The other Init_ routines copy user rights
' and bnContrl.ini switches into flags on oClsAdress and the form, then enable, disable or hide
' controls to match. The txtAdrNrA handlers filter keystrokes, so a new address code only gets
' letters, digits, space, "-", "_" and umlauts spelled out as two letters. Its length is capped at
' 20 characters.
Imports System.IO

Imports ALVEDOR.Basics.Controls
Imports ALVEDOR.Basics
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Basics.frmBnNETMailVorbereiten
Imports ALVEDOR.Basics.bnNETDBConnect
Imports bnNETControls
Imports sevDA
Imports System.Text

Partial Friend Class frmPrivoLia
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

#Region "Init - Erweiterung"

    ''' <summary>
    ''' Checks the address database first, then the base-data database, and stops at the first
    ''' failure. Each failure shows an error, calls Close and returns False. A path such as
    ''' "sql:Server;..." passes without a file check, while "C:\Daten\adr.mdb" must exist on disk.
    ''' </summary>
    Private Function Init_DatenbankenPrüfen() As Boolean

        Dim sAdrDBPfad As String
        Dim sGrundTblPfad As String

        'Adressdatenbank ermitteln
        sAdrDBPfad = oClsAdress.oFilePath.GetDBPfad(DBArten.AdrBasisDaten)

        ' An empty path from the lookup means the database is not configured. The form stops here,
        ' before any file check.
        If String.Compare(sAdrDBPfad, "") = 0 Then
            MessageBox.Show("Der Pfad der Adressdatenbank konnte nicht ermittelt werden." & vbNewLine & "Bitte überprüfen Sie die Anmeldeinformationen." & vbNewLine & "Die Anwendung wird beendet!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Me.Close()
            Return False
        End If

        ' ToUpper makes the "SQL:" prefix match in any letter case. A prefixed path names a server
        ' database, so there is no file whose existence could be checked.
        If Not sAdrDBPfad.ToUpper.StartsWith("SQL:") Then   'DB-Pfad von SMA
            If Not File.Exists(sAdrDBPfad) Then
                MessageBox.Show("Die Adressdatenbank konnte unter " & oClsAdress.oFilePath.GetDBPfad(DBArten.AdrBasisDaten) & " nicht gefunden werden." & vbNewLine & "Die Anwendung wird beendet!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)

                Me.Close()
                Return False
            End If

        End If

        'GrundTabelle-Dantenbank ermitteln
        sGrundTblPfad = oClsAdress.oFilePath.GetDBPfad(DBArten.GrundDaten)

        If String.Compare(sGrundTblPfad, "") = 0 Then
            MessageBox.Show("Der Pfad für die Grunddaten-Dantenbank konnte nicht ermittelt werden." & vbNewLine & "Bitte überprüfen Sie die Anmeldeinformationen." & vbNewLine & "Die Anwendung wird beendet!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Me.Close()
            Return False
        End If

        ' Same prefix rule as for the address database. Only file-based base-data paths are
        ' checked on disk.
        If Not sGrundTblPfad.ToUpper.StartsWith("SQL:") Then   'DB-Pfad von SMA
            If Not File.Exists(sGrundTblPfad) Then
                MessageBox.Show("Die Dantenbank für die Grunddaten konnte unter " & oClsAdress.oFilePath.GetDBPfad(DBArten.GrundDaten) & " nicht gefunden werden." & vbNewLine & "Die Anwendung wird beendet!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)

                Me.Close()
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads one copy cursor from the resources and keeps it in oClsAdress.oMenuCursor. That same
    ''' object is then given to the copy button and to every grid and tree listed here.
    ''' </summary>
    Private Sub Init_KontextMenüCursorSetzen()

        'Die Eigenschaft Cursor wird nur beim Start einmal kopiert!
        'Alle weiteren Cursor Änderungen sind wirkungslos
        With oClsAdress
            .oMenuCursor = .oRessources.Cursor(clsBnNETRessources.enuCursors.CopyCursor)

            Me.btnCopy.Cursor = .oMenuCursor

            Me.C1fgAdressen.Cursor = .oMenuCursor
            Me.C1fgKontakte.Cursor = .oMenuCursor

            Me.btnEditZahlungsKonditionen.Cursor = .oMenuCursor

            Me.C1fgNachlässe.Cursor = .oMenuCursor
            Me.C1fgSonderPreise.Cursor = .oMenuCursor

            Me.tvVerknuepfungen.Cursor = .oMenuCursor

            Me.C1fgAktivitaeten.Cursor = .oMenuCursor

            Me.C1fgWartungen.Cursor = .oMenuCursor
            Me.C1fgAuftraege.Cursor = .oMenuCursor

        End With

        ' Mono gives each TextBox an edit menu of its own, which would hide the address-code menu.
        Me.txtAdrNrA.ContextMenu = Nothing
        Me.txtAdrNrN.ContextMenu = Nothing


    End Sub

    ''' <summary>
    ''' Hides key and helper columns that the user should not see, then adjusts column order, images
    ''' and clipboard format for several grids.
    ''' </summary>
    Private Sub Init_GridsInitialisieren()

        With Me.C1fgKontakte
            .Cols("Id").Visible = False
            .Cols("Index").Visible = False
            ' The two moves run in this order. Index goes to position 1, then Id is moved to
            ' position 1 and pushes Index to 2. The result is the order Id, Index, starting at
            ' column 1.
            .Cols.Move(.Cols("Index").Index, 1)
            .Cols.Move(.Cols("Id").Index, 1)

            .Cols("AnsprechpartnerId").Visible = False
            .Cols("KontaktArtTyp").Visible = False
        End With

        With Me.C1fgWartungen
            .Cols("AdrArt").Visible = False
            .Cols("ToolTip").Visible = False
        End With

        With Me.C1fgNachlässe
            .Cols("RabattKey").Visible = False
        End With

        With Me.C1fgSonderPreise
            .Cols("SonderPreisKey").Visible = False
        End With

        'Record selector in den vordersten Bereich der Columnlist verschieben
        With Me.C1fgAdressen.Cols("RecordSelector")
            ' The record selector is made 20 pixels wide and moved to column 0, so it stays the
            ' leftmost column of the address grid.
            .Width = 20
            .Move(0)
            .Visible = True
        End With

        'Images dem kontaktimagelist übergeben
        Dim oIL As New Hashtable()
        ' The hashtable uses the Integer image positions 0 to Count-1 as keys. A KontaktArt cell
        ' whose value is 2 therefore shows the third image in imlKontakte.
        With Me.imlKontakte
            For i As Integer = 0 To .Images.Count - 1
                oIL.Add(i, .Images.Item(i))
            Next
        End With

        With Me.C1fgKontakte.Cols("KontaktArt")
            .ImageMap = oIL
            ' With ImageAndText off, the KontaktArt column shows only the image and not the
            ' numeric value.
            .ImageAndText = False
            .ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.LeftCenter
        End With

        'Nachlässe, Aufträge, Alternate Clipboard Handling einstellen
        Me.C1fgNachlässe.ClipSeparators = "|;"
        Me.C1fgSonderPreise.ClipSeparators = "|;"
        Me.C1fgAngebote.ClipSeparators = "|;"
        Me.C1fgAuftraege.ClipSeparators = "|;"
        Me.C1fgRechnungen.ClipSeparators = "|;"
        Me.C1fgWartungen.ClipSeparators = "|;"

    End Sub

    ''' <summary>
    ''' Changes two info labels when the IS_SOLTERIA switch is set. It also sets how the two
    ''' selection combo boxes behave.
    ''' </summary>
    Private Sub Init_SolteriaTexteSetzen()

        If clsBnNETRessources.IS_SOLTERIA Then
            Me.lblNachlässeInfo.Text = "Wird nur im Servicebereich angewandt!"
            Me.lblSonderFaktorenInfo.Text = "Wird nur im Servicebereich angewandt!"
        End If

        ' User IDs starting with "VAI-" in any letter case can only pick existing entries in both
        ' combos. All other users may also type free text.
        If ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID.ToUpper.StartsWith("VAI-") Then
            Me.cboSelekt1.DropDownStyle = ComboBoxStyle.DropDownList
            Me.cboSelekt2.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            Me.cboSelekt1.DropDownStyle = ComboBoxStyle.DropDown
            Me.cboSelekt2.DropDownStyle = ComboBoxStyle.DropDown
        End If

    End Sub

    ''' <summary>
    ''' Adds one "not yet filled" flag for each of the five user fields, keyed by field name. A
    ''' keyed Collection rejects a duplicate key, so this may run only once per form instance.
    ''' </summary>
    Private Sub Init_BenutzerFelderAuswahllisteInitialisieren()

        cCboBenutzerFelderFilled.Add(False, "Benutzerfeld1")
        cCboBenutzerFelderFilled.Add(False, "Benutzerfeld2")
        cCboBenutzerFelderFilled.Add(False, "Benutzerfeld3")
        cCboBenutzerFelderFilled.Add(False, "Benutzerfeld4")
        cCboBenutzerFelderFilled.Add(False, "Benutzerfeld5")

    End Sub

    ''' <summary>
    ''' Turns the rights from clsBnNETUserRights into button states, menu states, visibility flags
    ''' and oClsAdress fields. Init must come before any GetUserRights call, and Dispose comes after
    ''' the last one.
    ''' </summary>
    Private Sub Init_BenutzerRechteLaden()

        btnErBuch.bnLizenzVorhanden = bUseErBuch
        If Not bUseWorkFlow Then
            ' bNoEvents stays True while the activities page is removed and another tab is
            ' selected. Handlers that test this flag can then ignore the selection change.
            bNoEvents = True
            tabDetails.TabPages.Remove(tabDetailsPgAktivitaeten)
            tabDetails.SelectedTab = tabDetailsPgInfos
            bNoEvents = False
        End If


        '1) Debitoren / Kreditoren-Rechte
        'R 2 für diesen User = Voller Zugriff
        'Ändert das Flag in clsAdress, wenn 2 oder 3
        Dim sEigenDaten As String = ""

        bnNETBasis.clsBnNETUserRights.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, sEigenDaten)


        ' The debtor/creditor right is read here. The read-only case below overwrites it with
        ' Ohne_Recht, so a read-only user never keeps a higher value.
        oClsAdress.nDebitorenKreditorenRechte = clsBnNETUserRights.GetUserRights(164)

        'R 1: nur zu sehen, nicht zu ändern 
        'R 0: gar nicht zu sehen 
        'R 2 volle Rechte
        oClsAdress.nUserRights = clsBnNETUserRights.GetUserRights(160)

        Select Case oClsAdress.nUserRights
            ' With no right at all, nothing is closed during initialisation. The reaction is
            ' handed to tmrNoRights, which fires after 500 ms.
            Case clsBnNETUserRights.EnuUserRights.Ohne_Recht
                tmrNoRights.Interval = 500
                tmrNoRights.Enabled = True

            Case clsBnNETUserRights.EnuUserRights.Lese_Rechte
                Me.btnCopy.bnRechtVorhanden = False
                Me.btnDel.bnRechtVorhanden = False
                Me.btnSave.bnRechtVorhanden = False
                Me.btnNew.bnRechtVorhanden = False

                Me.mnuPopUpVerknüpfungenDel.Enabled = False
                Me.mnuPopUpVerknüpfungenNew.Enabled = False
                Me.mnuPopUpKontakteNew.Enabled = False
                Me.mnuPopUpKontakteDel.Enabled = False
                Me.mnuPopUpKontakteEinemAnsprechpartnerZuweisen.Enabled = False

                Me.mnuToolsImportFromVCard.Enabled = False
                Me.mnuToolsImportFromFile.Enabled = False
                Me.mnuToolsImportKlickTelFromClipboard.Enabled = False

                Me.C1fgSonderPreise.AllowAddNew = False
                Me.C1fgSonderPreise.AllowDelete = False
                Me.C1fgSonderPreise.AllowEditing = False

                oClsAdress.nDebitorenKreditorenRechte = clsBnNETUserRights.EnuUserRights.Ohne_Recht

            ' With modify rights, only deleting is blocked: the delete button, the delete menu
            ' items and deleting special prices. Adding and editing stay allowed.
            Case clsBnNETUserRights.EnuUserRights.Modifitierungsrecht_auf_erlaubte_veränderungen
                Me.btnDel.bnRechtVorhanden = False

                Me.mnuPopUpVerknüpfungenDel.Enabled = False
                'C1fgSonderPreise
                Me.C1fgSonderPreise.AllowDelete = False
                Me.mnuPopUpKontakteDel.Enabled = False
        End Select

        ' The <= test covers both Ohne_Recht and Lese_Rechte, because it relies on the enum order
        ' in which Ohne_Recht ranks below Lese_Rechte.
        If oClsAdress.nUserRights <= clsBnNETUserRights.EnuUserRights.Lese_Rechte Then
            Me.cboSonderFaktoren.Enabled = False

        End If

        'Rechnungen   

        Me.btnGeschichte.bnRechtVorhanden = IIf(clsBnNETUserRights.GetUserRights(190) = clsBnNETUserRights.EnuUserRights.Ohne_Recht, False, True)
        bShowAngebote = IIf(clsBnNETUserRights.GetUserRights(180) = clsBnNETUserRights.EnuUserRights.Ohne_Recht, False, True)
        Me.lblAngeboteNoRights.Visible = Not bShowAngebote


        ' Because And is used, both rights are always read. Invoices are hidden only when both
        ' rights are Ohne_Recht, so either right alone is enough to show them.
        bShowRechnungen = IIf(clsBnNETUserRights.GetUserRights(190) = clsBnNETUserRights.EnuUserRights.Ohne_Recht _
             And clsBnNETUserRights.GetUserRights(366) = clsBnNETUserRights.EnuUserRights.Ohne_Recht, False, True)

        Me.lblRechnungenNoRights.Visible = Not bShowRechnungen

        bShowAuftagsÜbersicht = IIf(clsBnNETUserRights.GetUserRights(341) = clsBnNETUserRights.EnuUserRights.Ohne_Recht, False, True)

        ' This label is always hidden. Right 341 only controls whether the order-total column is
        ' visible.
        lblAufträgeNoRights.Visible = False
        Me.C1fgAuftraege.Cols("AuftrSumme").Visible = bShowAuftagsÜbersicht

        'Wartungsanlage
        bShowWartungsAnlagen = IIf(clsBnNETUserRights.GetUserRights(310) = clsBnNETUserRights.EnuUserRights.Ohne_Recht, False, True)
        ' Viewing maintenance items needs any right above Ohne_Recht, but creating a new one
        ' through the menu needs VollZugriff.
        Me.mnuPopUpWartungNeu.Enabled = IIf(CType(clsBnNETUserRights.GetUserRights(310), Integer) < clsBnNETUserRights.EnuUserRights.VollZugriff, False, True)
        Me.lblWartungenNoRights.Visible = Not bShowWartungsAnlagen

        'Konditionen
        bShowKonditionen = IIf(clsBnNETUserRights.GetUserRights(250) = clsBnNETUserRights.EnuUserRights.Ohne_Recht, False, True)
        Me.lblZahlungsKonditionenNoRights.Visible = Not bShowKonditionen
        Me.tabZahlungsKonditionenPgZahlungsKonditionen.Visible = bShowKonditionen

        'Kreditlimit 
        bSetKreditLimit = IIf(CType(clsBnNETUserRights.GetUserRights(162), Integer) >= clsBnNETUserRights.EnuUserRights.VollZugriff, True, False)
        Me.txtKreditLimit.Enabled = bSetKreditLimit

        'Sperrvermerk setzen
        bSetSperrvermerk = IIf(CType(clsBnNETUserRights.GetUserRights(161), Integer) >= clsBnNETUserRights.EnuUserRights.VollZugriff, True, False)
        Me.txtSperrVermerk.Enabled = bSetSperrvermerk
        Me.cboSperrVermerk.Enabled = bSetSperrvermerk

        If clsBnNETUserRights.GetUserRights(340) = clsBnNETUserRights.EnuUserRights.Ohne_Recht Then
            Me.btnReport.bnRechtVorhanden = False
        Else : Me.btnReport.bnRechtVorhanden = True
        End If

        oClsAdress.sAdressEinschränkung = clsBnNETUserRights.GetAdressEinschraenkung()

        ' A non-empty address restriction hides all four navigation buttons, so the user cannot
        ' step through records one after another.
        If oClsAdress.sAdressEinschränkung <> "" Then
            Me.btnMoveFirst.Visible = False
            Me.btnMoveNext.Visible = False
            Me.btnMovePrevious.Visible = False
            Me.btnMoveLast.Visible = False
        End If

        bnNETBasis.clsBnNETUserRights.Dispose()

    End Sub

    ''' <summary>
    ''' Reads five switches from bnContrl.ini in the application folder. The value returned by
    ''' GetPrivateProfileString is the number of characters copied into the buffer. Substring(0,
    ''' nRet) cuts the text to that length before it is compared.
    ''' </summary>
    Private Sub Init_BnControlIniLesen()

        '//Default Outlook email client verwenden

        Dim Init As StringBuilder
        Dim nRet As Integer
        Dim IniSection As String
        Dim IniNeverShow As String
        Dim IniClass As String

        Init = New StringBuilder(256)
        IniSection = "ALVEDOR"
        IniNeverShow = "EML"
        IniClass = "0"
        ' A missing key returns the default "0", so nRet is 1 and bALVEDORMail becomes False. nRet
        ' is 0 only when the key exists with an empty value.
        nRet = GetPrivateProfileString(IniSection, IniNeverShow, IniClass, Init, Init.Capacity, ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath & "bnContrl.ini")
        If nRet = 0 Then
            oClsAdress.bALVEDORMail = False
        Else
            If Init.ToString.Substring(0, nRet) = "1" Then
                oClsAdress.bALVEDORMail = True
            Else
                oClsAdress.bALVEDORMail = False
            End If
        End If

        Init = New StringBuilder(256)
        IniSection = "Adressverwaltung"
        IniNeverShow = "ELO"
        IniClass = "0"
        nRet = GetPrivateProfileString(IniSection, IniNeverShow, IniClass, Init, Init.Capacity, ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath & "bnContrl.ini")
        If nRet = 0 Then
            oClsAdress.bELO = False
        Else
            If Init.ToString.Substring(0, nRet) = "1" Then
                oClsAdress.bELO = True
            Else
                oClsAdress.bELO = False
            End If
        End If

        ' The default here is "1", so a missing REJ key turns on the new invoice journal. Any
        ' other value leaves bNeuesRechnungsJournal as it was, because this block never sets it to
        ' False.
        Init = New StringBuilder(256)
        IniSection = "ALVEDOR"
        IniNeverShow = "REJ"
        IniClass = "1"  '1 = Neues Rechnungs-Info-Board
        nRet = GetPrivateProfileString(IniSection, IniNeverShow, IniClass, Init, Init.Capacity, ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath & "bnContrl.ini")
        If nRet <> 0 Then
            If Init.ToString.Substring(0, nRet) = "1" Then
                oClsAdress.bNeuesRechnungsJournal = True
            End If
        End If

        Init = New StringBuilder(256)
        IniSection = "Adressverwaltung"
        IniNeverShow = "DebitorenKreditorenSperreErweitert"
        IniClass = "0"
        nRet = GetPrivateProfileString(IniSection, IniNeverShow, IniClass, Init, Init.Capacity, ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath & "bnContrl.ini")
        If nRet <> 0 Then
            If Init.ToString.Substring(0, nRet) = "1" Then
                oClsAdress.DebitorenKreditorenSperreErweitert = True
            End If
        End If

        Init = New StringBuilder(256)
        IniSection = "ALVEDOR"
        IniNeverShow = "EPost"
        IniClass = "2"  '1 = ePost sofort versenden, 2 = ePost freigabekennzeichen setzen
        ' With the default "2", or any value other than "0", the invoice mail fields stay as they
        ' are. Only EPost=0 hides the label and the text box.
        nRet = GetPrivateProfileString(IniSection, IniNeverShow, IniClass, Init, Init.Capacity, ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath & "bnContrl.ini")
        If nRet <> 0 Then
            If Init.ToString.Substring(0, nRet) = "0" Then
                Me.lblRechnungsMail.Visible = False
                Me.txtRechnungsMail.Visible = False
            End If
        End If



    End Sub
#End Region

    'Um Bugs bei Maximiertem Fenster Größe des Fenster Zu verbessern
    Private Sub frmPrivoLia_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Stores the last state that was not minimised. A window minimised from maximised is
        ' therefore still recorded as maximised.
        If Me.WindowState <> FormWindowState.Minimized Then
            nLastWindowState = Me.WindowState
        End If
    End Sub

    Private Sub txtAdrNrA_Enter(sender As Object, e As EventArgs) Handles txtAdrNrA.Enter
        Me.txtAdrNrA.SelectAll()
    End Sub

    ''' <summary>
    ''' This timer fires once and then turns itself off, selecting the whole address number again.
    ''' </summary>
    Private Sub tmrSelectAll_Tick(sender As Object, e As EventArgs) Handles tmrSelectAll.Tick
        Me.tmrSelectAll.Enabled = False
        Me.txtAdrNrA.SelectAll()
    End Sub

    Private Sub txtAdrNrA_KeyDown(sender As Object, e As KeyEventArgs) Handles txtAdrNrA.KeyDown
        ' KeyData must equal Alt+K exactly, so Ctrl+Alt+K or Shift+Alt+K do not trigger it. The
        ' copy button's click handler is called with Nothing as event data.
        If e.KeyData = (Keys.Alt Or Keys.K) Then
            Control_Click(Me.btnCopy, Nothing)
            e.Handled = True
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter moves focus forward to the next tab stop, including nested controls, and wraps
            ' to the first one after the last.
            Me.SelectNextControl(Me.txtAdrNrA, True, True, True, True)
            Return
        End If

    End Sub

    Private Sub txtAdrNrA_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAdrNrA.KeyPress
        Dim sUmlaut As String = ""
        ' The key is uppercased only for the checks; the character typed keeps its case. For
        ' example, "ä" becomes "Ä" and reaches the "Ä" branch. "ß" has no single uppercase letter,
        ' so it stays "ß".
        Dim sCheckChar As String = Char.ToUpper(e.KeyChar)
        Dim nSelectionStart As Integer

        ' Control characters 1, 3, 22 and 24 are passed through before any filtering. The
        ' clipboard shortcuts therefore keep working in both new and existing records.
        If Asc(e.KeyChar) = 1 Then 'CTRL-A
            Me.txtAdrNrA.SelectAll()
            Return
        End If

        If Asc(e.KeyChar) = 22 Or Asc(e.KeyChar) = 24 Or Asc(e.KeyChar) = 3 Then 'CTRL-V oder CTRL-X oder CTRL-C
            Return
        End If

        ' New addresses get the strict character filter below. Existing ones only have "#" and the
        ' apostrophe blocked.
        If oClsAdress.bNew Then
            Select Case sCheckChar
                Case "!", "§", "$", "%", "&", "/", "(", "[", ")", "]", "}", "{", "?", "\", "´", "`", "*", "+", "~", "#", "'", """", "ä", "ö", "ü"
                    e.Handled = True
                    Return

                Case "Ä" : sUmlaut = "AE"
                Case "Ö" : sUmlaut = "OE"
                Case "Ü" : sUmlaut = "UE"

                Case "ß" : sUmlaut = "SS"

                Case Else
                    ' Backspace, letters and digits pass through, as do space, "-" and "_". Each
                    ' of these sets bKeyDown, and every other character is swallowed.
                    If Not Char.IsLetterOrDigit(e.KeyChar) And Not e.KeyChar.Equals(ChrW(Keys.Back)) Then
                        'bKeyDown in an dieser Stelle auf True setzen, womit verhindert wird, dass bei zweitem aufruf dieses 
                        'Events nochmals eine Suche durchgeführt wird
                        If e.KeyChar = " " Or e.KeyChar = "-" Or e.KeyChar = "_" Then
                            bKeyDown = True
                        Else : e.Handled = True
                            Return
                        End If
                    Else : bKeyDown = True
                    End If
            End Select

            'Einfügen von nicht zulässigen Zeichen verhindern.
        Else
            If sCheckChar = "#" Or sCheckChar = "'" Then
                e.Handled = True
                Return
            End If
        End If

        'Sämtliche Umlaute werden hier durch die ensprechenden zweistelligen Abkürzungen ersetzt.
        If sUmlaut.Length > 0 Then
            With Me.txtAdrNrA
                'Als erstes bKeyDown auf True setzen, womit verhindert wird,
                'dass bei zweitem aufruf dieses Events nochmals eine Suche durchgeführt wird
                bKeyDown = True
                'Selektionsstart zwischen speichern, um Cursor im Text zu Positionieren (bei eingefügten Umlauten zB)
                nSelectionStart = .SelectionStart
                ' The selected text is replaced by the two-letter form. For example, "MLLER" with
                ' the caret at 1 and Ü typed gives "M" & "UE" & "LLER" = "MUELLER", and the caret
                ' moves to 3.
                .Text = .Text.Substring(0, .SelectionStart) & sUmlaut & .Text.Substring(.SelectionStart + .SelectionLength)

                'MAX 20 Chars
                .Text = Strings.Left(.Text, 20)

                .SelectionStart = nSelectionStart + 2

            End With

            ' Marking the key as handled stops the original umlaut from also being inserted after
            ' the replacement.
            e.Handled = True
        End If
    End Sub


End Class
