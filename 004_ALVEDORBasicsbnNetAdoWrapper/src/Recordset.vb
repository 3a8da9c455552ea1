' Wraps an ADODB recordset with navigation, field access by name or index, editing and XML or
' DataSet export. OpenRecordset swaps in a fresh client-side recordset and stores its key in upper
' case, and that name labels the table in every export. Values written through Feld are converted
' by their variant type before assignment. CloseRecordset sets the inner recordset to Nothing, and
' MoveFirst is the only member that checks for that.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Friend Class Recordset
	
	Private _mvarRecordset As ADODB.Recordset
	
	Private _psName As String
	
	Public Sub New()
		' Creates an unopened recordset so the field is not Nothing before OpenRecordset runs.
		_mvarRecordset = New ADODB.RecordsetClass
	End Sub
	
	Friend Property RBookMark() As Object
		Get
			RBookMark = _mvarRecordset.Bookmark
		End Get
		Set(ByVal Value As Object)
			_mvarRecordset.Bookmark = Value
		End Set
	End Property
	
	Friend ReadOnly Property FeldName(ByVal i As Integer) As String
		Get
			FeldName = _mvarRecordset.Fields.Item(i).Name
		End Get
	End Property
	
	Friend ReadOnly Property FeldTyp(ByVal spaltenName As Object) As ADODB.DataTypeEnum
		Get
			FeldTyp = _mvarRecordset.Fields.Item(spaltenName).Type
		End Get
	End Property
	
	Friend ReadOnly Property FeldCount() As Short
		Get
			FeldCount = _mvarRecordset.Fields.Count
		End Get
	End Property
	
	Friend ReadOnly Property Name() As String
		Get
			Name = _psName
		End Get
	End Property
	
	''' <summary>
	''' Moves to the last record before reading RecordCount, then restores the cursor. It returns to
	''' the saved bookmark, or moves past the end if the cursor was at EOF. If reading Bookmark
	''' fails, as at EOF, On Error Resume Next leaves rs_Bookmark as Nothing and the EOF branch
	''' applies.
	''' </summary>
	Friend ReadOnly Property RecordCount() As Integer
		Get
			On Error Resume Next

			Dim rs_Bookmark As Object

			With _mvarRecordset
				' Both flags are set only when the recordset is empty, so 0 is returned without
				' moving.
				If .BOF And .EOF Then
					Return 0
				End If

				Dim atEOF As Boolean = .EOF

				rs_Bookmark = .Bookmark

				.MoveLast()

				If Not IsNothing(rs_Bookmark) Then
					.Bookmark = rs_Bookmark
				ElseIf atEOF Then
					.MoveNext()
				End If

				Return .RecordCount
			End With
		End Get
	End Property
	
	Friend Property Feld(ByVal spaltenName As Object) As Object
		Get
			
			Dim returnValue As Object = Nothing
			
			Try
				returnValue = _mvarRecordset.Fields.Item(spaltenName).Value
			Catch 
				' Any read failure is raised again as error 17005 with the original description.
				Err.Raise(17005, "sqlKernel.sqlRecordset", Err.Description)
			End Try
			
			Return returnValue
		End Get
		Set(ByVal Value As Object)
			
			Try
				
				' Empty, Null and empty strings are stored as DBNull, so "" becomes DBNull while
				' "abc" stays "abc". Numeric, date and boolean values are converted to their own
				' type. Currency, Error, Variant and DataObject leave the field unchanged.
				Select Case VarType(Value)
					
					Case VariantType.Empty
						_mvarRecordset.Fields.Item(spaltenName).Value = DBNull.Value
						
					Case VariantType.Null
						_mvarRecordset.Fields.Item(spaltenName).Value = DBNull.Value
						
					Case VariantType.Short
						_mvarRecordset.Fields.Item(spaltenName).Value = CType(Value, Short)
						
					Case VariantType.Integer
						_mvarRecordset.Fields.Item(spaltenName).Value = CType(Value, Integer)
						
					Case VariantType.Single
						_mvarRecordset.Fields.Item(spaltenName).Value = CType(Value, Single)
						
					Case VariantType.Double
						_mvarRecordset.Fields.Item(spaltenName).Value = CType(Value, Double)
						
					Case VariantType.Decimal
						_mvarRecordset.Fields.Item(spaltenName).Value = CType(Value, Decimal)
						
					Case VariantType.Date
						_mvarRecordset.Fields.Item(spaltenName).Value = CType(Value, Date)
						
					Case VariantType.String
						If String.IsNullOrEmpty(Value) Then
							_mvarRecordset.Fields.Item(spaltenName).Value = DBNull.Value
						Else
							_mvarRecordset.Fields.Item(spaltenName).Value = Value.ToString
						End If
						
					Case VariantType.Boolean
						_mvarRecordset.Fields.Item(spaltenName).Value = CType(Value, Boolean)
						
					Case VariantType.Object, 8209, VariantType.Long, VariantType.Byte, VariantType.Char
						_mvarRecordset.Fields.Item(spaltenName).Value = Value
						
					Case VariantType.Currency
						
					Case VariantType.Error
						
					Case VariantType.Variant
						
					Case VariantType.DataObject
						
				End Select
				
			Catch ex As Exception
				' Wraps any assignment failure with the column name and keeps the original
				' exception as the inner one.
				Throw New Exception("Fehler beim Zugriff auf Feld: '" & spaltenName & "'" & vbNewLine & ex.Message, ex)
				
			End Try
		End Set
	End Property
	
	Friend ReadOnly Property EOF() As Boolean
		Get
			EOF = _mvarRecordset.EOF
		End Get
	End Property
	
	Friend ReadOnly Property BOF() As Boolean
		Get
			BOF = _mvarRecordset.BOF
		End Get
	End Property
	
	''' <summary>
	''' Each call replaces the current recordset with a new client-side one. The key is stored
	''' upper-cased, so "kunden" becomes "KUNDEN", the table name used by the exports.
	''' </summary>
	Public Sub OpenRecordset(ByVal key As String, ByVal sql As String, ByVal cursorType As ADODB.CursorTypeEnum, ByRef [con] As ADODB.Connection, ByVal lockType As ADODB.LockTypeEnum, ByRef errorCode As Short, ByVal openType As Connection.EnumOpenType)
		_mvarRecordset = New ADODB.RecordsetClass
		_mvarRecordset.CursorLocation = ADODB.CursorLocationEnum.adUseClient
		_mvarRecordset.Open(sql, con, cursorType, lockType, -1)
		_psName = key.ToUpper
	End Sub
	
	''' <summary>
	''' Closes only an open recordset, then releases it. Errors are ignored, so a second call just
	''' sets Nothing again.
	''' </summary>
	Public Sub CloseRecordset()
		On Error Resume Next
		If _mvarRecordset.State <> ADODB.ObjectStateEnum.adStateClosed Then
			_mvarRecordset.Close()
		End If
		_mvarRecordset = Nothing
	End Sub
	
	Public Sub MoveFirst()
		If Not _mvarRecordset Is Nothing Then
			' Skipped on an empty recordset, where ADO's MoveFirst would raise.
			If Not (_mvarRecordset.EOF And _mvarRecordset.BOF) Then
				_mvarRecordset.MoveFirst()
			End If
		End If
	End Sub
	
	Public Sub MoveLast()
		On Error Resume Next
		_mvarRecordset.MoveLast()
	End Sub
	
	Public Sub Movenext()
		' No error suppression here, so moving past EOF raises to the caller.
		_mvarRecordset.MoveNext()
	End Sub
	
	Public Sub Moveprevious()
		On Error Resume Next
		_mvarRecordset.MovePrevious()
	End Sub
	
	''' <summary>
	''' Searches from the first record with the given criteria; when nothing matches, the cursor
	''' ends at EOF. Errors are ignored.
	''' </summary>
	Public Sub FindFirst(ByVal sql As String)
		On Error Resume Next
		With _mvarRecordset
			.MoveFirst()
			.Find(CriteriaString:=sql)
		End With
	End Sub
	
	Public Sub Edit()
		On Error Resume Next
		' Does not start an edit mode; it reloads the current row's values from the data source
		' and ignores errors.
		_mvarRecordset.Resync(ADODB.AffectEnum.adAffectCurrent, ADODB.ResyncEnum.adResyncAllValues)
	End Sub
	
	Public Sub Update()
		_mvarRecordset.Update()
	End Sub
	
	Public Sub AddNew()
		_mvarRecordset.AddNew()
	End Sub
	
	Public Sub Delete()
		_mvarRecordset.Delete()
	End Sub
	
	Public Sub WriteXml(ByVal sPath As String)
		
		Dim dataAdapter As New OleDbDataAdapter
		
		Dim ds As New DataSet
		' Filling from a Clone leaves this recordset's cursor position untouched; the table is
		' named after _psName.
		dataAdapter.Fill(ds, _mvarRecordset.Clone(), _psName)
		ds.WriteXml(sPath)
	End Sub
	
	Public Sub WriteXmlSchema(ByVal sPath As String)
		
		Dim dataAdapter As New OleDbDataAdapter
		
		Dim ds As New DataSet
		dataAdapter.Fill(ds, _mvarRecordset.Clone(), _psName)
		ds.WriteXmlSchema(sPath)
		
	End Sub
	
	Public Function GetXml() As String
		Dim dataAdapter As New OleDbDataAdapter
		Dim ds As New DataSet
		
		dataAdapter.Fill(ds, _mvarRecordset.Clone(), _psName)
		Return ds.GetXml()
	End Function
	
	Public Function GetXmlSchema() As String
		Dim dataAdapter As New OleDbDataAdapter
		Dim ds As New DataSet
		
		dataAdapter.Fill(ds, _mvarRecordset.Clone(), _psName)
		Return ds.GetXmlSchema()
	End Function
	
	Public Function Dataset() As DataSet
		Dim dataAdapter As New OleDbDataAdapter
		
		Dim ds As New DataSet
		dataAdapter.Fill(ds, _mvarRecordset.Clone(), _psName)
		Return ds
	End Function
End Class
