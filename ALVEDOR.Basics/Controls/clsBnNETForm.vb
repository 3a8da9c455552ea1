Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Namespace Controls.bnNETForm

    ''' <summary>What the form's owner fills in when the assembly information is asked for.</summary>
    Public Class AssemblyInfoEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' btnInfo_Click fills in the assembly of the form's runtime type before raising
        ''' bnAssemblyInfoAnzeigen. A handler may replace it. Autor stays Nothing unless a handler
        ''' sets it. Both values then go to ShowAssemblyInfo.
        ''' </summary>
        Public Property AusführendeAssembly As System.Reflection.Assembly
        Public Property Autor As String
    End Class

    ''' <summary>
    ''' Base form of the ALVEDOR dialogs: header buttons (help, options, assembly info), a status
    ''' line with a progress bar and cancel button, and the marking of required fields (controls
    ''' whose Tag is "Pflichtfeld").
    ''' </summary>
    Public Class clsBnNETForm
        Inherits Form

        ''' <summary>
        ''' Hilfe, Help and bnHelp share the value 0, so they compare equal. The form itself only
        ''' raises Hilfe and Options.
        ''' </summary>
        Public Enum enuButton
            Hilfe = 0
            Help = 0
            bnHelp = 0
            Options = 1
        End Enum

        ''' <summary>
        ''' Begin and Start share the value 1, so either one takes the Begin branch of
        ''' bnStatusProgress and reads back as equal. Hide falls to the Case Else branch.
        ''' </summary>
        Public Enum enuStatusProgress
            OFF = 0
            Begin = 1
            Start = 1
            IsReady = 2
            Hide = 3
        End Enum

        Public Event bnButtonClicked(ByVal Button As enuButton)
        ''' <summary>
        ''' Raised by the cancel button, or by Escape while both the progress panel and its cancel
        ''' button are visible.
        ''' </summary>
        Public Event bnCancelled()
        ''' <summary>
        ''' Raised synchronously before the info dialog opens, so whatever a handler writes into e
        ''' is what the dialog shows.
        ''' </summary>
        Public Event bnAssemblyInfoAnzeigen(ByVal sender As Object, ByVal e As AssemblyInfoEventArgs)

        Private Const PFLICHTFELD As String = "Pflichtfeld"

        Public WithEvents lblStatus As Label
        Private ReadOnly pnlProgress As Panel
        Private ReadOnly lblProgress As Label
        Private ReadOnly pgbProgress As ProgressBar
        Private WithEvents btnProgressCancel As Button
        Private WithEvents btnHilfe As Button
        Private WithEvents btnEinstellungen As Button
        Private WithEvents btnInfo As Button
        ''' <summary>
        ''' Starts as Hide to match the progress panel, which is created invisible.
        ''' </summary>
        Private m_eStatusProgress As enuStatusProgress = enuStatusProgress.Hide
        ''' <summary>
        ''' Holds each recoloured control's back colour from before its first recolouring. A control
        ''' coloured twice (first Info, then MistyRose) still gets its original colour back from
        ''' ResetControls.
        ''' </summary>
        Private ReadOnly m_oFarben As New Dictionary(Of Control, Color)

        ''' <summary>
        ''' Both the status label and the progress panel dock to the bottom. WinForms docks the last
        ''' control in the collection first, so lblStatus sits at the very bottom and the panel sits
        ''' above it. Inside the panel, the Fill bar comes first in the collection, so it takes the
        ''' space left between the label and the cancel button. KeyPreview lets OnKeyDown see F1 and
        ''' Escape before the focused control does.
        ''' </summary>
        Public Sub New()
            lblStatus = New Label With {.Name = "lblStatus", .Dock = DockStyle.Bottom, .Height = 22,
                                        .BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft}
            pgbProgress = New ProgressBar With {.Dock = DockStyle.Fill}
            lblProgress = New Label With {.Dock = DockStyle.Left, .Width = 260, .TextAlign = ContentAlignment.MiddleLeft}
            btnProgressCancel = New Button With {.Dock = DockStyle.Right, .Width = 80, .Text = "Abbrechen", .Visible = False}
            pnlProgress = New Panel With {.Dock = DockStyle.Bottom, .Height = 22, .Visible = False}
            pnlProgress.Controls.AddRange(New Control() {pgbProgress, lblProgress, btnProgressCancel})
            btnHilfe = KopfButton("?", "Hilfe")
            btnEinstellungen = KopfButton("...", "Einstellungen")
            btnInfo = KopfButton("i", "Info")
            Controls.AddRange(New Control() {pnlProgress, lblStatus, btnInfo, btnEinstellungen, btnHilfe})
            KeyPreview = True
        End Sub

        ''' <summary>
        ''' The header buttons start hidden. CausesValidation False means that moving focus onto
        ''' them does not validate the field being left. The top-right anchor keeps them in the
        ''' corner when the form is resized.
        ''' </summary>
        Private Function KopfButton(ByVal sText As String, ByVal sName As String) As Button
            Return New Button With {.Name = "btnKopf" & sName, .Text = sText, .Size = New Size(28, 22), .Padding = Padding.Empty, .Visible = False,
                                    .TabStop = False, .CausesValidation = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
        End Function

        ' The header buttons sit in the top right corner, in front of the form's own controls.
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ' Placement runs once, from the right edge leftwards with a 2-pixel margin. Visibility
            ' must therefore be set before this point; a Load handler runs inside MyBase.OnLoad,
            ' which is too late. With width 400 and all buttons visible: Hilfe goes at 370, Info
            ' at 342 and Einstellungen at 314.
            Dim x As Integer = ClientSize.Width - 2
            For Each btn As Button In New Button() {btnHilfe, btnInfo, btnEinstellungen}
                If btn.Visible Then
                    x -= btn.Width
                    btn.Location = New Point(x, 2)
                    ' Keeps a button above any of the form's own controls that reach into the
                    ' corner.
                    btn.BringToFront()
                End If
            Next
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>
        ''' Help and info are shown or hidden together; the options button has its own property.
        ''' </summary>
        Public WriteOnly Property bnButtonHilfeVisible As Boolean
            Set(ByVal value As Boolean)
                btnHilfe.Visible = value
                btnInfo.Visible = value
            End Set
        End Property

        Public WriteOnly Property bnButtonEinstellungenVisible As Boolean
            Set(ByVal value As Boolean)
                btnEinstellungen.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' Only the status line is affected; the progress panel follows bnStatusProgress.
        ''' </summary>
        Public WriteOnly Property bnShowInfoPanel As Boolean
            Set(ByVal value As Boolean)
                lblStatus.Visible = value
            End Set
        End Property

        Public Property bnSimpleModeVerfügbar As Boolean

        Public WriteOnly Property bnStatusText As String
            Set(ByVal value As String)
                lblStatus.Text = value
                ' Repaints at once, so the text appears even while the UI thread is busy in a long
                ' loop.
                lblStatus.Refresh()
            End Set
        End Property

        Public WriteOnly Property bnStatusProgressText As String
            Set(ByVal value As String)
                lblProgress.Text = value
                pnlProgress.Refresh()
            End Set
        End Property

        Public WriteOnly Property bnStatusProgressButtonCancelVisible As Boolean
            Set(ByVal value As Boolean)
                btnProgressCancel.Visible = value
            End Set
        End Property

        Public Property bnStatusProgressBarMax As Integer
            Get
                Return pgbProgress.Maximum
            End Get
            Set(ByVal value As Integer)
                pgbProgress.Maximum = value
            End Set
        End Property

        Public WriteOnly Property bnStatusProgressBarValue As Integer
            Set(ByVal value As Integer)
                ' Clamped because ProgressBar.Value throws outside Minimum..Maximum. With Minimum
                ' 0 and Maximum 100, 150 becomes 100 and -5 becomes 0.
                pgbProgress.Value = Math.Max(pgbProgress.Minimum, Math.Min(pgbProgress.Maximum, value))
                pnlProgress.Refresh()
            End Set
        End Property

        ''' <summary>
        ''' OFF shows the bar driven by BarMax/BarValue, Begin/Start an endless bar, IsReady fills
        ''' the bar and hides it, Hide hides it.
        ''' </summary>
        Public Property bnStatusProgress As enuStatusProgress
            Get
                Return m_eStatusProgress
            End Get
            Set(ByVal value As enuStatusProgress)
                ' Stored before the Select so that the getter returns exactly what was set.
                m_eStatusProgress = value
                Select Case value
                    Case enuStatusProgress.OFF
                        pgbProgress.Style = ProgressBarStyle.Blocks
                        pnlProgress.Visible = True
                    Case enuStatusProgress.Begin
                        pgbProgress.Style = ProgressBarStyle.Marquee
                        pnlProgress.Visible = True
                    Case enuStatusProgress.IsReady
                        ' The bar is filled before it is hidden, and its style is left unchanged.
                        pgbProgress.Value = pgbProgress.Maximum
                        pnlProgress.Visible = False
                    Case Else
                        pnlProgress.Visible = False
                End Select
                pnlProgress.Refresh()
            End Set
        End Property

        Private Sub btnProgressCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnProgressCancel.Click
            RaiseEvent bnCancelled()
        End Sub

        Private Sub btnHilfe_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHilfe.Click
            RaiseEvent bnButtonClicked(enuButton.Hilfe)
        End Sub

        Private Sub btnEinstellungen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEinstellungen.Click
            RaiseEvent bnButtonClicked(enuButton.Options)
        End Sub

        ' The owner names its assembly and author; the program-info dialog shows them.
        Private Sub btnInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnInfo.Click
            Dim oArgs As New AssemblyInfoEventArgs With {.AusführendeAssembly = [GetType]().Assembly}
            RaiseEvent bnAssemblyInfoAnzeigen(Me, oArgs)
            ' Uses oArgs after all handlers have run, so their changes to the assembly and the
            ' author are what the dialog receives.
            Call New ALVEDOR.Common.bnNETBasis.clsBnNETAssemblyInfo().ShowAssemblyInfo(oArgs.AusführendeAssembly, oArgs.Autor)
        End Sub

        ''' <summary>
        ''' Mono validates every child when a window closes, Windows only the active control: so does
        ''' this, so that a field never entered does not keep the window open.
        ''' </summary>
        Public Overrides Function ValidateChildren() As Boolean
            Return Validate()
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' F1 only counts while the help button is visible. Setting Handled keeps the key from
            ' reaching the focused control, but the base call still raises the form's KeyDown
            ' event.
            If e.KeyCode = Keys.F1 AndAlso btnHilfe.Visible Then
                RaiseEvent bnButtonClicked(enuButton.Hilfe)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Escape AndAlso pnlProgress.Visible AndAlso btnProgressCancel.Visible Then
                RaiseEvent bnCancelled()
                e.Handled = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ''' <summary>
        ''' Searches depth-first in Controls order, parent before its children, so fields inside
        ''' panels or tab pages are found too. The constant's Equals is false for a Nothing or
        ''' non-string Tag, so such a control never counts.
        ''' </summary>
        Private Function Pflichtfelder(ByVal oParent As Control) As List(Of Control)
            Dim oListe As New List(Of Control)
            For Each c As Control In oParent.Controls
                If PFLICHTFELD.Equals(c.Tag) Then oListe.Add(c)
                oListe.AddRange(Pflichtfelder(c))
            Next
            Return oListe
        End Function

        Private Sub Färben(ByVal c As Control, ByVal oFarbe As Color)
            ' Remembers only the colour from before the first recolouring of each control.
            If Not m_oFarben.ContainsKey(c) Then m_oFarben(c) = c.BackColor
            c.BackColor = oFarbe
        End Sub

        Public Sub KennzeichnePflichtfelder()
            For Each c As Control In Pflichtfelder(Me)
                Färben(c, SystemColors.Info)
            Next
        End Sub

        ''' <summary>True when every required field holds a value.</summary>
        Public Function ValidatedChildren() As Boolean
            ' Whitespace-only text counts as empty. A form without required fields returns True,
            ' since TrueForAll is true on an empty list.
            Return Pflichtfelder(Me).TrueForAll(Function(c) c.Text.Trim <> "")
        End Function

        ''' <summary>
        ''' Only empty required fields are coloured. A field that has since been filled keeps its
        ''' earlier colour until ResetControls. Focus goes to the first empty field in search order.
        ''' </summary>
        Public Sub FehlerhafteControls()
            Dim oErstes As Control = Nothing
            For Each c As Control In Pflichtfelder(Me)
                If c.Text.Trim = "" Then
                    Färben(c, Color.MistyRose)
                    If oErstes Is Nothing Then oErstes = c
                End If
            Next
            If oErstes IsNot Nothing Then oErstes.Focus()
        End Sub

        Public Sub ResetControls()
            For Each kv As KeyValuePair(Of Control, Color) In m_oFarben
                kv.Key.BackColor = kv.Value
            Next
            ' Cleared so that the next marking records fresh original colours.
            m_oFarben.Clear()
        End Sub

    End Class

End Namespace
