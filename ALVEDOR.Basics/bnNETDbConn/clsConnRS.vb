Imports ALVEDOR.Basics.bnNetAdoWrapper

Namespace bnNETDbConn

  ''' <summary>
  ''' A named recordset on a clsConnDB; the work is done by the ADO wrapper's ConnRs. Field is an
  ''' ordinary property (get_Field/set_Field for C#); the default member gives the same column.
  ''' </summary>
  Public Class clsConnRS
    Implements IDisposable

    Private ReadOnly _rs As New ConnRs
    Private _database As clsConnDB

    Public Property Database As clsConnDB
      Get
        Return _database
      End Get
      Set(ByVal value As clsConnDB)
        _database = value
        _rs.Database = If(value Is Nothing, Nothing, value.Connection)
      End Set
    End Property

    Public Sub SQL(ByVal sqlCommand As String, ByVal recordsetName As String, ByRef errorCode As Short, Optional ByVal options As Integer = 0)
      errorCode = 0
      Try
        _rs.SQL(sqlCommand, recordsetName)
      Catch
        errorCode = -1
        Throw
      End Try
    End Sub

    Public Property Field(ByVal spaltenName As String) As Object
      Get
        Return _rs.Field(spaltenName)
      End Get
      Set(ByVal value As Object)
        _rs.Field(spaltenName) = value
      End Set
    End Property

    Default Public Property Item(ByVal spaltenName As String) As Object
      Get
        Return Field(spaltenName)
      End Get
      Set(ByVal value As Object)
        Field(spaltenName) = value
      End Set
    End Property

    Public ReadOnly Property RecordCount As Integer
      Get
        Return _rs.RecordCount
      End Get
    End Property

    Public Function EOF() As Boolean
      Return _rs.EOF()
    End Function

    Public Sub MoveNext(Optional ByVal anzahl As Integer = 1)
      _rs.MoveNext(anzahl)
    End Sub

    Public Sub MoveFirst()
      _rs.MoveFirst()
    End Sub

    Public Sub AddNew()
      _rs.AddNew()
    End Sub

    Public Sub Edit()
      _rs.Edit()
    End Sub

    Public Sub Update()
      _rs.Update()
    End Sub

    Public Sub Delete()
      _rs.Delete()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      _rs.Dispose()
    End Sub
  End Class
End Namespace
