Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect
Imports Xunit

' Runs clsConnDB/clsConnRS against the shared MariaDB server (scripts/db-start.sh) with the paths of bnwin/bncontrl.ini.
Public Class DbConnTests
  Implements IDisposable

  ''' <summary>
  ''' Each test instance gets its own key: "dbtest-" plus the first 12 hex digits of a new GUID.
  ''' Rows are written with it as Kurzbezeichnung or PersNr, so Dispose can delete exactly those
  ''' rows.
  ''' </summary>
  Private ReadOnly _key As String = "dbtest-" & Guid.NewGuid().ToString("N").Substring(0, 12)
  ''' <summary>
  ''' One connection per test instance. The constructor opens it, every test and Dispose use it, and
  ''' Dispose closes it last.
  ''' </summary>
  Private ReadOnly _db As New clsConnDB

  Public Sub New()
    ' German culture makes Date.ToString in Termin produce German date text. The first test checks
    ' that this text is stored and read back as the same date.
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
    _db.OpenDatabase(Pfad(DBArten.DB_MobALVEDOR), 0, False, "", "")
  End Sub

  ''' <summary>
  ''' A throwaway DBConnect is initialised with the test login and returns the connection path for
  ''' the requested kind. Using disposes it after the return value is taken.
  ''' </summary>
  Private Shared Function Pfad(ByVal art As DBArten) As String
    Using con As New DBConnect
      con.Init(AppPath, "1" & vbTab & "test", False)
      Return con.GetDBPfad(art)
    End Using
  End Function

  ''' <summary>
  ''' Adds one appointment through the recordset and returns its new TerminID. The caller's
  ''' recordset is reused and left positioned on a new query.
  ''' </summary>
  Private Function Termin(ByVal von As Date, ByVal rs As clsConnRS) As Integer
    ' The condition matches no row with a positive ID, so the recordset opens on the table's
    ' columns with nothing loaded for AddNew to add to.
    rs.SQL("SELECT * FROM MontStrgTermine WHERE TerminID < 0", "neu", 0)
    rs.AddNew()
    rs.Field("Kurzbezeichnung") = _key
    ' The date goes in as culture-formatted text, not as a Date.
    rs.Field("TerminVon") = von.ToString()
    rs.Field("Status") = 4L
    rs.Update()
    ' Read from the same recordset right after Update; callers depend on it being the identity of
    ' the row just inserted.
    Return rs.Field("TerminID")
  End Function

  <Fact>
  Public Sub AddNewUpdateReadsBackIdentityAndStoresGermanDateAndLong()
    Using rs As New clsConnRS With {.Database = _db}
      Dim id = Termin(#12/24/2023 10:05:00 AM#, rs)
      Assert.True(id > 0)
      rs.SQL("SELECT TerminVon, Status FROM MontStrgTermine WHERE TerminID = " & id, "lesen", 0)
      Assert.Equal(#12/24/2023 10:05:00 AM#, rs("TerminVon"))
      Assert.Equal(4, rs("Status"))
    End Using
  End Sub

  <Fact>
  Public Sub SqlWithTopAndAccessDateLiteralCountsExactly()
    Dim err As Short = 1
    Using rs As New clsConnRS With {.Database = _db}
      For tag = 1 To 3
        Termin(New Date(2023, 12, tag, 8, 0, 0), rs)
      Next
      ' The loop wrote 1, 2 and 3 December at 08:00. The literal #12/02/2023# is month/day, so
      ' ">=" keeps 2 and 3 December. TOP 2 ordered by TerminVon therefore returns exactly those,
      ' and the first is 2 December 08:00.
      rs.SQL("SELECT TOP 2 * FROM MontStrgTermine WHERE TerminVon >= #12/02/2023# AND Kurzbezeichnung = '" & _key & "' ORDER BY TerminVon;", "top", err, 0)
      Assert.Equal(0, err)
      Assert.Equal(2, rs.RecordCount)
      Assert.Equal(#12/2/2023 8:00:00 AM#, rs.Field("TerminVon"))
      ' Two MoveNext calls pass the second and last row, so EOF must be reached. RecordCount and
      ' EOF are checked again to show that reading them does not move or reload the set.
      rs.MoveNext()
      rs.MoveNext()
      Assert.True(rs.EOF())
      Assert.Equal(2, rs.RecordCount)
      Assert.True(rs.EOF())
    End Using
  End Sub

  <Fact>
  Public Sub TextWithDatepartKeepsItsCase()
    Using rs As New clsConnRS With {.Database = _db}
      Dim id = Termin(Now, rs)
      ' The stored text contains the word Datepart; the assertion requires it back with its case
      ' unchanged.
      _db.ExecuteSQL("UPDATE MontStrgTermine SET Beschreibung = 'Datepart klein' WHERE TerminID = " & id)
      rs.SQL("SELECT Beschreibung FROM MontStrgTermine WHERE TerminID = " & id, "datepart", 0)
      Assert.Equal("Datepart klein", rs.Field("Beschreibung"))
    End Using
  End Sub

  <Fact>
  Public Sub NullsReadAsEmptyTextOrZero()
    Using rs As New clsConnRS With {.Database = _db}
      Dim id = Termin(Now, rs)
      ' Termin sets none of these columns. The assertions expect Field to give empty text for the
      ' text and date columns and 0 for the numeric ones.
      rs.SQL("SELECT Beschreibung, TerminBis, PictureIndex, Private, RAZ FROM MontStrgTermine WHERE TerminID = " & id, "null", 0)
      Assert.Equal("", rs.Field("Beschreibung"))
      Assert.Equal("", rs.Field("TerminBis"))
      Assert.Equal(0, rs.Field("PictureIndex"))
      Assert.Equal(0, rs.Field("Private"))
      Assert.Equal(0, rs.Field("RAZ"))
    End Using
  End Sub

  <Fact>
  Public Sub EditUpdateWithoutKeyInSelectChangesOnlyThatRow()
    Using rs As New clsConnRS With {.Database = _db}
      Termin(#1/1/2024#, rs)
      Termin(#1/1/2024#, rs)
      ' Two rows match the key, and TerminID is not among the selected columns. Edit and Update
      ' act on the current (first) row, and the check query expects exactly one row moved to 2
      ' January.
      rs.SQL("SELECT Kurzbezeichnung, TerminVon FROM MontStrgTermine WHERE Kurzbezeichnung = '" & _key & "'", "edit", 0)
      rs.Edit()
      rs.Field("TerminVon") = #1/2/2024#
      rs.Update()
      rs.SQL("SELECT TerminID FROM MontStrgTermine WHERE Kurzbezeichnung = '" & _key & "' AND TerminVon = #01/02/2024#", "check", 0)
      Assert.Equal(1, rs.RecordCount)
    End Using
  End Sub

  <Fact>
  Public Sub JoinedSelectWithBareStarAndTrueFalseLiterals()
    Using rs As New clsConnRS With {.Database = _db}
      Dim id = Termin(#3/1/2024#, rs)
      ' The ? markers take the following values in order: id, then the key as PersNr.
      _db.ExecuteSQL("INSERT INTO MontStrgPers (fkTerminID, PersNr, PersArt) VALUES (?, ?, 1)", id, _key)
      _db.ExecuteSQL("UPDATE MontStrgTermine SET Private = 'True' WHERE TerminID = " & id)
      ' Mixes a table star, a bare "*FROM" without a space, a table name in different case, a CAST
      ' to nvarchar and a comparison against 'False'. The join is expected to return the single
      ' row with both TerminID and PersNr readable.
      rs.SQL("SELECT MontStrgTermine.*, MontStrgPers.PersNr, *FROM MontStrgTermine INNER JOIN MontStrgPers ON MontstrgTermine.TerminID = MontStrgPers.fkTerminID " &
             "WHERE MontStrgPers.PersNr = '" & _key & "' AND CAST(MontStrgTermine.TerminID AS nvarchar) = '" & id & "' AND Private <> 'False';", "join", 0)
      Assert.Equal(1, rs.RecordCount)
      Assert.Equal(id, rs.Field("TerminID"))
      Assert.Equal(_key, rs.Field("PersNr"))
    End Using
  End Sub

  <Fact>
  Public Sub ValuesAsParametersKeepQuotesAndDatesAndNullRules()
    Dim err As Short = 1
    Dim von = #12/24/2023 10:05:00 AM#
    ' The text contains a quote and a question mark. As a parameter value it must match exactly in
    ' the query below, so neither character may be taken as SQL or as a placeholder.
    _db.ExecuteSQL("INSERT INTO MontStrgTermine (Kurzbezeichnung, Beschreibung, TerminVon) VALUES (?, ?, ?)", _key, "O'Neill ?", von)
    Using rs As New clsConnRS With {.Database = _db}
      ' The error variable comes before the flag argument; the values after it fill the ? markers
      ' in order.
      rs.SQL("SELECT * FROM MontStrgTermine WHERE Kurzbezeichnung = ? AND Beschreibung = ? AND TerminVon = ?", "param", err, 0, _key, "O'Neill ?", von)
      Assert.Equal(0, err)
      Assert.Equal(1, rs.RecordCount)
      Assert.Equal(von, rs("TerminVon"))
      Assert.Equal("", rs.Field("TerminBis"))
      Assert.Equal(0, rs.Field("PictureIndex"))
      rs.Edit()
      ' Writing empty text must store NULL: the next query asks for "IS NULL" and expects the row.
      rs.Field("Beschreibung") = ""
      rs.Update()
      rs.SQL("SELECT TerminID FROM MontStrgTermine WHERE Kurzbezeichnung = ? AND Beschreibung IS NULL", "null", err, 0, _key)
      Assert.Equal(1, rs.RecordCount)
    End Using
  End Sub

  <Fact>
  Public Sub RolledBackTransactionLeavesNoRow()
    ' Insert inside a transaction and roll it back. The select afterwards must find no row and be
    ' at EOF straight away.
    _db.Begintrans()
    _db.ExecuteSQL("INSERT INTO MontStrgTermine (Kurzbezeichnung) VALUES ('" & _key & "')")
    _db.RollBack()
    Using rs As New clsConnRS With {.Database = _db}
      rs.SQL("SELECT TerminID FROM MontStrgTermine WHERE Kurzbezeichnung = '" & _key & "'", "tx", 0)
      Assert.Equal(0, rs.RecordCount)
      Assert.True(rs.EOF())
    End Using
  End Sub

  <Fact>
  Public Sub WrongPasswordFailsAndTheSameObjectOpensAfterwards()
    Dim err As Short
    Using db As New clsConnDB
      Dim falsch = Pfad(DBArten.SQLDBUnb)
      ' The path holds fields separated by "|". Keeping everything up to and including the last
      ' "|" and appending "falsch" replaces only the last field. The open must throw and also set
      ' a non-zero error code.
      Assert.ThrowsAny(Of Exception)(Sub() db.OpenDatabase(falsch.Substring(0, falsch.LastIndexOf("|") + 1) & "falsch", err))
      Assert.NotEqual(0S, err)
      ' The same clsConnDB instance must still open with the correct path after the failed
      ' attempt.
      db.OpenDatabase(falsch, err)
      Dim rs As New clsConnRS With {.Database = db}
      rs.SQL("SELECT TOP 1 TerminID FROM MontStrgTermine", "x", err)
      Assert.Equal(0, err)
    End Using
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Participant rows are deleted before the appointments they reference through fkTerminID. The
    ' connection is disposed only after both deletes.
    _db.ExecuteSQL("DELETE FROM MontStrgPers WHERE PersNr = ?", _key)
    _db.ExecuteSQL("DELETE FROM MontStrgTermine WHERE Kurzbezeichnung = ?", _key)
    _db.Dispose()
  End Sub
End Class
