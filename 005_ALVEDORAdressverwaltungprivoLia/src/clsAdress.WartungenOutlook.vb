' Loads the maintenance installations linked to the active address into the form's maintenance
' grid, creates a new installation for that address, and shows a selected address with its
' dependent panels. WartungGet and WartungenVorhanden open the shared modSQL maintenance
' connection, run a query that fills a shared recordset, read it, and then release both, so every
' early exit also clears those shared fields. GetWartungsAdrType reads the current row of
' modSQL.rsWartungen, so it only gives meaningful results while WartungGet's loop sits on a row.
' AddressShow resets fields and indices, sets nActiveAddressIndex, and then refreshes the panels
' and rights that depend on the chosen address.
Option Explicit On
Option Strict On

Partial Friend Class clsAdress
  Implements IDisposable

#Region "Deklarationen"

#End Region

#Region "Wartungen anzeigen"
  ''' <summary>
  ''' Rebuilds the grid for the address at nActiveAddressIndex. The first query passes 101, and more
  ''' than 100 returned records triggers the count query and a prompt for how many rows to load
  ''' before the grid is filled.
  ''' </summary>
  Friend Sub WartungGet()
    Dim sAnzahl As String
    Dim sLizenz As String
    Dim bVertrag As Boolean
    Dim oAnlageDaten As BNWARTSRV.clsAnlageDaten = Nothing
    Dim oFrm As frmPrivoLia
    Dim sAdressArt As String
    Dim nWartungsAdrType As enuWartungsAdrType
    Dim sToolTip As String

    oFrm = oFrmPrivoLia

    ' Nothing has been opened yet, so there is nothing to release here.
    If oAdressen Is Nothing Then Exit Sub

    'Datenbank öffnen
    If Not modSQL.dbOpenWartung(oFilePath.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Wartung)) Then
      ' Clears the shared field so later code does not see a connection that failed to open.
      modSQL.dbWartung = Nothing
      Exit Sub
    End If

    'Wartungen holen
    If Not modSQL.QueryWartungen(oAdressen(nActiveAddressIndex).AdrNrGes, 101) Then
      ' Cleanup order used throughout: drop the recordset, close the connection, then clear the
      ' connection field.
      modSQL.rsWartungen = Nothing
      modSQL.dbWartung.CloseDatabase()
      modSQL.dbWartung = Nothing
      Exit Sub
    End If

    'Mehr als 100 Wartungen vorhanden?
    If modSQL.rsWartungen.RecordCount > 100 Then

      'Wartungs bestand
      If Not modSQL.QueryWartungenCount(oAdressen(nActiveAddressIndex).AdrNrGes, True) Then
        oFrm.Cursor = Cursors.Default
        modSQL.rsWartungenCount = Nothing
        modSQL.rsWartungen = Nothing
        modSQL.dbWartung.CloseDatabase()
        modSQL.dbWartung = Nothing
        Exit Sub
      End If

      'Wieviel Wartungen sollen angezeigt werden?
      sAnzahl = InputBox("Es sind " & CStr(modSQL.rsWartungenCount.Field("Anzahl")) & " Wartungen vorhanden." & vbNewLine &
                          "Wie viele Datensätze wollen Sie anzeigen?",
                          "Wartungen zur Adresse " & oAdressen(nActiveAddressIndex).AdrNrGes & " anzeigen",
                         CStr(modSQL.rsWartungenCount.Field("Anzahl")))
      ' Cancelling the input box returns an empty string, which is not numeric, so cancelling ends
      ' the method without filling the grid.
      If Not IsNumeric(sAnzahl) Then
        oFrm.Cursor = Cursors.Default
        modSQL.rsWartungenCount = Nothing
        modSQL.rsWartungen = Nothing
        modSQL.dbWartung.CloseDatabase()
        modSQL.dbWartung = Nothing
        Exit Sub
      End If

      'Wartungen holen
      If Not modSQL.QueryWartungen(oAdressen(nActiveAddressIndex).AdrNrGes, CInt(sAnzahl)) Then
        oFrm.Cursor = Cursors.Default
        modSQL.rsWartungenCount = Nothing
        modSQL.rsWartungen = Nothing
        modSQL.dbWartung.CloseDatabase()
        modSQL.dbWartung = Nothing
        Exit Sub
      End If
    End If

    sToolTip = ""
    With oFrm.C1fgWartungen
      ' Leaves only the first row and drops all earlier data rows; BeginInit and EndInit bracket
      ' the bulk changes.
      .Rows.Count = 1
      .BeginInit()

      While Not modSQL.rsWartungen.EOF
        ' Rows.Add appends at the end, so Rows.Count - 1 is the index of the new row used by every
        ' SetData call below.
        .Rows.Add()
        'Prüfen ob vertrag vorhanden ist (ja = ja und n.a.)
        If CStr(modSQL.rsWartungen.Field("VertragZurueck")) = "" Or
            CStr(modSQL.rsWartungen.Field("VertragZurueck")) = "0" Then
          ' A contract counts only when VertragZurueck is neither empty nor "0", Beginn is empty
          ' or not after now, and Ende is empty or after now. Example: Beginn yesterday and Ende
          ' empty gives True; Beginn tomorrow gives False.
          bVertrag = False
        Else
          If CStr(modSQL.rsWartungen.Field("Beginn")) = "" Then
            If CStr(modSQL.rsWartungen.Field("Ende")) = "" Then
              bVertrag = True
            Else
              ' The comparison is strict, so an Ende equal to the current moment already counts as
              ' expired.
              If CDate(modSQL.rsWartungen.Field("Ende")) > Now Then
                bVertrag = True
              Else
                bVertrag = False
              End If
            End If
          Else
            If CDate(modSQL.rsWartungen.Field("Beginn")) <= Now Then
              If CStr(modSQL.rsWartungen.Field("Ende")) = "" Then
                bVertrag = True
              Else
                If CDate(modSQL.rsWartungen.Field("Ende")) > Now Then
                  bVertrag = True
                Else
                  bVertrag = False
                End If
              End If
            Else
              bVertrag = False
            End If
          End If
        End If
        ' Passes the same address for every row; the role codes and tooltip depend on the current
        ' recordset row.
        sAdressArt = GetWartungsAdrType(oAdressen(nActiveAddressIndex).AdrNrGes, nWartungsAdrType, sToolTip)

        .SetData(.Rows.Count - 1, .Cols("AnlagenNr").Index, CStr(modSQL.rsWartungen.Field("AnlagenNr")))
        .SetData(.Rows.Count - 1, .Cols("Bezeichnung").Index, CStr(modSQL.rsWartungen.Field("Bezeichnung")))
        ' AdrArt receives the numeric enum value, while AdressArt receives the joined role codes
        ' such as "A|R".
        .SetData(.Rows.Count - 1, .Cols("AdrArt").Index, CInt(nWartungsAdrType).ToString)
        .SetData(.Rows.Count - 1, .Cols("AdressArt").Index, sAdressArt)
        .SetData(.Rows.Count - 1, .Cols("ToolTip").Index, sToolTip)
        .SetData(.Rows.Count - 1, .Cols("Vertrag").Index, bVertrag)
        .SetData(.Rows.Count - 1, .Cols("VertragsBeginn").Index, CStr(modSQL.rsWartungen.Field("Beginn")))
        .SetData(.Rows.Count - 1, .Cols("VertragsEnde").Index, CStr(modSQL.rsWartungen.Field("Ende")))
        .SetData(.Rows.Count - 1, .Cols("AnlagenAdr").Index, CStr(modSQL.rsWartungen.Field("AnlagenAdr")))
        ' The Lizenz column is filled only for internal use. One clsAnlageDaten object is created
        ' on first need and reused, with AnlagenNr reassigned for each row before its device
        ' levels are read.
        If modAdress.bAlvedorIntern Then
          If oAnlageDaten Is Nothing Then
            oAnlageDaten = New BNWARTSRV.clsAnlageDaten
            oAnlageDaten.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
          End If
          oAnlageDaten.AnlagenNr = CStr(modSQL.rsWartungen.Field("AnlagenNr"))
          sLizenz = ""
          ' Joins each level's EbeneBeschr with " | "; levels "X" and "Y" give "X | Y", and no
          ' levels leave the column empty.
          For i As Integer = 0 To oAnlageDaten.clsGeraeteDaten.clsGeraeteEbenen.Count - 1
            If sLizenz = "" Then
              sLizenz = oAnlageDaten.clsGeraeteDaten.clsGeraeteEbenen(CShort(i)).EbeneBeschr
            Else
              sLizenz = sLizenz & " | " & oAnlageDaten.clsGeraeteDaten.clsGeraeteEbenen(CShort(i)).EbeneBeschr
            End If
          Next
          .SetData(.Rows.Count - 1, .Cols("Lizenz").Index, sLizenz)
        End If
        ' Advances exactly one record so the EOF check ends the loop after the last row.
        modSQL.rsWartungen.MoveNext(1)
      End While

      .EndInit()
      .Refresh()
    End With
    oFrm = Nothing

    ' Releases the shared recordsets and the connection so the next caller starts without stale
    ' state.
    modSQL.rsWartungenCount = Nothing
    modSQL.rsWartungen = Nothing
    modSQL.dbWartung.CloseDatabase()
    modSQL.dbWartung = Nothing
  End Sub


  ''' <summary>
  ''' Returns True only when the count query yields at least one record. A failed open or failed
  ''' query also returns False, so False can mean either none or not checked. The test is the number
  ''' of returned rows, not the Anzahl value.
  ''' </summary>
  Friend Function WartungenVorhanden(sAdrNrGes As String) As Boolean

    'Datenbank öffnen
    If Not modSQL.dbOpenWartung(oFilePath.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Wartung)) Then
      modSQL.dbWartung = Nothing
      Return False
    End If

    'Wartungs bestand
    If Not modSQL.QueryWartungenCount(sAdrNrGes, False) Then
      modSQL.rsWartungenCount = Nothing
      modSQL.dbWartung.CloseDatabase()
      modSQL.dbWartung = Nothing
      Return False
    End If

    If modSQL.rsWartungenCount.RecordCount > 0 Then
      modSQL.rsWartungenCount = Nothing
      modSQL.dbWartung.Dispose()
      modSQL.dbWartung = Nothing
      Return True
    Else
      modSQL.rsWartungenCount = Nothing
      modSQL.dbWartung.Dispose()
      modSQL.dbWartung = Nothing
      Return False
    End If

  End Function

