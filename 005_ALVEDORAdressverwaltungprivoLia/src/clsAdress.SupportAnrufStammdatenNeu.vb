' Works out and shows an address's support status on the main form oFrmPrivoLia, opens contact
' channels for it, resets the per-address selection state, and registers new salutations, letter
' salutations and places. SoftwarePflegeGet, SupportsOffenGet and SupportsHeuteGet each colour one
' form label GreenYellow, Yellow or Red and set its tooltip. CallAddress dispatches to telephony,
' SMS, mail or the browser. AnredeAdd, BriefanredeAdd and OrtAdd look up an exact match first and
' only ask the user through frmAnredeAdd when nothing matches, then write the new id and combo
' index into the class fields. Failures go through ErrorLog and return False or -1 instead of
' raising.
Imports ALVEDOR.Adressverwaltung
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv

Imports ALVEDOR.Kommunikation.Tapi
Imports ALVEDOR.Kommunikation.Tapi.bnNETTapiConnect
Imports ALVEDOR.WorkFlow.Email
Imports ALVEDOR.WorkFlow.Email.bnNETWFlowEmailSender
Imports ALVEDOR.WorkFlow.Email.bnNETWFlowEmailImport
Imports ALVEDOR.Archiv.bnNETArchivSrv
Imports ALVEDOR.Basics
Imports ALVEDOR.bnNETControls.bnNETcboLL
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis

Imports ALVEDOR.WorkFlow.bnNETWFlowSrv

Imports System.Drawing.Color

