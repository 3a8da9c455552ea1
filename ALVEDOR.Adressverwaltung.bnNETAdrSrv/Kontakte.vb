''' <summary>
''' A contact (phone, fax, mail, ...) of an address or of a contact person (table adrKontakte).
''' </summary>
Public Class Kontakt

    ''' <summary>
    ''' Several names share one value, and only the number is stored: Fax, Telefax and LFax all
    ''' write 1. After loading, the name ToString gives for such a value is not fixed to any one
    ''' alias.
    ''' </summary>
    Public Enum enuKontaktArt
        None = -1
        Telefon = 0
        LTelefon = 0
        Fax = 1
        Telefax = 1
        LFax = 1
        Mail = 2
        eMail = 2
        E_Mail = 2
        LEmail = 2
        Internet = 3
        LInternet = 3
        Mobil = 4
        LMobil = 4
        Info = 5
        LInfo = 5
        Sonstige = 5
    End Enum

    ''' <summary>
    ''' Geschäftlich and Dienstlich are one value, 1.
    ''' </summary>
    Public Enum enuKontaktArtTyp
        None = -1
        Privat = 0
        Geschäftlich = 1
        Dienstlich = 1
    End Enum

    ''' <summary>
    ''' -1 marks an unsaved contact; Speichern replaces it with the key returned by the write.
    ''' </summary>
    Public Property KontaktID As Integer = -1
    Public Property AdrNrGes As String = ""
    Public Property Name As String = ""
    Public Property Kontakt As String = ""
    Public Property Bemerkung As String = ""
    Public Property TelNrN As String = ""
    Public Property KontaktArt As enuKontaktArt = enuKontaktArt.None
    Public Property KontaktArtTyp As enuKontaktArtTyp = enuKontaktArtTyp.None
    Public Property AnsprechpartnerID As Integer = -1

End Class

''' <summary>
''' The contacts of an address (Find), or a list filled by the caller (NewKontakt).
''' </summary>
Public Class Kontakte
    Inherits clsAdrListe(Of Kontakt)

    ''' <summary>
    ''' Set only by Ansprechpartner.Kontakte. When present, Speichern overwrites each contact's
    ''' AdrNrGes and AnsprechpartnerID with that person's values.
    ''' </summary>
    Friend oAnsprechpartner As Ansprechpartner

    Public Sub New()
    End Sub

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        Me.oAdrSrv = oAdrSrv
    End Sub

    Public Sub NewKontakt(ByVal nIndex As Integer)
        Neu(nIndex)
    End Sub

    Public Sub Find(ByVal sAdrNrGes As String)
        Laden("SELECT * FROM adrKontakte WHERE AdrNrGes = ? ORDER BY KontaktID", sAdrNrGes)
    End Sub

    Friend Overrides Sub Uebernehmen(ByVal oNeu As Kontakt, ByVal oRS As clsConnRS)
        With oNeu
            .KontaktID = CInt(oRS.Field("KontaktID"))
            .AdrNrGes = CStr(oRS.Field("AdrNrGes"))
            ' The column KontaktName maps to Name.
            .Name = CStr(oRS.Field("KontaktName"))
            .Kontakt = CStr(oRS.Field("Kontakt"))
            .Bemerkung = CStr(oRS.Field("Bemerkung"))
            .TelNrN = CStr(oRS.Field("TelNrN"))
            ' CType does not check the range, so a stored 7 yields an unnamed enum value instead
            ' of an error.
            .KontaktArt = CType(CInt(oRS.Field("KontaktArt")), Kontakt.enuKontaktArt)
            .KontaktArtTyp = CType(CInt(oRS.Field("KontaktArtTyp")), Kontakt.enuKontaktArtTyp)
            .AnsprechpartnerID = CInt(oRS.Field("AnsprechpartnerID"))
        End With
    End Sub

    ''' <summary>
    ''' Index of the contact with this ID, -1 when it is not in the list.
    ''' </summary>
    Public Function IndexFromId(ByVal nKontaktId As Integer) As Integer
        ' FindIndex gives the first match. Unsaved contacts all have ID -1, so IndexFromId(-1)
        ' finds the first unsaved one.
        Return lItems.FindIndex(Function(k) k.KontaktID = nKontaktId)
    End Function

    ''' <summary>
    ''' Stores a new contact and appends it; gives its new ID.
    ''' </summary>
    Public Function Add(ByVal oKontakt As Kontakt) As Integer
        ' Reset so that even a loaded object is written as a new row and receives a fresh ID.
        oKontakt.KontaktID = -1
        Speichern(oKontakt)
        lItems.Add(oKontakt)
        Return oKontakt.KontaktID
    End Function

    Public Function Update(ByVal oKontakt As Kontakt) As Boolean
        Speichern(oKontakt)
        Dim nIndex As Integer = IndexFromId(oKontakt.KontaktID)
        ' A contact whose ID is not in the list is stored but not appended.
        If nIndex > -1 Then lItems(nIndex) = oKontakt
        Return True
    End Function

    Public Function Delete(ByVal nIndex As Integer) As Boolean
        oAdrSrv.Ausfuehren("DELETE FROM adrKontakte WHERE KontaktID = ?", lItems(nIndex).KontaktID)
        lItems.RemoveAt(nIndex)
        Return True
    End Function

    ''' <summary>
    ''' Gives the contact at nIndex to a contact person, with its kind of use and a new name.
    ''' </summary>
    Public Sub UpdateAnsprechpartner(ByVal nIndex As Integer, ByVal nAnsprechpartnerId As Integer, ByVal eKontaktArtTyp As Kontakt.enuKontaktArtTyp, ByVal sName As String)
        ' The entry is changed in place in the list before it is saved.
        With lItems(nIndex)
            .AnsprechpartnerID = nAnsprechpartnerId
            .KontaktArtTyp = eKontaktArtTyp
            .Name = sName
        End With
        ' When this list belongs to a contact person, Speichern replaces the AnsprechpartnerID set
        ' just above with that person's ID.
        Speichern(lItems(nIndex))
    End Sub

    Friend Sub Speichern(ByVal oKontakt As Kontakt)
        With oKontakt
            If oAnsprechpartner IsNot Nothing Then
                .AdrNrGes = oAnsprechpartner.AdrNrGes
                .AnsprechpartnerID = oAnsprechpartner.AnsprechpartnerID
            End If
            ' The write's result, converted to Integer, becomes KontaktID, so after the first save
            ' the object carries its database key; the enum values are stored as their numbers.
            .KontaktID = CInt(oAdrSrv.Schreiben("adrKontakte", "KontaktID", .KontaktID,
                "AdrNrGes", .AdrNrGes, "KontaktName", .Name, "Kontakt", .Kontakt, "Bemerkung", .Bemerkung,
                "TelNrN", .TelNrN, "KontaktArt", CInt(.KontaktArt), "KontaktArtTyp", CInt(.KontaktArtTyp),
                "AnsprechpartnerID", .AnsprechpartnerID))
        End With
    End Sub
End Class