#End Region

#Region "Wartungsanlage neu"
  ''' <summary>
  ''' Returns True on success and also when the user cancels or enters a number longer than 12
  ''' characters; returns False only when initialisation, opening the database or the existence
  ''' check fails, or an exception occurs. sStep records the current step for the error message.
  ''' </summary>
  Friend Function WartungsAnlageNeu() As Boolean
    Dim sStep As String = ""
    Dim oAnlageDaten As BNWARTSRV.clsAnlageDaten = Nothing
    Dim bNochmal As Boolean
    Dim sAnlagenNr As String

    Try
      sStep = "Wartungsanlagenobjekt erstellen"
      oAnlageDaten = New BNWARTSRV.clsAnlageDaten

      sStep = "Wartungsanlagenobjekt initialisieren"
      If Not oAnlageDaten.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten) Then
        Return False
      End If

      'Neue Anlage?
      If Not oAnlageDaten.Neu Then
        sAnlagenNr = ""
        ' Repeats only when the entered number already exists; the prompt is prefilled with the
        ' previous entry so it can be edited.
        Do
          bNochmal = False
          sStep = "Anlagenummer abfragen"
          sAnlagenNr = InputBox("Bitte geben Sie eine Anlagennummer ein:", "Neue Wartungsanlage", sAnlagenNr)
          ' An empty entry, including Cancel, ends without creating anything.
          If sAnlagenNr = "" Then Return True
          If sAnlagenNr.Length > 12 Then
            MessageBox.Show("Die Anlagennummer darf maximal 12 Stellen lang sein!" & vbNewLine &
                            "Bitte geben Sie eine gültige Anlagennummer ein.", APP_NAME,
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return True
          End If

          sStep = "Prüfen, ob Anlage bereits existiert"
          ' Opens the database on each pass; a duplicate closes it again, so after the loop
          ' exactly one connection is open and is closed below.
          If Not modSQL.dbOpenWartung(oFilePath.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Wartung)) Then Return False
          If Not modSQL.QueryWartungsAnlage(sAnlagenNr) Then
            modSQL.dbWartung.CloseDatabase()
            modSQL.dbWartung = Nothing
            Return False
          End If
          If modSQL.rsWartung.RecordCount > 0 Then
            MessageBox.Show("Die eingegebene Anlagennummer existiert bereits!" & vbNewLine &
                            "Bitte geben Sie eine andere Anlagennummer ein.", APP_NAME,
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            modSQL.rsWartung = Nothing
            modSQL.dbWartung.CloseDatabase()
            modSQL.dbWartung = Nothing
            bNochmal = True
          End If
        Loop While bNochmal
        oAnlageDaten.AnlagenNr = sAnlagenNr
        'WartungsDB schließen
        modSQL.rsWartung = Nothing
        modSQL.dbWartung.CloseDatabase()
        modSQL.dbWartung = Nothing
      End If

      sStep = "Wartungsanlage anlegen"
      With oAnlageDaten
        ' Both installation and invoice address are set to the active address, which is why the
        ' new grid row shows "A|R".
        .AdrAnlage = oAdressen(nActiveAddressIndex).AdrNrGes
        .AdrRechnung = oAdressen(nActiveAddressIndex).AdrNrGes
        .AbteilungsNr = oAdressen(nActiveAddressIndex).AbteilungsNr
        .Speichern()
      End With

      'Anlage im Grid anzeigen
      With oFrmPrivoLia.C1fgWartungen
        ' Appends the row directly instead of reloading, so only number, role codes and tooltip
        ' are filled.
        .Rows.Add()
        .SetData(.Rows.Count - 1, .Cols("AnlagenNr").Index, oAnlageDaten.AnlagenNr)
        .SetData(.Rows.Count - 1, .Cols("AdressArt").Index, "A|R")
        .SetData(.Rows.Count - 1, .Cols("ToolTip").Index, "Anlage" & vbNewLine & "Rechnung")
      End With

      'Letzteren Zugriff aktualisieren
      oAdressen.UpdateLetzterZugriff(nActiveAddressIndex, ALVEDOR.Common.bnNETBasis.clsBnNETInit.BenutzerID, Now)

      Return True

    Catch ex As Exception
      ' Including sStep in the message shows which step was reached when the exception occurred.
      ErrorLog(ex,
               "Fehler beim Anlegen der Wartungsanlage!" &
                vbNewLine &
               "Bei: '" & sStep & "' ",
               enuLogType.Full, enuMessageType.MessageOnly,
               MessageBoxIcon.Exclamation,
               ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)

      Return False
    End Try
  End Function

  ''' <summary>
  ''' Compares each role column of the current rsWartungen row with sAdrNrGes and appends a code and
  ''' a tooltip line per match, in a fixed order that sets priority. Example: an address that is
  ''' installation and owner gives "A|E", tooltip "Anlage" and "Eigentümer" on separate lines, and
  ''' type AnlagenAdr. With no match the result is empty, no case applies and nWartungsAdrType keeps
  ''' the value it came in with.
  ''' </summary>
  Private Function GetWartungsAdrType(sAdrNrGes As String, ByRef nWartungsAdrType As enuWartungsAdrType,
                                      ByRef sToolTip As String) As String
    Dim sResult As String = ""
    Dim sToolTipText As String = ""

    If CStr(modSQL.rsWartungen.Field("AnlagenAdr")) = sAdrNrGes Then
      sResult = sResult & IIf(sResult = "", "", "|").ToString & "A"
      sToolTipText = sToolTipText & IIf(sToolTipText = "", "", vbNewLine).ToString & "Anlage"
    End If
    If CStr(modSQL.rsWartungen.Field("RechnungsAdr")) = sAdrNrGes Then
      sResult = sResult & IIf(sResult = "", "", "|").ToString & "R"
      sToolTipText = sToolTipText & IIf(sToolTipText = "", "", vbNewLine).ToString & "Rechnung"
    End If
    If CStr(modSQL.rsWartungen.Field("EigentuemerAdr")) = sAdrNrGes Then
      sResult = sResult & IIf(sResult = "", "", "|").ToString & "E"
      sToolTipText = sToolTipText & IIf(sToolTipText = "", "", vbNewLine).ToString & "Eigentümer"
    End If
    If CStr(modSQL.rsWartungen.Field("MieterAdr")) = sAdrNrGes Then
      sResult = sResult & IIf(sResult = "", "", "|").ToString & "M"
      sToolTipText = sToolTipText & IIf(sToolTipText = "", "", vbNewLine).ToString & "Mieter"
    End If
    If CStr(modSQL.rsWartungen.Field("HausverwalterAdr")) = sAdrNrGes Then
      sResult = sResult & IIf(sResult = "", "", "|").ToString & "HV"
      sToolTipText = sToolTipText & IIf(sToolTipText = "", "", vbNewLine).ToString & "Hausverwaltung"
    End If
    If CStr(modSQL.rsWartungen.Field("HausmeisterAdr")) = sAdrNrGes Then
      sResult = sResult & IIf(sResult = "", "", "|").ToString & "HM"
      sToolTipText = sToolTipText & IIf(sToolTipText = "", "", vbNewLine).ToString & "Hausmeister"
    End If
    If CStr(modSQL.rsWartungen.Field("PaechterAdr")) = sAdrNrGes Then
      sResult = sResult & IIf(sResult = "", "", "|").ToString & "P"
      sToolTipText = sToolTipText & IIf(sToolTipText = "", "", vbNewLine).ToString & "Pächter"
    End If

    ' Only the first code decides the enum value, so the check order above acts as a priority.
    Select Case sResult.Split("|"c)(0)
      Case "A"
        nWartungsAdrType = enuWartungsAdrType.AnlagenAdr
      Case "R"
        nWartungsAdrType = enuWartungsAdrType.RechnungsAdr
      Case "E"
        nWartungsAdrType = enuWartungsAdrType.EigentuemerAdr
      Case "M"
        nWartungsAdrType = enuWartungsAdrType.MieterAdr
      Case "HV"
        nWartungsAdrType = enuWartungsAdrType.HausverwalterAdr
      Case "HM"
        nWartungsAdrType = enuWartungsAdrType.HausmeisterAdr
      Case "P"
        nWartungsAdrType = enuWartungsAdrType.PaechterAdr
    End Select
    sToolTip = sToolTipText

    Return sResult
  End Function
