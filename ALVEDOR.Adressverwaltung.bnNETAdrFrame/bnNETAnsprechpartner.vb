Option Strict Off
Option Explicit On

Namespace bnNETAdrFrame

    ''' <summary>
    ''' Tile of one contact person: name, addition and remark. A click on the tile raises
    ''' bnAnsprechpartnerClicked, the "Übernehmen" button (shown when bnUebernehmen is set)
    ''' bnAnsprechpartnerUebernehmen. A contact person without ID is the tile for adding one.
    ''' </summary>
    Public Class bnNETAnsprechpartner
        Inherits UserControl

        ''' <summary>
        ''' Both events pass the current contact object as it is, which is Nothing until
        ''' bnAnsprechpartnerObjekt has been set.
        ''' </summary>
        Public Event bnAnsprechpartnerClicked(ByVal AnsprechpartnerObjekt As Object)
        Public Event bnAnsprechpartnerUebernehmen(ByVal AnsprechpartnerObjekt As Object)

        ''' <summary>
        ''' The name label takes a 20-pixel bold strip at the top; the text label fills whatever the
        ''' name and button leave.
        ''' </summary>
        Private ReadOnly lblName As New Label With {.Dock = DockStyle.Top, .Height = 20, .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
        Private ReadOnly lblText As New Label With {.Dock = DockStyle.Fill}
        ''' <summary>
        ''' WithEvents lets btnUebernehmen_Click handle the button. It stays hidden until
        ''' bnUebernehmen is set to True.
        ''' </summary>
        Private WithEvents btnUebernehmen As New Button With {.Dock = DockStyle.Bottom, .Text = "Übernehmen", .Visible = False}
        ''' <summary>
        ''' Held as Object and accessed late-bound (Option Strict Off), so any object with
        ''' AnsprechpartnerID, NameToString, Zusatz and Bemerkung members works.
        ''' </summary>
        Private m_oAnsprechpartner As Object

        Public Property bnAdrSrv As Object

        Public Sub New()
            Size = New Size(180, 90)
            BorderStyle = BorderStyle.FixedSingle
            Cursor = Cursors.Hand
            ' The Fill label is added first because WinForms docks from the end of the collection.
            ' The button and the name thus claim their strips before the text fills the rest.
            Controls.AddRange(New Control() {lblText, lblName, btnUebernehmen})
            ' The labels cover the tile and would swallow its clicks, so they forward them to
            ' Kachel_Click. The button is left out, so pressing Übernehmen does not also raise the
            ' click event.
            For Each c As Control In New Control() {lblName, lblText}
                AddHandler c.Click, AddressOf Kachel_Click
            Next
        End Sub

        Public Property bnAnsprechpartnerObjekt As Object
            Get
                Return m_oAnsprechpartner
            End Get
            Set(ByVal value As Object)
                m_oAnsprechpartner = value
                ' An ID of 0 or below marks the tile for adding a contact person. Both labels are
                ' overwritten in each branch, so a reused tile shows no text from its previous
                ' object.
                If value.AnsprechpartnerID <= 0 Then
                    lblName.Text = "Neuer Ansprechpartner"
                    lblText.Text = ""
                Else
                    lblName.Text = value.NameToString
                    ' The addition and the remark appear on separate lines below the bold name.
                    lblText.Text = Trim(value.Zusatz & vbNewLine & value.Bemerkung)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Write-only, because it only switches the button's visibility. The tile keeps no flag of
        ''' its own.
        ''' </summary>
        Public WriteOnly Property bnUebernehmen As Boolean
            Set(ByVal value As Boolean)
                btnUebernehmen.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' Handles the tile's own surface (Handles Me.Click) plus the two labels wired in the
        ''' constructor.
        ''' </summary>
        Private Sub Kachel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
            RaiseEvent bnAnsprechpartnerClicked(m_oAnsprechpartner)
        End Sub

        ''' <summary>
        ''' Raises only bnAnsprechpartnerUebernehmen, never the click event, so callers can tell
        ''' taking over a contact apart from opening it.
        ''' </summary>
        Private Sub btnUebernehmen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUebernehmen.Click
            RaiseEvent bnAnsprechpartnerUebernehmen(m_oAnsprechpartner)
        End Sub

    End Class

End Namespace
