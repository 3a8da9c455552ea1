Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Namespace Controls.bnNETButton

    ''' <summary>
    ''' Button of the ALVEDOR dialogs. It is enabled only while the right, the logic and the licence
    ''' allow it, shows its own images for the normal, disabled and pressed state and writes its
    ''' info text into the info object (mostly the form's status label) while the mouse is over it.
    ''' </summary>
    Public Class clsBnNETButton
        Inherits Button

        ''' <summary>
        ''' The many names map to six numbers, 0 to 5; names with the same number are
        ''' interchangeable.
        ''' </summary>
        Public Enum enuPositionierung
            Standard = 0
            ohnePosition = 0
            OhneZeichen = 0
            Gesamt = 0
            Center = 0
            Halbsetzen = 0
            Moveln = 0
            oberhalb = 1
            über = 1
            oben = 1
            OberhalbMitAbstand = 1
            OberList = 1
            oberen_verankern = 1
            unten = 2
            unterhalb = 2
            Untere_Reihe = 2
            Button_unterhalb_vom_ParentButton = 2
            links_bündig_unter = 2
            links = 3
            Leftover = 3
            VorhergehenderButtonLinks = 3
            LinksOben = 3
            Rechts = 4
            Right = 4
            RechtsUnten = 5
            Rechts_unten = 5
            UntenRechts = 5
            Bottomright = 5
            VerankerungUntenRechts = 5
        End Enum

        ''' <summary>
        ''' As with the placement, names sharing a number denote the same standard button: OK, btnOk
        ''' and Übernehmen all store 1.
        ''' </summary>
        Public Enum enuStandardButton
            Keiner = 0
            OK = 1
            btnOk = 1
            bnOK = 1
            Übernehmen = 1
            Uebernehmen = 1
            Abbrechen = 2
            Cancel = 2
            btnCancel = 2
            bnCancel = 2
            btnAbbrechen = 2
            Speichern = 3
            Save = 3
            btnSPEICHERN_DETAIL = 3
            Entwurf_Standard = 3
            Neu = 4
            [New] = 4
            Add = 4
            Kopieren = 5
            Löschen = 6
            Delete = 6
            Loeschen_Standard = 6
            Schließen = 7
            SchliessenKreuz = 7
            Close = 7
            btnSCHLIESSEN = 7
            Beenden = 7
            Ende = 7
            Beenden_Standard = 7
            Drucken_Standard = 8
            Vor = 9
            Zurück = 10
        End Enum

        ''' <summary>
        ''' The right, logic and licence flags all start True, so a new button can be enabled until
        ''' one of them is cleared.
        ''' </summary>
        Private m_bRecht As Boolean = True
        Private m_bLogik As Boolean = True
        Private m_bLizenz As Boolean = True
        Private m_oImage As Bitmap
        Private m_oImageDisabled As Bitmap
        Private m_oImageDown As Bitmap

        Public Property bnAnzahl As Object
        Public Property bnInfoObject As Object
        Public Property bnInfoText As String
        Public Property bnParentButton As clsBnNETButton
        Public Property bnPositionierung As enuPositionierung
        Public Property bnStandardButton As enuStandardButton
        Public Property bnWeitere As Boolean

        ''' <summary>Button.IsDefault made public for the designers.</summary>
        Public Shadows Property IsDefault As Boolean
            Get
                Return MyBase.IsDefault
            End Get
            Set(ByVal value As Boolean)
                MyBase.IsDefault = value
            End Set
        End Property

        Public Property bnRechtVorhanden As Boolean
            Get
                Return m_bRecht
            End Get
            Set(ByVal value As Boolean)
                m_bRecht = value
                ' Recomputes Enabled from all three flags: clearing one disables the button, and
                ' setting it again enables the button only if the other two are still True.
                Enabled = Zulässig()
            End Set
        End Property

        Public Property bnLogikVorhanden As Boolean
            Get
                Return m_bLogik
            End Get
            Set(ByVal value As Boolean)
                m_bLogik = value
                ' Works the same way as bnRechtVorhanden.
                Enabled = Zulässig()
            End Set
        End Property

        Public Property bnLizenzVorhanden As Boolean
            Get
                Return m_bLizenz
            End Get
            Set(ByVal value As Boolean)
                m_bLizenz = value
                ' Works the same way as bnRechtVorhanden.
                Enabled = Zulässig()
            End Set
        End Property

        Public Property bnImage As Bitmap
            Get
                Return m_oImage
            End Get
            Set(ByVal value As Bitmap)
                m_oImage = value
                ' Shows the right image for the unpressed state at once.
                BildSetzen(False)
            End Set
        End Property

        Public Property bnImageDisabled As Bitmap
            Get
                Return m_oImageDisabled
            End Get
            Set(ByVal value As Bitmap)
                m_oImageDisabled = value
                BildSetzen(False)
            End Set
        End Property

        Public Property bnImageDown As Bitmap
            Get
                Return m_oImageDown
            End Get
            Set(ByVal value As Bitmap)
                ' Not shown here; the down image appears only at the next mouse press.
                m_oImageDown = value
            End Set
        End Property

        Private Function Zulässig() As Boolean
            Return m_bRecht AndAlso m_bLogik AndAlso m_bLizenz
        End Function

        ''' <summary>
        ''' Order of choice: the down image while pressed, if there is one; then the disabled image
        ''' while disabled, if there is one; otherwise the normal image, which may be Nothing.
        ''' </summary>
        Private Sub BildSetzen(ByVal bGedrückt As Boolean)
            If bGedrückt AndAlso m_oImageDown IsNot Nothing Then
                Image = m_oImageDown
            ElseIf Not Enabled AndAlso m_oImageDisabled IsNot Nothing Then
                Image = m_oImageDisabled
            Else
                Image = m_oImage
            End If
        End Sub

        ' A missing right, logic or licence keeps the button disabled, whatever the caller sets.
        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            ' Setting Enabled to False here raises EnabledChanged again. That second pass finds
            ' Enabled False, sets the image and notifies the base, so Return keeps this pass from
            ' doing it a second time.
            If Enabled AndAlso Not Zulässig() Then
                Enabled = False
                Return
            End If
            BildSetzen(False)
            MyBase.OnEnabledChanged(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal mevent As MouseEventArgs)
            ' Shows the down image while the button is pressed; OnMouseUp goes back to the image
            ' for the current state.
            BildSetzen(True)
            MyBase.OnMouseDown(mevent)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
            BildSetzen(False)
            MyBase.OnMouseUp(mevent)
        End Sub

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            ' Only an info object that is a Control receives the text; when bnInfoText is Nothing,
            ' the object is left as it is.
            If TypeOf bnInfoObject Is Control AndAlso bnInfoText IsNot Nothing Then CType(bnInfoObject, Control).Text = bnInfoText
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            ' On leaving, the whole text of the info object is cleared rather than restored, so
            ' whatever it showed before the mouse entered is gone.
            If TypeOf bnInfoObject Is Control AndAlso bnInfoText IsNot Nothing Then CType(bnInfoObject, Control).Text = ""
            MyBase.OnMouseLeave(e)
        End Sub

    End Class

End Namespace