#End Region

#Region "Outlook"
  Friend Function OutlookImport() As Boolean

  End Function

  Friend Function OutlookExport(oAddress As bnNETAdrSrv.Adresse) As Boolean

  End Function

  ''' <summary>
  ''' The three early exits return False and run before Try, so the Finally block does not run for
  ''' them. Inside Try, any Return still passes through Finally.
  ''' </summary>
  Friend Function AddressShow(oAddressesToShow As bnNETAdrSrv.Adressen, nIndex As Integer, bRefresh As Boolean) As Boolean

    If oFrmPrivoLia.bNoEvents Then Exit Function
    If oAddressesToShow Is Nothing Then Exit Function
    If nIndex < 0 Then Exit Function

    Try
      With oFrmPrivoLia
        .Cursor = Cursors.WaitCursor

        'Werte der Objekte auf Standard setzen
        FieldsReset(False)

        'Indizes zurücksetzen
        If Not IndicesReset() Then Return False

        ' Set before the refresh and display so helpers reading nActiveAddressIndex already see
        ' the new address.
        nActiveAddressIndex = nIndex

        If bRefresh Then
          ' A failed refresh returns False without showing the address; Finally still restores
          ' cursor and event state.
          If Not oAddressesToShow.Refresh(nIndex) Then
            Return False
          End If
        End If

        Dim oAddress As bnNETAdrSrv.Adresse = oAddressesToShow(nIndex)
        AddressShow(oAddress)

        .tvVerknuepfungen.SelectedNode = Nothing
        .lblVerknüpfungsInfo.Text = ""

        ' Image 0 is used when the info text is empty, image 1 otherwise.
        .btnInfoText.bnImage = CType(IIf(CBool(oAddress.InfoText = ""), .imlInfoText.Images(0), .imlInfoText.Images(1)), Bitmap)

        'Registerbeschriftungen setzen
        RegisterBeschriftungSetzen(oAddress)

        'Aktuell sichtbares Register aktualisieren
        RegisterAktualisieren()

        'ALVEDOR Infos Anzeigen
        If bAlvedorShowInfos Then
          ' The info panel is shown only for customers and the Sonstige type; every other case
          ' hides it.
          If oAddress.AdressArt = clsEnum.enuAdressArt.Kunde Or oAddress.AdressArt = clsEnum.enuAdressArt.Sonstige Then
            .pnlAlvedorInfo.Visible = True

            'Support ALVEDOR 25.6.2013
            SoftwarePflegeGet(oAddress.AdrNrGes, oAddress.Selekt2(0).Selekt)
            ' Order matters. "ALVEDOR" gives "VP nein", and a leading "*" gives "VP ja". Any other
            ' department also gives "VP nein".
            If .cboAbteilung.bnAbteilungsBezeichnung.StartsWith("ALVEDOR") Then
              .lblAlvedorInfoVpSupport.BackColor = Color.GreenYellow
              .lblAlvedorInfoVpSupport.Text = "VP nein"
            ElseIf .cboAbteilung.bnAbteilungsBezeichnung.StartsWith("*") Then
              .lblAlvedorInfoVpSupport.BackColor = Color.Red
              .lblAlvedorInfoVpSupport.Text = "VP ja"
            Else
              .lblAlvedorInfoVpSupport.BackColor = Color.GreenYellow
              .lblAlvedorInfoVpSupport.Text = "VP nein"
            End If
            ' The tooltip names the full department text that decided the label.
            .ToolTip1.SetToolTip(.lblAlvedorInfoVpSupport, "Support durch " & .cboAbteilung.bnAbteilungsBezeichnung)

            'Support offen
            SupportsOffenGet(oAddress.AdrNrGes)

            'Support heute
            SupportsHeuteGet(oAddress.AdrNrGes)
          Else
            .pnlAlvedorInfo.Visible = False
          End If
        Else
          .pnlAlvedorInfo.Visible = False
        End If

        .Cursor = Cursors.Default
        ' Cleared here as well as in Finally so the rights step below runs with events enabled.
        .bNoEvents = False

        AdressShow_RechteSetzen(oAddress)
      End With
      Return True
    Catch ex As Exception
      ErrorLog(ex, "Fehler beim Anzeigen der Adresse!",
               enuLogType.Full, enuMessageType.MessageOnly,
               MessageBoxIcon.Exclamation,
               ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)

      Return False
    Finally
      With oFrmPrivoLia
        ' Runs after every path through Try, so the contacts grid, cursor and event flag are
        ' restored even after an error.
        .C1fgKontakte.Enabled = True
        .Cursor = Cursors.Default
        .bNoEvents = False
      End With
    End Try
  End Function

#End Region

End Class
