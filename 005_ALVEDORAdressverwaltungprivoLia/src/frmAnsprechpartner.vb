' Edits one contact person of the address given by AdrNrGes, including up to twelve contact
' entries: six kinds, each once private and once business. The caller subscribes to the events and
' then calls Ansprechpartner(), which loads the salutations, fills the fields for an existing
' person and blocks in ShowDialog. The form stores nothing itself. Saving raises
' AnsprechpartnerAdd or AnsprechpartnerUpdate with the person and a fixed twelve-slot contact
' array, and deleting raises AnsprechpartnerDelete. A single change handler sets Changed, which
' enables Save and drives the unsaved-changes prompt on closing. The user rights level restricts
' the buttons, and the window layout is restored from and saved to the registry.
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' An ID of -1 puts the form in create mode; any other ID means an existing person is shown and
''' updated.
''' </summary>
Friend Class frmAnsprechpartner
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

#Region " Deklarationen"
    ''' <summary>
    ''' The person being edited. btnNew replaces it with a fresh instance on the same AdressServer,
    ''' and a ByRef event handler may replace it too.
    ''' </summary>
    Private _Ansprechpartner As Ansprechpartner
    ''' <summary>
    ''' Written into the person and into every non-empty contact before the events are raised.
    ''' </summary>
    Private _AdrNrGes As String
    ''' <summary>
    ''' Read in Load, ButtonsSwitch and FormClosing: 1 disables New, Save and Delete and skips the
    ''' closing prompt, 2 disables only Delete, and 3 or more keeps Delete in edit mode.
    ''' </summary>
    Private _UserRights As Integer
    Private _Changed As Boolean = False 'Formularfelder geändert
    ''' <summary>
    ''' True while the form is in create mode. Shown reads it to start a new entry, and btnDel reads
    ''' it to choose between discarding and deleting.
    ''' </summary>
    Friend bNew As Boolean = False
    ''' <summary>
    ''' The ampersand marks the following letter as the button's access key, so Alt+P triggers Save.
    ''' </summary>
    Friend Const TEXT_SAVE As String = "S&peichern"
    Friend Const TEXT_CREATE As String = "&Anlegen"
    Friend Const TEXT_DEL As String = "&Löschen"
    Friend Const TEXT_DISCARD As String = "&Verwerfen"
    ''' <summary>
    ''' Filled in Ansprechpartner() in the same order as cboAnrede's items, so a combo index maps
    ''' directly to an entry here.
    ''' </summary>
    Private _Anreden As Anreden
#End Region

#Region " Events deklarieren"
    ''' <summary>
    ''' Passed ByRef so a handler can hand back a different instance, which the form then keeps in
    ''' _Ansprechpartner. The array always has twelve slots; empty ones are marked for deletion.
    ''' </summary>
    Friend Event AnsprechpartnerAdd(ByRef Ansprechpartner As Ansprechpartner, ByVal AnsprechpartnerKontakte() As Kontakt)
    Friend Event AnsprechpartnerDelete(ByVal AnsprechpartnerId As Integer)
    Friend Event AnsprechpartnerUpdate(ByRef Ansprechpartner As Ansprechpartner, ByVal AnsprechpartnerKontakte() As Kontakt)
    ''' <summary>
    ''' Raised by the twelve contact buttons with the box text. The form does not act on it; the
    ''' mobile buttons pass SMS as the type.
    ''' </summary>
    Friend Event CallKontakt(ByVal Kontakt As String, ByVal Type As clsAdress.enuKontakte)
#End Region

#Region " Eigenschaften"
    ''' <summary>
    ''' Setting it also sets btnSave.bnLogikVorhanden, so Save follows the unsaved state. It is set
    ''' to True by any edit and to False after Load, New or a save.
    ''' </summary>
    Friend Property Changed() As Boolean
        Get
            Return Me._Changed
        End Get
        Set(ByVal value As Boolean)
            Me._Changed = value
            Me.btnSave.bnLogikVorhanden = value
        End Set
    End Property
#End Region

