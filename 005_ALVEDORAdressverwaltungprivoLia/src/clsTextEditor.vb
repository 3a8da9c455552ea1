Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' Edits a plain text (e.g. the note of a contact) in a window of its own and hands the result
''' back through TextBearbeitet. The window's place and size are kept under the given registry key.
''' </summary>
Friend Class clsTextEditor

    Public Event TextBearbeitet(ByVal sText As String, ByVal bSave As Boolean)

    ''' <summary>
    ''' The editor needs nothing of the session; the call is taken as the callers make it.
    ''' </summary>
    Friend Sub Init(ByVal AppPath As String, ByVal LoginInfo As String, ByVal EigeneGrundDaten As Boolean)
    End Sub

    ''' <summary>
    ''' Shows the text; OK raises TextBearbeitet with the edited text, Cancel leaves it unchanged.
    ''' bReadOnly shows the text without letting it be changed.
    ''' </summary>
    Friend Sub TextEditor(ByVal bModal As Boolean, ByVal sCaption As String, ByVal sText As String, ByVal sRegistryKey As String, ByVal bReadOnly As Boolean)
        Dim oFrm As New Form
        Dim txtText As New TextBox
        Dim pnlButtons As New FlowLayoutPanel
        Dim btnOk As New Button
        Dim btnCancel As New Button

        txtText.Multiline = True
        txtText.ScrollBars = ScrollBars.Vertical
        txtText.Dock = DockStyle.Fill
        txtText.Text = sText
        txtText.ReadOnly = bReadOnly
        btnOk.Text = "OK"
        btnOk.DialogResult = DialogResult.OK
        btnOk.Enabled = Not bReadOnly
        btnCancel.Text = "Abbrechen"
        btnCancel.DialogResult = DialogResult.Cancel
        pnlButtons.FlowDirection = FlowDirection.RightToLeft
        pnlButtons.Dock = DockStyle.Bottom
        pnlButtons.Height = 32
        pnlButtons.Controls.AddRange(New Control() {btnCancel, btnOk})
        With oFrm
            .Name = "frmTextEditor"
            .Text = sCaption
            .Size = New Size(420, 300)
            .StartPosition = FormStartPosition.CenterParent
            .ShowInTaskbar = False
            .AcceptButton = btnOk
            .CancelButton = btnCancel
            .Controls.Add(txtText)
            .Controls.Add(pnlButtons)
        End With

        clsBnNETRegistry.FormFromRegistry(oFrm, sRegistryKey)
        If oFrm.ShowDialog() = DialogResult.OK Then RaiseEvent TextBearbeitet(txtText.Text, True)
        clsBnNETRegistry.FormToRegistry(oFrm, sRegistryKey)
        oFrm.Dispose()
    End Sub

End Class
