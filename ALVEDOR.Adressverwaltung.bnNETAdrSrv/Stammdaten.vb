''' <summary>
''' Master-data tables of the address database are modelled in pairs: an entry class derived from
''' clsStamm and a list class derived from clsStammListe. An entry exposes its own key through Id,
''' gives its column/value pairs through Spalten and fills itself from a recordset row through
''' Uebernehmen. The list class is given its table and key column once in its constructor and builds
''' every statement from them. Reads go through Suchen or ErsteId on oAdrSrv; Add, Update and Delete
''' change the database first and then lItems. NeuerEintrag leaves one fresh entry 0 for the caller
''' to fill, and Zuordnen links it to an existing row or stores it.
''' </summary>
Public Enum enuSearchType
    Exact = 0
End Enum

''' <summary>
''' An entry of a master-data table (salutations, places, selections, banks, distribution lists).
''' </summary>
Public MustInherit Class clsStamm
    ''' <summary>
    ''' Maps to the entry's own key property, so the generic list can read and set the key without
    ''' knowing the type; each entry class here starts it at -1, the value Schreiben treats as "add
    ''' a new row".
    ''' </summary>
    Friend MustOverride Property Id As Integer
    ''' <summary>
    ''' Alternating column name and value, the form Schreiben takes as its pairs; the key column is
    ''' not among them, so a new row's key comes from the database.
    ''' </summary>
    Friend MustOverride Function Spalten() As Object()
    ''' <summary>
    ''' Fills the entry from the current row of oRS; the column names read here are those Spalten
    ''' writes plus the key column.
    ''' </summary>
    Friend MustOverride Sub Uebernehmen(ByVal oRS As clsConnRS)
End Class

''' <summary>
''' A master-data table read into a list: the rows are added, changed and deleted through it.
''' </summary>
Public MustInherit Class clsStammListe(Of T As {clsStamm, New})
    Inherits clsAdrListe(Of T)

    ''' <summary>
    ''' Table name and key column, fixed at construction; every statement of the list is built from
    ''' them, including the ORDER BY in Suchen.
    ''' </summary>
    Private ReadOnly sTabelle, sKey As String

    ''' <summary>
    ''' oAdrSrv may be Nothing, as for Verteilern made without a server; FindId tests for that
    ''' before querying.
    ''' </summary>
    Friend Sub New(ByVal oAdrSrv As clsNETAdrSrv, ByVal sTabelle As String, ByVal sKey As String)
        Me.oAdrSrv = oAdrSrv
        Me.sTabelle = sTabelle
        Me.sKey = sKey
    End Sub

    ''' <summary>
    ''' Laden creates each T and hands it here, so each entry reads its own columns.
    ''' </summary>
    Friend Overrides Sub Uebernehmen(ByVal oNeu As T, ByVal oRS As clsConnRS)
        oNeu.Uebernehmen(oRS)
    End Sub

    ''' <summary>
    ''' Reads the rows that meet the condition, in key order.
    ''' </summary>
    Friend Function Suchen(ByVal sWhere As String, ByVal ParamArray aWerte() As Object) As Boolean
        ' sWhere may hold ? placeholders, filled in order from aWerte; callers pass "1 = 1" to
        ' read the whole table. The result is that of Laden: False when no row matched, and the
        ' list is then empty.
        Return Laden("SELECT * FROM " & sTabelle & " WHERE " & sWhere & " ORDER BY " & sKey, aWerte)
    End Function

    ''' <summary>
    ''' The entry with this ID, or one empty entry (ID -1) when there is none.
    ''' </summary>
    Friend Sub FindId(ByVal nId As Integer)
        ' OrElse stops at the first true test, so with no server or a negative ID no query runs. A
        ' failed search has cleared the list, so Neu(0) leaves exactly one new entry with ID -1.
        ' When the search was skipped, the list keeps what it held, and an entry is added only if
        ' it was empty.
        If oAdrSrv Is Nothing OrElse nId < 0 OrElse Not Suchen(sKey & " = ?", nId) Then Neu(0)
    End Sub

    ''' <summary>
    ''' ID of the first row meeting the condition, -1 when there is none.
    ''' </summary>
    Friend Function ErsteId(ByVal sWhere As String, ByVal ParamArray aWerte() As Object) As Integer
        ' Only the key column is selected and only the current row is read, so with several
        ' matches the ID returned is that of whichever row the database gives first.
        Using oRS = oAdrSrv.Oeffnen("SELECT " & sKey & " FROM " & sTabelle & " WHERE " & sWhere, aWerte)
            Return If(oRS.EOF, -1, CInt(oRS.Field(sKey)))
        End Using
    End Function

    ''' <summary>
    ''' Number of addresses whose column holds this ID.
    ''' </summary>
    Friend Function Anzahl(ByVal sSpalte As String, ByVal nId As Integer) As Integer
        ' Counts rows of adrAdressen, not of this list's table: sSpalte is the address column that
        ' refers to it. For example, Anzahl("Bank", 7) counts the addresses whose Bank column
        ' holds 7.
        Using oRS = oAdrSrv.Oeffnen("SELECT COUNT(*) AS Anzahl FROM adrAdressen WHERE " & sSpalte & " = ?", nId)
            Return CInt(oRS.Field("Anzahl"))
        End Using
    End Function

    ''' <summary>
    ''' Stores a new row and appends it; gives its new ID.
    ''' </summary>
    Public Function Add(ByVal oNeu As T) As Integer
        ' The key -1 makes Schreiben add a row; the key it returns is the one the database
        ' assigned, and it becomes the entry's Id before the entry joins the list.
        oNeu.Id = CInt(oAdrSrv.Schreiben(sTabelle, sKey, -1, oNeu.Spalten()))
        lItems.Add(oNeu)
        Return oNeu.Id
    End Function

    ''' <summary>
    ''' The entry 0 takes the ID of the row found for it, or is stored as a new row when none was.
    ''' </summary>
    Friend Sub Zuordnen(ByVal nVorhanden As Integer)
        ' Expects entry 0 to exist, as NeuerEintrag leaves it. Example: if Exists found 12, entry
        ' 0 now refers to row 12 and nothing is written; with -1, Add stores the entry and gives
        ' it the new key.
        lItems(0).Id = nVorhanden
        If nVorhanden < 0 Then Add(lItems(0))
    End Sub

    Public Function Update(ByVal oGeaendert As T) As Boolean
        ' Schreiben edits the row with this Id, or adds a row when the Id is negative or matches
        ' no row.
        oAdrSrv.Schreiben(sTabelle, sKey, oGeaendert.Id, oGeaendert.Spalten())
        ' The list copy is replaced only when an entry with the same Id is loaded; otherwise only
        ' the database changes.
        Dim nIndex As Integer = IndexFromId(oGeaendert.Id)
        If nIndex > -1 Then lItems(nIndex) = oGeaendert
        Return True
    End Function

    Public Function Update(ByVal nIndex As Integer, ByVal oGeaendert As T) As Boolean
        ' The key is taken from the entry now at nIndex, so the caller's object may arrive with
        ' any Id; an nIndex outside the list throws before anything is written.
        oGeaendert.Id = lItems(nIndex).Id
        Return Update(oGeaendert)
    End Function

    Public Function Delete(ByVal nIndex As Integer) As Boolean
        ' Deletes by the Id of the list entry and then removes it; the entries after it move down
        ' one index, so indexes held by callers must be looked up again.
        oAdrSrv.Ausfuehren("DELETE FROM " & sTabelle & " WHERE " & sKey & " = ?", lItems(nIndex).Id)
        lItems.RemoveAt(nIndex)
        Return True
    End Function

    Public Function IndexFromId(ByVal nId As Integer) As Integer
        ' Gives -1 when no entry has the Id; with duplicate Ids the first one is found.
        Return lItems.FindIndex(Function(o) o.Id = nId)
    End Function

    ''' <summary>
    ''' Leaves one new entry in the list for the caller to fill.
    ''' </summary>
    Friend Sub NeuerEintrag()
        ' Discards the loaded rows: afterwards Count is 1 and entry 0 holds the defaults of T,
        ' including Id -1 for each entry class here.
        lItems.Clear()
        lItems.Add(New T)
    End Sub
