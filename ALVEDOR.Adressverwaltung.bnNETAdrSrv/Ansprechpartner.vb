''' <summary>
''' A contact person of an address (table adrAnsprechpartner) with contacts of its own.
''' </summary>
Public Class Ansprechpartner
    Inherits clsStamm

    ''' <summary>
    ''' Server for the lazily built Anrede and Kontakte objects. It is set by the second constructor
    ''' or by Ansprechpartnern.Uebernehmen, and it must be set before either property is first read.
    ''' </summary>
    Friend oAdrSrv As clsNETAdrSrv
    ''' <summary>
    ''' Raw value of the Anrede column, copied by Uebernehmen and resolved into oAnrede only on the
    ''' first read of Anrede; -1 until a row has been loaded.
    ''' </summary>
    Friend nAnredeId As Integer = -1
    Private oAnrede As Anreden
    ''' <summary>
    ''' Built once by the Kontakte property and then kept, so a later change of AnsprechpartnerID
    ''' does not reload it.
    ''' </summary>
    Private oKontakte As Kontakte

    ''' <summary>
    ''' -1 marks a person not yet stored; Kontakte then starts empty without querying adrKontakte.
    ''' </summary>
    Public Property AnsprechpartnerID As Integer = -1
    Public Property AdrNrGes As String = ""
    Public Property Vorname As String = ""
    Public Property Nachname As String = ""
    Public Property Zusatz As String = ""
    Public Property Bemerkung As String = ""
    Public Property BenutzerFeld1 As String = ""
    Public Property BenutzerFeld2 As String = ""
    Public Property BenutzerFeld3 As String = ""
    Public Property BenutzerFeld4 As String = ""
    Public Property BenutzerFeld5 As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        Me.oAdrSrv = oAdrSrv
    End Sub

    Public ReadOnly Property AdressServer As clsNETAdrSrv
        Get
            Return oAdrSrv
        End Get
    End Property

    Public ReadOnly Property NameToString As String
        Get
            ' Trim drops the joining space when one part is empty: Vorname "" and Nachname "Meier"
            ' give "Meier", and both empty give "".
            Return (Vorname & " " & Nachname).Trim
        End Get
    End Property

    Public ReadOnly Property Anrede As Anreden
        Get
            ' The lookup runs only on the first read; changing nAnredeId afterwards does not
            ' affect the cached Anreden.
            If oAnrede Is Nothing Then oAnrede = New Anreden(oAdrSrv) : oAnrede.FindId(nAnredeId)
            Return oAnrede
        End Get
    End Property

    ''' <summary>
    ''' The contacts of the person; those added through this list are given to it.
    ''' </summary>
    Public ReadOnly Property Kontakte As Kontakte
        Get
            If oKontakte Is Nothing Then
                ' Setting oAnsprechpartner makes Kontakte.Speichern stamp this person's AdrNrGes
                ' and AnsprechpartnerID onto every contact stored through this list, at the moment
                ' of saving.
                oKontakte = New Kontakte(oAdrSrv) With {.oAnsprechpartner = Me}
                ' A person with ID -1 gets an empty list that is not reloaded later, even after
                ' the person has been stored and has an ID.
                If AnsprechpartnerID > -1 Then oKontakte.Laden("SELECT * FROM adrKontakte WHERE AnsprechpartnerID = ? ORDER BY KontaktID", AnsprechpartnerID)
            End If
            Return oKontakte
        End Get
    End Property

    ''' <summary>
    ''' Maps the base class's generic key onto AnsprechpartnerID.
    ''' </summary>
    Friend Overrides Property Id As Integer
        Get
            Return AnsprechpartnerID
        End Get
        Set(ByVal value As Integer)
            AnsprechpartnerID = value
        End Set
    End Property

    Friend Overrides Function Spalten() As Object()
        ' Alternating column name and value pairs, without the key column. The Anrede value is
        ' taken from the first entry of the Anreden list, so building the array triggers the lazy
        ' Anrede lookup and needs oAdrSrv.
        Return New Object() {"AdrNrGes", AdrNrGes, "Anrede", Anrede(0).AnredeID, "Vorname", Vorname, "Nachname", Nachname,
            "Zusatz", Zusatz, "Bemerkung", Bemerkung, "BenutzerFeld1", BenutzerFeld1, "BenutzerFeld2", BenutzerFeld2,
            "BenutzerFeld3", BenutzerFeld3, "BenutzerFeld4", BenutzerFeld4, "BenutzerFeld5", BenutzerFeld5}
    End Function

    ''' <summary>
    ''' The salutation is kept only as the number nAnredeId; the Anreden object is looked up later,
    ''' on first use.
    ''' </summary>
    Friend Overrides Sub Uebernehmen(ByVal oRS As clsConnRS)
        AnsprechpartnerID = CInt(oRS.Field("AnsprechpartnerID"))
        AdrNrGes = CStr(oRS.Field("AdrNrGes"))
        nAnredeId = CInt(oRS.Field("Anrede"))
        Vorname = CStr(oRS.Field("Vorname"))
        Nachname = CStr(oRS.Field("Nachname"))
        Zusatz = CStr(oRS.Field("Zusatz"))
        Bemerkung = CStr(oRS.Field("Bemerkung"))
        BenutzerFeld1 = CStr(oRS.Field("BenutzerFeld1"))
        BenutzerFeld2 = CStr(oRS.Field("BenutzerFeld2"))
        BenutzerFeld3 = CStr(oRS.Field("BenutzerFeld3"))
        BenutzerFeld4 = CStr(oRS.Field("BenutzerFeld4"))
        BenutzerFeld5 = CStr(oRS.Field("BenutzerFeld5"))
    End Sub
