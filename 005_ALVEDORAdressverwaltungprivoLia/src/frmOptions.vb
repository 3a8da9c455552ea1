' Edits the address module's preferences in a dialog. Load reads each setting through a
' clsBnNETGrdSrv instance and from oFrmPrivoLia.oClsAdress into the controls. btnSave_Click writes
' them back under the same keys and copies them into oClsAdress and the main form's grid and
' labels. Every edit handler sets Changed, which enables btnSave; Load and a successful save reset
' it, and the Closing handler asks whether to save, discard or cancel while it is set. The
' contacts grid, its Index column and the three main-contact combo boxes are kept aligned by
' KontaktNew, KontaktDel and ChangeEdit, and bNoEvents silences the grid handlers while the code
' moves rows itself.
Imports ALVEDOR.Basics
Imports ALVEDOR.Common.bnNETBasis

Friend Class frmOptions
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

#Region "Dim's"
    ''' <summary>
    ''' Main form whose oClsAdress supplies and receives the settings and whose grid, labels and
    ''' image list are read or updated here. It must be assigned before the form loads, because Load
    ''' dereferences it without a check.
    ''' </summary>
    Public oFrmPrivoLia As frmPrivoLia
    Private _Changed As Boolean = False
    ''' <summary>
    ''' Dirty flag for the dialog. Setting it also sets btnSave.Enabled, so saving is only possible
    ''' while there are unsaved edits. Load and btnSave_Click end by setting it to False, and
    ''' frmOptions_Closing reads it to decide whether to prompt.
    ''' </summary>
    Private Property Changed() As Boolean
        Get
            Return _Changed
        End Get
        Set(ByVal Value As Boolean)
            _Changed = Value
            btnSave.Enabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds the result of the last rights query in Load; the second query overwrites it when the
    ''' first one allows access.
    ''' </summary>
    Private nUserRights As Integer
#End Region


#Region "Form"