End Class

''' <summary>
''' A salutation (table adrAnreden) with the letter salutation it suggests.
''' </summary>
Public Class Anrede
    Inherits clsStamm

    ''' <summary>
    ''' Names sharing a number are interchangeable: Active and zurAuswahl both store 0, NotActive
    ''' and nurfuerAdresse both store 1.
    ''' </summary>
    Public Enum enuStatus
        Active = 0
        zurAuswahl = 0
        NotActive = 1
        nurfuerAdresse = 1
        Unaltered = 2
        Zusatz = 3
    End Enum

    Public Property AnredeID As Integer = -1
    Public Property Anrede As String = ""
    ''' <summary>
    ''' -1 means no letter salutation is linked; ResetBriefAnredeId writes the same value.
    ''' </summary>
    Public Property BriefAnredeID As Integer = -1
    ''' <summary>
    ''' Without an initialiser it starts at 0, which is Active, so a new salutation is offered for
    ''' selection unless it is changed.
    ''' </summary>
    Public Property Status As enuStatus

    Friend Overrides Property Id As Integer
        Get
            Return AnredeID
        End Get
        Set(ByVal value As Integer)
            AnredeID = value
        End Set
    End Property

    Friend Overrides Function Spalten() As Object()
        Return New Object() {"Anrede", Anrede, "BriefAnredeID", BriefAnredeID, "Status", CInt(Status)}
    End Function

    Friend Overrides Sub Uebernehmen(ByVal oRS As clsConnRS)
        AnredeID = CInt(oRS.Field("AnredeID"))
        Anrede = CStr(oRS.Field("Anrede"))
        BriefAnredeID = CInt(oRS.Field("BriefAnredeID"))
        ' The stored integer is cast back with CType, which takes any integer without checking it
        ' against the enum.
        Status = CType(CInt(oRS.Field("Status")), enuStatus)
    End Sub
