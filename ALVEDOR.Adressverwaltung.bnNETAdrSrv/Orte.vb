''' <summary>
''' A place: country, postcode and town (table adrOrte).
''' </summary>
Public Class Ort
    Inherits clsStamm

    Public Enum enuTyp
        Strasse = 0
        Standard = 0
        Standardadresse = 0
        Postfach = 1
        CheckPostFach = 1
    End Enum

    Public Property OrtId As Integer = -1
    Public Property Land As String = ""
    Public Property PLZ As String = ""
    Public Property Ort As String = ""
    Public Property Typ As enuTyp = enuTyp.Standard

    Friend Overrides Property Id As Integer
        Get
            Return OrtId
        End Get
        Set(ByVal value As Integer)
            OrtId = value
        End Set
    End Property

    ''' <summary>
    ''' PLZN holds the digits of the postcode for the numeric postcode search.
    ''' </summary>
    Friend Overrides Function Spalten() As Object()
        Return New Object() {"Land", Land, "PLZ", PLZ, "PLZN", New String(Array.FindAll(PLZ.ToCharArray, AddressOf Char.IsDigit)),
            "Ort", Ort, "OrtTyp", CInt(Typ)}
    End Function

    Friend Overrides Sub Uebernehmen(ByVal oRS As clsConnRS)
        OrtId = CInt(oRS.Field("OrtID"))
        Land = CStr(oRS.Field("Land"))
        PLZ = CStr(oRS.Field("PLZ"))
        Ort = CStr(oRS.Field("Ort"))
        Typ = CType(CInt(oRS.Field("OrtTyp")), enuTyp)
    End Sub
End Class

Public Class Orte
    Inherits clsStammListe(Of Ort)

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        MyBase.New(oAdrSrv, "adrOrte", "OrtID")
    End Sub

    Public Function Find() As Boolean
        Suchen("1 = 1")
        Return True
    End Function

    ''' <summary>
    ''' The places of this kind whose postcode starts with the text, in the country when one is given.
    ''' </summary>
    Public Function Find(ByVal sPLZ As String, ByVal sLand As String, ByVal nTyp As Ort.enuTyp) As Boolean
        Return Suchen("PLZ LIKE ? AND (? = '' OR Land = ?) AND OrtTyp = ?", sPLZ & "%", sLand, sLand, nTyp)
    End Function

    Public Function Exists(ByVal sLand As String, ByVal sPLZ As String, ByVal sOrt As String, ByVal nTyp As Ort.enuTyp, ByVal eSearchType As enuSearchType) As Integer
        Return ErsteId("Land = ? AND PLZ = ? AND Ort = ? AND OrtTyp = ?", sLand, sPLZ, sOrt, nTyp)
    End Function

    Public Function AddressCount(ByVal nOrtId As Integer) As Integer
        Return Anzahl("Ort", nOrtId) + Anzahl("OrtPstf", nOrtId)
    End Function

    ''' <summary>
    ''' The country's name for its code (the code itself when it names no country).
    ''' </summary>
    Public Function GetLaenderBezeichnung(ByVal sLand As String) As String
        Try
            Return New Globalization.RegionInfo(sLand).NativeName
        Catch ex As ArgumentException
            Return sLand
        End Try
    End Function

    Public Sub NewOrt()
        NeuerEintrag()
    End Sub
End Class
