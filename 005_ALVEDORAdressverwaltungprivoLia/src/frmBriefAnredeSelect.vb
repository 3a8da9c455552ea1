'********************************************************************************************************
'********************************************************************************************************
'**
'**   Klasse           : frmBriefAnredeSelect
'**
'********************************************************************************************************
'********************************************************************************************************
Imports ALVEDOR.Basics
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Basics.Database.clsBnDatabase
Imports ALVEDOR.Common.bnNETCommon
Imports ALVEDOR.Basics.Controls.bnNETButton
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Common.bnNETErrHandlerEx
Imports ALVEDOR.Basics.Controls.bnNETForm
''' <summary>
''' Modal picker for a letter salutation. BriefAnredeSelect fills the list and shows the dialog. The
''' OK, Cancel and double-click handlers set bOK before closing, so the function can tell an
''' accepted choice from a dismissal.
''' </summary>
Friend Class frmBriefAnredeSelect
    Inherits clsBnNETForm

#Region "Lokale Variablen"
    '********************************************************************************************************
    ' Lokale Variablen
    '********************************************************************************************************

    Private bOK As Boolean        '   den vorgegebenen Ok-Button soll es nicht geben, um die `Codevervollständigungsliste kontrolieren zu können
    ''' <summary>
    ''' Must be set before BriefAnredeSelect is called, because its oAdrSrv is handed straight to
    ''' the BriefAnreden collection.
    ''' </summary>
    Friend oClsAdress As clsAdress
#End Region


#Region "New"
    '********************************************************************************************************
    ' New
    '********************************************************************************************************
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Friend Sub/Function"
    '********************************************************************************************************
    '  Friend Sub/Functions 
    '********************************************************************************************************

    Friend Function BriefAnredeSelect() As BriefAnrede

        '   BriefAnreden laden
        '-----------------------------------------------------------------------------------------------------
        Dim nAnrede As Integer

        Dim oBriefAnreden As New BriefAnreden(oClsAdress.oAdrSrv)
        ' Fills the collection from the address server; the list below is built only from what
        ' Find returned.
        oBriefAnreden.Find()

        ' Items are added in collection order, so a list SelectedIndex is also an index into
        ' oBriefAnreden, which is how the result is picked after the dialog closes.
        Me.lstAnreden.Items.Clear()
        For nAnrede = 0 To oBriefAnreden.Count - 1
            Me.lstAnreden.Items.Add(oBriefAnreden.Item(nAnrede).BriefAnredeRaw)
        Next

        ' On an empty collection SelectedIndex stays -1, so the function returns Nothing even if
        ' the user presses OK.
        If Me.lstAnreden.Items.Count > 0 Then
            Me.lstAnreden.SelectedIndex = 0
        End If
        Me.lstAnreden.Focus()

        '   Form als modal anzeigen
        '**********************************************************************************
        Me.ShowDialog()

        '   Ergebnis setzen
        '**********************************************************************************
        If Me.bOK And Me.lstAnreden.SelectedIndex > -1 Then
            ' Only reached when bOK was set by OK or a double-click and a row is selected; the
            ' same index maps back to the loaded object.
            BriefAnredeSelect = oBriefAnreden.Item(Me.lstAnreden.SelectedIndex)
        Else
            ' Cancel, or no selected row, gives Nothing to the caller.
            BriefAnredeSelect = Nothing
        End If
    End Function

#End Region

#Region "Private Sub/Function"
    '********************************************************************************************************
    ' Private Sub/Functions
    '********************************************************************************************************

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' bOK is cleared so the function returns Nothing after ShowDialog ends.
        Me.bOK = False
        Me.Close()
    End Sub

    Private Sub bntOK_Click(sender As System.Object, e As System.EventArgs) Handles bntOK.Click
        Me.bOK = True
        Me.Close()
    End Sub

    Private Sub lstAnreden_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lstAnreden.DoubleClick
        ' A double-click accepts the row under the current selection, just like OK.
        Me.bOK = True
        Me.Close()
    End Sub

#End Region


End Class