End Class

Public Class Anreden
    Inherits clsStammListe(Of Anrede)

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        MyBase.New(oAdrSrv, "adrAnreden", "AnredeID")
    End Sub

    ''' <summary>
    ''' The salutations offered for selection.
    ''' </summary>
    Public Function Find() As Boolean
        ' Reads only rows with status 0. The result of Suchen is dropped, so True comes back even
        ' when none matched and the list is empty.
        Suchen("Status = ?", Anrede.enuStatus.Active)
        Return True
    End Function

    Public Function FindAll() As Boolean
        Suchen("1 = 1")
        Return True
    End Function

    Public Function Exists(ByVal sAnrede As String, ByVal eSearchType As enuSearchType) As Integer
        ' An exact match on the text; -1 when no salutation has it.
        Return ErsteId("Anrede = ?", sAnrede)
    End Function

    Public Function AddressCount(ByVal nAnredeId As Integer) As Integer
        Return Anzahl("Anrede", nAnredeId)
    End Function

    ''' <summary>
    ''' Takes the deleted letter salutation away from every salutation that suggests it.
    ''' </summary>
    Public Function ResetBriefAnredeId(ByVal nBriefAnredeId As Integer) As Boolean
        ' The database is changed first, for every salutation whether loaded or not. The loaded
        ' entries are then changed the same way, so the list agrees without being read again.
        oAdrSrv.Ausfuehren("UPDATE adrAnreden SET BriefAnredeID = -1 WHERE BriefAnredeID = ?", nBriefAnredeId)
        For Each oAnrede In lItems.FindAll(Function(a) a.BriefAnredeID = nBriefAnredeId)
            oAnrede.BriefAnredeID = -1
        Next
        Return True
    End Function

    Public Sub NewAnrede()
        NeuerEintrag()
    End Sub
