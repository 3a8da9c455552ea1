Imports ALVEDOR.Basics.bnNetAdoWrapper

Namespace bnNETDbConn

  ''' <summary>
  ''' A database opened from a path of DBConnect.GetDBPfad; the work is done by the ADO wrapper's
  ''' Connection. A failure sets the error code and is thrown on to the caller.
  ''' </summary>
  Public Class clsConnDB
    Implements IDisposable

    Friend ReadOnly Connection As New Connection

    Public Sub OpenDatabase(ByVal dbPath As String, ByRef errorCode As Short, Optional ByRef nurLesen As Boolean = False, Optional ByRef user As String = "", Optional ByRef password As String = "")
      errorCode = 0
      Try
        Connection.OpenDatabase(dbPath, password)
      Catch
        errorCode = -1
        Throw
      End Try
    End Sub

    Public Sub CloseDatabase()
      Connection.CloseDatabase()
    End Sub

    Public Sub ExecuteSQL(ByVal sqlCommand As String)
      Connection.ExecuteSql(sqlCommand)
    End Sub

    Public Sub Begintrans()
      Connection.Begintrans()
    End Sub

    Public Sub CommitTrans()
      Connection.CommitTrans()
    End Sub

    Public Sub RollBack()
      Connection.RollBack()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      Connection.Dispose()
    End Sub
  End Class
End Namespace
