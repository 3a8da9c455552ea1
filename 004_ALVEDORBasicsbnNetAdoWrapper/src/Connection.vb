' Holds one ADO connection and the named recordsets that ConnRs handles open on it. The SQL:=
' prefix on the path decides whether it opens SQL Server through SQLOLEDB or an Access file
' through Jet. Recordsets live in a dictionary keyed by upper-cased name and guarded by SyncLock,
' and adding under an existing key closes the old one. OpenType, set by OpenDatabase, also decides
' whether CommandAnalyzer rewrites SQL before ExecuteSql or before a recordset opens.
' CloseDatabase closes all recordsets before the connection.
Imports ADODB

Public Class Connection
  Implements IDisposable

  Public Enum EnumOpenType
    OpenAccess = 1
    OpenSql
  End Enum

  Private _password As String
  Private _dbCon As ADODB.Connection

  Private ReadOnly _recordsets As New Generic.Dictionary(Of String, Recordset)

  ''' <summary>
  ''' True only after an open succeeded; OpenDatabase and CloseDatabase read it to decide whether to
  ''' reuse or close the connection.
  ''' </summary>
  Private _pFlDbOpened As Boolean
  Public Property OpenType As EnumOpenType

  Public Sub New()
  End Sub

  Public Sub New(ByVal databaseName As String, ByRef errorCode As Integer)
    OpenType = EnumOpenType.OpenAccess
    ' OpenDatabase resets OpenType from the path, so the Access default only stands when the name
    ' is empty.
    If databaseName <> "" Then OpenDatabase(databaseName)
  End Sub

  ''' <summary>
  ''' Transaction calls go straight to the ADO connection, which is Nothing until OpenDatabase
  ''' succeeds.
  ''' </summary>
  Public Sub Begintrans()
    _dbCon.BeginTrans()
  End Sub
  Public Sub CommitTrans()
    _dbCon.CommitTrans()
  End Sub


  Public ReadOnly Property Name As String
    Get
      ' For a SQL connection this is the catalog given as the path's third field.
      Return _dbCon.Properties("Initial Catalog").Value
    End Get
  End Property

  Public ReadOnly Property SqlOpend As Boolean
    Get
      Return OpenType = EnumOpenType.OpenSql
    End Get
  End Property

  Default Friend ReadOnly Property Recordset(ByVal key As String) As Recordset
    Get
      ' Keys are matched without regard to case by upper-casing them; an unknown key throws
      ' ArgumentException.
      key = key.ToUpper
      SyncLock _recordsets
        If Not _recordsets.ContainsKey(key) Then

          Throw New ArgumentException("Argument Key is not valid (KE" & key & ")")
        End If

        Return _recordsets.Item(key)
      End SyncLock
    End Get
  End Property

  Public Sub RollBack()
    _dbCon.RollbackTrans()
  End Sub

  ''' <summary>
  ''' The parameter is ByRef, so the caller's string is replaced with the converted text.
  ''' </summary>
  Public Sub ExecuteSql(ByRef sqlCommand As String)
    sqlCommand = CommandAnalyzer.CheckSql(sqlCommand, OpenType)
    _dbCon.Execute(sqlCommand)
  End Sub

  Public Sub OpenDatabase(ByVal dbPath As String, Optional ByRef password As String = "")
    Dim myErr As Exception
    Dim tmpSerr As String
    Dim passwordSetted As Boolean
    Dim pwTryed As Short

    On Error Resume Next
    ' A trailing # on the path is dropped before anything else.
    If Microsoft.VisualBasic.Right(dbPath, 1) = "#" Then
      dbPath = Mid(dbPath, 1, Len(dbPath) - 1)
    End If
    _password = password
    Dim wasAccess As Boolean = (OpenType = EnumOpenType.OpenAccess)
    If UCase(Microsoft.VisualBasic.Left(dbPath, 5)) = "SQL:=" Then
      OpenType = EnumOpenType.OpenSql '
    Else
      OpenType = EnumOpenType.OpenAccess '
    End If
    ' An open Access connection, or any open connection when the new path is Access, is closed
    ' so the new path replaces it. An open SQL connection is kept for a SQL path and the call
    ' returns below.
    If _pFlDbOpened And (OpenType = EnumOpenType.OpenAccess Or wasAccess) Then
      _dbCon.Close()
      _pFlDbOpened = False
    End If
    ' Loops until the open succeeds or an error is raised. Each pass creates a fresh ADO
    ' connection object unless one is already open.
    While 1 = 1
      If Not _pFlDbOpened Then
        _dbCon = New ADODB.ConnectionClass With {
          .CommandTimeout = 0
        }
      End If
      Select Case OpenType
        Case EnumOpenType.OpenSql
          If _pFlDbOpened Then Return 'bereits geöffnet -> raus aus der routine

          ' The path layout is SQL:=|server|catalog|cursor|user|password, as in
          ' SQL:=|srv|db|S|sa|pw; field 0 holds only the prefix.
          Dim parts() = Split(dbPath, "|")
          If UBound(parts) < 2 Then
            Throw New ArgumentException(String.Format("Ungültiger Sql-Datenbank-Pfad: {0}", dbPath), "dbPath")
          End If


          With _dbCon
            .Provider = "SQLOLEDB.1"
            .Properties("Data Source").Value = parts(1)
            .Properties("Initial Catalog").Value = parts(2)
            .Properties("User ID").Value = parts(4)
            ' The cursor flag in field 3 is read when all six fields are given; otherwise the
            ' cursor is client-side.
            If UBound(parts) >= 5 Then
              Select Case parts(3)
                Case "C"
                  .CursorLocation = CursorLocationEnum.adUseClient
                Case "S"
                  .CursorLocation = CursorLocationEnum.adUseServer
                Case Else
                  .CursorLocation = CursorLocationEnum.adUseClient
              End Select
            Else
              .CursorLocation = CursorLocationEnum.adUseClient 'vbMsCompatible wenn aufzählungsproblem
            End If
            .Properties("Password").Value = parts(5)
            .Open()
          End With

        Case EnumOpenType.OpenAccess
          With _dbCon
            .Provider = "Microsoft.Jet.OLEDB.4.0"
            .ConnectionString = dbPath
            If _password <> "" Then
              _dbCon.Properties("Jet OLEDB:Database Password").Value = _password
            End If
            .Open()
          End With
      End Select
      ' On Error Resume Next collects any error, and it is examined once per pass of the loop; 0
      ' means the open succeeded.
      Select Case Err.Number
        Case -2147217843 'wrong password
          'Password not set (ever) -> try password
          If pwTryed = 0 Then
            passwordSetted = True
          End If

          If passwordSetted Then
            ' The first login failure starts a sequence of up to three built-in passwords, one per
            ' pass. The Access branch applies _password on the next pass, and a failure after the
            ' third ends with error 3031.
            Select Case pwTryed
              Case 0 : _password = "<DB_PASSWORD_1>"
              Case 1 : _password = "<DB_PASSWORD_2>"
              Case 2 : _password = "<DB_PASSWORD_3>"
              Case Else
                Err.Number = 3031
                GoTo my_Raise
            End Select
            pwTryed += 1
            Err.Clear()
          Else
            GoTo my_Raise
          End If
        Case 0
          Exit While
        Case Else
          GoTo my_Raise
      End Select
    End While
    _pFlDbOpened = True
    Exit Sub

my_Raise:

    ' Wraps the pending error in a new exception whose message adds the open type and the path.
    myErr = Err.GetException()
    tmpSerr = myErr.Message
    tmpSerr += vbCrLf
    tmpSerr &= OpenType.ToString & vbCrLf
    tmpSerr &= dbPath & vbCrLf
    Dim myEx As New Exception(tmpSerr, myErr)
    ' Error trapping is turned off before the Throw so the exception leaves the method.
    On Error GoTo 0
    Throw myEx
  End Sub

  Public Sub CloseDatabase()
    ' Errors while closing are ignored; the call does nothing unless a connection was opened.
    On Error Resume Next
    If _pFlDbOpened Then
      DeleteAllRecordsets()
      If Not _dbCon Is Nothing Then
        _dbCon.Close()
      End If
      _dbCon = Nothing
      _pFlDbOpened = False
    End If
  End Sub

  Friend Sub AddRecordset(ByVal key As String, ByVal sqlCommand As String)
    key = key.ToUpper
    If _recordsets.ContainsKey(key) Then DeleteRecordset(key)
    Dim myRs As New Recordset
    ' Opens with a dynamic cursor and optimistic locking, and passes OpenType on to the recordset.
    myRs.OpenRecordset(key, sqlCommand, ADODB.CursorTypeEnum.adOpenDynamic, _dbCon, ADODB.LockTypeEnum.adLockOptimistic, 0, OpenType)
    SyncLock _recordsets
      _recordsets.Add(key.ToUpper, myRs)
    End SyncLock
  End Sub
  Public Sub DeleteRecordset(ByVal key As String)
    key = key.ToUpper
    SyncLock _recordsets
      If _recordsets.ContainsKey(key) Then
        _recordsets(key).CloseRecordset()
        _recordsets.Remove(key)
      End If
    End SyncLock
  End Sub

  Private Sub DeleteAllRecordsets()
    SyncLock _recordsets
      ' Every recordset is closed before the dictionary is cleared, so none stays open on a
      ' connection about to close.
      For Each myRs In _recordsets.Values
        myRs.CloseRecordset()
      Next
      _recordsets.Clear()
    End SyncLock
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    CloseDatabase()
  End Sub
End Class
