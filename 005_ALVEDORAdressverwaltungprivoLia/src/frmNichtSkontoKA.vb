''' <summary>
''' A modal picker that lets the user tick cost types from a list and returns the ticked ones as a
''' semicolon-separated string. NichtSkontoKaEdit drives the flow: GetKostenArten fills the grid
''' from the special-factor server, the incoming string pre-ticks matching rows, the dialog is
''' shown, and the OK button's flag decides whether the string is rebuilt. The window layout is read
''' from and written to the registry under "AdressVerwaltung" when the form is built and closed.
''' </summary>
Friend Class frmNichtSkontoKA
    Inherits ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm

    ''' <summary>
    ''' Set only by the OK button; reset before each ShowDialog so that Cancel or closing the window
    ''' leaves the caller's string untouched.
    ''' </summary>
    Private bOk As Boolean = False

    Public Sub New()

        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'registrierte Einstellungen laden
        ALVEDOR.Common.bnNETBasis.clsBnNETRegistry.FormFromRegistry(Me, "AdressVerwaltung")

    End Sub

    ''' <summary>
    ''' The argument is both input and output: for example "A;B" ticks rows A and B, and if the user
    ''' then leaves A and C ticked and presses OK it comes back as "A;C".
    ''' </summary>
    Public Sub NichtSkontoKaEdit(ByRef sNichtSkontoKA As String)

        Dim i As Integer

        GetKostenArten()

        If sNichtSkontoKA <> "" Then
            Dim sKostenArten() As String = Split(sNichtSkontoKA, ";")
            For i = 0 To sKostenArten.GetUpperBound(0)
                With C1fgNichtSkontoKA
                    ' Row 0 is the header, so data rows start at 1; a value with no matching row
                    ' is ignored.
                    For j As Integer = 1 To .Rows.Count - 1
                        If Convert.ToString(.GetData(j, .Cols("KostenArt").Index)) = sKostenArten(i) Then
                            .SetData(j, .Cols("Selected").Index, True)
                        End If
                    Next
                End With
            Next
        End If

        bOk = False
        Me.ShowDialog()
        If bOk Then
            Dim sReturn As String = ""
            With C1fgNichtSkontoKA
                For i = 1 To .Rows.Count - 1
                    ' Reads the tick from the column at index 3.
                    If CBool(.GetData(i, 3)) Then
                        If sReturn = "" Then
                            sReturn = .GetData(i, .Cols("KostenArt").Index).ToString
                        Else
                            sReturn &= ";" & .GetData(i, .Cols("KostenArt").Index).ToString
                        End If
                    End If
                Next
            End With

            ' With nothing ticked an empty string is returned, clearing the caller's list.
            sNichtSkontoKA = sReturn
        End If
    End Sub


    ''' <summary>
    ''' Loads one grid row per record from the special-factor server, with the cost type in column
    ''' "KostenArt" and the description in column "Bezeichnung".
    ''' </summary>
    Private Sub GetKostenArten()

        Dim sFunction As String = ""
        Dim i As Integer

        Dim SDFSrv As bnAxNETSdfSrv.clsBnAxNETSdfSrv = New bnAxNETSdfSrv.clsBnAxNETSdfSrv
        Dim SFNichtSkontoKA As String = ""

        Try
            ' Drops all data rows but keeps the header, so repeated loads do not duplicate
            ' entries.
            C1fgNichtSkontoKA.Rows.Count = 1

            'Schnittstelle zu Sonderfaktoren anmelden
            sFunction = "Schnittstelle zu Sonderfaktoren initialisieren"
            ' If Init fails, the grid stays empty and the dialog still opens with nothing to pick.
            If SDFSrv.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten, DemoVersion) = False Then
                Exit Sub
            End If

            'Sonderfaktoren auslesen
            sFunction = "Sonderfaktoren abfragen"
            SFNichtSkontoKA = SDFSrv.GetSonderFaktoren

            If SFNichtSkontoKA <> "" Then
                ' Records are separated by "|~|" and fields by "|"; a record with no "|" makes
                ' sTmp(1) throw, which the Catch logs.
                Dim sSF() As String = Split(SFNichtSkontoKA, "|~|")
                Dim sTmp() As String
                Dim iRow As Integer
                sFunction = "Sonderfaktoren auslesen"

                C1fgNichtSkontoKA.BeginInit()
                For i = 0 To sSF.GetUpperBound(0)
                    sTmp = sSF(i).Split("|".ToCharArray)
                    With C1fgNichtSkontoKA
                        .Rows.Add()
                        iRow = .Rows.Count - 1
                        .SetData(iRow, .Cols("KostenArt").Index, sTmp(0))
                        .SetData(iRow, .Cols("Bezeichnung").Index, sTmp(1))
                    End With
                Next
                C1fgNichtSkontoKA.EndInit()
                C1fgNichtSkontoKA.Refresh()
            End If

        Catch ex As Exception
            ' sFunction names the step that was running when the error occurred.
            C1fgNichtSkontoKA.EndInit()
            C1fgNichtSkontoKA.Refresh()
            Call modErrorLog.ErrorLog(ex, "Fehler beim Ermitteln der Sonderfaktoren!" & vbCrLf & "Bei: " & sFunction, modErrorLog.enuLogType.Full, modErrorLog.enuMessageType.MessageAndError, MessageBoxIcon.Error, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, APP_NAME, sLogFile)
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        bOk = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hides every data row that is not ticked while the box is checked, and shows all rows again
    ''' when it is unchecked.
    ''' </summary>
    Private Sub chkViewSelectedOnly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkViewSelectedOnly.CheckedChanged

        Dim i As Integer

        With C1fgNichtSkontoKA
            .SuspendLayout()
            If chkViewSelectedOnly.Checked Then
                For i = 1 To .Rows.Count - 1
                    .Rows(i).Visible = CBool(C1fgNichtSkontoKA(i, 3))
                Next
            Else
                For i = 1 To .Rows.Count - 1
                    .Rows(i).Visible = True
                Next
            End If
            .ResumeLayout()
        End With

    End Sub

    ''' <summary>
    ''' Only the help button is handled; the error log is initialised just for the failure message
    ''' and released again.
    ''' </summary>
    Private Sub frmNichtSkontoKA_bnButtonClicked(ByVal Button As ALVEDOR.Basics.Controls.bnNETForm.clsBnNETForm.enuButton) Handles Me.bnButtonClicked
        If Button = enuButton.Hilfe Then
            Try
                ALVEDOR.Common.bnNETBasis.clsBnNETRessources.AufrufHilfe("Adressverwaltung", "Zahlungsvereinbarungen")
            Catch ex As System.Exception
                ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.Init(ALVEDOR.Common.bnNETBasis.clsBnNETInit.AppPath, ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo, ALVEDOR.Common.bnNETBasis.clsBnNETInit.EigeneGrundDaten)
                ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.ErrorLog(ex, "Allgemeiner Fehler beim Anzeigen der Hilfe", ex.Message, MessageBoxIcon.Exclamation)
                ALVEDOR.Common.bnNETBasis.clsBnNETErrorLog.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Saving here lets the constructor's FormFromRegistry restore the layout the next time the
    ''' form opens.
    ''' </summary>
    Private Sub frmNichtSkontoKA_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ALVEDOR.Common.bnNETBasis.clsBnNETRegistry.FormToRegistry(Me, "AdressVerwaltung")
    End Sub

End Class
