Imports ADODB
Imports ALVEDOR.Basics.bnNetAdoWrapper

Namespace bnNETDbConn

  ''' <summary>
  ''' A named recordset on a clsConnDB; the work is done by the ADO wrapper's ConnRs, or for SQL with
  ''' values by an ADO recordset that the members treat as the wrapper treats its own. Field is an
  ''' ordinary property (get_Field/set_Field for C#); the default member gives the same column.
  ''' </summary>
  Public Class clsConnRS
    Implements IDisposable

    ' The wrapper's ADO types for which a NULL reads as "" or as 0.
    Private Shared ReadOnly _textTypes As DataTypeEnum() = {DataTypeEnum.adEmpty, DataTypeEnum.adDate, DataTypeEnum.adBSTR, DataTypeEnum.adChar, DataTypeEnum.adWChar, DataTypeEnum.adDBDate, DataTypeEnum.adDBTime, DataTypeEnum.adDBTimeStamp, DataTypeEnum.adLongVarChar, DataTypeEnum.adVarWChar, DataTypeEnum.adLongVarWChar}
    Private Shared ReadOnly _zeroTypes As DataTypeEnum() = {DataTypeEnum.adSmallInt, DataTypeEnum.adInteger, DataTypeEnum.adSingle, DataTypeEnum.adDouble, DataTypeEnum.adCurrency, DataTypeEnum.adBoolean, DataTypeEnum.adDecimal, DataTypeEnum.adTinyInt, DataTypeEnum.adUnsignedTinyInt, DataTypeEnum.adUnsignedSmallInt, DataTypeEnum.adUnsignedInt, DataTypeEnum.adBigInt, DataTypeEnum.adUnsignedBigInt, DataTypeEnum.adBinary, DataTypeEnum.adNumeric, DataTypeEnum.adLongVarBinary}

    Private ReadOnly _rs As New ConnRs
    Private _ado As Recordset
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
        _ado = Nothing
        _rs.SQL(sqlCommand, recordsetName)
      Catch
        errorCode = -1
        Throw
      End Try
    End Sub

    ''' <summary>
    ''' New SQL with values: each ? in the text takes the next value as a parameter (the wrapper's
    ''' rewrites of Access SQL are left out). With options the call differs from the one above
    ''' also for a single number.
    ''' </summary>
    Public Sub SQL(ByVal sqlCommand As String, ByVal recordsetName As String, ByRef errorCode As Short, ByVal options As Integer, ByVal ParamArray werte() As Object)
      errorCode = 0
      Try
        _ado = New Recordset With {.CursorLocation = CursorLocationEnum.adUseClient}
        _ado.Open(_database.NewCommand(sqlCommand, werte), Nothing, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
      Catch
        errorCode = -1
        Throw
      End Try
    End Sub

    Public Property Field(ByVal spaltenName As String) As Object
      Get
        If _ado Is Nothing Then Return _rs.Field(spaltenName)
        If _ado.EOF Or _ado.BOF Then Return Nothing
        Dim feld = _ado.Fields(spaltenName)
        If Not IsDBNull(feld.Value) Then Return feld.Value
        If _textTypes.Contains(feld.Type) Then Return String.Empty
        Return If(_zeroTypes.Contains(feld.Type), 0, feld.Value)
      End Get
      Set(ByVal value As Object)
        If _ado Is Nothing Then
          _rs.Field(spaltenName) = value
        Else
          _ado.Fields(spaltenName).Value = If("".Equals(value), DBNull.Value, value)
        End If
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
        Return If(_ado Is Nothing, _rs.RecordCount, _ado.RecordCount)
      End Get
    End Property

    Public Function EOF() As Boolean
      Return If(_ado Is Nothing, _rs.EOF(), _ado.EOF)
    End Function

    Public Sub MoveNext(Optional ByVal anzahl As Integer = 1)
      If _ado Is Nothing Then
        _rs.MoveNext(anzahl)
        Return
      End If
      For i = 1 To anzahl
        If _ado.EOF Then Exit Sub
        _ado.MoveNext()
      Next
    End Sub

    Public Sub MoveFirst()
      If _ado Is Nothing Then
        _rs.MoveFirst()
      ElseIf Not (_ado.EOF And _ado.BOF) Then
        _ado.MoveFirst()
      End If
    End Sub

    Public Sub AddNew()
      If _ado Is Nothing Then _rs.AddNew() Else _ado.AddNew()
    End Sub

    Public Sub Edit()
      If _ado Is Nothing Then
        _rs.Edit()
        Return
      End If
      Try
        _ado.Resync(AffectEnum.adAffectCurrent, ResyncEnum.adResyncAllValues)
      Catch
      End Try
    End Sub

    Public Sub Update()
      If _ado Is Nothing Then _rs.Update() Else _ado.Update()
    End Sub

    Public Sub Delete()
      If _ado Is Nothing Then _rs.Delete() Else _ado.Delete()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      If _ado IsNot Nothing Then _ado.Close()
      _rs.Dispose()
    End Sub
  End Class
End Namespace
