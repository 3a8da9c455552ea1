' Shows the discount groups of the current catalog area in a grid and returns the rows the user
' selects. GetRabattGruppen opens the form modally. The Load handler fills the grid through
' RabattGruppenGet, which opens the article database, runs the query, copies the rows and then
' releases the shared recordset and connection in modSQL. OK or a double-click sets bOk before
' closing, so the selected rows are joined into one string once ShowDialog returns. Cancel returns
' an empty string, and changing the catalog reloads the grid only when the catalog area really
' changed.
Imports ALVEDOR.Common.bnNETBasis
Imports ALVEDOR.Adressverwaltung.bnNETCommon

Friend Class frmRabattGruppen
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm
    ''' <summary>
    ''' Set only by OK or a grid double-click, and it stays True for the rest of this instance's
    ''' life once set.
    ''' </summary>
    Private bOk As Boolean
#Region " Private Attribute "
#End Region

#Region " Public Attribute "
    ''' <summary>
    ''' Must be assigned before ShowDialog, because Load and the catalog change read the catalog
    ''' data through it.
    ''' </summary>
    Public oFrmPrivoLia As frmPrivoLia
#End Region

#Region " Public Funktionen "
    Public Sub New()
        MyBase.New()
        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Größe aus der Registry holen
        clsBnNETRegistry.FormFromRegistry(Me, "AdressVerwaltung")
        ' Load is wired here rather than with Handles.
        AddHandler Me.Load, AddressOf frmRabattGruppen_Load
    End Sub

    Public Function GetRabattGruppen() As String
        Dim oC1FgrdR As C1.Win.C1FlexGrid.C1FlexGrid
        Dim Wert As String
        Dim RabWert As String

        Dim x As Integer

        Call Me.ShowDialog()
        If bOk Then
            Wert = ""
            RabWert = ""
            oC1FgrdR = Me.C1fgRabattGruppen
            With oC1FgrdR
                .BeginInit()
                ' Row 0 is the header row that RabattGruppenGet keeps, so data rows start at 1.
                For x = 1 To .Rows.Count - 1
                    If .Rows(x).Selected Then
                        Wert = .GetData(x, 0).ToString
                        If RabWert = "" Then
                            ' The first four characters of column 0 are split from the rest, e.g.
                            ' "1234AB" with "Foo" and "5,00" gives "1234|AB|Foo|5,00". Further
                            ' selected rows follow after "||", and a value shorter than four
                            ' characters throws.
                            RabWert = Wert.Substring(0, 4) & "|" & Wert.Substring(4, Wert.Length - 4) & "|" & .GetData(x, 1) & "|" & .GetData(x, 2)
                        Else
                            RabWert = RabWert & "||" & Wert.Substring(0, 4) & "|" & Wert.Substring(4, Wert.Length - 4) & "|" & .GetData(x, 1) & "|" & .GetData(x, 2)
                        End If
                    End If
                Next
                .EndInit()
                .Refresh()
            End With
            GetRabattGruppen = RabWert
        Else
            ' Reached on Cancel or on any other close without OK.
            GetRabattGruppen = ""
        End If
    End Function
#End Region

    Private Sub frmRabattGruppen_Load(ByVal sender As Object, ByVal e As EventArgs)
        Me.lblKatBereich.Text = oFrmPrivoLia.oClsAdress.oBnArtOrg.Katbereich_Kompl
        Call Me.RabattGruppenGet()
    End Sub