End Class

''' <summary>
''' A letter salutation (table adrBriefAnreden).
''' </summary>
Public Class BriefAnrede
    Inherits clsStamm

    ''' <summary>
    ''' Raw has a number of its own; 0 and 1 each have two names, as in Anrede.enuStatus.
    ''' </summary>
    Public Enum enuStatus
        Active = 0
        zurAuswahl = 0
        NotActive = 1
        nurfuerAdresse = 1
        Raw = 2
    End Enum

    Public Property BriefAnredeID As Integer = -1
    ''' <summary>
    ''' Holds the text stored in column BriefAnrede; the property BriefAnrede reads and writes this
    ''' same field.
    ''' </summary>
    Public Property BriefAnredeRaw As String = ""
    Public Property Status As enuStatus

    ''' <summary>
    ''' The text of the letter salutation as stored.
    ''' </summary>
    Public Property BriefAnrede As String
        Get
            Return BriefAnredeRaw
        End Get
        Set(ByVal value As String)
            BriefAnredeRaw = value
        End Set
    End Property

    Friend Overrides Property Id As Integer
        Get
            Return BriefAnredeID
        End Get
        Set(ByVal value As Integer)
            BriefAnredeID = value
        End Set
    End Property

    Friend Overrides Function Spalten() As Object()
        Return New Object() {"BriefAnrede", BriefAnredeRaw, "Status", CInt(Status)}
    End Function

    Friend Overrides Sub Uebernehmen(ByVal oRS As clsConnRS)
        BriefAnredeID = CInt(oRS.Field("BriefAnredeID"))
        BriefAnredeRaw = CStr(oRS.Field("BriefAnrede"))
        Status = CType(CInt(oRS.Field("Status")), enuStatus)
    End Sub
End Class

Public Class BriefAnreden
    Inherits clsStammListe(Of BriefAnrede)

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        MyBase.New(oAdrSrv, "adrBriefAnreden", "BriefAnredeID")
    End Sub

    Public Function Find() As Boolean
        ' As in Anreden.Find, only rows with status 0 are read, and True is given either way.
        Suchen("Status = ?", BriefAnrede.enuStatus.Active)
        Return True
    End Function

    Public Function FindAll() As Boolean
        Suchen("1 = 1")
        Return True
    End Function

    Public Function Exists(ByVal sBriefAnrede As String, ByVal eSearchType As enuSearchType) As Integer
        Return ErsteId("BriefAnrede = ?", sBriefAnrede)
    End Function

    Public Function AddressCount(ByVal nBriefAnredeId As Integer) As Integer
        ' Counts the addresses whose BriefAnrede column holds this ID.
        Return Anzahl("BriefAnrede", nBriefAnredeId)
    End Function

    Public Sub NewBriefAnrede()
        NeuerEintrag()
    End Sub
End Class

''' <summary>
''' A selection value (table adrSelekts); SelektIndex tells Selekt1 from Selekt2.
''' </summary>
Public Class Selekt
    Inherits clsStamm

    Public Property SelektId As Integer = -1
    Public Property Selekt As String = ""
    ''' <summary>
    ''' Starts at 0, which is neither Selekt1 nor Selekt2; NewSelekt sets it, and Spalten stores it
    ''' as it stands.
    ''' </summary>
    Public Property SelektIndex As Integer

    Friend Overrides Property Id As Integer
        Get
            Return SelektId
        End Get
        Set(ByVal value As Integer)
            SelektId = value
        End Set
    End Property

    Friend Overrides Function Spalten() As Object()
        Return New Object() {"Selekt", Selekt, "SelektIndex", SelektIndex}
    End Function

    Friend Overrides Sub Uebernehmen(ByVal oRS As clsConnRS)
        SelektId = CInt(oRS.Field("SelektID"))
        Selekt = CStr(oRS.Field("Selekt"))
        SelektIndex = CInt(oRS.Field("SelektIndex"))
    End Sub
