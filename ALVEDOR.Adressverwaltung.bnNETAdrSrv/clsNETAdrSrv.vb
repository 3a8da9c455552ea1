''' <summary>
''' The address server: holds the connection to the address database (DBArten.Adressen) that the
''' collections created with it read and write.
''' </summary>
Public Class clsNETAdrSrv
    Implements IDisposable

    Private oDB As clsConnDB
    Private nRecordsetNr As Integer
    Friend bDemo As Boolean

    ''' <summary>
    ''' Opens the address database named in the AppPath folder's bnContrl.ini. With the demo flag
    ''' no new address is stored once the catalog holds five (Adressen.Speichern).
    ''' </summary>
    Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, Optional ByVal bEigeneGrundDaten As Boolean = False, Optional ByVal bDemo As Boolean = False)
        Dim sPfad As String
        Using oConnect As New DBConnect
            oConnect.Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
            sPfad = oConnect.GetDBPfad(DBArten.Adressen)
        End Using
        dbCloseDatabase()
        Me.bDemo = bDemo
        Dim nErr As Short
        oDB = New clsConnDB
        oDB.OpenDatabase(sPfad, nErr)
    End Sub

    Public Sub dbCloseDatabase()
        If oDB Is Nothing Then Return
        oDB.CloseDatabase()
        oDB = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dbCloseDatabase()
    End Sub

    ''' <summary>
    ''' Opens a recordset under a key of its own; each ? in the SQL takes the next value.
    ''' </summary>
    Friend Function Oeffnen(ByVal sSQL As String, ByVal ParamArray aWerte() As Object) As clsConnRS
        Dim oRS As New clsConnRS With {.Database = oDB}
        Dim nErr As Short
        oRS.SQL(sSQL, "AdrSrv" & Threading.Interlocked.Increment(nRecordsetNr).ToString, nErr, 0, aWerte)
        Return oRS
    End Function

    Friend Sub Ausfuehren(ByVal sSQL As String, ByVal ParamArray aWerte() As Object)
        oDB.ExecuteSQL(sSQL, aWerte)
    End Sub

    ''' <summary>
    ''' Writes one row of a table: the row whose key column holds oKey is edited, else a row is
    ''' added (the key column is then left to the database when oKey is a number); a negative
    ''' number always adds one, as the empty selection -1 is a row. The pairs are column name,
    ''' value. Gives the key of the row written.
    ''' </summary>
    Friend Function Schreiben(ByVal sTabelle As String, ByVal sKey As String, ByVal oKey As Object, ByVal ParamArray aPaare() As Object) As Object
        Using oRS = Oeffnen("SELECT * FROM " & sTabelle & " WHERE " & sKey & " = ?", oKey)
            If oRS.EOF OrElse (TypeOf oKey Is Integer AndAlso CInt(oKey) < 0) Then
                oRS.AddNew()
                If TypeOf oKey Is String Then oRS.Field(sKey) = oKey
            Else
                oRS.Edit()
            End If
            For i As Integer = 0 To aPaare.Length - 2 Step 2
                oRS.Field(CStr(aPaare(i))) = If(aPaare(i + 1), DBNull.Value)
            Next
            oRS.Update()
            Return oRS.Field(sKey)
        End Using
    End Function

End Class

''' <summary>
''' The collections of the server: entities in list order, read through one address server.
''' </summary>
Public MustInherit Class clsAdrListe(Of T As New)
    Friend oAdrSrv As clsNETAdrSrv
    Friend lItems As New List(Of T)

    Default Public Property Item(ByVal nIndex As Integer) As T
        Get
            Return lItems(nIndex)
        End Get
        Set(ByVal value As T)
            lItems(nIndex) = value
        End Set
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return lItems.Count
        End Get
    End Property

    ''' <summary>
    ''' Reads the rows of the SQL into the list, replacing what it held; False when none.
    ''' </summary>
    Friend Function Laden(ByVal sSQL As String, ByVal ParamArray aWerte() As Object) As Boolean
        lItems.Clear()
        Using oRS = oAdrSrv.Oeffnen(sSQL, aWerte)
            Do Until oRS.EOF
                Dim oNeu As New T
                Uebernehmen(oNeu, oRS)
                lItems.Add(oNeu)
                oRS.MoveNext()
            Loop
        End Using
        Return lItems.Count > 0
    End Function

    Friend MustOverride Sub Uebernehmen(ByVal oNeu As T, ByVal oRS As clsConnRS)

    ''' <summary>
    ''' Makes sure an entry stands at nIndex, adding new ones up to it.
    ''' </summary>
    Friend Sub Neu(ByVal nIndex As Integer)
        Do While lItems.Count <= nIndex
            lItems.Add(New T)
        Loop
    End Sub
End Class

''' <summary>
''' The typed DataSet of the address tables, as far as the address management names it: its
''' names are imported only.
''' </summary>
Public Class dsAdressen
    Inherits Data.DataSet

    Public Class tblAdresseKontaktRow
        Inherits Data.DataRow

        Friend Sub New(ByVal oBuilder As Data.DataRowBuilder)
            MyBase.New(oBuilder)
        End Sub
    End Class
End Class