#Region " allgemeine Methoden"
    ''' <summary>
    ''' Runs inside ShowDialog, after Ansprechpartner() has set _UserRights. User rights 3 or more
    ''' leave all three buttons unchanged.
    ''' </summary>
    Private Sub frmAnsprechpartner_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Select Case _UserRights
            Case 1
                Me.btnDel.bnRechtVorhanden = False
                Me.btnNew.bnRechtVorhanden = False
                Me.btnSave.bnRechtVorhanden = False
            Case 2
                Me.btnDel.bnRechtVorhanden = False
        End Select
        ' Filling the fields before ShowDialog already raised the change handlers, so Changed is
        ' cleared here; otherwise an untouched person would prompt on closing.
        Me.btnSave.bnLogikVorhanden = False
        Changed = False
    End Sub

#End Region


    ''' <summary>
    ''' The parameter shadows the bNew field and does not set it; callers update the field
    ''' themselves. The function returns False only when an exception was logged, and callers then
    ''' stop.
    ''' </summary>
    Friend Function ButtonsSwitch(ByVal bNew As Boolean) As Boolean
        Try
            If bNew Then
                Me.btnNew.bnLogikVorhanden = False
                Me.btnSave.Text = TEXT_CREATE
                Me.btnDel.Text = TEXT_DISCARD
                ' In create mode the delete button becomes Discard, so it is enabled whatever the
                ' rights are.
                Me.btnDel.bnRechtVorhanden = True
            Else
                Me.btnNew.bnLogikVorhanden = True
                Me.btnSave.Text = TEXT_SAVE
                Me.btnDel.Text = TEXT_DEL
                ' Switching back to edit mode withdraws the Delete right again for rights below 3.
                If _UserRights < 3 Then Me.btnDel.bnRechtVorhanden = False
            End If
            Return True
        Catch ex As Exception
            ErrorLog(ex, "Fehler beim Anpassen der Schaltflächen!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Entry point for callers. It must run after the events are subscribed, because ShowDialog
    ''' blocks until the form closes.
    ''' </summary>
    Friend Sub Ansprechpartner(ByVal Ansprechpartner As Ansprechpartner, ByVal AdrNrGes As String, ByVal UserRights As Integer)
        Me._Ansprechpartner = Ansprechpartner
        Me._AdrNrGes = AdrNrGes
        Me._UserRights = UserRights

        ' Salutations come from the same AdressServer as the person; if Find fails, the combo
        ' stays empty.
        Me._Anreden = New Anreden(Me._Ansprechpartner.AdressServer)
        Me.cboAnrede.Items.Clear()
        If Me._Anreden.Find Then
            For lngC As Integer = 0 To Me._Anreden.Count - 1
                Me.cboAnrede.Items.Add(Me._Anreden(lngC).Anrede)
            Next
        End If

        ' For a new person no fields are filled here; the Shown handler later triggers btnNew
        ' because bNew is set.
        If Me._Ansprechpartner.AnsprechpartnerID = -1 Then
            Me.bNew = True
        Else
            AnsprechpartnerShow()
        End If
        ShowDialog()

    End Sub

    ''' <summary>
    ''' Copies the person into the controls. Only the first salutation is used, and FindStringExact
    ''' returns -1 for unknown text, which leaves no selection.
    ''' </summary>
    Private Sub AnsprechpartnerShow()

        'Ansprechpartner nach Me.txt... kopieren
        With Me._Ansprechpartner
            'Anrede
            If .Anrede.Count > 0 Then Me.cboAnrede.SelectedIndex = Me.cboAnrede.FindStringExact(.Anrede(0).Anrede)

            Me.txtVorname.Text = .Vorname
            Me.txtName.Text = .Nachname
            Me.txtZusatz.Text = .Zusatz

            Me.txtBemerkung.Text = .Bemerkung

            Me.txtBenutzerFeld1.Text = .BenutzerFeld1
            Me.txtBenutzerFeld2.Text = .BenutzerFeld2
            Me.txtBenutzerFeld3.Text = .BenutzerFeld3
            Me.txtBenutzerFeld4.Text = .BenutzerFeld4
            Me.txtBenutzerFeld5.Text = .BenutzerFeld5
        End With

        Me.KontakteShow()

    End Sub

    Private Sub KontakteShow()
        ' Each stored contact goes to the box named after its kind and use, so a later entry of
        ' the same kind and use overwrites the text of an earlier one.
        For lngC As Integer = 0 To Me._Ansprechpartner.Kontakte.Count - 1
            With Me._Ansprechpartner.Kontakte(lngC)
                Dim tbxKontakt As TextBox = Me.KontakteControlGet(.KontaktArt, .KontaktArtTyp)
                If Not tbxKontakt Is Nothing Then tbxKontakt.Text = .Kontakt
            End With
        Next
    End Sub

    Private Function KontakteControlGet(ByVal KontaktArt As Kontakt.enuKontaktArt, ByVal KontaktArtTyp As Kontakt.enuKontaktArtTyp) As TextBox
        ' A kind or use of -1 has no box, so these contacts are not shown.
        If KontaktArt = -1 Or KontaktArtTyp = -1 Then Return Nothing

        Dim strC As String = "txt"
        ' The control name is built from the form's names of kind and use, e.g. Telefon and Privat
        ' give "txtTelefonPrivat". A name with no matching control in the group box gives Nothing,
        ' and KontakteShow skips that entry.
        strC &= KontaktArtText(KontaktArt, KontaktArtTyp).Replace(" ", "")

        ' Privat goes to the private group box, and every other use value to the business group
        ' box.
        If KontaktArtTyp = Kontakt.enuKontaktArtTyp.Privat Then
            Return Me.gbPrivat.Controls.Item(strC)
        Else
            Return Me.gbKontakteGeschäftlich.Controls.Item(strC)
        End If
    End Function

    ''' <summary>
    ''' Kind and use as the form's text boxes name them, e.g. "Mail Geschäftlich"; the enums give
    ''' one value several names (Telefon/LTelefon, Geschäftlich/Dienstlich, ...).
    ''' </summary>
    Friend Shared Function KontaktArtText(ByVal KontaktArt As Kontakt.enuKontaktArt, ByVal KontaktArtTyp As Kontakt.enuKontaktArtTyp) As String
        ' The kind value is used directly as an index into the six-name array, so it must be
        ' between 0 and 5; any other value throws IndexOutOfRangeException.
        Return {"Telefon", "Fax", "Mail", "Internet", "Mobil", "Info"}(KontaktArt) & If(KontaktArtTyp = Kontakt.enuKontaktArtTyp.Privat, " Privat", " Geschäftlich")
    End Function

    ''' <summary>
    ''' Clears all visible fields. Each cleared box raises TextChanged, so callers reset Changed
    ''' afterwards where needed.
    ''' </summary>
    Private Sub FieldsReset()
        Me.cboAnrede.SelectedIndex = -1
        Me.txtVorname.Text = ""
        Me.txtName.Text = ""
        Me.txtZusatz.Text = ""
        Me.txtBemerkung.Text = ""
        Me.txtBenutzerFeld1.Text = ""
        Me.txtBenutzerFeld2.Text = ""
        Me.txtBenutzerFeld3.Text = ""
        Me.txtBenutzerFeld4.Text = ""
        Me.txtBenutzerFeld5.Text = ""

        Me.txtTelefonGeschäftlich.Text = ""
        Me.txtTelefonPrivat.Text = ""
        Me.txtFaxGeschäftlich.Text = ""
        Me.txtFaxPrivat.Text = ""
        Me.txtMobilGeschäftlich.Text = ""
        Me.txtMobilPrivat.Text = ""
        Me.txtMailGeschäftlich.Text = ""
        Me.txtMailPrivat.Text = ""
        Me.txtInternetGeschäftlich.Text = ""
        Me.txtInternetPrivat.Text = ""
        Me.txtInfoGeschäftlich.Text = ""
        Me.txtInfoPrivat.Text = ""


    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        ' ButtonsSwitch(True) switches to Create/Discard, and a failed switch leaves the form as
        ' it was.
        If Not Me.ButtonsSwitch(True) Then Exit Sub

        Me.FieldsReset()

        'neues Objekt anlegen, damit Prepared-Name zurückgesetzt wird
        Me._Ansprechpartner = New Ansprechpartner(Me._Ansprechpartner.AdressServer)
        Me.cboAnrede.Focus()
        bNew = True
        ' Cleared last, because FieldsReset's change events have just set it.
        Me.Changed = False
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Me.AnsprechPartnerSave()
    End Sub

    ''' <summary>
    ''' Returns without raising an event when both names are empty, leaving Changed True.
    ''' </summary>
    Private Sub AnsprechPartnerSave()
        Me.AnsprechPartnerDataGet()

        ' An empty first name with a surname, or the other way round, is accepted.
        If Me._Ansprechpartner.Nachname = "" And Me._Ansprechpartner.Vorname = "" Then
            MessageBox.Show("Bitte geben Sie einen Namen für den Ansprechpartner ein!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.txtName.Focus()
            Exit Sub
        End If

        ' Built after AnsprechPartnerDataGet, because each contact takes its ID and its display
        ' name from the updated person.
        Dim ks() As Kontakt = Me.KontakteDataGet

        If Me._Ansprechpartner.AnsprechpartnerID = -1 Then
            ' After a successful add, the form switches to edit mode, so the next Save raises
            ' Update for the same person.
            RaiseEvent AnsprechpartnerAdd(Me._Ansprechpartner, ks)
            Me.ButtonsSwitch(False)
            Me.bNew = False
        Else
            RaiseEvent AnsprechpartnerUpdate(Me._Ansprechpartner, ks)
        End If
        Me.Changed = False
    End Sub

    Private Sub AnsprechPartnerDataGet()
        ' Writes the form fields into the current person object, creating one only if none is
        ' held.
        If Me._Ansprechpartner Is Nothing Then Me._Ansprechpartner = New Ansprechpartner

        With Me._Ansprechpartner
            .AdrNrGes = Me._AdrNrGes
            With .Anrede(0)
                If Me.cboAnrede.SelectedIndex = -1 Then
                    .AnredeID = -1
                Else
                    ' Valid because cboAnrede was filled from _Anreden in the same order.
                    .AnredeID = Me._Anreden(Me.cboAnrede.SelectedIndex).AnredeID
                End If
                ' The typed text is stored even when it matches no list entry; the ID is then -1.
                .Anrede = Me.cboAnrede.Text
                .BriefAnredeID = -1
                .Status = Anrede.enuStatus.Unaltered
            End With

            .Vorname = Me.txtVorname.Text
            .Nachname = Me.txtName.Text
            .Zusatz = Me.txtZusatz.Text

            .Bemerkung = Me.txtBemerkung.Text

            .BenutzerFeld1 = Me.txtBenutzerFeld1.Text
            .BenutzerFeld2 = Me.txtBenutzerFeld2.Text
            .BenutzerFeld3 = Me.txtBenutzerFeld3.Text
            .BenutzerFeld4 = Me.txtBenutzerFeld4.Text
            .BenutzerFeld5 = Me.txtBenutzerFeld5.Text
        End With
    End Sub

    Private Function KontakteDataGet() As Kontakt()
        ' Twelve slots (0 to 11): slots 0-5 are private and 6-11 business, each in the order
        ' Telefon, Fax, Mobil, Mail, Internet, Info.
        Dim k(11) As Kontakt

        k(0) = Me.KontaktDataGet(Me.txtTelefonPrivat.Text, Kontakt.enuKontaktArt.Telefon, Kontakt.enuKontaktArtTyp.Privat)
        k(1) = Me.KontaktDataGet(Me.txtFaxPrivat.Text, Kontakt.enuKontaktArt.Fax, Kontakt.enuKontaktArtTyp.Privat)
        k(2) = Me.KontaktDataGet(Me.txtMobilPrivat.Text, Kontakt.enuKontaktArt.Mobil, Kontakt.enuKontaktArtTyp.Privat)
        k(3) = Me.KontaktDataGet(Me.txtMailPrivat.Text, Kontakt.enuKontaktArt.eMail, Kontakt.enuKontaktArtTyp.Privat)
        k(4) = Me.KontaktDataGet(Me.txtInternetPrivat.Text, Kontakt.enuKontaktArt.Internet, Kontakt.enuKontaktArtTyp.Privat)
        k(5) = Me.KontaktDataGet(Me.txtInfoPrivat.Text, Kontakt.enuKontaktArt.Sonstige, Kontakt.enuKontaktArtTyp.Privat)

        k(6) = Me.KontaktDataGet(Me.txtTelefonGeschäftlich.Text, bnNETAdrSrv.Kontakt.enuKontaktArt.Telefon, bnNETAdrSrv.Kontakt.enuKontaktArtTyp.Geschäftlich)
        k(7) = Me.KontaktDataGet(Me.txtFaxGeschäftlich.Text, bnNETAdrSrv.Kontakt.enuKontaktArt.Fax, bnNETAdrSrv.Kontakt.enuKontaktArtTyp.Geschäftlich)
        k(8) = Me.KontaktDataGet(Me.txtMobilGeschäftlich.Text, bnNETAdrSrv.Kontakt.enuKontaktArt.Mobil, bnNETAdrSrv.Kontakt.enuKontaktArtTyp.Geschäftlich)
        k(9) = Me.KontaktDataGet(Me.txtMailGeschäftlich.Text, bnNETAdrSrv.Kontakt.enuKontaktArt.eMail, bnNETAdrSrv.Kontakt.enuKontaktArtTyp.Geschäftlich)
        k(10) = Me.KontaktDataGet(Me.txtInternetGeschäftlich.Text, bnNETAdrSrv.Kontakt.enuKontaktArt.Internet, bnNETAdrSrv.Kontakt.enuKontaktArtTyp.Geschäftlich)
        k(11) = Me.KontaktDataGet(Me.txtInfoGeschäftlich.Text, bnNETAdrSrv.Kontakt.enuKontaktArt.Sonstige, bnNETAdrSrv.Kontakt.enuKontaktArtTyp.Geschäftlich)

        Return k
    End Function

    ''' <summary>
    ''' Builds one slot from a box's text, starting from the person's stored contact of the same
    ''' kind and use if there is one.
    ''' </summary>
    Private Function KontaktDataGet(ByVal Kontakt As String, ByVal KontaktArt As bnNETAdrSrv.Kontakt.enuKontaktArt, ByVal KontaktArtTyp As bnNETAdrSrv.Kontakt.enuKontaktArtTyp) As Kontakt
        Dim k As bnNETAdrSrv.Kontakt = Nothing
        Dim n As Integer = -1
        For lngC As Integer = 0 To Me._Ansprechpartner.Kontakte.Count - 1
            With Me._Ansprechpartner.Kontakte(lngC)
                ' The first stored contact with the same kind and use is used; further entries of
                ' that combination are not looked at.
                If .KontaktArt = KontaktArt And .KontaktArtTyp = KontaktArtTyp Then
                    k = Me._Ansprechpartner.Kontakte(lngC)
                    n = lngC
                    Exit For
                End If
            End With
        Next
        ' No stored entry gives a fresh Kontakt, so a newly filled box produces a new contact.
        If k Is Nothing Then k = New bnNETAdrSrv.Kontakt
        ' An empty field still yields an object, so all twelve slots are always filled. It is only
        ' marked with "<alvedor_delete>", and TelNrN holds its index in Kontakte, or -1 if there
        ' was no entry.
        If Kontakt = "" Then
            With k
                .Bemerkung = "<alvedor_delete>"
                .TelNrN = n
            End With
        Else
            With k
                .AdrNrGes = Me._AdrNrGes
                .AnsprechpartnerID = Me._Ansprechpartner.AnsprechpartnerID
                ' The name is cut so that name plus suffix is at most 50 characters. For Mail
                ' Privat the suffix " - Mail Privat" has 14 characters, so the name keeps its
                ' first 36. A shorter name is kept whole.
                .Name = Microsoft.VisualBasic.Left(Me._Ansprechpartner.NameToString, 50 - Len(" - " & KontaktArtText(KontaktArt, KontaktArtTyp))) & " - " & KontaktArtText(KontaktArt, KontaktArtTyp)
                .Kontakt = Kontakt
                .KontaktArt = KontaktArt
                .KontaktArtTyp = KontaktArtTyp
            End With
        End If
        Return k
    End Function

    Private Sub btnDel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDel.Click
        ' In create mode the button discards: it resets the fields and returns to edit mode, while
        ' _Ansprechpartner keeps the fresh object created by btnNew.
        If bNew Then
            Try
                bNew = False
                If Not Me.ButtonsSwitch(False) Then Exit Sub

                Me.FieldsReset()
            Catch ex As Exception
                ErrorLog(ex, "Fehler beim Verwerfen des Ansprechpartners!", enuLogType.Full, enuMessageType.MessageOnly, MessageBoxIcon.Exclamation, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
            End Try
        Else
            If Not Me._Ansprechpartner Is Nothing Then
                ' Delete applies only to a person that already has an ID. After confirmation the
                ' event is raised and the form closes.
                If Me._Ansprechpartner.AnsprechpartnerID > -1 Then
                    If MessageBox.Show("Wollen Sie den Ansprechpartner '" & Me._Ansprechpartner.NameToString & "' und alle seine Kontakte wirklich löschen?", APP_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        RaiseEvent AnsprechpartnerDelete(Me._Ansprechpartner.AnsprechpartnerID)
                        Me.Close()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub frmAnsprechpartner_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        If bNew Then
            ' A new person starts in the same state as clicking New: the buttons are switched, the
            ' fields are cleared and Changed is reset.
            Me.btnNew.PerformClick()
        Else
            Me.txtVorname.Focus()
        End If
    End Sub

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Tab moves on to the first user field. Handled and SuppressKeyPress keep the Tab from being
    ''' typed into the remark box.
    ''' </summary>
    Private Sub txtBemerkung_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBemerkung.KeyDown
        If e.KeyCode = Keys.Tab Then
            Me.txtBenutzerFeld1.Focus()
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

#Region " Kontakte"

    Private Sub btnTelefonGeschäftlich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelefonGeschäftlich.Click
        RaiseEvent CallKontakt(Me.txtTelefonGeschäftlich.Text, clsAdress.enuKontakte.Telefon)
    End Sub

    Private Sub btnFaxGeschäftlich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFaxGeschäftlich.Click
        RaiseEvent CallKontakt(Me.txtFaxGeschäftlich.Text, clsAdress.enuKontakte.Fax)
    End Sub

    Private Sub btnMobilGeschäftlich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMobilGeschäftlich.Click
        RaiseEvent CallKontakt(Me.txtMobilGeschäftlich.Text, clsAdress.enuKontakte.SMS)
    End Sub

    Private Sub btnMailGeschäftlich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMailGeschäftlich.Click
        RaiseEvent CallKontakt(Me.txtMailGeschäftlich.Text, clsAdress.enuKontakte.eMail)
    End Sub

    Private Sub btnInternetGeschäftlich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInternetGeschäftlich.Click
        RaiseEvent CallKontakt(Me.txtInternetGeschäftlich.Text, clsAdress.enuKontakte.Internet)
    End Sub

    Private Sub btnInfoGeschäftlich_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfoGeschäftlich.Click
        RaiseEvent CallKontakt(Me.txtInfoGeschäftlich.Text, clsAdress.enuKontakte.Sonstige)
    End Sub

    Private Sub btnTelefonPrivat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelefonPrivat.Click
        RaiseEvent CallKontakt(Me.txtTelefonPrivat.Text, clsAdress.enuKontakte.Telefon)
    End Sub

    Private Sub btnFaxPrivat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFaxPrivat.Click
        RaiseEvent CallKontakt(Me.txtFaxPrivat.Text, clsAdress.enuKontakte.Fax)
    End Sub

    Private Sub btnMobilPrivat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMobilPrivat.Click
        RaiseEvent CallKontakt(Me.txtMobilPrivat.Text, clsAdress.enuKontakte.SMS)
    End Sub

    Private Sub btnMailPrivat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMailPrivat.Click
        RaiseEvent CallKontakt(Me.txtMailPrivat.Text, clsAdress.enuKontakte.eMail)
    End Sub

    Private Sub btnInternetPrivat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInternetPrivat.Click
        RaiseEvent CallKontakt(Me.txtInternetPrivat.Text, clsAdress.enuKontakte.Internet)
    End Sub

    Private Sub btnInfoPrivat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfoPrivat.Click
        RaiseEvent CallKontakt(Me.txtInfoPrivat.Text, clsAdress.enuKontakte.Sonstige)
    End Sub

#End Region

#Region " Tabstop"
    ''' <summary>
    ''' Marking Tab as an input key lets it reach the KeyDown handlers below instead of being used
    ''' by the normal focus order.
    ''' </summary>
    Private Sub TextBox_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles txtBenutzerFeld5.PreviewKeyDown, txtInfoGeschäftlich.PreviewKeyDown, txtInfoPrivat.PreviewKeyDown

        If e.KeyCode = Keys.Tab Then
            e.IsInputKey = True
        End If

    End Sub

    ''' <summary>
    ''' Tab from the last user field jumps to the first business contact.
    ''' </summary>
    Private Sub txtBenutzerFeld5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBenutzerFeld5.KeyDown
        If e.KeyCode = Keys.Tab Then
            Me.txtTelefonGeschäftlich.Focus()
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Tab from the last business contact jumps to the first private contact.
    ''' </summary>
    Private Sub txtInfoGeschäftlich_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfoGeschäftlich.KeyDown
        If e.KeyCode = Keys.Tab Then
            Me.txtTelefonPrivat.Focus()
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Tab from the last private contact goes to Save.
    ''' </summary>
    Private Sub txtInfoPrivat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInfoPrivat.KeyDown
        If e.KeyCode = Keys.Tab Then
            Me.btnSave.Focus()
            e.Handled = True
            e.SuppressKeyPress = True
        End If
    End Sub

#End Region

#Region " Allgemein"
    Private Sub frmAnsprechpartner_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Rights level 1 cannot save, so it is not asked about changes. Answering No closes the
        ' form and discards the edits.
        If _UserRights > 1 Then
            If Me.Changed Then
                Select Case MessageBox.Show("Die Änderungen am Ansprechpartner wurden noch nicht gespeichert!" & vbNewLine & _
                                        "Möchten Sie diese Änderungen jetzt speichern?", APP_NAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Case DialogResult.Cancel
                        e.Cancel = True
                    Case DialogResult.Yes
                        Me.AnsprechPartnerSave()
                        ' A save refused for a missing name keeps the form open.
                        If Me.Changed Then e.Cancel = True
                End Select
            End If
        End If

        ' Runs on every closing attempt, including one cancelled above. It pairs with
        ' FormFromRegistry in HandleCreated under the same key.
        clsBnNETRegistry.FormToRegistry(Me, "AdressVerwaltung")
    End Sub

    ''' <summary>
    ''' One handler for every editable field, so any edit enables Save and leads to the closing
    ''' prompt.
    ''' </summary>
    Private Sub cboAnrede_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAnrede.SelectedIndexChanged, txtBenutzerFeld1.TextChanged, txtBenutzerFeld2.TextChanged, txtBenutzerFeld3.TextChanged, txtBenutzerFeld4.TextChanged, txtBenutzerFeld5.TextChanged, txtFaxGeschäftlich.TextChanged, txtFaxPrivat.TextChanged, txtInfoGeschäftlich.TextChanged, txtInfoPrivat.TextChanged, txtInternetGeschäftlich.TextChanged, txtInternetPrivat.TextChanged, txtMailGeschäftlich.TextChanged, txtMailPrivat.TextChanged, txtMobilGeschäftlich.TextChanged, txtMobilPrivat.TextChanged, txtName.TextChanged, txtTelefonGeschäftlich.TextChanged, txtTelefonPrivat.TextChanged, txtVorname.TextChanged, txtZusatz.TextChanged, txtBemerkung.TextChanged
        Me.Changed = True
    End Sub

    Private Sub frmAnsprechpartner_HandleCreated(sender As Object, e As System.EventArgs) Handles Me.HandleCreated
        ' Restores the saved window state as soon as the handle exists, before the form is first
        ' shown.
        clsBnNETRegistry.FormFromRegistry(Me, "AdressVerwaltung")
    End Sub
#End Region

End Class