End Class

Public Class Selekts
    Inherits clsStammListe(Of Selekt)

    ''' <summary>
    ''' The numbers also form the suffix of the address columns Selekt1 and Selekt2 (see
    ''' AddressCount).
    ''' </summary>
    Public Enum enuSelektIndex
        Selekt1 = 1
        Selekt2 = 2
    End Enum

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        MyBase.New(oAdrSrv, "adrSelekts", "SelektID")
    End Sub

    Public Function Find(ByVal nSelektIndex As enuSelektIndex) As Boolean
        Suchen("SelektIndex = ?", nSelektIndex)
        Return True
    End Function

    Public Function Exists(ByVal sSelekt As String, ByVal nSelektIndex As Integer, ByVal eSearchType As enuSearchType) As Integer
        ' The same text may be stored once for each index, so both the text and the index must
        ' match.
        Return ErsteId("Selekt = ? AND SelektIndex = ?", sSelekt, nSelektIndex)
    End Function

    Public Function AddressCount(ByVal nSelektId As Integer, ByVal nSelektIndex As Integer) As Integer
        ' Builds the column name from the index: index 2 with ID 5 counts the addresses whose
        ' Selekt2 column is 5.
        Return Anzahl("Selekt" & nSelektIndex.ToString, nSelektId)
    End Function

    Public Sub NewSelekt(ByVal nSelektIndex As enuSelektIndex)
        NeuerEintrag()
        ' Set after NeuerEintrag, because the fresh entry's index starts at 0.
        lItems(0).SelektIndex = nSelektIndex
    End Sub
End Class

''' <summary>
''' A bank (table adrBanken).
''' </summary>
Public Class Bank
    Inherits clsStamm

    Public Property BankID As Integer = -1
    Public Property Bank As String = ""
    Public Property BIC As String = ""
    Public Property BLZ As String = ""

    Friend Overrides Property Id As Integer
        Get
            Return BankID
        End Get
        Set(ByVal value As Integer)
            BankID = value
        End Set
    End Property

    Friend Overrides Function Spalten() As Object()
        Return New Object() {"Bank", Bank, "BIC", BIC, "BLZ", BLZ}
    End Function

    Friend Overrides Sub Uebernehmen(ByVal oRS As clsConnRS)
        BankID = CInt(oRS.Field("BankID"))
        Bank = CStr(oRS.Field("Bank"))
        BIC = CStr(oRS.Field("BIC"))
        BLZ = CStr(oRS.Field("BLZ"))
    End Sub
End Class

Public Class Banken
    Inherits clsStammListe(Of Bank)

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        MyBase.New(oAdrSrv, "adrBanken", "BankID")
    End Sub

    ''' <summary>
    ''' All banks, or those whose BIC starts with the text.
    ''' </summary>
    Public Function Find(Optional ByVal sBIC As String = "") As Boolean
        ' A % appended to sBIC makes LIKE match BIC prefixes; an empty sBIC gives "%". The OrElse
        ' makes the result True for an empty sBIC even when no row came back; otherwise it tells
        ' whether any bank matched.
        Return Suchen("BIC LIKE ?", sBIC & "%") OrElse sBIC = ""
    End Function

    Public Function Exists(ByVal sBIC As String, ByVal sBank As String, ByVal eSearchType As enuSearchType) As Integer
        ' Both the BIC and the bank name must match exactly.
        Return ErsteId("BIC = ? AND Bank = ?", sBIC, sBank)
    End Function

    Public Function AddressCount(ByVal nBankId As Integer) As Integer
        Return Anzahl("Bank", nBankId)
    End Function

    Public Sub NewBank()
        NeuerEintrag()
    End Sub
End Class
