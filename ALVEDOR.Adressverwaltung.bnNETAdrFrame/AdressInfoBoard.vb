Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis

Namespace privoLiaInfoBoard.Ui

    ''' <summary>
    ''' Info board of an address: open invoices (Rechnung, rest amount above 0), quotes (Angebot)
    ''' and open activities (wflowAktivitaeten, status below 300 = erledigt).
    ''' </summary>
    Public Class AdressInfoBoard
        Inherits UserControl

        ''' <summary>
        ''' The label fills the whole control, and SetAdresskürzel replaces its complete text on
        ''' each call, so nothing from an earlier address stays on the board.
        ''' </summary>
        Private ReadOnly lblInfo As New Label With {.Dock = DockStyle.Fill}

        Public Sub New()
            Controls.Add(lblInfo)
        End Sub

        ' The rows of the SQL for this address (its ? takes the code), with the columns aWerte.
        Private Shared Function Zeilen(ByVal eArt As DBArten, ByVal sSQL As String, ByVal sAdrNrGes As String,
                                       ByVal ParamArray aWerte() As String) As List(Of Object())
            ' Each row becomes an array of the columns named in aWerte, in that order. With no
            ' names given, as for the Angebot query, every row is an empty array that still
            ' counts.
            Dim oListe As New List(Of Object())
            Dim nErr As Short
            Using oConnect As New DBConnect, oDB As New clsConnDB, oRS As New clsConnRS
                ' Every call opens and closes its own database with the host's login, so
                ' SetAdresskürzel runs three separate connections, one for each query.
                oConnect.Init(clsBnNETInit.AppPath, clsBnNETInit.LoginInfo, clsBnNETInit.EigeneGrundDaten)
                oDB.OpenDatabase(oConnect.GetDBPfad(eArt), nErr)
                oRS.Database = oDB
                oRS.SQL(sSQL, "InfoBoard", nErr, 0, sAdrNrGes)
                ' A non-zero nErr ends the reading loop. A failed open or query therefore yields
                ' fewer rows, or none, and the board shows smaller counts.
                Do While nErr = 0 AndAlso Not oRS.EOF
                    oListe.Add(aWerte.Select(Function(s) oRS.Field(s)).ToArray)
                    oRS.MoveNext()
                Loop
                oDB.CloseDatabase()
            End Using
            Return oListe
        End Function

        Public Sub SetAdresskürzel(ByVal sAdrNrGes As String)
            ' Invoices are filtered in memory after loading all rows of the address. Only a
            ' positive RestBetrag counts, so settled or credited invoices drop out.
            Dim oRechnungen = Zeilen(DBArten.Journal, "SELECT RestBetrag FROM Rechnung WHERE AdrKuerz = ?", sAdrNrGes, "RestBetrag").
                Where(Function(r) CDec(r(0)) > 0).ToList
            ' The query reads no column. Only the number of rows with this address is used.
            Dim nAngebote As Integer = Zeilen(DBArten.Journal, "SELECT AngAdresse FROM Angebot WHERE AngAdresse = ?", sAdrNrGes).Count
            ' The status limit is applied in memory, so every activity row of the address is read
            ' first.
            Dim nAktivitäten As Integer = Zeilen(DBArten.WorkFlow, "SELECT Status FROM wflowAktivitaeten WHERE AdrNrGes = ?", sAdrNrGes, "Status").
                Where(Function(r) CInt(r(0)) < 300).Count
            ' Example: rest amounts 100, 0 and 25.5 give "Offene Rechnungen: 2 (125.50)", with the
            ' separators of the current culture.
            lblInfo.Text = "Offene Rechnungen: " & oRechnungen.Count & " (" & oRechnungen.Sum(Function(r) CDec(r(0))).ToString("N2") & ")" & vbNewLine &
                           "Angebote: " & nAngebote & vbNewLine &
                           "Offene Aktivitäten: " & nAktivitäten
        End Sub

    End Class

End Namespace
