''' <summary>
''' An address (table adrAdressen). Its place, contacts and the other lists are read from the
''' database when first asked for; a list set to Nothing is read again.
''' </summary>
Public Class Adresse

    ''' <summary>
    ''' Stored as its integer in the FibuStatus column: Uebernehmen casts the integer to this type,
    ''' and Spalten writes CInt back.
    ''' </summary>
    Public Enum enuFibuStatus
        angelegt = 0
        Demo = 1
        Fibu = 2
        NichtFibu = 3
        DebitorKreditor = 4
    End Enum

    ''' <summary>
    ''' Set by Adressen before Uebernehmen or saving. Every lazily created list gets this server, so
    ''' an address without it cannot load its related data.
    ''' </summary>
    Friend oAdrSrv As clsNETAdrSrv
    ''' <summary>
    ''' Stays -1 until a row is read, so a new address looks up place ID -1. Its Ort list comes from
    ''' FindId(-1).
    ''' </summary>
    Friend nOrtId As Integer = -1
    Friend nOrtPstfId As Integer = -1
    ''' <summary>
    ''' The IDs from columns Kontakt1 to Kontakt3, with -1 meaning none. An ID below -1 names a
    ''' contact not yet stored; Adressen.Speichern swaps it for the new database ID through
    ''' HauptKontaktSetzen.
    ''' </summary>
    Friend aHauptKontaktId() As Integer = {-1, -1, -1}
    ''' <summary>
    ''' Cache of the three main contacts, index matching aHauptKontaktId. Uebernehmen and
    ''' HauptKontaktSetzen reset an entry to Nothing so HauptKontakt rebuilds it.
    ''' </summary>
    Private aHauptKontakt(2) As Kontakte
    Private oOrt, oOrtPstf As Orte
    Private oAnrede As Anreden
    Private oBriefanrede As BriefAnreden
    Private oBank As Banken
    Private oSelekt1, oSelekt2 As Selekts
    ''' <summary>
    ''' Raw IDs from the row. The matching lists are only looked up when their property is first
    ''' read.
    ''' </summary>
    Friend nAnredeId, nBriefAnredeId, nBankId, nSelekt1Id, nSelekt2Id As Integer
    Private oKontakte As Kontakte

    ''' <summary>
    ''' A new address starts with no letters and number -1. The running number is assigned when
    ''' Adressen saves it.
    ''' </summary>
    Public Property AdrNrA As String = ""
    Public Property AdrNrN As Integer = -1
    Public Property AdressArt As Integer
    Public Property Name As String = ""
    Public Property Vorname As String = ""
    Public Property Zusatz As String = ""
    Public Property Strasse As String = ""
    Public Property StrassePstf As String = ""
    Public Property SperrVermerk As Integer
    Public Property SperrVermerkText As String = ""
    Public Property Hinweis As String = ""
    Public Property HinweisRtf As String = ""
    Public Property BenutzerFeld1 As String = ""
    Public Property BenutzerFeld2 As String = ""
    Public Property BenutzerFeld3 As String = ""
    Public Property BenutzerFeld4 As String = ""
    Public Property BenutzerFeld5 As String = ""
    Public Property RechnungsMail As String = ""
    Public Property UmsatzSteuerID As String = ""
    Public Property MwStPflicht As Boolean
    Public Property MahnSperre As Boolean
    Public Property DebitKreditNr As Integer
    Public Property EigeneKundenNr As String = ""
    Public Property KreditLimit As Double
    Public Property KST As String = ""
    Public Property IBAN As String = ""
    Public Property KtoNr As String = ""
    Public Property AbteilungsNr As Integer
    Public Property FibuStatus As enuFibuStatus
    Public Property InfoText As String = ""
    Public Property DatumErfasst As String = ""
    Public Property UserErfasst As String = ""
    Public Property DatumÄnderung As String = ""
    Public Property UserÄnderung As String = ""
    Public Property DatumLetzterZugriff As String = ""
    Public Property UserLetzterZugriff As String = ""
    ''' <summary>
    ''' -1 until a row is read. Uebernehmen fills it from the Konditionsnummer column, and Spalten
    ''' writes it back under that name.
    ''' </summary>
    Public Property ZahlungsKondition As Integer = -1
    Public Property SonderFaktor As Integer
    Public Property GenerellerNachlass As Double
    Public Property AusgenommeneKostenarten As String = ""

    ''' <summary>
    ''' The address code: letters and running number.
    ''' </summary>
    Public ReadOnly Property AdrNrGes As String
        Get
            ' Example: AdrNrA "MUE" and AdrNrN 12 give "MUE12". A new address with AdrNrN -1 gives
            ' only "MUE", which is why Kontakte skips its database lookup while the number is
            ' negative.
            Return AdrNrA & If(AdrNrN < 0, "", AdrNrN.ToString)
        End Get
    End Property

    Public ReadOnly Property Ort As Orte
        Get
            ' The first read loads by nOrtId and caches the list until Uebernehmen clears it. An
            ' ID changed afterwards has no effect until then.
            If oOrt Is Nothing Then oOrt = OrtLaden(nOrtId)
            Return oOrt
        End Get
    End Property

    Public ReadOnly Property OrtPstf As Orte
        Get
            If oOrtPstf Is Nothing Then oOrtPstf = OrtLaden(nOrtPstfId)
            Return oOrtPstf
        End Get
    End Property

    ''' <summary>
    ''' Anrede, Briefanrede, Bank, Selekt1 and Selekt2 follow the same pattern: create the list with
    ''' this address's server, look up the stored ID once, and keep the result.
    ''' </summary>
    Public ReadOnly Property Anrede As Anreden
        Get
            If oAnrede Is Nothing Then oAnrede = New Anreden(oAdrSrv) : oAnrede.FindId(nAnredeId)
            Return oAnrede
        End Get
    End Property

    Public ReadOnly Property Briefanrede As BriefAnreden
        Get
            If oBriefanrede Is Nothing Then oBriefanrede = New BriefAnreden(oAdrSrv) : oBriefanrede.FindId(nBriefAnredeId)
            Return oBriefanrede
        End Get
    End Property

    Public ReadOnly Property Bank As Banken
        Get
            If oBank Is Nothing Then oBank = New Banken(oAdrSrv) : oBank.FindId(nBankId)
            Return oBank
        End Get
    End Property

    Public ReadOnly Property Selekt1 As Selekts
        Get
            If oSelekt1 Is Nothing Then oSelekt1 = New Selekts(oAdrSrv) : oSelekt1.FindId(nSelekt1Id)
            Return oSelekt1
        End Get
    End Property

    Public ReadOnly Property Selekt2 As Selekts
        Get
            If oSelekt2 Is Nothing Then oSelekt2 = New Selekts(oAdrSrv) : oSelekt2.FindId(nSelekt2Id)
            Return oSelekt2
        End Get
    End Property

    ''' <summary>
    ''' Shared by Ort and OrtPstf, which differ only in the ID they pass.
    ''' </summary>
    Private Function OrtLaden(ByVal nId As Integer) As Orte
        Dim oOrte As New Orte(oAdrSrv)
        oOrte.FindId(nId)
        Return oOrte
    End Function

    Public Property Kontakte As Kontakte
        Get
            If oKontakte Is Nothing Then
                oKontakte = New Kontakte(oAdrSrv)
                ' Without a server or with a negative running number, the code would be letters
                ' only, so the list stays empty instead of being searched.
                If oAdrSrv IsNot Nothing AndAlso AdrNrN > -1 Then oKontakte.Find(AdrNrGes)
            End If
            Return oKontakte
        End Get
        Set(ByVal value As Kontakte)
            ' Setting Nothing makes the next read load the contacts from the database again. The
            ' main-contact cache is not touched.
            oKontakte = value
        End Set
    End Property

    ''' <summary>
    ''' The setters replace the cached list directly, so HauptKontaktId then reports the ID of that
    ''' list's first entry instead of the stored column value.
    ''' </summary>
    Public Property Kontakt1 As Kontakte
        Get
            Return HauptKontakt(0)
        End Get
        Set(ByVal value As Kontakte)
            aHauptKontakt(0) = value
        End Set
    End Property

    Public Property Kontakt2 As Kontakte
        Get
            Return HauptKontakt(1)
        End Get
        Set(ByVal value As Kontakte)
            aHauptKontakt(1) = value
        End Set
    End Property

    Public Property Kontakt3 As Kontakte
        Get
            Return HauptKontakt(2)
        End Get
        Set(ByVal value As Kontakte)
            aHauptKontakt(2) = value
        End Set
    End Property

    ''' <summary>
    ''' Main contact n as a list of one: the contact with its ID, or a new one that keeps the
    ''' ID the caller gives it.
    ''' </summary>
    Private Function HauptKontakt(ByVal n As Integer) As Kontakte
        If aHauptKontakt(n) Is Nothing Then
            aHauptKontakt(n) = New Kontakte(oAdrSrv)
            ' IDs of -1 skip the search. Any other ID is looked up in Kontakte, which loads the
            ' contacts if they have not been read yet.
            Dim nIndex As Integer = If(aHauptKontaktId(n) = -1, -1, Kontakte.IndexFromId(aHauptKontaktId(n)))
            ' A found contact is the same object as in Kontakte, so edits show in both lists.
            ' Otherwise a placeholder keeps the ID, including negative ones that
            ' Adressen.Speichern later maps to new IDs.
            aHauptKontakt(n).lItems.Add(If(nIndex > -1, Kontakte(nIndex), New Kontakt With {.KontaktID = aHauptKontaktId(n)}))
        End If
        Return aHauptKontakt(n)
    End Function

    ''' <summary>
    ''' Storing the ID and dropping the cache together keeps HauptKontaktId and HauptKontakt
    ''' agreeing on the same contact.
    ''' </summary>
    Friend Sub HauptKontaktSetzen(ByVal n As Integer, ByVal nKontaktId As Integer)
        aHauptKontaktId(n) = nKontaktId
        aHauptKontakt(n) = Nothing
    End Sub

    Friend Function HauptKontaktId(ByVal n As Integer) As Integer
        ' While nothing is cached, the stored ID is returned without any lookup. Once a list is
        ' cached, its first entry's ID wins, and that is what Spalten writes to the row.
        Return If(aHauptKontakt(n) Is Nothing, aHauptKontaktId(n), aHauptKontakt(n)(0).KontaktID)
    End Function

    Public ReadOnly Property HauptTelefon As Kontakte
        Get
            Return ErsterKontakt(Kontakt.enuKontaktArt.Telefon)
        End Get
    End Property

    Public ReadOnly Property HauptFax As Kontakte
        Get
            Return ErsterKontakt(Kontakt.enuKontaktArt.Fax)
        End Get
    End Property

    Public ReadOnly Property HauptMail As Kontakte
        Get
            Return ErsterKontakt(Kontakt.enuKontaktArt.Mail)
        End Get
    End Property

    Public ReadOnly Property HauptInternet As Kontakte
        Get
            Return ErsterKontakt(Kontakt.enuKontaktArt.Internet)
        End Get
    End Property

    Public ReadOnly Property HauptMobil As Kontakte
        Get
            Return ErsterKontakt(Kontakt.enuKontaktArt.Mobil)
        End Get
    End Property

    Public ReadOnly Property HauptInfo As Kontakte
        Get
            Return ErsterKontakt(Kontakt.enuKontaktArt.Info)
        End Get
    End Property

    ''' <summary>
    ''' The first contact of this kind as a list of one; an empty contact (ID -1) when none.
    ''' </summary>
    Private Function ErsterKontakt(ByVal eArt As Kontakt.enuKontaktArt) As Kontakte
        Dim oListe As New Kontakte(oAdrSrv)
        ' Find returns the first contact of that kind in list order. Reading Kontakte here can
        ' trigger the database load for the whole contact list.
        oListe.lItems.Add(If(Kontakte.lItems.Find(Function(k) k.KontaktArt = eArt), New Kontakt))
        Return oListe
    End Function

    ''' <summary>
    ''' Column names mostly match the properties. DatumAenderung, UserAenderung and Konditionsnummer
    ''' are the exceptions, mapped to DatumÄnderung, UserÄnderung and ZahlungsKondition.
    ''' </summary>
    Friend Sub Uebernehmen(ByVal oRS As clsConnRS)
        AdrNrA = CStr(oRS.Field("AdrNrA"))
        AdrNrN = CInt(oRS.Field("AdrNrN"))
        AdressArt = CInt(oRS.Field("AdressArt"))
        Name = CStr(oRS.Field("Name"))
        Vorname = CStr(oRS.Field("Vorname"))
        Zusatz = CStr(oRS.Field("Zusatz"))
        Strasse = CStr(oRS.Field("Strasse"))
        StrassePstf = CStr(oRS.Field("StrassePstf"))
        nOrtId = CInt(oRS.Field("Ort"))
        nOrtPstfId = CInt(oRS.Field("OrtPstf"))
        SperrVermerk = CInt(oRS.Field("SperrVermerk"))
        SperrVermerkText = CStr(oRS.Field("SperrVermerkText"))
        Hinweis = CStr(oRS.Field("Hinweis"))
        HinweisRtf = CStr(oRS.Field("HinweisRtf"))
        BenutzerFeld1 = CStr(oRS.Field("BenutzerFeld1"))
        BenutzerFeld2 = CStr(oRS.Field("BenutzerFeld2"))
        BenutzerFeld3 = CStr(oRS.Field("BenutzerFeld3"))
        BenutzerFeld4 = CStr(oRS.Field("BenutzerFeld4"))
        BenutzerFeld5 = CStr(oRS.Field("BenutzerFeld5"))
        RechnungsMail = CStr(oRS.Field("RechnungsMail"))
        UmsatzSteuerID = CStr(oRS.Field("UmsatzSteuerID"))
        MwStPflicht = CBool(oRS.Field("MwStPflicht"))
        MahnSperre = CBool(oRS.Field("MahnSperre"))
        DebitKreditNr = CInt(oRS.Field("DebitKreditNr"))
        EigeneKundenNr = CStr(oRS.Field("EigeneKundenNr"))
        KreditLimit = CDbl(oRS.Field("KreditLimit"))
        KST = CStr(oRS.Field("KST"))
        IBAN = CStr(oRS.Field("IBAN"))
        KtoNr = CStr(oRS.Field("KtoNr"))
        AbteilungsNr = CInt(oRS.Field("AbteilungsNr"))
        ' Any integer is accepted by the cast, even one with no named member.
        FibuStatus = CType(CInt(oRS.Field("FibuStatus")), enuFibuStatus)
        InfoText = CStr(oRS.Field("InfoText"))
        DatumErfasst = CStr(oRS.Field("DatumErfasst"))
        UserErfasst = CStr(oRS.Field("UserErfasst"))
        DatumÄnderung = CStr(oRS.Field("DatumAenderung"))
        UserÄnderung = CStr(oRS.Field("UserAenderung"))
        DatumLetzterZugriff = CStr(oRS.Field("DatumLetzterZugriff"))
        UserLetzterZugriff = CStr(oRS.Field("UserLetzterZugriff"))
        ZahlungsKondition = CInt(oRS.Field("Konditionsnummer"))
        SonderFaktor = CInt(oRS.Field("SonderFaktor"))
        GenerellerNachlass = CDbl(oRS.Field("GenerellerNachlass"))
        AusgenommeneKostenarten = CStr(oRS.Field("AusgenommeneKostenarten"))
        ' Reads the Kontakt1 to Kontakt3 columns and drops each cached main contact, so the next
        ' read rebuilds it from the new ID.
        For n As Integer = 0 To 2
            aHauptKontaktId(n) = CInt(oRS.Field("Kontakt" & (n + 1).ToString))
            aHauptKontakt(n) = Nothing
        Next
        nAnredeId = CInt(oRS.Field("Anrede"))
        nBriefAnredeId = CInt(oRS.Field("BriefAnrede"))
        nBankId = CInt(oRS.Field("Bank"))
        nSelekt1Id = CInt(oRS.Field("Selekt1"))
        nSelekt2Id = CInt(oRS.Field("Selekt2"))
        ' The caches are cleared after the new IDs are stored, so lazy reads on a refreshed
        ' address fetch its current place, contacts and lookups instead of the old ones.
        oOrt = Nothing
        oOrtPstf = Nothing
        oKontakte = Nothing
        oAnrede = Nothing
        oBriefanrede = Nothing
        oBank = Nothing
        oSelekt1 = Nothing
        oSelekt2 = Nothing
    End Sub

    ''' <summary>
    ''' Column name and value of every column of the address row.
    ''' </summary>
    Friend Function Spalten() As Object()
        ' The note's plain text follows its RTF (exports and prints read Hinweis).
        If HinweisRtf.StartsWith("{\rtf") Then
            ' The RichTextBox only converts the RTF to plain text and is disposed at once. Hinweis
            ' is overwritten on the address itself, so calling Spalten changes the object.
            Using oRtf As New System.Windows.Forms.RichTextBox With {.Rtf = HinweisRtf}
                Hinweis = oRtf.Text
            End Using
        End If
        ' Name and value alternate, and the names are the ones Uebernehmen reads. Reading Ort(0),
        ' Anrede(0) and the other lookups here loads any of them not yet cached, so building the
        ' row can query the database.
        Return New Object() {"AdrNrA", AdrNrA, "AdrNrN", AdrNrN, "AdressArt", AdressArt, "Name", Name,
            "Vorname", Vorname, "Zusatz", Zusatz, "Strasse", Strasse, "StrassePstf", StrassePstf,
            "Ort", Ort(0).OrtId, "OrtPstf", OrtPstf(0).OrtId, "SperrVermerk", SperrVermerk,
            "SperrVermerkText", SperrVermerkText, "Hinweis", Hinweis, "HinweisRtf", HinweisRtf,
            "BenutzerFeld1", BenutzerFeld1, "BenutzerFeld2", BenutzerFeld2, "BenutzerFeld3", BenutzerFeld3,
            "BenutzerFeld4", BenutzerFeld4, "BenutzerFeld5", BenutzerFeld5, "RechnungsMail", RechnungsMail,
            "UmsatzSteuerID", UmsatzSteuerID, "MwStPflicht", MwStPflicht, "MahnSperre", MahnSperre,
            "DebitKreditNr", DebitKreditNr, "EigeneKundenNr", EigeneKundenNr, "KreditLimit", KreditLimit,
            "KST", KST, "IBAN", IBAN, "KtoNr", KtoNr, "AbteilungsNr", AbteilungsNr, "FibuStatus", CInt(FibuStatus),
            "InfoText", InfoText, "DatumErfasst", Datum(DatumErfasst), "UserErfasst", UserErfasst,
            "DatumAenderung", Datum(DatumÄnderung), "UserAenderung", UserÄnderung,
            "DatumLetzterZugriff", Datum(DatumLetzterZugriff), "UserLetzterZugriff", UserLetzterZugriff,
            "Konditionsnummer", ZahlungsKondition, "SonderFaktor", SonderFaktor, "GenerellerNachlass", GenerellerNachlass,
            "AusgenommeneKostenarten", AusgenommeneKostenarten,
            "Anrede", Anrede(0).AnredeID, "BriefAnrede", Briefanrede(0).BriefAnredeID, "Bank", Bank(0).BankID,
            "Selekt1", Selekt1(0).SelektId, "Selekt2", Selekt2(0).SelektId, "Kontakt1", HauptKontaktId(0), "Kontakt2", HauptKontaktId(1), "Kontakt3", HauptKontaktId(2)}
    End Function

    ''' <summary>
    ''' An empty text becomes Nothing instead of a date. Any other text is converted by CDate under
    ''' the current culture, matching the Date.ToString that Adressen writes into these fields; text
    ''' CDate cannot read raises an InvalidCastException.
    ''' </summary>
    Friend Shared Function Datum(ByVal sDatum As String) As Object
        If sDatum = "" Then Return Nothing
        Return CDate(sDatum)
    End Function

End Class