End Class

Public Class Ansprechpartnern
    Inherits clsStammListe(Of Ansprechpartner)

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        ' Table name and key column used by the base list for its queries.
        MyBase.New(oAdrSrv, "adrAnsprechpartner", "AnsprechpartnerID")
    End Sub

    Friend Overrides Sub Uebernehmen(ByVal oNeu As Ansprechpartner, ByVal oRS As clsConnRS)
        ' The server is handed over before the fields are copied, so each loaded person can later
        ' build its own Anrede and Kontakte.
        oNeu.oAdrSrv = oAdrSrv
        oNeu.Uebernehmen(oRS)
    End Sub

    ''' <summary>
    ''' The contact persons of an address.
    ''' </summary>
    Public Function Find(ByVal sAdrNrGes As String) As Boolean
        ' A String argument selects this overload and searches by address number; an Integer
        ' argument selects the ID search below, so Find("5") and Find(5) query different columns.
        Return Suchen("AdrNrGes = ?", sAdrNrGes)
    End Function

    ''' <summary>
    ''' The contact person with this ID.
    ''' </summary>
    Public Function Find(ByVal nAnsprechpartnerId As Integer) As Boolean
        Return Suchen("AnsprechpartnerID = ?", nAnsprechpartnerId)
    End Function

    ''' <summary>
    ''' Deletes the contact person with this ID and its contacts.
    ''' </summary>
    Public Overloads Sub Delete(ByVal nAnsprechpartnerId As Integer)
        ' Contacts go first, then the person row, so no contact is left with the ID of a removed
        ' person.
        oAdrSrv.Ausfuehren("DELETE FROM adrKontakte WHERE AnsprechpartnerID = ?", nAnsprechpartnerId)
        oAdrSrv.Ausfuehren("DELETE FROM adrAnsprechpartner WHERE AnsprechpartnerID = ?", nAnsprechpartnerId)
        ' Removes every in-memory entry with that ID; when none matches, the list is unchanged.
        lItems.RemoveAll(Function(a) a.AnsprechpartnerID = nAnsprechpartnerId)
    End Sub
End Class