#Region "Form - Allgemein"
    ''' <summary>
    ''' Guard tested at the start of the contacts-grid handlers. Code that moves the grid cursor or
    ''' removes rows sets it to True, so those moves do not start edits, add rows or mark the dialog
    ''' dirty.
    ''' </summary>
    Dim bNoEvents As Boolean = False
    ''' <summary>
    ''' Besides the designer setup, fills the four data rows of C1fgArten. The AdressArt column
    ''' names each address type, and the Text column gets a sample string that Load and the colour
    ''' handler paint in that type's colours. Row r belongs to tAdrArtFarben(r - 1) and to the keys
    ''' ADRESSArt{r}BGC and ADRESSArt{r}FGC written on save, so row 1 (Kunde) uses element 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        With C1fgArten
            .SetData(1, .Cols("AdressArt").Index, "Kunde")
            .SetData(2, .Cols("AdressArt").Index, "Lieferant")
            .SetData(3, .Cols("AdressArt").Index, "Interessent")
            .SetData(4, .Cols("AdressArt").Index, "Sonstige")

            .SetData(1, .Cols("Text").Index, "Abc")
            .SetData(2, .Cols("Text").Index, "Abc")
            .SetData(3, .Cols("Text").Index, "Abc")
            .SetData(4, .Cols("Text").Index, "Abc")
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Reacts only to the base form's Help button. If the help call fails, clsBnNETErrorLog is
    ''' initialised, logs and shows the error, and is disposed again, all within the Catch block.
    ''' </summary>
    Private Sub frmOptions_bnButtonClicked(ByVal Button As ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton) Handles Me.bnButtonClicked
        If Button = ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton.Help Then
            Try
                bnNETBasis.clsBnNETRessources.AufrufHilfe("Adressverwaltung", "Einstellungen")
            Catch fehler As Exception
                bnNETBasis.clsBnNETErrorLog.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                bnNETBasis.clsBnNETErrorLog.ErrorLog(fehler, "Allgemeiner Fehler beim Anzeigen der Hilfe", fehler.Message, MessageBoxIcon.Exclamation)
                bnNETBasis.clsBnNETErrorLog.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies stored settings into the controls. Nearly every assignment below can fire a change
    ''' handler that sets Changed, so the method ends by resetting Changed to False, and a new
    ''' control must be filled before that line. The clsBnNETGrdSrv instance is initialised first
    ''' and disposed at the end of its With block, so every Lesen call must stay inside that block.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        C1fgKontakte.SetData(1, C1fgKontakte.Cols("Index").Index, 0)

        'Verbindung zur GRD.MDB aufbauen
        Dim sPath As String = oFrmPrivoLia.oClsAdress.oFilePath.GetDBPfad(bnNETDBConnect.DBArten.GRD_DB)
        Dim oClsBnNETGrdSrv As New bnNETGrdSrv.clsBnNETGrdSrv
        Dim result As String = ""

        With oClsBnNETGrdSrv
            .init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, result)

            'Benutzerrechte
            nUserRights = bnNETBasis.clsBnNETUserRights.GetUserRights(160) 'Adressverwaltung
            ' Rights code 160 is checked first, and a value of 0 or 1 disables the settings
            ' groups. Code 365 is checked only when the first value is above 1, and it disables
            ' the same eleven groups under the same rule. The groups therefore stay enabled only
            ' when both values exceed 1.
            If nUserRights <= 1 Then
                gbDoublettenCheck.Enabled = False

                gbLänderKürzel.Enabled = False
                gbWartungsRegister.Enabled = False
                gbBenutzerFelder.Enabled = False
                gbDebitoren.Enabled = False
                gbKreditoren.Enabled = False
                gbDruck.Enabled = False
                gbAdrArt.Enabled = False
                gbAdrArtFarben.Enabled = False
                gbStandardKontakte.Enabled = False
                gbHauptKontakte.Enabled = False
            Else
                nUserRights = bnNETBasis.clsBnNETUserRights.GetUserRights(365) 'Voreinstellungen
                If nUserRights <= 1 Then
                    gbDoublettenCheck.Enabled = False

                    gbLänderKürzel.Enabled = False
                    gbWartungsRegister.Enabled = False
                    gbBenutzerFelder.Enabled = False
                    gbDebitoren.Enabled = False
                    gbKreditoren.Enabled = False
                    gbDruck.Enabled = False

                    gbAdrArt.Enabled = False
                    gbAdrArtFarben.Enabled = False

                    gbStandardKontakte.Enabled = False
                    gbHauptKontakte.Enabled = False
                End If
            End If

            'Standardländerkennung aus der Datenbank lesen
            txtLänderKürzel.Text = .Lesen("ADRESSLand", enumFeldtyp.As_String)
            ' The key for the automatic-country flag depends on the login. Own base data with a
            ' six-character BenutzerID uses ADRESSLandAut, own base data with any other length
            ' uses ADRESSLandAuto, and otherwise ADRESSLandAutoWert is used. btnSave_Click picks
            ' the key by the same rules, so both places must change together.
            Dim LänderKürzelAuto As String = ""
            If clsBnNETInit.EigeneGrundDaten Then
                If clsBnNETInit.BenutzerID.Length = 6 Then
                    LänderKürzelAuto = .Lesen("ADRESSLandAut", enumFeldtyp.As_String)
                Else
                    LänderKürzelAuto = .Lesen("ADRESSLandAuto", enumFeldtyp.As_String)
                End If
            Else
                LänderKürzelAuto = .Lesen("ADRESSLandAutoWert", enumFeldtyp.As_String)
            End If
            ' "1" checks the box, while "0" or an empty value clears it. Any other stored text
            ' matches no Case and leaves the checkbox in its designer state.
            If LänderKürzelAuto <> "" Then
                Select Case LänderKürzelAuto
                    Case "0"
                        chkLänderKürzel.Checked = False
                    Case "1"
                        chkLänderKürzel.Checked = True
                End Select
            Else
                chkLänderKürzel.Checked = False
            End If

            'Standard-Adressart lesen
            cboAdressArt.SelectedIndex = oFrmPrivoLia.oClsAdress.nDefaultAdrArt

            'Standard-Adressart Farben
            Dim iRow As Integer
            ' Paints rows 1 to 4 from tAdrArtFarben(0) to tAdrArtFarben(3). The range from Farbe
            ' to Text gets the stored background; then the same style object, with the stored text
            ' colour added, is applied to the Text cell. The values are ARGB integers, so a stored
            ' -1 gives opaque white.
            For iRow = 1 To 4
                Dim wrng As C1.Win.C1FlexGrid.CellRange
                Dim wrngStyle As C1.Win.C1FlexGrid.CellStyle
                With C1fgArten
                    wrng = .GetCellRange(iRow, .Cols("Farbe").Index, iRow, .Cols("Text").Index)
                    wrngStyle = wrng.StyleNew
                    wrngStyle.BackColor = System.Drawing.Color.FromArgb(oFrmPrivoLia.oClsAdress.tAdrArtFarben(iRow - 1).nBackColor)
                    wrng.Style = wrngStyle
                    wrng = .GetCellRange(iRow, .Cols("Text").Index)
                    wrngStyle.ForeColor = System.Drawing.Color.FromArgb(oFrmPrivoLia.oClsAdress.tAdrArtFarben(iRow - 1).nForeColor)
                    wrng.Style = wrngStyle
                End With
            Next iRow

            'Doublettencheck
            Dim sDoubChk As String = ""
            ' Same rule as the country flag: empty or "0" clears the box, "1" sets it, and
            ' anything else leaves the designer state.
            sDoubChk = .Lesen("ADRESSDoubChk", enumFeldtyp.As_String)
            If sDoubChk <> "" Then
                Select Case sDoubChk
                    Case "0"
                        chkDoublettenCheck.Checked = False
                    Case "1"
                        chkDoublettenCheck.Checked = True
                End Select
            Else
                chkDoublettenCheck.Checked = False
            End If

            'Wartungsregister automatisch anzeigen
            Dim sWartAuto As String = ""
            ' ADRESSWartAut is used only when both conditions hold: own base data and a
            ' six-character BenutzerID. Every other case uses ADRESSWartAuto, with no third key.
            ' Unlike the other flags, a missing value turns this option on.
            If clsBnNETInit.EigeneGrundDaten And clsBnNETInit.BenutzerID.Length = 6 Then
                sWartAuto = .Lesen("ADRESSWartAut", enumFeldtyp.As_String)
            Else
                sWartAuto = .Lesen("ADRESSWartAuto", enumFeldtyp.As_String)
            End If
            If sWartAuto <> "" Then
                Select Case sWartAuto
                    Case "0"
                        chkWartungsRegister.Checked = False
                    Case "1"
                        chkWartungsRegister.Checked = True
                End Select
            Else
                chkWartungsRegister.Checked = True
            End If

            'Infoboard
            Dim sInfoBoard As String = ""
            ' Read with enumFeldtyp.EigeneFelder instead of As_String, and saved with the same
            ' type. Checking chkInfoboard unchecks chkWartungsRegister through its handler, so a
            ' stored "1" here overrides the maintenance value set just above.
            sInfoBoard = .Lesen("AdrInfoBoard", enumFeldtyp.EigeneFelder)
            If sInfoBoard <> "" Then
                Select Case sInfoBoard
                    Case "0"
                        chkInfoboard.Checked = False
                    Case "1"
                        chkInfoboard.Checked = True
                End Select
            Else
                chkInfoboard.Checked = False
            End If

            ' The info board option stays available only when the archive database path, compared
            ' in lower case, starts with "sql:=". For any other path it is unchecked and disabled,
            ' whatever was stored. The Using block releases the DBConnect.
            Using oDBConnect As New bnNETDBConnect.DBConnect
                oDBConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                Dim sAdrDBPfad As String = oDBConnect.GetDBPfad(bnNETDBConnect.DBArten.Archiv_DB)
                If Not sAdrDBPfad.ToLower.StartsWith("sql:=") Then
                    chkInfoboard.Checked = False
                    chkInfoboard.Enabled = False
                End If
            End Using

            'Benutzerfelder lesen
            If clsBnNETInit.EigeneGrundDaten Then
                ' The label keys also depend on the login. Own base data with a BenutzerID of five
                ' or more characters uses ADRESSBenutz1 to 5, shorter IDs use ADRESSBenutzer1 to
                ' 5, and otherwise ADRESSBenutzerFeld1 to 5 is used. A six-character ID falls into
                ' the first group here, while the country and maintenance flags test for exactly
                ' six.
                If clsBnNETInit.BenutzerID.Length >= 5 Then
                    txtBenutzerFeld1.Text = .Lesen("ADRESSBenutz1", enumFeldtyp.As_String)
                    txtBenutzerFeld2.Text = .Lesen("ADRESSBenutz2", enumFeldtyp.As_String)
                    txtBenutzerFeld3.Text = .Lesen("ADRESSBenutz3", enumFeldtyp.As_String)
                    txtBenutzerFeld4.Text = .Lesen("ADRESSBenutz4", enumFeldtyp.As_String)
                    txtBenutzerFeld5.Text = .Lesen("ADRESSBenutz5", enumFeldtyp.As_String)
                Else
                    txtBenutzerFeld1.Text = .Lesen("ADRESSBenutzer1", enumFeldtyp.As_String)
                    txtBenutzerFeld2.Text = .Lesen("ADRESSBenutzer2", enumFeldtyp.As_String)
                    txtBenutzerFeld3.Text = .Lesen("ADRESSBenutzer3", enumFeldtyp.As_String)
                    txtBenutzerFeld4.Text = .Lesen("ADRESSBenutzer4", enumFeldtyp.As_String)
                    txtBenutzerFeld5.Text = .Lesen("ADRESSBenutzer5", enumFeldtyp.As_String)
                End If
            Else
                txtBenutzerFeld1.Text = .Lesen("ADRESSBenutzerFeld1", enumFeldtyp.As_String)
                txtBenutzerFeld2.Text = .Lesen("ADRESSBenutzerFeld2", enumFeldtyp.As_String)
                txtBenutzerFeld3.Text = .Lesen("ADRESSBenutzerFeld3", enumFeldtyp.As_String)
                txtBenutzerFeld4.Text = .Lesen("ADRESSBenutzerFeld4", enumFeldtyp.As_String)
                txtBenutzerFeld5.Text = .Lesen("ADRESSBenutzerFeld5", enumFeldtyp.As_String)
            End If

            'Ggf. Standardbenennung der Benutzerfelder verwenden
            If txtBenutzerFeld1.Text = "" Then txtBenutzerFeld1.Text = "Benutzerfeld1"
            ' Together with the line above, empty labels fall back to the names Benutzerfeld1 to
            ' Benutzerfeld5 before they are shown. An empty label can then only be saved if the
            ' user clears a box.
            If txtBenutzerFeld2.Text = "" Then txtBenutzerFeld2.Text = "Benutzerfeld2"
            If txtBenutzerFeld3.Text = "" Then txtBenutzerFeld3.Text = "Benutzerfeld3"
            If txtBenutzerFeld4.Text = "" Then txtBenutzerFeld4.Text = "Benutzerfeld4"
            If txtBenutzerFeld5.Text = "" Then txtBenutzerFeld5.Text = "Benutzerfeld5"

            'Länge der Debitorennummer-Einstellung wird gelesen
            'Items aufbauen
            cboDebitNrLen.Items.Clear()
            ' The list order fixes the indices used below and in the SelectedIndexChanged handler.
            ' Indices 0 to 4 are the 5- to 9-digit formats, 5 is the sequential format that
            ' enables the start box, and 6 to 8 are the three DATEV entries.
            Dim arrStr() As String = {"5 Stellen", "6 Stellen", "7 Stellen", "8 Stellen", "9 Stellen", "fortl. Nr.", "DATEV", "DATEV6", "DATEV7"}
            cboDebitNrLen.Items.AddRange(arrStr)
            ' ADRESS0005 packs the debtor settings into one string. The first character is the
            ' format code, the second is the auto-value flag, and for the sequential format the
            ' rest is the start number. For example, "f11000" selects index 5, checks auto value
            ' and puts Substring(2, 6 - 2) = "1000" in the start box. A missing value selects
            ' index 4 with auto value on.
            Dim s As String = .Lesen("ADRESS0005", enumFeldtyp.As_String)
            If s Is Nothing Or s = "" Then
                cboDebitNrLen.SelectedIndex = 4
                chkDebitNrAutoValue.Checked = True
            Else
                ' Format codes map to list positions: "5" to "9" give 0 to 4, "f" gives 5, and
                ' "D", "E" and "G" give the DATEV entries 6, 7 and 8. An unknown code falls back
                ' to index 4. Only "f" fills and enables the start box, so a start number stored
                ' after any other code is not shown.
                Select Case s.Substring(0, 1)
                    Case "5"
                        cboDebitNrLen.SelectedIndex = 0
                    Case "6"
                        cboDebitNrLen.SelectedIndex = 1
                    Case "7"
                        cboDebitNrLen.SelectedIndex = 2
                    Case "8"
                        cboDebitNrLen.SelectedIndex = 3
                    Case "9"
                        cboDebitNrLen.SelectedIndex = 4
                    Case "f"
                        cboDebitNrLen.SelectedIndex = 5
                        txtDebitNrStart.Enabled = True
                        txtDebitNrStart.Text = s.Substring(2, s.Length - 2)
                    Case "D"
                        cboDebitNrLen.SelectedIndex = 6
                    Case "E"
                        cboDebitNrLen.SelectedIndex = 7
                    Case "G"
                        cboDebitNrLen.SelectedIndex = 8
                    Case Else
                        cboDebitNrLen.SelectedIndex = 4
                End Select
                ' The auto-value flag is off only for "0"; any other second character turns it on.
                Select Case s.Substring(1, 1)
                    Case "0"
                        chkDebitNrAutoValue.Checked = False
                    Case "1"
                        chkDebitNrAutoValue.Checked = True
                    Case Else
                        chkDebitNrAutoValue.Checked = True
                End Select
            End If

            cboKreditNrLen.Items.Clear()
            Dim arrStr1() As String = {"5 Stellen", "6 Stellen", "7 Stellen", "8 Stellen", "9 Stellen", "fortl. Nr."}
            cboKreditNrLen.Items.AddRange(arrStr1)
            ' Creditor settings use the same layout under ADRESS0009, but this list has no DATEV
            ' entries. Only "5" to "9" and "f" are recognised, and everything else falls back to
            ' index 4 ("9 Stellen").
            Dim sk As String = .Lesen("ADRESS0009", enumFeldtyp.As_String)
            If sk Is Nothing Or sk = "" Then
                cboKreditNrLen.SelectedIndex = 4
                chkKreditNrAutoValue.Checked = True
            Else
                Select Case sk.Substring(0, 1)
                    Case "5"
                        cboKreditNrLen.SelectedIndex = 0
                    Case "6"
                        cboKreditNrLen.SelectedIndex = 1
                    Case "7"
                        cboKreditNrLen.SelectedIndex = 2
                    Case "8"
                        cboKreditNrLen.SelectedIndex = 3
                    Case "9"
                        cboKreditNrLen.SelectedIndex = 4
                    Case "f"
                        cboKreditNrLen.SelectedIndex = 5
                        txtKreditNrStart.Enabled = True
                        txtKreditNrStart.Text = sk.Substring(2, sk.Length - 2)
                    Case Else
                        cboKreditNrLen.SelectedIndex = 4
                End Select
                Select Case sk.Substring(1, 1)
                    Case "0"
                        chkKreditNrAutoValue.Checked = False
                    Case "1"
                        chkKreditNrAutoValue.Checked = True
                    Case Else
                        chkKreditNrAutoValue.Checked = True
                End Select
            End If

            'Druck von Adressen
            Dim sPostfach As String = .Lesen("ADRESS0008", enumFeldtyp.As_String)
            ' ADRESS0008 selects one of two print options: "1" checks rbPostfach, and "0", an
            ' empty value or any other value checks rbFrage.
            Select Case sPostfach
                Case "0"
                    rbFrage.Checked = True
                Case "1"
                    rbPostfach.Checked = True
                Case Else
                    rbFrage.Checked = True
            End Select

            'Verbindung zur GRD.MDB freigeben
            .Dispose()
        End With

        'Kontakte
        Dim oHashTable As New Hashtable
        Dim i As Integer
        ' Builds an image map keyed by position in the main form's imlKontakte. A KontaktArt value
        ' of n then shows image n in that column instead of the number.
        For i = 0 To oFrmPrivoLia.imlKontakte.Images.Count - 1
            oHashTable.Add(i, oFrmPrivoLia.imlKontakte.Images(i))
        Next
        With C1fgKontakte.Cols("KontaktArt")
            .ImageMap = oHashTable
            .ImageAndText = False
            .ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.LeftCenter
        End With

        'Kontakt-Comboboxen bereinigen
        cboKontakt1.ClearItems()
        cboKontakt2.ClearItems()
        cboKontakt3.ClearItems()

        ' Resets the grid to its header row, then adds one row per standard contact with Index set
        ' to its position i. Each combo box gets the same names in the same order, so combo item i
        ' and the grid row whose Index is i describe the same contact. KontaktDel, ChangeEdit and
        ' btnSave_Click all rely on this alignment.
        C1fgKontakte.Rows.Count = 1
        If oFrmPrivoLia.oClsAdress.nStandardKontakteCount > 0 Then
            C1fgKontakte.BeginInit()
            Dim iRow As Integer
            For i = 0 To oFrmPrivoLia.oClsAdress.nStandardKontakteCount - 1
                With C1fgKontakte
                    .Rows.Add()
                    iRow = .Rows.Count - 1
                    .SetData(iRow, .Cols("Index").Index, i)
                    .SetData(iRow, .Cols("Name").Index, oFrmPrivoLia.oClsAdress.tStandardKontakte(i).sKontaktName)
                    .SetData(iRow, .Cols("KontaktArt").Index, oFrmPrivoLia.oClsAdress.tStandardKontakte(i).nKontaktArt)
                End With
                cboKontakt1.AddItem(oFrmPrivoLia.oClsAdress.tStandardKontakte(i).sKontaktName)
                cboKontakt2.AddItem(oFrmPrivoLia.oClsAdress.tStandardKontakte(i).sKontaktName)
                cboKontakt3.AddItem(oFrmPrivoLia.oClsAdress.tStandardKontakte(i).sKontaktName)
            Next
        End If
        ' Appends the trailing empty row used to enter a new contact, which also adds an empty
        ' item to each combo box so the counts stay equal. With two stored contacts, the grid ends
        ' with rows whose Index is 0, 1 and 2, and each combo box holds three items.
        KontaktNew()

        C1fgKontakte.EndInit()
        C1fgKontakte.Refresh()
        ' A stored main contact of -1 means none. Any other value is used as a combo position,
        ' which matches a grid Index value.
        If oFrmPrivoLia.oClsAdress.nHauptKontakt1 = -1 Then
            cboKontakt1.SelectedIndex = -1
        Else
            cboKontakt1.SelectedIndex = oFrmPrivoLia.oClsAdress.nHauptKontakt1
        End If
        cboKontakt1.Refresh()
        If oFrmPrivoLia.oClsAdress.nHauptKontakt2 = -1 Then
            cboKontakt2.SelectedIndex = -1
        Else
            cboKontakt2.SelectedIndex = oFrmPrivoLia.oClsAdress.nHauptKontakt2
        End If
        cboKontakt2.Refresh()
        If oFrmPrivoLia.oClsAdress.nHauptKontakt3 = -1 Then
            cboKontakt3.SelectedIndex = -1
        Else
            cboKontakt3.SelectedIndex = oFrmPrivoLia.oClsAdress.nHauptKontakt3
        End If
        cboKontakt3.Refresh()

        ' Cancels the dirty state caused by the assignments above, so opening and closing the
        ' dialog without edits does not prompt.
        Changed = False
    End Sub

#Region "Form - Schließen"

    Private Sub cboDebitNrLen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDebitNrLen.SelectedIndexChanged
        ' Index 5 is "fortl. Nr.", the only format that uses a start number, so the start box is
        ' editable only then. btnSave_Click validates the box only while it is enabled.
        If cboDebitNrLen.SelectedIndex = 5 Then
            txtDebitNrStart.Enabled = True
        Else
            txtDebitNrStart.Enabled = False
        End If
        Changed = True
    End Sub

    Private Sub cboKreditNrLen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKreditNrLen.SelectedIndexChanged
        ' Same rule for creditors: index 5 enables the start number box.
        If cboKreditNrLen.SelectedIndex = 5 Then
            txtKreditNrStart.Enabled = True
        Else
            txtKreditNrStart.Enabled = False
        End If
        Changed = True
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing goes through frmOptions_Closing, so unsaved edits still bring up the save
        ' prompt.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates the input, then writes each setting through a new clsBnNETGrdSrv and copies it
    ''' into oFrmPrivoLia.oClsAdress and the main form's grid and labels. A validation failure
    ''' leaves through Exit Sub before anything is written and keeps Changed True, which
    ''' frmOptions_Closing uses to keep the dialog open. The Finally block disposes the service even
    ''' when a write throws.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' An enabled start box must hold a number after trimming. Otherwise the user is told,
        ' focus moves to the box and nothing is saved.
        If txtDebitNrStart.Enabled Then
            If txtDebitNrStart.Text = "" OrElse Not IsNumeric(txtDebitNrStart.Text.Trim) Then
                MessageBox.Show("Bitte geben Sie eine Debitoren-Startnummer ein.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtDebitNrStart.Focus()
                Exit Sub
            End If
        End If

        If txtKreditNrStart.Enabled Then
            If txtKreditNrStart.Text = "" OrElse Not IsNumeric(txtKreditNrStart.Text.Trim) Then
                MessageBox.Show("Bitte geben Sie eine Kreditoren-Startnummer ein.", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtKreditNrStart.Focus()
                Exit Sub
            End If
        End If

        ' Empty start boxes become "0" because their text is appended to the stored format string
        ' for every format. For example, "5 Stellen" with auto value on and an empty box is
        ' written as "510".
        If txtDebitNrStart.Text = "" Then txtDebitNrStart.Text = "0"
        If txtKreditNrStart.Text = "" Then txtKreditNrStart.Text = "0"

        'Anmeldung an das Grunddatenverzeichnis
        Dim oClsBnNETGrdSrv As New bnNETGrdSrv.clsBnNETGrdSrv
        Dim result As String = ""
        With oClsBnNETGrdSrv
            Try
            .init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten, result)

            Dim s As String = ""
            Dim sk As String = ""

            'Länderkennung
            .Schreiben("ADRESSLand", enumFeldtyp.As_String, txtLänderKürzel.Text)
            ' Each setting is written to storage and copied into oClsAdress straight away, so the
            ' main form uses the new value without reloading.
            oFrmPrivoLia.oClsAdress.sLänderKennung = txtLänderKürzel.Text

            ' Uses the same three-way key choice as Load for the automatic-country flag and writes
            ' "1" or "0".
            If chkLänderKürzel.Checked Then
                If clsBnNETInit.EigeneGrundDaten Then
                    If clsBnNETInit.BenutzerID.Length = 6 Then
                        .Schreiben("ADRESSLandAut", enumFeldtyp.As_String, "1")
                    Else
                        .Schreiben("ADRESSLandAuto", enumFeldtyp.As_String, "1")
                    End If
                Else
                    .Schreiben("ADRESSLandAutoWert", enumFeldtyp.As_String, "1")
                End If
                oFrmPrivoLia.oClsAdress.bLänderKennung = True
            Else
                If clsBnNETInit.EigeneGrundDaten Then
                    If clsBnNETInit.BenutzerID.Length = 6 Then
                        .Schreiben("ADRESSLandAut", enumFeldtyp.As_String, "0")
                    Else
                        .Schreiben("ADRESSLandAuto", enumFeldtyp.As_String, "0")
                    End If
                Else
                    .Schreiben("ADRESSLandAutoWert", enumFeldtyp.As_String, "0")
                End If
                oFrmPrivoLia.oClsAdress.bLänderKennung = False
            End If

            'Standard-Adressart schreiben
            .Schreiben("ADRESSAdrArt", enumFeldtyp.As_String, cboAdressArt.SelectedIndex.ToString)
            ' The default type is stored as its list position in text form, for example "2" for
            ' the third entry, and the same number goes into nDefaultAdrArt.
            oFrmPrivoLia.oClsAdress.nDefaultAdrArt = cboAdressArt.SelectedIndex

            'Standard-Adressart Farben
            Dim boolFgChange As Boolean = False
            Dim boolBgChange As Boolean = False
            Dim iRow As Integer
            For iRow = 1 To 4
                With C1fgArten
                    ' Only rows whose hidden Changed cell was set by the colour button handler are
                    ' written. Both colours are read from the Farbe cell's style and stored as
                    ' ARGB decimal strings under ADRESSArt{row}BGC and FGC; white, for example, is
                    ' stored as "-1".
                    If CBool(.GetData(iRow, .Cols("Changed").Index)) Then
                        Dim wrngStyle As C1.Win.C1FlexGrid.CellStyle
                        wrngStyle = .GetCellRange(iRow, .Cols("Farbe").Index).StyleNew

                        oFrmPrivoLia.oClsAdress.tAdrArtFarben(iRow - 1).nBackColor = wrngStyle.BackColor.ToArgb
                        oFrmPrivoLia.oClsAdress.tAdrArtFarben(iRow - 1).nForeColor = wrngStyle.ForeColor.ToArgb

                        oClsBnNETGrdSrv.Schreiben("ADRESSArt" & iRow.ToString & "BGC", enumFeldtyp.As_String, wrngStyle.BackColor.ToArgb.ToString)
                        oClsBnNETGrdSrv.Schreiben("ADRESSArt" & iRow.ToString & "FGC", enumFeldtyp.As_String, wrngStyle.ForeColor.ToArgb.ToString)

                    End If
                    ' Color.White.ToArgb is -1 and Color.Black.ToArgb is -16777216; the tests run
                    ' on the oClsAdress values just updated.
                    If oFrmPrivoLia.oClsAdress.tAdrArtFarben(iRow - 1).nBackColor <> System.Drawing.Color.White.ToArgb Then boolBgChange = True
                    If oFrmPrivoLia.oClsAdress.tAdrArtFarben(iRow - 1).nForeColor <> System.Drawing.Color.Black.ToArgb Then boolFgChange = True
                End With
            Next iRow
            ' The main address grid keeps its selection highlight only when no address type colour
            ' differs from a white background and black text. Otherwise highlighting is
            ' switched off so the type colours stay visible.
            If Not boolBgChange And Not boolFgChange Then
                oFrmPrivoLia.C1fgAdressen.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
            Else
                oFrmPrivoLia.C1fgAdressen.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
            End If

            'Doublettencheck
            If chkDoublettenCheck.Checked Then
                ' The checked state is stored as "1" or "0", the two values Load recognises.
                .Schreiben("ADRESSDoubChk", enumFeldtyp.As_String, "1")
                oFrmPrivoLia.oClsAdress.bDoublettenCheck = True
            Else
                .Schreiben("ADRESSDoubChk", enumFeldtyp.As_String, "0")
                oFrmPrivoLia.oClsAdress.bDoublettenCheck = False
            End If

            'Wartungsregister automatisch anzeigen
            If chkWartungsRegister.Checked Then
                ' Same key rule as Load: ADRESSWartAut only for own base data with a six-character
                ' BenutzerID, and ADRESSWartAuto in every other case.
                If clsBnNETInit.EigeneGrundDaten And clsBnNETInit.BenutzerID.Length = 6 Then
                    .Schreiben("ADRESSWartAut", enumFeldtyp.As_String, "1")
                Else
                    .Schreiben("ADRESSWartAuto", enumFeldtyp.As_String, "1")
                End If
                oFrmPrivoLia.oClsAdress.bWartungsRegister = True
            Else
                If clsBnNETInit.EigeneGrundDaten And clsBnNETInit.BenutzerID.Length = 6 Then
                    .Schreiben("ADRESSWartAut", enumFeldtyp.As_String, "0")
                Else
                    .Schreiben("ADRESSWartAuto", enumFeldtyp.As_String, "0")
                End If
                oFrmPrivoLia.oClsAdress.bWartungsRegister = False
            End If

            'Infoboard
            If chkInfoboard.Checked Then
                ' Stored with enumFeldtyp.EigeneFelder, the type Load reads it with.
                .Schreiben("AdrInfoBoard", enumFeldtyp.EigeneFelder, "1")
                oFrmPrivoLia.oClsAdress.Infoboard = True
            Else
                .Schreiben("AdrInfoBoard", enumFeldtyp.EigeneFelder, "0")
                oFrmPrivoLia.oClsAdress.Infoboard = False
            End If

            'Benutzerfelder schreiben
            If clsBnNETInit.EigeneGrundDaten Then
                ' Writes to the same key set Load read from, chosen by own base data and the
                ' length of BenutzerID.
                If clsBnNETInit.BenutzerID.Length >= 5 Then
                    .Schreiben("ADRESSBenutz1", enumFeldtyp.As_String, txtBenutzerFeld1.Text)
                    .Schreiben("ADRESSBenutz2", enumFeldtyp.As_String, txtBenutzerFeld2.Text)
                    .Schreiben("ADRESSBenutz3", enumFeldtyp.As_String, txtBenutzerFeld3.Text)
                    .Schreiben("ADRESSBenutz4", enumFeldtyp.As_String, txtBenutzerFeld4.Text)
                    .Schreiben("ADRESSBenutz5", enumFeldtyp.As_String, txtBenutzerFeld5.Text)
                Else
                    .Schreiben("ADRESSBenutzer1", enumFeldtyp.As_String, txtBenutzerFeld1.Text)
                    .Schreiben("ADRESSBenutzer2", enumFeldtyp.As_String, txtBenutzerFeld2.Text)
                    .Schreiben("ADRESSBenutzer3", enumFeldtyp.As_String, txtBenutzerFeld3.Text)
                    .Schreiben("ADRESSBenutzer4", enumFeldtyp.As_String, txtBenutzerFeld4.Text)
                    .Schreiben("ADRESSBenutzer5", enumFeldtyp.As_String, txtBenutzerFeld5.Text)
                End If
            Else
                .Schreiben("ADRESSBenutzerFeld1", enumFeldtyp.As_String, txtBenutzerFeld1.Text)
                .Schreiben("ADRESSBenutzerFeld2", enumFeldtyp.As_String, txtBenutzerFeld2.Text)
                .Schreiben("ADRESSBenutzerFeld3", enumFeldtyp.As_String, txtBenutzerFeld3.Text)
                .Schreiben("ADRESSBenutzerFeld4", enumFeldtyp.As_String, txtBenutzerFeld4.Text)
                .Schreiben("ADRESSBenutzerFeld5", enumFeldtyp.As_String, txtBenutzerFeld5.Text)
            End If

            'Benutzerfelder Label in der C1fgAdressen neu zuweisen
            With oFrmPrivoLia
                ' The labels and the captions of the columns named Benutzerfeld1 to Benutzerfeld5
                ' in the main grid take the new texts. Renaming those columns in the main grid
                ' would break the lookup.
                .lblBenutzerFeld1.Text = txtBenutzerFeld1.Text
                .lblBenutzerFeld2.Text = txtBenutzerFeld2.Text
                .lblBenutzerFeld3.Text = txtBenutzerFeld3.Text
                .lblBenutzerFeld4.Text = txtBenutzerFeld4.Text
                .lblBenutzerFeld5.Text = txtBenutzerFeld5.Text
                With .C1fgAdressen
                    .Cols("Benutzerfeld1").Caption = txtBenutzerFeld1.Text
                    .Cols("Benutzerfeld2").Caption = txtBenutzerFeld2.Text
                    .Cols("Benutzerfeld3").Caption = txtBenutzerFeld3.Text
                    .Cols("Benutzerfeld4").Caption = txtBenutzerFeld4.Text
                    .Cols("Benutzerfeld5").Caption = txtBenutzerFeld5.Text
                End With
            End With

            ' The format code is the first character of the selected text: "5" to "9" for the
            ' digit formats, "f" for "fortl. Nr." and "D" for all DATEV entries. DATEV6 and DATEV7
            ' are told apart by their last character and recoded to "E" and "G", the codes Load
            ' expects. The auto flag and the trimmed start text are then appended, so "fortl. Nr."
            ' with auto on and start 1000 gives "f11000".
            s = cboDebitNrLen.Text.Substring(0, 1)
            Select Case s
                Case "1"
                Case "5"
                    nDebitNrLen = enuDebitKreditNr.dk5Stellig
                Case "6"
                    nDebitNrLen = enuDebitKreditNr.dk6Stellig
                Case "7"
                    nDebitNrLen = enuDebitKreditNr.dk7Stellig
                Case "8"
                    nDebitNrLen = enuDebitKreditNr.dk8Stellig
                Case "9"
                    nDebitNrLen = enuDebitKreditNr.dk9Stellig
                Case "f"
                    nDebitNrLen = enuDebitKreditNr.Fortlaufend
                    ' This format enables the start box, so the check at the top has already
                    ' accepted its text as numeric before CLng converts it.
                    lDebitNrStartValue = CLng(txtDebitNrStart.Text.Trim)
                Case "D"
                    If cboDebitNrLen.Text.EndsWith("7") Then
                        nDebitNrLen = enuDebitKreditNr.DATEV7
                        s = "G"
                    ElseIf cboDebitNrLen.Text.EndsWith("6") Then
                        nDebitNrLen = enuDebitKreditNr.DATEV6
                        s = "E"
                    Else
                        nDebitNrLen = enuDebitKreditNr.DATEV
                    End If
                Case Else
                    nDebitNrLen = enuDebitKreditNr.dk5Stellig
            End Select
            If chkDebitNrAutoValue.Checked Then
                s &= "1"
                bDebitNrAutoValue = True
            Else
                s &= "0"
                bDebitNrAutoValue = False
            End If
            s &= txtDebitNrStart.Text.Trim

            .Schreiben("ADRESS0005", enumFeldtyp.As_String, s)

            ' The creditor string is built the same way and written under ADRESS0009. With no
            ' DATEV entries, the first character is stored unchanged, and an unmatched code sets
            ' dk9Stellig.
            sk = cboKreditNrLen.Text.Substring(0, 1)
            Select Case sk.Substring(0, 1)
                Case "5"
                    nKreditNrLen = enuDebitKreditNr.dk5Stellig
                Case "6"
                    nKreditNrLen = enuDebitKreditNr.dk6Stellig
                Case "7"
                    nKreditNrLen = enuDebitKreditNr.dk7Stellig
                Case "8"
                    nKreditNrLen = enuDebitKreditNr.dk8Stellig
                Case "9"
                    nKreditNrLen = enuDebitKreditNr.dk9Stellig
                Case "f"
                    nKreditNrLen = enuDebitKreditNr.Fortlaufend
                    lKreditNrStartValue = CLng(txtKreditNrStart.Text.Trim)
                Case Else
                    nKreditNrLen = enuDebitKreditNr.dk9Stellig
            End Select
            If chkKreditNrAutoValue.Checked Then
                sk &= "1"
                bKreditNrAutoValue = True
            Else
                sk &= "0"
                bKreditNrAutoValue = False
            End If
            sk &= txtKreditNrStart.Text.Trim
            .Schreiben("ADRESS0009", enumFeldtyp.As_String, sk)

            'Druck von Adressen
            Dim sPostfach As String = "0"
            ' rbFrage writes "0" and rbPostfach writes "1"; if neither is checked, the initial "0"
            ' is kept.
            If rbFrage.Checked Then
                sPostfach = "0"
            ElseIf rbPostfach.Checked Then
                sPostfach = "1"
            End If
            .Schreiben("ADRESS0008", enumFeldtyp.As_String, sPostfach)

            'Kontakte
            Dim sKontakte As String = ""
            ' Rebuilds the standard contacts from the grid. nLeereZeilen counts the rows with an
            ' empty name seen so far; it turns a grid position into a position in the stored list,
            ' which skips those rows.
            Dim nLeereZeilen As Integer = 0
            Dim sHauptKontakte() As String = {"-1", "-1", "-1"}
            ' An upper bound of Rows.Count - 2 gives one element per data row, including blank
            ' rows. A header plus three rows, for example, gives three elements and a count of 3.
            ReDim oFrmPrivoLia.oClsAdress.tStandardKontakte(C1fgKontakte.Rows.Count - 2)
            oFrmPrivoLia.oClsAdress.nStandardKontakteCount = C1fgKontakte.Rows.Count - 1
            With C1fgKontakte
                For i As Integer = 1 To .Rows.Count - 1
                    oFrmPrivoLia.oClsAdress.tStandardKontakte(i - 1).sKontaktName = .GetData(i, .Cols("Name").Index)
                    oFrmPrivoLia.oClsAdress.tStandardKontakte(i - 1).nKontaktArt = .GetData(i, .Cols("KontaktArt").Index)

                    ' A blank row cannot be a main contact, so any combo that points at it is
                    ' cleared before the combo positions are read.
                    If oFrmPrivoLia.oClsAdress.tStandardKontakte(i - 1).sKontaktName = "" Then
                        If cboKontakt1.SelectedIndex = i - 1 Then cboKontakt1.SelectedIndex = -1
                        If cboKontakt2.SelectedIndex = i - 1 Then cboKontakt2.SelectedIndex = -1
                        If cboKontakt3.SelectedIndex = i - 1 Then cboKontakt3.SelectedIndex = -1
                        nLeereZeilen += 1
                    Else
                        ' Example: names "A", "", "B" with cboKontakt1 on item 2 ("B"). At i = 3,
                        ' i - 1 = 2 and nLeereZeilen = 1, so the stored main contact is "1", the
                        ' position of B in the stored list.
                        If cboKontakt1.SelectedIndex = i - 1 Then sHauptKontakte(0) = (i - 1 - nLeereZeilen).ToString
                        If cboKontakt2.SelectedIndex = i - 1 Then sHauptKontakte(1) = (i - 1 - nLeereZeilen).ToString
                        If cboKontakt3.SelectedIndex = i - 1 Then sHauptKontakte(2) = (i - 1 - nLeereZeilen).ToString
                        ' The stored list holds "Name,KontaktArt" pairs joined by "|", in grid
                        ' order.
                        If sKontakte = "" Then
                            sKontakte = CStr(.GetData(i, .Cols("Name").Index)) & "," & CStr(.GetData(i, .Cols("KontaktArt").Index))
                        Else
                            sKontakte &= "|" & CStr(.GetData(i, .Cols("Name").Index)) & "," & CStr(.GetData(i, .Cols("KontaktArt").Index))
                        End If
                    End If
                Next
            End With
            .Schreiben("ADRESSKontakt", enumFeldtyp.As_String, sKontakte)
            ' oClsAdress keeps the combo positions, which count blank rows, while ADRESSHauptK
            ' below holds the positions that skip them.
            oFrmPrivoLia.oClsAdress.nHauptKontakt1 = cboKontakt1.SelectedIndex
            oFrmPrivoLia.oClsAdress.nHauptKontakt2 = cboKontakt2.SelectedIndex
            oFrmPrivoLia.oClsAdress.nHauptKontakt3 = cboKontakt3.SelectedIndex
            ' The main contacts are stored as three positions in the stored contact list separated
            ' by commas, for example "0,-1,2" when the second one is unset.
            .Schreiben("ADRESSHauptK", enumFeldtyp.As_String, String.Join(",", sHauptKontakte))
            Finally
                .Dispose()
            End Try
        End With

        ' Reached only after validation passed and every write returned. Clearing the flag
        ' disables btnSave and lets frmOptions_Closing close without asking.
        Changed = False
    End Sub

#End Region

#Region "Form - Allgemein"

    Private Sub chkLänderKürzel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLänderKürzel.CheckedChanged
        ' The country text box is editable only while the automatic-country option is checked.
        txtLänderKürzel.Enabled = chkLänderKürzel.Checked
        Changed = True
    End Sub

    Private Sub rbFrage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFrage.CheckedChanged
        ' This handler and the ones that follow only mark the dialog dirty, which enables btnSave
        ' through the Changed setter.
        Changed = True
    End Sub

    Private Sub rbPostfach_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPostfach.CheckedChanged
        Changed = True
    End Sub

    Private Sub txtLänderKürzel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLänderKürzel.TextChanged
        Changed = True
    End Sub

    Private Sub cboAdressArt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAdressArt.SelectedIndexChanged
        Changed = True
    End Sub

    ''' <summary>
    ''' One handler covers all five label boxes, as the following handlers do for the two start
    ''' boxes and the two auto-value checkboxes.
    ''' </summary>
    Private Sub txtBenutzerFeld1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBenutzerFeld1.TextChanged, txtBenutzerFeld2.TextChanged, txtBenutzerFeld3.TextChanged, txtBenutzerFeld4.TextChanged, txtBenutzerFeld5.TextChanged
        Changed = True
    End Sub

    Private Sub txtDebitNrStart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDebitNrStart.TextChanged, txtKreditNrStart.TextChanged
        Changed = True
    End Sub

    Private Sub chkDebitNrAutoValue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKreditNrAutoValue.CheckedChanged, chkDebitNrAutoValue.CheckedChanged
        Changed = True
    End Sub

#End Region

    Private Sub frmOptions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Prompts only while Changed is True. Yes runs the save handler and keeps the form open if
        ' Changed is still True afterwards, which happens when start-number validation fails. No
        ' clears the flag so the close goes ahead, and Cancel keeps the form open.
        If Changed Then
            Select Case MessageBox.Show("Die Einstellungen wurden geändert." & vbNewLine & "Sollen die Änderungen gespeichert werden?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                Case DialogResult.Yes
                    btnSave_Click(sender, Nothing)
                    If Changed Then e.Cancel = True
                Case DialogResult.No
                    Changed = False
                Case DialogResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Maintenance register and info board exclude each other: turning one on unchecks the other
    ''' through that control's CheckedChanged handler, which also marks the dialog dirty.
    ''' </summary>
    Private Sub chkWartungsRegister_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWartungsRegister.CheckedChanged
        Changed = True
        If chkWartungsRegister.Checked Then
            chkInfoboard.Checked = False
        End If
    End Sub

#Region "Kontakte"

    ''' <summary>
    ''' Handles the cell buttons of the colour grid. The Farbe button edits the row's background and
    ''' the Text button its text colour. Each opens a ColorDialog preset to the current colour and
    ''' refuses a choice equal to the row's other colour. On success it styles the cell, sets the
    ''' row's hidden Changed cell for btnSave_Click and marks the dialog dirty.
    ''' </summary>
    Private Sub C1fgArten_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgArten.CellButtonClick
        Dim colorDlg As New ColorDialog
        Dim result As DialogResult

        Select Case e.Col
            Case C1fgArten.Cols("Farbe").Index
                With colorDlg
                    .AllowFullOpen = True
                    .AnyColor = True

                    Dim wrngStyle As C1.Win.C1FlexGrid.CellStyle
                    wrngStyle = C1fgArten.GetCellRange(C1fgArten.Row, C1fgArten.Cols("Farbe").Index, _
                                                            C1fgArten.Row, C1fgArten.Cols("Text").Index).StyleNew
                    .Color = wrngStyle.BackColor
                    .FullOpen = False
                    .ShowHelp = True
                    .SolidColorOnly = False

                    result = .ShowDialog
                End With

                With C1fgArten
                    If result = System.Windows.Forms.DialogResult.OK Then
                        Dim rng2 As C1.Win.C1FlexGrid.CellRange
                        rng2 = C1fgArten.GetCellRange(C1fgArten.Row, C1fgArten.Cols("Text").Index)
                        Dim wrngStyle1 As C1.Win.C1FlexGrid.CellStyle
                        wrngStyle1 = rng2.StyleNew
                        ' The chosen background is compared with the text colour currently set on
                        ' the Text cell of the same row.
                        If wrngStyle1.ForeColor.Equals(colorDlg.Color) Then
                            MessageBox.Show("Sie können nicht die gleiche Farbe für den Hintergrund und den Text verwenden!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Else
                            Dim wrngStyle As C1.Win.C1FlexGrid.CellStyle
                            ' The style is created from the current selection but assigned only to
                            ' the Farbe cell of the current row.
                            wrngStyle = C1fgArten.Selection.StyleNew
                            wrngStyle.BackColor = colorDlg.Color

                            Dim rng As C1.Win.C1FlexGrid.CellRange
                            rng = C1fgArten.GetCellRange(C1fgArten.Row, C1fgArten.Cols("Farbe").Index)
                            rng.Style = wrngStyle

                            ' Flags the row so btnSave_Click saves its colours; rows without the
                            ' flag are not written.
                            C1fgArten.SetData(e.Row, C1fgArten.Cols("Changed").Index, True)

                            Changed = True
                        End If
                    End If
                End With
            Case C1fgArten.Cols("Text").Index
                Dim wrngStyle As C1.Win.C1FlexGrid.CellStyle
                With colorDlg
                    .AllowFullOpen = True
                    .AnyColor = True

                    wrngStyle = C1fgArten.GetCellRange(C1fgArten.Row, C1fgArten.Cols("Text").Index).StyleNew
                    .Color = wrngStyle.ForeColor
                    .FullOpen = False
                    .ShowHelp = True
                    .SolidColorOnly = False

                    result = .ShowDialog
                End With

                With C1fgArten
                    If result = System.Windows.Forms.DialogResult.OK Then
                        ' The chosen text colour is compared with the background of the style read
                        ' before the dialog opened.
                        If wrngStyle.BackColor.Equals(colorDlg.Color) Then
                            MessageBox.Show("Sie können nicht die gleiche Farbe für den Text und den Hintergrund verwenden!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Else
                            wrngStyle = C1fgArten.Selection.StyleNew
                            wrngStyle.ForeColor = colorDlg.Color

                            Dim rng As C1.Win.C1FlexGrid.CellRange
                            rng = C1fgArten.GetCellRange(C1fgArten.Row, C1fgArten.Cols("Text").Index)
                            rng.Style = wrngStyle

                            C1fgArten.SetData(e.Row, C1fgArten.Cols("Changed").Index, True)

                            Changed = True
                        End If
                    End If
                End With
        End Select
    End Sub
    ''' <summary>
    ''' The mouse-over handlers from here on show a help line in lblStatus and clear it when the
    ''' pointer leaves.
    ''' </summary>
    Private Sub C1fgArten_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgArten.MouseEnter
        lblStatus.Text = "Farben der Adressart in denen die entsprechenden Listeneinträge dargestellt werden"
    End Sub
    Private Sub C1fgArten_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgArten.MouseLeave
        lblStatus.Text = ""
    End Sub

    Private Sub cboAdressArt_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAdressArt.MouseEnter
        lblStatus.Text = "Adressart, die bei Neuanlage einer Adresse vorgeblendet wird"
    End Sub
    Private Sub cboAdressArt_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAdressArt.MouseLeave
        lblStatus.Text = ""
    End Sub

    Private Sub txtBenutzerFeld_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBenutzerFeld1.MouseEnter, txtBenutzerFeld2.MouseEnter, txtBenutzerFeld3.MouseEnter, txtBenutzerFeld4.MouseEnter, txtBenutzerFeld5.MouseEnter
        lblStatus.Text = "Bezeichnung des Benutzerfeldes, wie sie im Register Zusatzinfos angezeigt wird"
    End Sub
    Private Sub txtBenutzerFeld_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBenutzerFeld1.MouseLeave, txtBenutzerFeld2.MouseLeave, txtBenutzerFeld3.MouseLeave, txtBenutzerFeld4.MouseLeave, txtBenutzerFeld5.MouseLeave
        lblStatus.Text = ""
    End Sub

    Private Sub txtLänderKürzel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLänderKürzel.MouseEnter
        lblStatus.Text = "Länderkürzel, das bei Neuanlage einer Adresse vorgeblendet wird"
    End Sub
    Private Sub txtLänderKürzel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLänderKürzel.MouseLeave
        lblStatus.Text = ""
    End Sub

    Private Sub cboDebitNrLen_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDebitNrLen.MouseEnter
        lblStatus.Text = "Art der Debitorennummern-Vergabe"
    End Sub
    Private Sub cboDebitNrLen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDebitNrLen.MouseLeave
        lblStatus.Text = ""
    End Sub
    Private Sub cboKreditNrLen_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKreditNrLen.MouseEnter
        lblStatus.Text = "Art der Kreditorennummern-Vergabe"
    End Sub
    Private Sub cboKreditNrLen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKreditNrLen.MouseLeave
        lblStatus.Text = ""
    End Sub

    Private Sub txtDebitNrStart_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDebitNrStart.MouseEnter
        lblStatus.Text = "Nummer, mit der die Vergabe der Debitorennummern beginnen soll"
    End Sub
    Private Sub txtDebitNrStart_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDebitNrStart.MouseLeave
        lblStatus.Text = ""
    End Sub

    Private Sub txtKreditNrStart_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKreditNrStart.MouseEnter
        lblStatus.Text = "Nummer, mit der die Vergabe der Kreditorennummern beginnen soll"
    End Sub
    Private Sub txtKreditNrStart_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKreditNrStart.MouseLeave
        lblStatus.Text = ""
    End Sub

    ''' <summary>
    ''' Limits contact names to 50 characters. The editor is cast to TextBox, so the Name column
    ''' must use a text editor. The handler does nothing while bNoEvents is set or when no editor
    ''' exists.
    ''' </summary>
    Private Sub C1fgKontakte_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgKontakte.BeforeEdit
        If bNoEvents Then Exit Sub
        If C1fgKontakte.Editor Is Nothing Then Exit Sub

        With C1fgKontakte
            Dim txtZell As System.Windows.Forms.TextBox
            txtZell = .Editor
            If .Col = .Cols("Name").Index Then
                txtZell.MaxLength = 50
            End If
        End With
    End Sub
    ''' <summary>
    ''' Kept as a WithEvents field. A new non-modal instance is created for each KontaktArt button
    ''' click and receives the grid, row and column.
    ''' </summary>
    Dim WithEvents oFrmKontaktArtOptions As frmKontaktArtOptions
    Private Sub C1fgKontakte_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1fgKontakte.CellButtonClick
        If bNoEvents Then Exit Sub

        With C1fgKontakte
            If e.Col = .Cols("KontaktArt").Index Then
                oFrmKontaktArtOptions = New frmKontaktArtOptions(C1fgKontakte, e.Row, e.Col)
                oFrmKontaktArtOptions.Show()
            End If
        End With
    End Sub
    ''' <summary>
    ''' While a Name cell is being edited, copies the editor text into the combo item at the row's
    ''' Index, so all three main-contact lists show the new name at once. Each combo's selection is
    ''' saved and restored around the update so renaming does not change which contact is chosen.
    ''' </summary>
    Private Sub C1fgKontakte_ChangeEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgKontakte.ChangeEdit
        If bNoEvents Then Exit Sub

        'Geändert Name
        With C1fgKontakte
            If .Col = .Cols("Name").Index Then
                Dim s As Integer = cboKontakt1.SelectedIndex
                cboKontakt1.SetAddItemData(CInt(.GetData(.Row, .Cols("Index").Index)), 0, .Editor.Text)
                cboKontakt1.SelectedIndex = s
                cboKontakt1.Refresh()

                s = cboKontakt2.SelectedIndex
                cboKontakt2.SetAddItemData(CInt(.GetData(.Row, .Cols("Index").Index)), 0, .Editor.Text)
                cboKontakt2.SelectedIndex = s
                cboKontakt2.Refresh()

                s = cboKontakt3.SelectedIndex
                cboKontakt3.SetAddItemData(CInt(.GetData(.Row, .Cols("Index").Index)), 0, .Editor.Text)
                cboKontakt3.SelectedIndex = s
                cboKontakt3.Refresh()
            End If
        End With
        Changed = True
    End Sub
    ''' <summary>
    ''' Enter or Tab in the KontaktArt column of the last row, or Down on the last row, appends a
    ''' new contact row. Tab is marked handled so it does not also move focus out of the grid.
    ''' </summary>
    Private Sub C1fgKontakte_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1fgKontakte.KeyDown
        If bNoEvents Then Exit Sub
        With C1fgKontakte
            If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
                If .Col = .Cols("KontaktArt").Index And .Row = .Rows.Count - 1 Then
                    KontaktNew()
                    If e.KeyCode = Keys.Tab Then
                        e.Handled = True
                    End If
                End If
            ElseIf e.KeyCode = Keys.Down Then
                If .Row = .Rows.Count - 1 Then
                    KontaktNew()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Appends an empty contact row and one empty item to each combo box, keeping grid Index values
    ''' and combo positions aligned. The new row's Index is Rows.Count - 2, its zero-based data
    ''' position; with a header and three rows, that is 2. Any open edit is finished first so its
    ''' value is committed before the rows change.
    ''' </summary>
    Private Sub KontaktNew()
        Dim iRow As Integer
        With C1fgKontakte
            If Not .Editor Is Nothing Then
                .FinishEditing()
            End If
            .Rows.Add()
            iRow = .Rows.Count - 1

            .SetData(iRow, .Cols("KontaktArt").Index, 0)
            .SetData(iRow, .Cols("Name").Index, "")
            .SetData(iRow, .Cols("Index").Index, .Rows.Count - 2)
        End With

        ' Saves the caller's bNoEvents and restores it afterwards instead of setting it to False,
        ' so a caller that already suppressed events keeps that state. Moving to the new row with
        ' events suppressed scrolls it into view without running the grid handlers.
        Dim bNebenGräber As Boolean = bNoEvents

        'Mich selbst auswählen um richtige Scrollbar zu bekommen
        bNoEvents = True
        C1fgKontakte.Row = iRow
        C1fgKontakte.Col = C1fgKontakte.LeftCol
        bNoEvents = bNebenGräber

        ' Each combo's selected index is saved and set again around AddItem so the chosen main
        ' contact stays the same.
        Dim iSelItem As Integer = cboKontakt1.SelectedIndex
        cboKontakt1.AddItem("")
        cboKontakt1.SelectedIndex = iSelItem
        cboKontakt1.Refresh()

        iSelItem = cboKontakt2.SelectedIndex
        cboKontakt2.AddItem("")
        cboKontakt2.SelectedIndex = iSelItem
        cboKontakt2.Refresh()

        iSelItem = cboKontakt3.SelectedIndex
        cboKontakt3.AddItem("")
        cboKontakt3.SelectedIndex = iSelItem
        cboKontakt3.Refresh()

    End Sub
    ''' <summary>
    ''' Same rule as C1fgKontakte_KeyDown while a cell editor is open, except that the column test
    ''' uses RightCol, the rightmost visible column.
    ''' </summary>
    Private Sub C1fgKontakte_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles C1fgKontakte.KeyDownEdit
        If bNoEvents Then Exit Sub
        With C1fgKontakte
            If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
                If .Col = .RightCol And .Row = .Rows.Count - 1 Then
                    KontaktNew()
                    If e.KeyCode = Keys.Tab Then
                        e.Handled = True
                    End If
                End If
            ElseIf e.KeyCode = Keys.Down Then
                If .Row = .Rows.Count - 1 Then
                    KontaktNew()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' A right-click on a data row (row 0 is the header) selects that row with events suppressed.
    ''' It then opens mnuPopUp at the click position, so the menu's new and delete entries act on
    ''' that row.
    ''' </summary>
    Private Sub C1fgKontakte_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1fgKontakte.MouseUp
        If e.Button = MouseButtons.Right Then
            Dim ht As C1.Win.C1FlexGrid.HitTestInfo
            ht = C1fgKontakte.HitTest(e.X, e.Y)
            If ht.Row > 0 Then
                bNoEvents = True
                C1fgKontakte.Row = ht.Row
                bNoEvents = False
                mnuPopUp.Show(C1fgKontakte, New Point(e.X, e.Y))
            End If
        End If
    End Sub
    Private Sub mnuPopUpNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopUpNew.Click
        ' The action runs only when the menu was opened on the contacts grid, identified by
        ' control name.
        Dim sQuelle As String = CType(mnuPopUp.SourceControl(), System.Windows.Forms.Control).Name
        Select Case sQuelle
            Case C1fgKontakte.Name
                KontaktNew()
        End Select
    End Sub
    Private Sub mnuPopUpDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopUpDel.Click
        ' As with the new entry, deletion runs only when the menu's source control has the
        ' contacts grid's name.
        Dim sQuelle As String = CType(mnuPopUp.SourceControl(), System.Windows.Forms.Control).Name

        Select Case sQuelle
            Case C1fgKontakte.Name
                KontaktDel()
        End Select
    End Sub
    ''' <summary>
    ''' Removes the current contact row and keeps the grid Index column and the three combo boxes
    ''' aligned. Index values above the removed one drop by one, and the combo item at the removed
    ''' Index is deleted; a combo that had it selected is cleared first. Example: Index values 0, 1
    ''' and 2 with the row of Index 1 deleted leave 0 and 1, and each combo loses item 1.
    ''' </summary>
    Private Function KontaktDel() As Boolean
        ' Names the step in progress so the error message can say where a failure happened.
        Dim sArbeit As String = ""

        Try
            Dim sName As String
            Dim lIndex As Integer
            Dim iRow As Integer

            bNoEvents = True

            sName = C1fgKontakte.GetData(C1fgKontakte.Row, C1fgKontakte.Cols("Name").Index)
            lIndex = C1fgKontakte.GetData(C1fgKontakte.Row, C1fgKontakte.Cols("Index").Index)

            sArbeit = "Kontakt aus Liste löschen"
            bNoEvents = True
            C1fgKontakte.FinishEditing()
            C1fgKontakte.SuspendLayout()
            C1fgKontakte.Rows.Remove(C1fgKontakte.Row)

            sArbeit = "Indices anpassen"
            Dim lIndex1 As Integer
            For iRow = 1 To C1fgKontakte.Rows.Count - 1
                lIndex1 = C1fgKontakte.GetData(iRow, C1fgKontakte.Cols("Index").Index)
                If lIndex1 > lIndex Then
                    C1fgKontakte.SetData(iRow, C1fgKontakte.Cols("Index").Index, lIndex1 - 1)
                End If
            Next
            ' Row -1 leaves no current row after the deletion.
            C1fgKontakte.Row = -1
            C1fgKontakte.ResumeLayout(True)

            sArbeit = "Kontakt aus Comboboxen löschen"

            If cboKontakt1.SelectedIndex = lIndex Then
                cboKontakt1.SelectedIndex = -1
                cboKontakt1.Text = ""
            End If
            ' The item is removed by the Index read before the row was deleted; that Index is the
            ' position of the same contact in every combo box.
            cboKontakt1.RemoveItem(lIndex)

            If cboKontakt2.SelectedIndex = lIndex Then
                cboKontakt2.SelectedIndex = -1
                cboKontakt2.Text = ""
            End If
            cboKontakt2.RemoveItem(lIndex)

            If cboKontakt3.SelectedIndex = lIndex Then
                cboKontakt3.SelectedIndex = -1
                cboKontakt3.Text = ""
            End If
            cboKontakt3.RemoveItem(lIndex)
            bNoEvents = False
            Return True
        Catch fehler As Exception
            ' The error path clears the bNoEvents flags of this form and of the main form and
            ' resumes layout, so neither is left with events suppressed or layout suspended. It
            ' then logs the error with the recorded step and returns False.
            oFrmPrivoLia.bNoEvents = False
            bNoEvents = False
            C1fgKontakte.ResumeLayout(True)
            ErrorLog(fehler, "Fehler beim Entfernen des Kontakts!" _
                             & vbNewLine & "Bei: '" & sArbeit & "' ", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Any change of a main-contact selection marks the dialog dirty.
    ''' </summary>
    Private Sub cboKontakt_SelChange(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
                                     Handles cboKontakt2.SelChange, cboKontakt3.SelChange, cboKontakt1.SelChange
        Changed = True
    End Sub

    Private Sub chkDoublettenCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDoublettenCheck.CheckedChanged
        Changed = True
    End Sub

#End Region

    ''' <summary>
    ''' Counterpart of chkWartungsRegister_CheckedChanged: checking the info board unchecks the
    ''' maintenance register.
    ''' </summary>
    Private Sub chkInfoboard_CheckedChanged(sender As Object, e As EventArgs) Handles chkInfoboard.CheckedChanged
        Changed = True
        If chkInfoboard.Checked Then
            chkWartungsRegister.Checked = False
        End If
    End Sub

End Class
