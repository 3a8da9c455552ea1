' Gives callers a cursor-style handle on one named recordset kept by a Connection. SQL converts
' the query, asks the Connection to open it under a key, and remembers that key. Every other
' member then looks the recordset up again through Database by that key, so Database must be set
' and SQL called first. The default Field property turns nulls into empty strings or zeros by
' column type, while FieldNullable hands back the raw value, and Dispose removes the recordset
' from the Connection.
Imports ADODB
Imports System.Data
Public Class ConnRs
  Implements IDisposable

  ''' <summary>
  ''' Upper-cased key into the Connection's recordset dictionary, Nothing until SQL runs. Two
  ''' handles given the same key share one recordset, and disposing either one removes it.
  ''' </summary>
  Private _recordsetName As String
  Public Property Database As Connection

  Public ReadOnly Property FieldsCount As Short
    Get
      Return Database(_recordsetName).FeldCount
    End Get
  End Property

  Public ReadOnly Property RecordCount As Integer
    Get
      Return Database(_recordsetName).RecordCount
    End Get
  End Property

  Public Property BookMark As Object
    Get
      Return Database(_recordsetName).RBookMark
    End Get
    Set(ByVal Value As Object)
      Database(_recordsetName).RBookMark = Value
    End Set
  End Property

  ''' <summary>
  ''' Reads go through IntField, so a null in a text or date column reads as an empty string and a
  ''' null number reads as 0.
  ''' </summary>
  Default Public Property Field(ByVal spaltenName As String) As Object
    Get
      Return IntField(spaltenName)
    End Get
    Set(ByVal Value As Object)
      IntField(spaltenName) = Value
    End Set
  End Property

  Default Public Property Field(ByVal index As Integer) As Object
    Get
      Return IntField(CObj(index))
    End Get
    Set(ByVal Value As Object)
      IntField(CObj(index)) = Value
    End Set
  End Property
  ''' <summary>
  ''' Skips the null translation that Field applies and returns the column value as stored.
  ''' </summary>
  Public Property FieldNullable(ByVal spaltenName As String) As Object
    Get
      Return Database(_recordsetName).Feld(spaltenName)
    End Get
    Set(ByVal Value As Object)
      Database(_recordsetName).Feld(spaltenName) = Value
    End Set
  End Property

  Public Property FieldNullable(ByVal index As Integer) As Object
    Get
      Return Database(_recordsetName).Feld(index)
    End Get
    Set(ByVal Value As Object)
      Database(_recordsetName).Feld(index) = Value
    End Set
  End Property

  Public ReadOnly Property FieldName(ByVal index As Integer) As String
    Get
      Return Database(_recordsetName).FeldName(index)
    End Get
  End Property

  ''' <summary>
  ''' Takes a name or an index as Object so both Field overloads share one lookup. A null or empty
  ''' value is mapped by the column's ADO type: text and date types give an empty string, numeric,
  ''' boolean and binary types give 0, and any other type returns the value unchanged.
  ''' </summary>
  Private Property IntField(ByVal spaltenName As Object) As Object
    Get
      Try


        IntField = Database(_recordsetName).Feld(spaltenName)
        Select Case VarType(IntField)
          Case vbEmpty, vbNull
            ' The column's ADO data type is matched against ADO data type codes.
            Select Case Database(_recordsetName).FeldTyp(spaltenName)
              Case DataTypeEnum.adEmpty, DataTypeEnum.adDate, DataTypeEnum.adBSTR, DataTypeEnum.adChar, DataTypeEnum.adWChar, DataTypeEnum.adDBDate, DataTypeEnum.adDBTime, DataTypeEnum.adDBTimeStamp, DataTypeEnum.adLongVarChar, DataTypeEnum.adVarWChar, DataTypeEnum.adLongVarWChar
                Return String.Empty
              Case DataTypeEnum.adSmallInt, DataTypeEnum.adInteger, DataTypeEnum.adSingle, DataTypeEnum.adDouble, DataTypeEnum.adCurrency, DataTypeEnum.adBoolean, DataTypeEnum.adDecimal, DataTypeEnum.adTinyInt, DataTypeEnum.adUnsignedTinyInt, DataTypeEnum.adUnsignedSmallInt, DataTypeEnum.adUnsignedInt, DataTypeEnum.adBigInt, DataTypeEnum.adUnsignedBigInt, DataTypeEnum.adBinary, DataTypeEnum.adNumeric, DataTypeEnum.adLongVarBinary
                Return 0
              Case Else
                Return IntField
            End Select
          Case Else 'keine werte, die übersetzt werden sollen
            Return IntField
        End Select
      Catch
        ' A read with no current row yields Nothing rather than an error. Any other failure is
        ' raised again with the database and recordset names added to the message.
        If Database(_recordsetName).EOF Or Database(_recordsetName).BOF Then
          Return Nothing
        Else
          Err.Raise(Err.Number, "", "Fehler in Datenbank/Tabelle <" & Database.Name & "/" & _recordsetName & ">" & vbCrLf + vbCrLf + Err.Description)
          Return Nothing
        End If
      End Try
    End Get
    Set(ByVal Value As Object)
      Database(_recordsetName).Feld(spaltenName) = Value
    End Set
  End Property

  Public ReadOnly Property Name
    Get
      Return Database(_recordsetName).Name
    End Get

  End Property

  Function BOF() As Boolean
    Return Database(_recordsetName).BOF
  End Function

  Sub Delete()
    Database(_recordsetName).Delete()
  End Sub

  Sub Edit()
    Database(_recordsetName).Edit()
  End Sub

  Function EOF() As Boolean
    Return Database(_recordsetName).EOF
  End Function

  ''' <summary>
  ''' Opening under a key already in use first closes the earlier recordset with that key.
  ''' </summary>
  Sub SQL(ByVal sqlCommand As String, ByVal recordsetKey As String)
    sqlCommand = CommandAnalyzer.CheckSql(sqlCommand, Database.OpenType)
    Database.AddRecordset(recordsetKey, sqlCommand)
    ' Stored upper-cased to match the Connection's keys.
    _recordsetName = recordsetKey.ToUpper
  End Sub

  ''' <summary>
  ''' Checks EOF before each step, so MoveNext(3) with one row left moves once onto EOF and stops
  ''' without error. A count of 0 or less does nothing.
  ''' </summary>
  Sub MoveNext(Optional ByVal anzahl As Integer = 1)
    For i = 1 To anzahl
      If Database(_recordsetName).EOF Then Exit Sub
      Database(_recordsetName).Movenext()
    Next
  End Sub

  ''' <summary>
  ''' Works like MoveNext but stops at BOF.
  ''' </summary>
  Sub MovePrevious(Optional ByVal anzahl As Integer = 1)
    For i = 1 To anzahl
      If Database(_recordsetName).BOF Then Exit Sub
      Database(_recordsetName).Moveprevious()
    Next
  End Sub

  Sub AddNew()
    Database(_recordsetName).AddNew()
  End Sub

  Sub MoveFirst()
    Database(_recordsetName).MoveFirst()
  End Sub

  Sub MoveLast()
    Database(_recordsetName).MoveLast()
  End Sub

  Sub FindFirst(ByVal sql As String)
    Database(_recordsetName).FindFirst(sql)
  End Sub

  Sub Update()
    Database(_recordsetName).Update()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' A handle that never ran SQL has no key and removes nothing.
    If Not _recordsetName Is Nothing Then Database.DeleteRecordset(_recordsetName)
  End Sub

  Sub WriteXml(ByVal sPath As String)
    Database(_recordsetName).WriteXml(sPath)
  End Sub

  Sub WriteXmlSchema(ByVal sPath As String)
    Database(_recordsetName).WriteXmlSchema(sPath)
  End Sub

  Function GetXml() As String
    Return Database(_recordsetName).GetXml()
  End Function

  Function GetXmlSchema() As String
    Return Database(_recordsetName).GetXmlSchema()
  End Function

  Public Function Dataset() As DataSet
    Return Database(_recordsetName).Dataset()
  End Function
End Class
