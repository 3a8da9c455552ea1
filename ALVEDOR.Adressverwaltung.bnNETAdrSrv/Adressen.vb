''' <summary>
''' A list of addresses: found in the database (Find, FindLike, Search, ...) or made by the caller
''' (NewAdresse), and written back through Add, Update and Save.
''' </summary>
Public Class Adressen
    Inherits clsAdrListe(Of Adresse)

    Public Enum enuAddressRange
        All = 0
        LimitedRange = 1
        AdrNrGes = 2
        Adresse = 3
        asAlleAdressen = 4
        asVollständigeAdressliste = 5
        asWiedervorlageEinschränkung = 6
        enuSearchAll = 7
        FindExeccedSuchname = 8
    End Enum

    Public Enum enuAddressSave
        Normal = 0
        CreateNewAddress = 1
        Medium = 2
    End Enum

    ''' <summary>
    ''' Raised for each address while TextRecherche builds its text.
    ''' </summary>
    Public Event TextRechCreating(ByVal sAdrNrGes As String, ByVal nIndex As Integer, ByVal nCount As Integer)

    Private Const SQL_ADRESSEN As String = "SELECT * FROM adrAdressen WHERE "
    Private Const SQL_ORDER As String = " ORDER BY AdrNrA, AdrNrN"

    Public Sub New()
    End Sub

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        Me.oAdrSrv = oAdrSrv
    End Sub

    Public Property AdressServer As clsNETAdrSrv
        Get
            Return oAdrSrv
        End Get
        Set(ByVal value As clsNETAdrSrv)
            oAdrSrv = value
        End Set
    End Property

    Friend Overrides Sub Uebernehmen(ByVal oNeu As Adresse, ByVal oRS As clsConnRS)
        oNeu.oAdrSrv = oAdrSrv
        oNeu.Uebernehmen(oRS)
    End Sub

    Public Sub NewAdresse()
        lItems.Add(New Adresse With {.oAdrSrv = oAdrSrv})
    End Sub

    Public Sub Clear()
        lItems.Clear()
    End Sub

    ''' <summary>
    ''' The addresses with exactly this code; True when there is one.
    ''' </summary>
    Public Function Find(ByVal sAdrNrGes As String, ByVal eRange As enuAddressRange) As Boolean
        Return Find(New String() {sAdrNrGes}, eRange)
    End Function

    ''' <summary>
    ''' The addresses with one of these codes; True when there is one.
    ''' </summary>
    Public Function Find(ByVal aAdrNrGes() As String, ByVal eRange As enuAddressRange) As Boolean
        Return Laden(SQL_ADRESSEN & "AdrNrGes IN (''" & String.Concat(Linq.Enumerable.Repeat(", ?", aAdrNrGes.Length)) & ")" & SQL_ORDER, aAdrNrGes)
    End Function

    ''' <summary>
    ''' The addresses whose codes lie from sVon to sBis (an empty end leaves that side open).
    ''' </summary>
    Public Function Find(ByVal sVon As String, ByVal sBis As String, ByVal eRange As enuAddressRange) As Boolean
        Return Laden(SQL_ADRESSEN & "(? = '' OR AdrNrGes >= ?) AND (? = '' OR AdrNrGes <= ?)" & SQL_ORDER, sVon, sVon, sBis, sBis)
    End Function

    ''' <summary>
    ''' The addresses whose code starts with one of the comma-separated terms ("%" for all).
    ''' </summary>
    Public Function FindLike(ByVal sAdrNrA As String, ByVal eRange As enuAddressRange) As Boolean
        Dim aTerme() As String = sAdrNrA.Split(","c)
        Dim sWhere As String = "1 = 0"
        For i As Integer = 0 To aTerme.Length - 1
            sWhere &= " OR AdrNrGes LIKE ?"
            aTerme(i) &= "%"
        Next
        Laden(SQL_ADRESSEN & sWhere & SQL_ORDER, aTerme)
        Return True
    End Function

    ''' <summary>
    ''' The addresses whose code starts with one of the space-separated terms or whose text
    ''' search column holds one of them.
    ''' </summary>
    Public Function FindAdrNraAndInTextRech(ByVal sSuchBegriff As String, ByVal eRange As enuAddressRange) As Boolean
        Dim aTerme() As String = sSuchBegriff.Split(" "c)
        Dim aWerte(aTerme.Length * 2 - 1) As Object
        Dim sWhere As String = "1 = 0"
        For i As Integer = 0 To aTerme.Length - 1
            sWhere &= " OR AdrNrGes LIKE ? OR TextRech LIKE ?"
            aWerte(2 * i) = aTerme(i) & "%"
            aWerte(2 * i + 1) = "%" & aTerme(i) & "%"
        Next
        Laden(SQL_ADRESSEN & sWhere & SQL_ORDER, aWerte)
        Return True
    End Function

    ''' <summary>
    ''' The addresses whose text search column holds each of the space-separated words.
    ''' </summary>
    Public Function SearchTextRech(ByVal sSuchBegriff As String, ByVal eRange As enuAddressRange) As Boolean
        Dim aTerme() As String = sSuchBegriff.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim sWhere As String = "1 = 1"
        For i As Integer = 0 To aTerme.Length - 1
            sWhere &= " AND TextRech LIKE ?"
            aTerme(i) = "%" & aTerme(i) & "%"
        Next
        Laden(SQL_ADRESSEN & sWhere & SQL_ORDER, aTerme)
        Return True
    End Function

    ''' <summary>
    ''' Search by example: every text field filled in the example must start the address's
    ''' field, a customer number other than -1 must match. With bMischListe the hits are added to
    ''' the list instead of replacing it.
    ''' </summary>
    Public Function Search(ByVal oBeispiel As Adresse, ByVal bMischListe As Boolean, ByVal eRange As enuAddressRange) As Boolean
        Dim lWerte As New List(Of Object)
        Dim sWhere As String = "1 = 1"
        Dim aFelder() As Object = {"AdrNrA", oBeispiel.AdrNrA, "Name", oBeispiel.Name, "Vorname", oBeispiel.Vorname,
            "Zusatz", oBeispiel.Zusatz, "Strasse", oBeispiel.Strasse, "BenutzerFeld1", oBeispiel.BenutzerFeld1,
            "BenutzerFeld2", oBeispiel.BenutzerFeld2, "BenutzerFeld3", oBeispiel.BenutzerFeld3,
            "BenutzerFeld4", oBeispiel.BenutzerFeld4, "BenutzerFeld5", oBeispiel.BenutzerFeld5,
            "(SELECT PLZ FROM adrOrte WHERE OrtID = adrAdressen.Ort)", oBeispiel.Ort(0).PLZ,
            "(SELECT Ort FROM adrOrte WHERE OrtID = adrAdressen.Ort)", oBeispiel.Ort(0).Ort}
        For i As Integer = 0 To aFelder.Length - 2 Step 2
            If CStr(aFelder(i + 1)) <> "" Then
                sWhere &= " AND " & CStr(aFelder(i)) & " LIKE ?"
                lWerte.Add(CStr(aFelder(i + 1)) & "%")
            End If
        Next
        If oBeispiel.DebitKreditNr <> -1 Then
            sWhere &= " AND DebitKreditNr = ?"
            lWerte.Add(oBeispiel.DebitKreditNr)
        End If
        Dim lAlt As New List(Of Adresse)(lItems)
        Laden(SQL_ADRESSEN & sWhere & SQL_ORDER, lWerte.ToArray)
        If bMischListe Then
            lItems.RemoveAll(Function(a) lAlt.Exists(Function(b) b.AdrNrGes = a.AdrNrGes))
            lItems.InsertRange(0, lAlt)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Keeps only the addresses whose code fits one of the user's comma-separated wildcards
    ''' ("*" for any text), as the user administration gives them.
    ''' </summary>
    Public Sub AdresseEinschraenken(ByVal sEinschraenkung As String)
        Dim lErlaubt As New List(Of String)
        Dim aMuster() As String = sEinschraenkung.Replace("*", "%").Split(","c)
        Using oRS = oAdrSrv.Oeffnen("SELECT AdrNrGes FROM adrAdressen WHERE 1 = 0" & String.Concat(Linq.Enumerable.Repeat(" OR AdrNrGes LIKE ?", aMuster.Length)), aMuster)
            Do Until oRS.EOF
                lErlaubt.Add(CStr(oRS.Field("AdrNrGes")))
                oRS.MoveNext()
            Loop
        End Using
        lItems.RemoveAll(Function(a) Not lErlaubt.Contains(a.AdrNrGes))
    End Sub

    Public Sub AdressenSort(ByVal eSortBy As enuSortBy, ByVal eSortOrder As enuSortOrder)
        Dim fSchluessel As Func(Of Adresse, String)
        Select Case eSortBy
            Case enuSortBy.PLZ : fSchluessel = Function(a) a.Ort(0).PLZ
            Case enuSortBy.Ort : fSchluessel = Function(a) a.Ort(0).Ort
            Case enuSortBy.PLZOrt : fSchluessel = Function(a) a.Ort(0).PLZ & " " & a.Ort(0).Ort
            Case enuSortBy.Anrede : fSchluessel = Function(a) a.Anrede(0).Anrede
            Case enuSortBy.Selekt1 : fSchluessel = Function(a) a.Selekt1(0).Selekt
            Case enuSortBy.Selekt2 : fSchluessel = Function(a) a.Selekt2(0).Selekt
            Case enuSortBy.Debitornummer : fSchluessel = Function(a) a.DebitKreditNr.ToString("D10")
            Case Else : fSchluessel = Function(a) a.AdrNrGes
        End Select
        lItems.Sort(Function(a, b) String.Compare(fSchluessel(a), fSchluessel(b), StringComparison.CurrentCultureIgnoreCase))
        If eSortOrder = enuSortOrder.Decending Then lItems.Reverse()
    End Sub

    Public Enum enuSortBy
        Ohne = -1
        Keine = -1
        AdrNrGes = 0
        Adresskürzel = 0
        svAdrNr = 0
        PLZ = 1
        svPLZ = 1
        Ort = 2
        svOrt = 2
        Anrede = 3
        PLZOrt = 4
        Verteiler = 5
        Selekt1 = 6
        svSelekt1 = 6
        Selekt2 = 7
        svSelekt2 = 7
        Debitornummer = 8
        svDebNr = 8
    End Enum

    Public Enum enuSortOrder
        Ascending = 0
        vsOrderAsc = 0
        Decending = 1
        vsOrderDesc = 1
    End Enum

    ''' <summary>
    ''' Writes a new address (its running number is the next free one for its letters); the
    ''' caller stores its contacts afterwards.
    ''' </summary>
    Public Function Add(ByVal oAdresse As Adresse, ByVal eSave As enuAddressSave, ByVal bInListe As Boolean) As Boolean
        Return Speichern(oAdresse, bInListe, False)
    End Function

    Public Function Update(ByVal oAdresse As Adresse, ByVal eSave As enuAddressSave, ByVal bInListe As Boolean) As Boolean
        ' The form's address knows nothing of its capture; the listed one keeps it.
        Dim oAlt As Adresse = lItems.Find(Function(a) a.AdrNrGes = oAdresse.AdrNrGes)
        If oAlt IsNot Nothing AndAlso oAdresse.DatumErfasst = "" Then oAdresse.DatumErfasst = oAlt.DatumErfasst : oAdresse.UserErfasst = oAlt.UserErfasst
        Return Speichern(oAdresse, bInListe, False)
    End Function

    ''' <summary>
    ''' Writes an address with its contacts and the places, salutations, selections and bank it
    ''' names by text only (the import's path).
    ''' </summary>
    Public Function Save(ByVal oAdresse As Adresse, ByVal eSave As enuAddressSave, ByVal bInListe As Boolean) As Boolean
        Return Speichern(oAdresse, bInListe, True)
    End Function

    ''' <summary>
    ''' Writes the address row, with bKontakte its contacts too. Contacts with a negative ID are
    ''' new; a main contact that names such an ID gets the new contact's ID. The address then
    ''' replaces its entry in the list, or is appended.
    ''' </summary>
    Private Function Speichern(ByVal oAdresse As Adresse, ByVal bInListe As Boolean, ByVal bKontakte As Boolean) As Boolean
        oAdresse.oAdrSrv = oAdrSrv
        ' The demo version stores no new address once the catalog holds five.
        If oAdrSrv.bDemo Then
            Using oRS = oAdrSrv.Oeffnen("SELECT COUNT(*) AS Anzahl, COUNT(CASE WHEN AdrNrGes = ? THEN 1 END) AS Vorhanden FROM adrAdressen", oAdresse.AdrNrGes)
                If CInt(oRS.Field("Vorhanden")) = 0 AndAlso CInt(oRS.Field("Anzahl")) >= 5 Then Return False
            End Using
        End If
        Dim oKontakte As Kontakte = oAdresse.Kontakte
        If oAdresse.AdrNrN < 0 Then
            Using oRS = oAdrSrv.Oeffnen("SELECT MAX(AdrNrN) AS Nr FROM adrAdressen WHERE AdrNrA = ?", oAdresse.AdrNrA)
                oAdresse.AdrNrN = If(IsNumeric(oRS.Field("Nr")), CInt(oRS.Field("Nr")) + 1, 1)
            End Using
        End If
        Dim dNeu As New Dictionary(Of Integer, Integer)
        oKontakte.oAdrSrv = oAdrSrv
        For Each oKontakt In If(bKontakte, oKontakte.lItems, New List(Of Kontakt))
            Dim nAlt As Integer = oKontakt.KontaktID
            oKontakt.AdrNrGes = oAdresse.AdrNrGes
            If nAlt < 0 Then oKontakt.KontaktID = -1
            oKontakte.Speichern(oKontakt)
            dNeu(nAlt) = oKontakt.KontaktID
        Next
        For n As Integer = 0 To 2
            Dim nId As Integer = oAdresse.HauptKontaktId(n)
            If nId < -1 AndAlso dNeu.ContainsKey(nId) Then oAdresse.HauptKontaktSetzen(n, dNeu(nId))
        Next
        If bKontakte Then
            With oAdresse
                For Each oOrte As Orte In {.Ort, .OrtPstf}
                    If oOrte(0).OrtId < 0 AndAlso oOrte(0).Ort <> "" Then oOrte.Zuordnen(oOrte.Exists(oOrte(0).Land, oOrte(0).PLZ, oOrte(0).Ort, oOrte(0).Typ, enuSearchType.Exact))
                Next
                If .Anrede(0).AnredeID < 0 AndAlso .Anrede(0).Anrede <> "" Then .Anrede.Zuordnen(.Anrede.Exists(.Anrede(0).Anrede, enuSearchType.Exact))
                If .Briefanrede(0).BriefAnredeID < 0 AndAlso .Briefanrede(0).BriefAnrede <> "" Then .Briefanrede.Zuordnen(.Briefanrede.Exists(.Briefanrede(0).BriefAnrede, enuSearchType.Exact))
                For n As Integer = 1 To 2
                    Dim oSelekts As Selekts = If(n = 1, .Selekt1, .Selekt2)
                    If oSelekts(0).SelektId < 0 AndAlso oSelekts(0).Selekt <> "" Then oSelekts(0).SelektIndex = n : oSelekts.Zuordnen(oSelekts.Exists(oSelekts(0).Selekt, n, enuSearchType.Exact))
                Next
                If .Bank(0).BankID < 0 AndAlso .Bank(0).Bank <> "" Then .Bank.Zuordnen(.Bank.Exists(.Bank(0).BIC, .Bank(0).Bank, enuSearchType.Exact))
            End With
        End If
        oAdrSrv.Schreiben("adrAdressen", "AdrNrGes", oAdresse.AdrNrGes, oAdresse.Spalten())
        TextRechSchreiben(oAdresse)
        If bInListe Then
            Dim nIndex As Integer = lItems.FindIndex(Function(a) a.AdrNrGes = oAdresse.AdrNrGes)
            If nIndex > -1 Then lItems(nIndex) = oAdresse Else lItems.Add(oAdresse)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Deletes the address with its contacts and contact persons; with bListOnly it only leaves
    ''' the list.
    ''' </summary>
    Public Sub Delete(ByVal nIndex As Integer, Optional ByVal bListOnly As Boolean = False)
        If Not bListOnly Then
            For Each sTabelle In {"adrKontakte", "adrAnsprechpartner", "adrAdressVerteiler", "adrAdressen"}
                oAdrSrv.Ausfuehren("DELETE FROM " & sTabelle & " WHERE AdrNrGes = ?", lItems(nIndex).AdrNrGes)
            Next
        End If
        lItems.RemoveAt(nIndex)
    End Sub

    ''' <summary>
    ''' Reads the address at nIndex (all when -1) again, found by its letters and number.
    ''' </summary>
    Public Function Refresh(Optional ByVal nIndex As Integer = -1) As Boolean
        For i As Integer = If(nIndex = -1, 0, nIndex) To If(nIndex = -1, lItems.Count - 1, nIndex)
            Using oRS = oAdrSrv.Oeffnen(SQL_ADRESSEN & "AdrNrGes = ?", lItems(i).AdrNrGes)
                If oRS.EOF Then Return False
                lItems(i).oAdrSrv = oAdrSrv
                lItems(i).Uebernehmen(oRS)
            End Using
        Next
        Return True
    End Function

    Public Sub UpdateLetzterZugriff(ByVal nIndex As Integer, ByVal sUser As String, ByVal dDatum As Date)
        oAdrSrv.Ausfuehren("UPDATE adrAdressen SET DatumLetzterZugriff = ?, UserLetzterZugriff = ? WHERE AdrNrGes = ?", dDatum, sUser, lItems(nIndex).AdrNrGes)
        lItems(nIndex).DatumLetzterZugriff = dDatum.ToString
        lItems(nIndex).UserLetzterZugriff = sUser
    End Sub

    Public Function UpdateHauptKontakte(ByVal nIndex As Integer, ByVal oKontakt1 As Kontakte, ByVal oKontakt2 As Kontakte, ByVal oKontakt3 As Kontakte) As Boolean
        With lItems(nIndex)
            .HauptKontaktSetzen(0, oKontakt1(0).KontaktID)
            .HauptKontaktSetzen(1, oKontakt2(0).KontaktID)
            .HauptKontaktSetzen(2, oKontakt3(0).KontaktID)
            oAdrSrv.Ausfuehren("UPDATE adrAdressen SET Kontakt1 = ?, Kontakt2 = ?, Kontakt3 = ? WHERE AdrNrGes = ?",
                .HauptKontaktId(0), .HauptKontaktId(1), .HauptKontaktId(2), .AdrNrGes)
        End With
        Return True
    End Function

    Public ReadOnly Property MoveFirst As Integer
        Get
            Return Bewegen("1 = 1", "AdrNrA, AdrNrN")
        End Get
    End Property

    Public ReadOnly Property MoveLast As Integer
        Get
            Return Bewegen("1 = 1", "AdrNrA DESC, AdrNrN DESC")
        End Get
    End Property

    Public Function MoveNext(ByVal sAdrNrA As String, ByVal nAdrNrN As Integer) As Integer
        Return Bewegen("AdrNrA > ? OR (AdrNrA = ? AND AdrNrN > ?)", "AdrNrA, AdrNrN", sAdrNrA, sAdrNrA, nAdrNrN)
    End Function

    Public Function MovePrevious(ByVal sAdrNrA As String, ByVal nAdrNrN As Integer) As Integer
        Return Bewegen("AdrNrA < ? OR (AdrNrA = ? AND AdrNrN < ?)", "AdrNrA DESC, AdrNrN DESC", sAdrNrA, sAdrNrA, nAdrNrN)
    End Function

    ''' <summary>
    ''' Index of the first address of the database in this order that meets the condition; it is
    ''' appended when the list does not hold it. -1 when there is none.
    ''' </summary>
    Private Function Bewegen(ByVal sWhere As String, ByVal sOrder As String, ByVal ParamArray aWerte() As Object) As Integer
        Dim oAdresse As New Adresse With {.oAdrSrv = oAdrSrv}
        Using oRS = oAdrSrv.Oeffnen("SELECT TOP 1 * FROM adrAdressen WHERE " & sWhere & " ORDER BY " & sOrder, aWerte)
            If oRS.EOF Then Return -1
            oAdresse.Uebernehmen(oRS)
        End Using
        Dim nIndex As Integer = lItems.FindIndex(Function(a) a.AdrNrGes = oAdresse.AdrNrGes)
        If nIndex > -1 Then Return nIndex
        lItems.Add(oAdresse)
        Return lItems.Count - 1
    End Function

    ''' <summary>
    ''' Builds the text search column of one address, or of every address of the database.
    ''' </summary>
    Public Function TextRecherche(Optional ByVal oAdresse As Adresse = Nothing) As Boolean
        Dim oAlle As New Adressen(oAdrSrv)
        If oAdresse Is Nothing Then oAlle.Laden(SQL_ADRESSEN & "1 = 1" & SQL_ORDER) Else oAlle.lItems.Add(oAdresse)
        For i As Integer = 0 To oAlle.Count - 1
            RaiseEvent TextRechCreating(oAlle(i).AdrNrGes, i + 1, oAlle.Count)
            TextRechSchreiben(oAlle(i))
        Next
        Return True
    End Function

    Private Sub TextRechSchreiben(ByVal oAdresse As Adresse)
        With oAdresse
            Dim lText As New List(Of String) From {.AdrNrGes, .Name, .Vorname, .Zusatz, .Strasse, .StrassePstf,
                .Ort(0).PLZ, .Ort(0).Ort, .BenutzerFeld1, .BenutzerFeld2, .BenutzerFeld3, .BenutzerFeld4, .BenutzerFeld5,
                .Hinweis, .InfoText}
            For Each oKontakt In .Kontakte.lItems
                lText.Add(oKontakt.Name)
                lText.Add(oKontakt.Kontakt)
            Next
            oAdrSrv.Ausfuehren("UPDATE adrAdressen SET TextRech = ? WHERE AdrNrGes = ?", String.Join(" ", lText.FindAll(Function(t) t <> "")), .AdrNrGes)
        End With
    End Sub

    Public Function UpdateZahlungsKondition(ByVal nIndex As Integer, ByVal nKonditionsNr As Integer, ByVal sUser As String, ByVal dDatum As Date) As Boolean
        lItems(nIndex).ZahlungsKondition = nKonditionsNr
        Return Aendern(nIndex, sUser, dDatum, "Konditionsnummer", nKonditionsNr)
    End Function

    Public Function UpdateSonderFaktor(ByVal nIndex As Integer, ByVal nSonderFaktor As Integer, ByVal sUser As String, ByVal dDatum As Date) As Boolean
        lItems(nIndex).SonderFaktor = nSonderFaktor
        Return Aendern(nIndex, sUser, dDatum, "SonderFaktor", nSonderFaktor)
    End Function

    Public Function UpdateGenerellerNachlass(ByVal nIndex As Integer, ByVal dNachlass As Double, ByVal sAusgenommeneKostenarten As String, ByVal sUser As String, ByVal dDatum As Date) As Boolean
        lItems(nIndex).GenerellerNachlass = dNachlass
        lItems(nIndex).AusgenommeneKostenarten = sAusgenommeneKostenarten
        Return Aendern(nIndex, sUser, dDatum, "GenerellerNachlass", dNachlass, "AusgenommeneKostenarten", sAusgenommeneKostenarten)
    End Function

    Public Sub SaveInfoText(ByVal nIndex As Integer, ByVal sInfoText As String, ByVal sUser As String, ByVal dDatum As Date)
        lItems(nIndex).InfoText = sInfoText
        Aendern(nIndex, sUser, dDatum, "InfoText", sInfoText)
    End Sub

    ''' <summary>
    ''' Writes columns of the address at nIndex with the user and time of the change.
    ''' </summary>
    Private Function Aendern(ByVal nIndex As Integer, ByVal sUser As String, ByVal dDatum As Date, ByVal ParamArray aPaare() As Object) As Boolean
        With lItems(nIndex)
            .UserÄnderung = sUser
            .DatumÄnderung = dDatum.ToString
            Dim lPaare As New List(Of Object)(aPaare) From {"UserAenderung", sUser, "DatumAenderung", dDatum}
            oAdrSrv.Schreiben("adrAdressen", "AdrNrGes", .AdrNrGes, lPaare.ToArray)
        End With
        Return True
    End Function

    ''' <summary>
    ''' Reads the address's term of payment again.
    ''' </summary>
    Public Function RefreshZahlungsKondition(ByVal nIndex As Integer) As Boolean
        Using oRS = oAdrSrv.Oeffnen("SELECT Konditionsnummer FROM adrAdressen WHERE AdrNrGes = ?", lItems(nIndex).AdrNrGes)
            If oRS.EOF Then Return False
            lItems(nIndex).ZahlungsKondition = CInt(oRS.Field("Konditionsnummer"))
        End Using
        Return True
    End Function

End Class
