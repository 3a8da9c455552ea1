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

    ''' <summary>
    ''' New SQL with values: each ? in the text takes the next value as a parameter. The wrapper's
    ''' rewrites of Access SQL are for given SQL and are left out.
    ''' </summary>
    Public Sub ExecuteSQL(ByVal sqlCommand As String, ByVal ParamArray werte() As Object)
      NewCommand(sqlCommand, werte).Execute()
    End Sub

    ''' <summary>
    ''' An ADO Command with the values as its parameters, on the wrapper's ADO connection (so inside
    ''' its transaction). The wrapper keeps that connection private and opens SQL text only.
    ''' </summary>
    Friend Function NewCommand(ByVal sqlCommand As String, ByVal werte() As Object) As ADODB.Command
      Dim adoConnection = GetType(Connection).GetField("_dbCon", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Connection)
      Dim command As New ADODB.Command With {.ActiveConnection = adoConnection, .CommandText = sqlCommand}
      For Each wert In werte
        command.Parameters.Append(command.CreateParameter(, ADODB.DataTypeEnum.adVariant, , , wert))
      Next
      Return command
    End Function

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