#Region " Private Funktionen "
    Private Sub RabattGruppenGet()
        Dim oC1FgrdR As C1.Win.C1FlexGrid.C1FlexGrid
        Dim Zeile As Integer

        ' If the database cannot be opened, the grid keeps whatever rows it already had.
        If Not modSQL.dbOpenArtikel(Me.oFrmPrivoLia.oClsAdress.oBnArtOrg.Database_Name_A) Then Exit Sub
        Try
        ' Exit Sub inside Try still runs Finally, so the recordset and connection are released
        ' even when the query fails.
        If Not modSQL.QueryRabattGruppen(Me.oFrmPrivoLia.oClsAdress.oBnArtOrg.KatBereich) Then Exit Sub

        ' Cutting the grid back to the header row stops a reload after a catalog change from
        ' appending to the old rows.
        Me.C1fgRabattGruppen.Rows.Count = 1
        Me.C1fgRabattGruppen.BeginInit()
        With modSQL.rsRabattGruppen
            Do While Not .EOF
                oC1FgrdR = Me.C1fgRabattGruppen
                oC1FgrdR.Rows.Add()
                Zeile = oC1FgrdR.Rows.Count - 1
                oC1FgrdR.SetData(Zeile, oC1FgrdR.Cols("RabattGruppe").Index, .Field("RabGr"))
                oC1FgrdR.SetData(Zeile, oC1FgrdR.Cols("Bezeichnung").Index, .Field("RabBesch"))
                ' Shows two decimals with group separators, e.g. 1234.5 becomes "1,234.50" in an
                ' English culture.
                oC1FgrdR.SetData(Zeile, oC1FgrdR.Cols("Rabatt").Index, Format(.Field("RabWert"), "#,##0.00"))
                .MoveNext()
            Loop
        End With
        Me.C1fgRabattGruppen.EndInit()
        Me.C1fgRabattGruppen.Refresh()
        Finally
        ' Both objects are module-level in modSQL, so they are also set to Nothing to leave no
        ' disposed instance behind for the next load.
        If Not modSQL.rsRabattGruppen Is Nothing Then
            modSQL.rsRabattGruppen.Dispose()
        End If
        If Not modSQL.dbArtikel Is Nothing Then
            modSQL.dbArtikel.Dispose()
        End If
        modSQL.rsRabattGruppen = Nothing
        modSQL.dbArtikel = Nothing
        End Try
        oC1FgrdR = Nothing
    End Sub
#End Region

#Region " Ereignisprozeduren "
    Private Sub frmRabattGruppen_bnButtonClicked(ByVal Button As ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton) Handles Me.bnButtonClicked
        Dim ex As Exception

        If Button = ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton.bnHelp Then
            Try
                clsBnNETRessources.AufrufHilfe("Adressverwaltung", "Zahlungsvereinbarungen")
            Catch ex
                'Errorlog - Fehlermeldung
                Call ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Allgemeiner Fehler beim Anzeigen der Hilfe", ex.Message, MessageBoxIcon.Exclamation)
                ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.Dispose()
            End Try
            ' Buttons other than Help are not handled here.
            Exit Sub
        End If
    End Sub


    Private Sub frmRabattGruppen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stores the size that the constructor reads back with FormFromRegistry.
        clsBnNETRegistry.FormToRegistry(Me, "AdressVerwaltung")
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnKatWechsel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKatWechsel.Click
        Dim Katalog As String

        Katalog = oFrmPrivoLia.oClsAdress.oBnArtOrg.KatBereich
        ' The catalog chooser opens at this form's position and may change KatBereich.
        Me.oFrmPrivoLia.oClsAdress.oBnArtOrg.CallDATAC950(Me.Left, Me.Top)
        ' The previous value is compared so the database is queried again only after a real
        ' change.
        If Katalog <> Me.oFrmPrivoLia.oClsAdress.oBnArtOrg.KatBereich Then
            Me.lblKatBereich.Text = oFrmPrivoLia.oClsAdress.oBnArtOrg.Katbereich_Kompl
            Call Me.RabattGruppenGet()
        End If
    End Sub

    Private Sub C1fgRabattGruppen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1fgRabattGruppen.DoubleClick
        ' A double-click accepts the selection just like OK.
        bOk = True
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        bOk = True
        Me.Close()
    End Sub

#End Region

End Class
