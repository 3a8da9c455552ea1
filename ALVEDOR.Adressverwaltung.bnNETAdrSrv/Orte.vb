''' <summary>
''' A place: country, postcode and town (table adrOrte).
''' </summary>
Public Class Ort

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

End Class

''' <summary>
''' The places of the database (Find), or the place of an address.
''' </summary>
Public Class Orte
    Inherits clsAdrListe(Of Ort)

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        Me.oAdrSrv = oAdrSrv
    End Sub

    Friend Overrides Sub Uebernehmen(ByVal oNeu As Ort, ByVal oRS As clsConnRS)
        With oNeu
            .OrtId = CInt(oRS.Field("OrtID"))
            .Land = CStr(oRS.Field("Land"))
            .PLZ = CStr(oRS.Field("PLZ"))
            .Ort = CStr(oRS.Field("Ort"))
            .Typ = CType(CInt(oRS.Field("OrtTyp")), Ort.enuTyp)
        End With
    End Sub

    ''' <summary>
    ''' The place with this ID, or one empty place (ID -1) when there is none.
    ''' </summary>
    Friend Sub FindId(ByVal nOrtId As Integer)
        If nOrtId < 0 OrElse Not Laden("SELECT * FROM adrOrte WHERE OrtID = {0}", nOrtId) Then Neu(0)
    End Sub

End Class
