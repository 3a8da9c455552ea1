Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' Export and print dialog: chooses the addresses (all, active, list, range, criteria), their
''' order and the output, and hands them to clsAdress.ExportAddress.
''' </summary>
Friend Class frmExport

    Friend Enum enuExportType
        Export
        Print
    End Enum

    ''' <summary>
    ''' Output; from Word on in the order of the cboExportTo entries.
    ''' </summary>
    Friend Enum enuExportTo
        ''' <summary>
        ''' Printer is 0 and is only used for printing; each later value is one above the index of
        ''' its cboExportTo entry, so the two lists must keep the same order.
        ''' </summary>
        Printer
        Word
        CSV
        Outlook
        VCard
        SMS
        ClipBoardEMail
        ClipBoardEMailAll
        ClipBoardFax
        ClipBoardFaxAll
    End Enum

    Friend Enum enuPrint
        List
        Label
    End Enum

    ''' <summary>
    ''' Must be set before the form loads, since Load reads oVerteiler and nActiveAddressIndex from
    ''' it.
    ''' </summary>
    Friend oClsAdress As clsAdress
    Friend ExportType As enuExportType

    Private Sub frmExport_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        cboSort.Items.AddRange(New Object() {"Adresskürzel", "PLZ", "Ort", "Anrede", "PLZ und Ort", "Verteiler"})
        cboSort.SelectedIndex = 0
        cboSortOrder.Items.AddRange(New Object() {"Aufsteigend", "Absteigend"})
        cboSortOrder.SelectedIndex = 0
        For nIndex As Integer = 0 To oClsAdress.oVerteiler.Count - 1
            cboVerteiler.Items.Add(oClsAdress.oVerteiler(nIndex).Verteiler)
        Next
        ' With no address active, the choice starts on all addresses.
        If oClsAdress.nActiveAddressIndex = -1 Then optAll.Checked = True

        Dim bPrint As Boolean = (ExportType = enuExportType.Print)
        cboExportTo.Visible = Not bPrint
        ' The List & Label form choice, preview and the delete options are shown only for
        ' printing.
        For Each oCtrl As Control In New Control() {optPrintList, optLabels, BnNETcboLL1, chkPreview, chkDel, txtDel, lblMonate}
            oCtrl.Visible = bPrint
        Next
        If bPrint Then
            Me.Text = "Adressen drucken"
            ' The List & Label instance in modLL is created only if none exists yet, and is kept
            ' for later prints.
            If modLL.LL Is Nothing Then modLL.LL = New combit.ListLabel24.ListLabel
            FormulareLesen()
        Else
            cboExportTo.Items.AddRange(New Object() {"Word (Serienbrief)", "CSV-Datei", "Outlook", "vCard", "SMS",
                                       "Haupt-Mail-Adressen in die Zwischenablage", "Alle Mail-Adressen in die Zwischenablage",
                                       "Haupt-Fax-Nummern in die Zwischenablage", "Alle Fax-Nummern in die Zwischenablage"})
            cboExportTo.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Lists the list forms (*.lst) or label forms (*.lbl) of the form folder.
    ''' </summary>
    Private Sub FormulareLesen()
        BnNETcboLL1.bnFill(clsBnNETInit.AppPath & "Formular", If(optLabels.Checked, "*.lbl", "*.lst"))
    End Sub

    Private Sub optLabels_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optLabels.CheckedChanged
        ' Only print mode shows the form box, so export mode does not refill it.
        If ExportType = enuExportType.Print Then FormulareLesen()
    End Sub

    Private Sub chkDel_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkDel.CheckedChanged
        txtDel.Enabled = chkDel.Checked
    End Sub

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        Dim nExportTo As enuExportTo = enuExportTo.Printer
        ' Adds one to the index to get the output, e.g. index 0 "Word (Serienbrief)" gives 1 =
        ' Word, and index 4 "SMS" gives 5 = SMS.
        If ExportType = enuExportType.Export Then nExportTo = CType(cboExportTo.SelectedIndex + 1, enuExportTo)
        ' If ExportAddress returns False, the dialog stays open with its settings.
        If oClsAdress.ExportAddress(Me, nExportTo) Then Me.Close()
    End Sub

End Class