Partial Friend Class clsAdress
  Implements IDisposable

  ''' <summary>
  ''' Returns True only when a label was set. If the maintenance database cannot be opened or
  ''' queried, Exit Try skips the return and the function ends with its default False, without any
  ''' ErrorLog entry.
  ''' </summary>
  Private Function SoftwarePflegeGet(ByVal sAdrNrGes As String, ByVal sSelekt2 As String) As Boolean
    Dim sTitle As String = ""
    Try
      sTitle = "Initialisierung der Datenbank"
      ' The two address categories are matched case-sensitively against sSelekt2. Both mark the
      ' label GreenYellow without touching the maintenance database; only the VpSupport tooltip
      ' tells them apart.
      If sSelekt2 = "winSOFT-Kunde" Then
        With oFrmPrivoLia
          .lblAlvedorInfoSoftwarePflege.BackColor = GreenYellow
          .ToolTip1.SetToolTip(.lblAlvedorInfoSoftwarePflege, sSelekt2)
          .lblAlvedorInfoVpSupport.BackColor = GreenYellow
          .ToolTip1.SetToolTip(.lblAlvedorInfoVpSupport, "Support durch ALVEDOR")
        End With
      ElseIf sSelekt2.StartsWith("Vertriebspartner") Then
        With oFrmPrivoLia
          .lblAlvedorInfoSoftwarePflege.BackColor = GreenYellow
          .ToolTip1.SetToolTip(.lblAlvedorInfoSoftwarePflege, sSelekt2)
          .lblAlvedorInfoVpSupport.BackColor = GreenYellow
          .ToolTip1.SetToolTip(.lblAlvedorInfoVpSupport, "Support für Vertriebspartner")
        End With
      Else
        Dim bSwPflegeActive As Boolean = False
        Dim bHotLine As Boolean = False
        Dim sBetriebsnummer As String = ""
        ' dbWartung is set to Nothing here so the Finally block does not try to close a database
        ' that never opened.
        If dbOpenWartung(oFilePath.GetDBPfad(DBArten.Wartung)) = False Then
          dbWartung = Nothing
          Exit Try
        End If
        sTitle = "Suchen der Software-Pflege!"
        ' QueryWartungen fills the shared field rsWartungen for this address, passing 101. On
        ' failure the database is closed right here and the field cleared, so Finally finds
        ' nothing left to close.
        If QueryWartungen(sAdrNrGes, 101) = False Then
          rsWartungen = Nothing
          dbWartung.CloseDatabase()
          dbWartung = Nothing
          Exit Try
        End If
        ' Scans for the first record that counts as an active contract and stops on it. A record
        ' counts when Brennstoffart is not ONLINE, VertragZurueck is neither empty nor "0", Beginn
        ' is empty or not in the future, and Ende is empty or in the future. For example, an empty
        ' Beginn with Ende tomorrow is active, but a Beginn next month is skipped.
        Do Until rsWartungen.EOF
          sTitle = "Prüfen der Software-Pflege!"
          If CStr(rsWartungen.Field("Brennstoffart")).ToUpper <> "ONLINE" Then
            ' The returned-contract marker must hold a real value; an empty string and "0" both
            ' count as not returned.
            If Not ((CStr(rsWartungen.Field("VertragZurueck")) = "") Or (CStr(rsWartungen.Field("VertragZurueck")) = "0")) Then
              If CStr(rsWartungen.Field("Beginn")) = "" Then
                If CStr(rsWartungen.Field("Ende")) = "" Then
                  bSwPflegeActive = True
                  Exit Do
                Else
                  ' CDate raises on text that is not a date, which lands in the Catch block and
                  ' returns False.
                  If CDate(rsWartungen.Field("Ende")) > Now Then
                    bSwPflegeActive = True
                    Exit Do
                  End If
                End If
              Else
                If CDate(rsWartungen.Field("Beginn")) <= Now Then
                  If CStr(rsWartungen.Field("Ende")) = "" Then
                    bSwPflegeActive = True
                    Exit Do
                  Else
                    If CDate(rsWartungen.Field("Ende")) > Now Then
                      bSwPflegeActive = True
                      Exit Do
                    End If
                  End If
                End If
              End If
            End If
          End If
          rsWartungen.MoveNext(1)
        Loop
        ' Exit Do left the recordset positioned on the matching record, so the fields read here
        ' belong to that contract. Without a match, the cursor is at EOF and these reads are
        ' skipped.
        If bSwPflegeActive = True Then
          sBetriebsnummer = CStr(rsWartungen.Field("AbteilungsNr"))
          ' The comparison is case-insensitive because of ToUpper. Both DIREKT VP and MIT HOTLINE
          ' mean hotline. Any other Selekt value leaves bHotLine False, so an active contract is
          ' then shown Yellow.
          Select Case CStr(rsWartungen.Field("Selekt")).ToUpper
            Case "DIREKT VP"
              'komplett bezahlt, also nur Hotline Kann etwas anders sein als oben
              bHotLine = True
            Case "MIT HOTLINE"
              bHotLine = True
            Case "OHNE HOTLINE"
              bHotLine = False
          End Select
        End If
        With oFrmPrivoLia
          If bSwPflegeActive = True Then
            If bHotLine = True Then
              .lblAlvedorInfoSoftwarePflege.BackColor = GreenYellow
              .ToolTip1.SetToolTip(.lblAlvedorInfoSoftwarePflege, "Software-Pflege mit Hotline!")
            Else
              .lblAlvedorInfoSoftwarePflege.BackColor = Yellow
              .ToolTip1.SetToolTip(.lblAlvedorInfoSoftwarePflege, "Software-Pflege ohne Hotline!")
            End If
          Else
            .lblAlvedorInfoSoftwarePflege.BackColor = Red
            .ToolTip1.SetToolTip(.lblAlvedorInfoSoftwarePflege, "Kein Software-Pflege Vertrag!")
          End If
        End With
      End If
      Return True
    Catch ex As Exception
      ErrorLog(ex, "Fehler beim Ermitteln der Software-Pflege!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
      Return False
    Finally
      ' Runs on every path, including Exit Try and exceptions, so the recordset is released and a
      ' still-open maintenance database is closed after each call.
      rsWartungen = Nothing
      If dbWartung IsNot Nothing Then
        dbWartung.CloseDatabase()
        dbWartung = Nothing
      End If
    End Try
  End Function

  ''' <summary>
  ''' Builds an Aktivitaet as a search template (type SUPPORT, status open, linked by address
  ''' number) and lets Aktivitaeten.Search fill the collection. The result count sets the label: 0
  ''' gives GreenYellow, 1 gives Yellow, and more gives Red with the number, e.g. 3 hits show "3
  ''' offen". The workflow service is created per call and disposed in Finally.
  ''' </summary>
  Private Function SupportsOffenGet(ByVal sAdrNrGes As String) As Boolean
    Dim aktivitaet As New Aktivitaet
    Dim oWF2 As New clsWorkFlowSrv
    Try
      oWF2.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, DemoVersion)
      Dim oSupports As New Aktivitaeten(oWF2)
      'Wie viele Support haben wir noch offen?
      With aktivitaet
        .Art(0).Art = "SUPPORT"
        .Status = clsWorkFlowSrv.enuStatus.offen
        .Vorgang = clsWorkFlowSrv.enuVorgang.AdrNr
        .VorgangsNr = "=" & sAdrNrGes
      End With
      ' The False argument is passed through as given; only Count is read from the result
      ' afterwards.
      oSupports.Search(aktivitaet, False)
      With oFrmPrivoLia
        If oSupports.Count = 0 Then
          .lblAlvedorInfoSupportsOffen.BackColor = GreenYellow
          .lblAlvedorInfoSupportsOffen.Text = "0 offen"
          .ToolTip1.SetToolTip(.lblAlvedorInfoSupportsOffen, "Keine offenen Supports")
        ElseIf oSupports.Count = 1 Then
          .lblAlvedorInfoSupportsOffen.BackColor = Yellow
          .lblAlvedorInfoSupportsOffen.Text = "1 offen"
          .ToolTip1.SetToolTip(.lblAlvedorInfoSupportsOffen, "Ein offener Support")
        Else
          .lblAlvedorInfoSupportsOffen.BackColor = Red
          .lblAlvedorInfoSupportsOffen.Text = oSupports.Count.ToString & " offen"
          .ToolTip1.SetToolTip(.lblAlvedorInfoSupportsOffen, oSupports.Count.ToString & " offene Supports")
        End If
      End With
      Return True
    Catch ex As Exception
      ErrorLog(ex, "Fehler beim Ermitteln der Supports von heute!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
      Return False
    Finally
      If oWF2 IsNot Nothing Then
        oWF2.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' Same flow as SupportsOffenGet, but the template filters on the capture date instead of the
  ''' open status, so closed supports captured today are counted too.
  ''' </summary>
  Private Function SupportsHeuteGet(ByVal sAdrNrGes As String) As Boolean
    Dim aktivitaet As New Aktivitaet
    Dim oWF2 As New clsWorkFlowSrv
    Try
      oWF2.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, DemoVersion)
      Dim oSupports As New Aktivitaeten(oWF2)
      'Wie viele Support haben wir heute?
      With aktivitaet
        .Art(0).Art = "SUPPORT"
        ' Now.ToString gives the current date and time in the current culture's format, and that
        ' text is what the search template receives.
        .DatumErfasst = Now.ToString
        .Vorgang = clsWorkFlowSrv.enuVorgang.AdrNr
        .VorgangsNr = "=" & sAdrNrGes
      End With
      oSupports.Search(aktivitaet, False)
      With oFrmPrivoLia
        If oSupports.Count = 0 Then
          .lblAlvedorInfoSupportsHeute.BackColor = GreenYellow
          .lblAlvedorInfoSupportsHeute.Text = "0 heute"
          .ToolTip1.SetToolTip(.lblAlvedorInfoSupportsHeute, "Keine Supports heute")
        ElseIf oSupports.Count = 1 Then
          .lblAlvedorInfoSupportsHeute.BackColor = Yellow
          .lblAlvedorInfoSupportsHeute.Text = "1 heute"
          .ToolTip1.SetToolTip(.lblAlvedorInfoSupportsHeute, "Ein Support heute")
        Else
          .lblAlvedorInfoSupportsHeute.BackColor = Red
          .lblAlvedorInfoSupportsHeute.Text = oSupports.Count.ToString & " heute"
          .ToolTip1.SetToolTip(.lblAlvedorInfoSupportsHeute, oSupports.Count.ToString & " Supports heute")
        End If
      End With
      Return True
    Catch ex As Exception
      ErrorLog(ex, "Fehler beim Ermitteln der Supports von heute!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
      Return False
    Finally
      If oWF2 IsNot Nothing Then
        oWF2.Dispose()
      End If
    End Try
  End Function

  ''' <summary>
  ''' Dispatches on nType; enum values without a Case do nothing. sTitel is updated before each step
  ''' so the outer ErrorLog message names the step that failed.
  ''' </summary>
  Friend Sub CallAddress(ByVal sAddress As String, ByVal nType As enuKontakte)
    Dim sTitel As String = ""

    Try
      Select Case nType
        Case enuKontakte.Telefon
          sTitel = "Initialisieren der Telefonie"
          Dim oTapi As New clsBnNETTapiConnect
          oTapi.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, DemoVersion)
          sTitel = "Aufrufen der Telefonie"
          ' An empty number skips dialing, but the telephony connector has already been
          ' initialised.
          If sAddress <> "" Then
            ' Phone errors show a fixed message box instead of reaching ErrorLog, so no exception
            ' details are logged for them.
            Try
              oTapi.Phone(sAddress)
            Catch ex As Exception
              MessageBox.Show("Fehler beim Aufrufen der 'Telefonie für alvedor-bnWin.net'.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
          End If
        Case enuKontakte.SMS
          sTitel = "Initialisieren der Telefonie für SMS"
          Dim oTapi As New clsBnNETTapiConnect
          oTapi.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, DemoVersion)
          sTitel = "Aufrufen der Telefonie für SMS"
          If sAddress <> "" Then
            Try
              ' The initialised connector is handed to frmCallTapi, which shows the SMS dialog for
              ' the number.
              Dim frmNew As New frmCallTapi
              With frmNew
                .sAddress = sAddress
                .oTapi = oTapi
                .ShowDialog()
              End With
              ' Forms shown with ShowDialog are not disposed when closed, so the dialog is
              ' disposed explicitly once it returns.
              frmNew.Dispose()
            Catch ex As Exception
              MessageBox.Show("Fehler beim Aufrufen der 'Telefonie für alvedor-bnWin.net'.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
          End If
        Case enuKontakte.eMail
          ' bALVEDORMail selects the internal mail sender instead of the system mailto handler.
          If bALVEDORMail = True Then
            'E-mail an Interne Anbindung
            sTitel = "Öffnen der ALVEDOR Mailanbindung"
            ' The recipient and the link defaults both come from oAdressen at nActiveAddressIndex,
            ' so that index must point at a loaded address before choosing mail.
            Dim oEMailSender As New clsbnNETWFlowEmailSender
            Dim oMail As New clsbnMail
            Dim orgdefault As New clsInitNeuanlageDefault
            Dim adress As New clsbnMailAdress
            With adress
              .AdrNrGes = oAdressen.Item(nActiveAddressIndex).AdrNrGes
              .DisplayName = oAdressen.Item(nActiveAddressIndex).Name
              .MailAdress = sAddress
            End With
            With oMail
              .Too.Add(adress)
            End With
            ' These defaults tie the mail to the address record: the process type is Adresse and
            ' the reference is the address number, with no process number.
            With orgdefault
              .HVorgangsArt = clsEnums.enuVorgangsArt.Adresse
              .HVorgangsNr = ""
              .HBezugsArt1 = clsEnums.enuBezugsArt.AdrNr
              .HBezugsNr1 = oAdressen.Item(nActiveAddressIndex).AdrNrGes
              .HAdrNrGes1 = oAdressen.Item(nActiveAddressIndex).AdrNrGes
            End With
            With oEMailSender
              .Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
              .setSendMailDefaults(oMail, orgdefault, "")
              .showForm(oFrmPrivoLia.Modal)
              .Dispose()
            End With
          Else
            'E-mail an Standartmailprogramm-Anbindung
            sTitel = "Öffnen des Mailprogramms"
            ' The mailto URI is handed to Process.Start, so the system's registered mail handler
            ' opens a new message to sAddress.
            Process.Start("mailto:" & sAddress)
          End If
        Case enuKontakte.Internet
          sTitel = "Öffnen des Browsers"
          ' A blank or whitespace-only entry opens about:blank. Any other text is passed to
          ' Process.Start untrimmed.
          If sAddress.Trim = "" Then
            sAddress = "about:blank"
          End If
          Process.Start(sAddress)
      End Select
    Catch ex As Exception
      ErrorLog(ex, "Fehler beim " & sTitel & "!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
    End Try
  End Sub

  ''' <summary>
  ''' Sets every combo index and id back to -1, meaning nothing selected, and clears the change
  ''' flags. sLabel names the field being reset so a failure message shows where it stopped.
  ''' </summary>
  Friend Function IndicesReset() As Boolean
    Dim sLabel As String = ""
    Try
      With oFrmPrivoLia
        sLabel = "nAnredeIndex zurücksetzen"
        nAnredeIndex = -1
        nAnredeId = -1
        sLabel = "nBriefAnredeIndex zurücksetzen"
        nBriefAnredeIndex = -1
        nBriefAnredeId = -1
        sLabel = "nOrtIndex zurücksetzen"
        nOrtIndex = -1
        nOrtId = -1
        sLabel = "tAnschrift(0).nOrtIndex zurücksetzen"
        ' OrtAdd indexes tAnschrift by the Ort.enuTyp value, so these are the entries for type
        ' values 0 and 1.
        tAnschrift(0).nOrtIndex = -1
        tAnschrift(0).nOrtId = -1
        sLabel = "tAnschrift(1).nOrtIndex zurücksetzen"
        tAnschrift(1).nOrtIndex = -1
        tAnschrift(1).nOrtId = -1
        sLabel = "nSelekt1Index zurücksetzen"
        nSelekt1Index = -1
        nSelekt1Id = -1
        sLabel = "nSelekt2Index zurücksetzen"
        nSelekt2Index = -1
        nSelekt2Id = -1
        sLabel = "nBankIndex zurücksetzen"
        nBankIndex = -1
        nBankId = -1
        sLabel = "bAddressChanged zurücksetzen"
        AddressChanged = False
        sLabel = "bNachlässeChanged zurücksetzen"
        bNachlässeChanged = False
        sLabel = "bGenerellerNachlassChanged zurücksetzen"
        bGenerellerNachlassChanged = False
        sLabel = "bSonderPreiseChanged zurücksetzen"
        bSonderPreiseChanged = False
        sLabel = "bSonderFaktorChanged zurücksetzen"
        bSonderFaktorChanged = False
      End With
      Return True
    Catch ex As Exception
      ErrorLog(ex, "Fehler beim Zurücksetzen der Indizes!" & vbNewLine & "Bei: '" & sLabel & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Returns -1 for an empty text. For an exact existing match it returns the stored id without
  ''' asking. Otherwise the user chooses in frmAnredeAdd; with no parent form the entry is added for
  ''' selection without asking. The local nAnredeId shadows the class field of the same name, so
  ''' only the return value carries the id.
  ''' </summary>
  Friend Function AnredeAdd(ByVal sAnrede As String, ByRef oAnreden2Add As Anreden, ByRef oFormParent As frmPrivoLia) As Integer
    If (sAnrede = "") Then Return -1
    Dim nAnredeId As Integer = oAnreden2Add.Exists(sAnrede, enuSearchType.Exact)

    If (nAnredeId = -1) Then
      Dim oAnrede As New Anrede

      oAnrede.AnredeID = -1
      oAnrede.BriefAnredeID = -1
      oAnrede.Anrede = sAnrede
      Dim result As frmAnredeAdd.enuResult
      If (oFormParent Is Nothing) Then
        result = frmAnredeAdd.enuResult.ForSelection
      Else
        Dim oAnredeAdd As New frmAnredeAdd
        ' The combo's location is relative to its parent, so PointToScreen turns it into screen
        ' coordinates, and adding Height puts the dialog just below the combo. For example, a
        ' combo at (10,40) of height 21, in a parent whose client origin is at screen (200,300),
        ' gives (210,361).
        Dim pt As Point = oFormParent.cboAnrede.Parent.PointToScreen(oFormParent.cboAnrede.Location)
        pt.Y += oFormParent.cboAnrede.Height
        result = oAnredeAdd.AnredeAdd(frmAnredeAdd.enuAnredeArt.Anrede, sAnrede, pt)
      End If

      Select Case result
        Case frmAnredeAdd.enuResult.ForSelection
          oAnrede.Status = Anrede.enuStatus.zurAuswahl
          nAnredeId = oAnreden2Add.Add(oAnrede)
          If (Not (oFormParent Is Nothing)) Then
            If nAnredeId <> -1 Then
              oFormParent.cboAnrede.Items.Add(sAnrede)
              ' The new item was appended last, so Count - 1 is its index, and that index is
              ' written to the parent's oClsAdress.
              oFormParent.oClsAdress.nAnredeIndex = oFormParent.cboAnrede.Items.Count - 1
            End If
          End If
        ' An entry for this address only is stored but not added to the combo, so no index is set.
        Case frmAnredeAdd.enuResult.ForAdressOnly
          oAnrede.Status = Anrede.enuStatus.nurfuerAdresse
          nAnredeId = oAnreden2Add.Add(oAnrede)
        ' On cancel nAnredeId stays -1, the typed text is cleared and focus returns to the combo
        ' for a new entry.
        Case frmAnredeAdd.enuResult.None
          If (Not (oFormParent Is Nothing)) Then
            oFormParent.cboAnrede.Text = ""
            oFormParent.cboAnrede.Focus()
          End If
      End Select
    End If

    Return nAnredeId
  End Function

  ''' <summary>
  ''' Unlike AnredeAdd, this method writes nBriefAnredeId and nBriefAnredeIndex directly and needs
  ''' oFrmPrivoLia to be set.
  ''' </summary>
  Friend Sub BriefanredeAdd(ByVal sBriefAnrede As String)
    ' Unlike AnredeAdd, this has no empty-text guard and no fallback for a missing form. The
    ' lookup runs on the class field oBriefAnreden.
    Dim nExistingId As Integer = oBriefAnreden.Exists(sBriefAnrede, enuSearchType.Exact)

    If nExistingId = -1 Then
      'AddNew
      Dim oBriefAnrede As New BriefAnrede

      oBriefAnrede.BriefAnredeID = -1
      oBriefAnrede.BriefAnredeRaw = sBriefAnrede

      Dim oAnredeAdd As New frmAnredeAdd
      Dim pt As Point = oFrmPrivoLia.cboBriefAnrede.Parent.PointToScreen(oFrmPrivoLia.cboBriefAnrede.Location)
      pt.Y += oFrmPrivoLia.cboBriefAnrede.Height
      Select Case oAnredeAdd.AnredeAdd(frmAnredeAdd.enuAnredeArt.BriefAnrede, sBriefAnrede, pt)
        Case frmAnredeAdd.enuResult.ForSelection
          oBriefAnrede.Status = BriefAnrede.enuStatus.zurAuswahl
          nBriefAnredeId = oBriefAnreden.Add(oBriefAnrede)
          If nBriefAnredeId <> -1 Then
            oFrmPrivoLia.cboBriefAnrede.Items.Add(sBriefAnrede)
            nBriefAnredeIndex = oFrmPrivoLia.cboBriefAnrede.Items.Count - 1
          End If
        Case frmAnredeAdd.enuResult.ForAdressOnly
          oBriefAnrede.Status = BriefAnrede.enuStatus.nurfuerAdresse
          nBriefAnredeId = oBriefAnreden.Add(oBriefAnrede)
        Case frmAnredeAdd.enuResult.None
          oFrmPrivoLia.cboBriefAnrede.Text = ""
          oFrmPrivoLia.cboBriefAnrede.Focus()
      End Select
    Else
      nBriefAnredeId = nExistingId
    End If
  End Sub

  ''' <summary>
  ''' Returns -1 only when both postcode and place are empty, so "12345" with an empty place still
  ''' gets looked up and possibly stored. The lookup matches country, postcode, place and type
  ''' exactly. A match returns its id without touching the form. sActionTitle names each step for
  ''' the error message, and any exception returns -1.
  ''' </summary>
  Friend Function OrtAdd(ByVal sLand As String, ByVal sPLZ As String, ByVal sOrt As String, ByVal nType As Ort.enuTyp, ByRef oOrte2Add As Orte, ByRef oFormParent As frmPrivoLia) As Integer
    Dim sActionTitle As String = ""
    Try
      If (sPLZ = "" And sOrt = "") Then Return -1

      sActionTitle = "Prüfen, ob Ort bereits existiert"
      Dim nOrtId As Integer = oOrte2Add.Exists(sLand, sPLZ, sOrt, nType, enuSearchType.Exact)

      If nOrtId = -1 Then
        Dim oOrt As New Ort

        With oOrt
          sActionTitle = "OrtId festlegen"
          .OrtId = -1
          sActionTitle = "Land übernehmen"
          .Land = sLand
          sActionTitle = "PLZ übernehmen"
          .PLZ = sPLZ
          sActionTitle = "Ort übernehmen"
          .Ort = sOrt
          sActionTitle = "Orttyp übernehmen"
          .Typ = nType
        End With

        sActionTitle = "Ort speichern"
        nOrtId = oOrte2Add.Add(oOrt)

        ' Form state is only updated when Add produced an id and a parent form was given; without
        ' a form the caller just gets the id back.
        If nOrtId <> -1 Then
          If Not (oFormParent Is Nothing) Then
            sActionTitle = "OrtId sichern"
            ' The new id is stored in the address entry picked by the place type's numeric value,
            ' alongside the combo item and nOrtIndex below.
            tAnschrift(nType).nOrtId = nOrtId
            sActionTitle = "Orteauswahl aktualisieren"
            oFormParent.cboOrt.Items.Add(sOrt)
            sActionTitle = "Ortindex festlegen"
            oFormParent.oClsAdress.nOrtIndex = oFormParent.cboOrt.Items.Count - 1
          End If
        End If

      End If
      Return nOrtId
    Catch ex As Exception
      ErrorLog(ex, "Fehler beim Speichern des Ortes!" & vbNewLine & "Bei: '" & sActionTitle & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
      Return -1
    End Try
  End Function

End Class
