''' <summary>
''' A distribution list (table adrVerteiler).
''' </summary>
Public Class Verteiler
    Inherits clsStamm

    Public Property VerteilerID As Integer = -1
    Public Property Verteiler As String = ""

    Friend Overrides Property Id As Integer
        Get
            Return VerteilerID
        End Get
        Set(ByVal value As Integer)
            VerteilerID = value
        End Set
    End Property

    Friend Overrides Function Spalten() As Object()
        ' Only the name is written; the key is left to Schreiben and the database.
        Return New Object() {"Verteiler", Verteiler}
    End Function

    Friend Overrides Sub Uebernehmen(ByVal oRS As clsConnRS)
        VerteilerID = CInt(oRS.Field("VerteilerID"))
        Verteiler = CStr(oRS.Field("Verteiler"))
    End Sub
End Class

''' <summary>
''' The distribution lists: all of them when made with an address server.
''' </summary>
Public Class Verteilern
    Inherits clsStammListe(Of Verteiler)

    ''' <summary>
    ''' Made without a server, the list stays empty and runs no query. AdressVerteiler creates its
    ''' Verteiler list this way, and AdressVerteilern fills it.
    ''' </summary>
    Public Sub New()
        MyBase.New(Nothing, "adrVerteiler", "VerteilerID")
    End Sub

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        MyBase.New(oAdrSrv, "adrVerteiler", "VerteilerID")
        ' Reads every list at once, in VerteilerID order, through Suchen.
        Suchen("1 = 1")
    End Sub

    Public Function Exists(ByVal sVerteiler As String, ByVal eSearchType As enuSearchType) As Integer
        Return ErsteId("Verteiler = ?", sVerteiler)
    End Function

    Public Sub NewVerteiler()
        NeuerEintrag()
    End Sub
End Class

''' <summary>
''' An address on a distribution list (table adrAdressVerteiler).
''' </summary>
Public Class AdressVerteiler
    Public Property AdrNrGes As String = ""
    ''' <summary>
    ''' Each AdressVerteiler gets a Verteilern of its own; the code here puts one entry in it and
    ''' reads it as Verteiler(0).
    ''' </summary>
    Public Property Verteiler As New Verteilern
End Class

Public Class AdressVerteilern
    Inherits clsAdrListe(Of AdressVerteiler)

    Public Sub New()
    End Sub

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        Me.oAdrSrv = oAdrSrv
    End Sub

    Friend Overrides Sub Uebernehmen(ByVal oNeu As AdressVerteiler, ByVal oRS As clsConnRS)
        oNeu.AdrNrGes = CStr(oRS.Field("AdrNrGes"))
        ' Each joined row becomes its own AdressVerteiler, so an address on three lists gives
        ' three items, each holding one Verteiler.
        oNeu.Verteiler.lItems.Add(New Verteiler With {.VerteilerID = CInt(oRS.Field("VerteilerID")), .Verteiler = CStr(oRS.Field("Verteiler"))})
    End Sub

    ''' <summary>
    ''' Ends in AND so that each Find appends its own condition and order; the join keeps only links
    ''' whose list exists in adrVerteiler.
    ''' </summary>
    Private Const SQL_VERTEILER As String = "SELECT av.AdrNrGes, v.VerteilerID, v.Verteiler FROM adrAdressVerteiler av, adrVerteiler v WHERE av.VerteilerId = v.VerteilerID AND "

    ''' <summary>
    ''' The distribution lists of an address.
    ''' </summary>
    Public Function Find(ByVal sAdrNrGes As String) As Boolean
        Laden(SQL_VERTEILER & "av.AdrNrGes = ? ORDER BY v.Verteiler", sAdrNrGes)
        Return True
    End Function

    ''' <summary>
    ''' The addresses on a distribution list.
    ''' </summary>
    Public Function Find(ByVal nVerteilerId As Integer) As Boolean
        Laden(SQL_VERTEILER & "v.VerteilerID = ? ORDER BY av.AdrNrGes", nVerteilerId)
        Return True
    End Function

    Public Function Exists(ByVal sAdrNrGes As String, ByVal nVerteilerId As Integer, ByVal eSearchType As enuSearchType) As Boolean
        ' Looks in the link table itself, not in the loaded items.
        Using oRS = oAdrSrv.Oeffnen("SELECT AdrNrGes FROM adrAdressVerteiler WHERE AdrNrGes = ? AND VerteilerId = ?", sAdrNrGes, nVerteilerId)
            Return Not oRS.EOF
        End Using
    End Function

    Public Sub Add(ByVal oAdressVerteiler As AdressVerteiler)
        ' Writes a new link row under key column ID; it reads Verteiler(0), which
        ' NewAdressVerteiler or Uebernehmen put in place.
        oAdrSrv.Schreiben("adrAdressVerteiler", "ID", -1, "AdrNrGes", oAdressVerteiler.AdrNrGes, "VerteilerId", oAdressVerteiler.Verteiler(0).VerteilerID)
        lItems.Add(oAdressVerteiler)
    End Sub

    Public Sub Delete(ByVal sAdrNrGes As String, ByVal nVerteilerId As Integer)
        oAdrSrv.Ausfuehren("DELETE FROM adrAdressVerteiler WHERE AdrNrGes = ? AND VerteilerId = ?", sAdrNrGes, nVerteilerId)
        ' Removes every matching item, just as the DELETE removes every matching row.
        lItems.RemoveAll(Function(a) a.AdrNrGes = sAdrNrGes AndAlso a.Verteiler(0).VerteilerID = nVerteilerId)
    End Sub

    Public Sub NewAdressVerteiler()
        lItems.Clear()
        lItems.Add(New AdressVerteiler)
        ' Adds the one empty Verteiler that Add and Delete read at index 0.
        lItems(0).Verteiler.lItems.Add(New Verteiler)
    End Sub
End Class
