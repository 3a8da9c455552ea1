''' <summary>
''' A term of payment (table adrKonditionen), known by its number.
''' </summary>
Public Class Kondition
    ''' <summary>
    ''' The caller chooses the number; it is both the key and a stored column. Because Find treats
    ''' -1 as "all", a term numbered -1 cannot be selected on its own.
    ''' </summary>
    Public Property KonditionsNr As Integer = -1
    Public Property Skonto As Double
    Public Property SkontoTage As Integer
    Public Property NettoTage As Integer
    ''' <summary>
    ''' Plain Integer; Konditionen.enuSkontoArt names the values -1 to 2, but nothing here checks
    ''' that the stored value lies in that range.
    ''' </summary>
    Public Property SkontoArt As Integer
    Public Property SkontoText As String = ""
    Public Property SkontoTextAngebot As String = ""
    Public Property SkontoKurzText As String = ""
    Public Property MahnSperre As Boolean
    Public Property NichtSkontoFaehigeKostenArten As String = ""
    Public Property SkontoUmfang As Integer
End Class

Public Class Konditionen
    Inherits clsAdrListe(Of Kondition)

    ''' <summary>
    ''' Names for the values of Kondition.SkontoArt; -1 stands for no kind of discount.
    ''' </summary>
    Public Enum enuSkontoArt
        Nichts = -1
        zahlbarInNTagen = 0
        zahlbarAmNTagDesMonats = 1
        zahlbarInNWerktagen = 2
    End Enum

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        ' oAdrSrv is the base list's field; every query and write of this list goes through it.
        Me.oAdrSrv = oAdrSrv
    End Sub

    ''' <summary>
    ''' Each column is read by name and converted with CInt, CDbl, CStr or CBool, one property per
    ''' column, field by field into oNeu.
    ''' </summary>
    Friend Overrides Sub Uebernehmen(ByVal oNeu As Kondition, ByVal oRS As clsConnRS)
        With oNeu
            .KonditionsNr = CInt(oRS.Field("KonditionsNr"))
            .Skonto = CDbl(oRS.Field("Skonto"))
            .SkontoTage = CInt(oRS.Field("SkontoTage"))
            .NettoTage = CInt(oRS.Field("NettoTage"))
            .SkontoArt = CInt(oRS.Field("SkontoArt"))
            .SkontoText = CStr(oRS.Field("SkontoText"))
            .SkontoTextAngebot = CStr(oRS.Field("SkontoTextAngebot"))
            .SkontoKurzText = CStr(oRS.Field("SkontoKurzText"))
            .MahnSperre = CBool(oRS.Field("MahnSperre"))
            .NichtSkontoFaehigeKostenArten = CStr(oRS.Field("NichtSkontoFaehigeKostenArten"))
            .SkontoUmfang = CInt(oRS.Field("SkontoUmfang"))
        End With
    End Sub

    ''' <summary>
    ''' All terms of payment, or the one with this number.
    ''' </summary>
    Public Function Find(Optional ByVal nKonditionsNr As Integer = -1) As Boolean
        ' The argument is bound twice. With the default -1 the first test "-1 = -1" is true for
        ' every row, so all terms come back. With Find(3) the filter becomes "3 = -1 OR
        ' KonditionsNr = 3", which leaves only term 3.
        Return Laden("SELECT * FROM adrKonditionen WHERE ? = -1 OR KonditionsNr = ? ORDER BY KonditionsNr", nKonditionsNr, nKonditionsNr)
    End Function

    ''' <summary>
    ''' Writes the term under its number, as a new one when the number is not stored yet, and into the list.
    ''' </summary>
    Public Sub Update(ByVal oKondition As Kondition)
        With oKondition
            ' KonditionsNr appears twice: first as the key value after the table and key column,
            ' then among the column pairs, so the number itself is written into the row.
            oAdrSrv.Schreiben("adrKonditionen", "KonditionsNr", .KonditionsNr, "KonditionsNr", .KonditionsNr, "Skonto", .Skonto,
                "SkontoTage", .SkontoTage, "NettoTage", .NettoTage, "SkontoArt", .SkontoArt, "SkontoText", .SkontoText,
                "SkontoTextAngebot", .SkontoTextAngebot, "SkontoKurzText", .SkontoKurzText, "MahnSperre", .MahnSperre,
                "NichtSkontoFaehigeKostenArten", .NichtSkontoFaehigeKostenArten, "SkontoUmfang", .SkontoUmfang)
            ' The list is only brought up to date when the number is already in it. A newly
            ' written term is stored in the table but not appended; Find reloads it.
            Dim i As Integer = lItems.FindIndex(Function(k) k.KonditionsNr = oKondition.KonditionsNr)
            ' The caller's object itself replaces the entry, so later changes to that object show
            ' in the list without being stored.
            If i > -1 Then lItems(i) = oKondition
        End With
    End Sub
End Class

''' <summary>
''' A discount of an address on a catalogue's discount group (table adrRabatt).
''' </summary>
Public Class Rabatt
    ''' <summary>
    ''' Set by Rabatte.Add to a new GUID in "N" format, which gives 32 hex digits without hyphens;
    ''' it identifies the row for Update and Delete.
    ''' </summary>
    Public Property RabattKey As String = ""
    Public Property AdrNrGes As String = ""
    Public Property Katalog As String = ""
    Public Property RabattGruppe As String = ""
    Public Property Rabatt As Double
End Class

Public Class Rabatte
    Inherits clsAdrListe(Of Rabatt)

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        Me.oAdrSrv = oAdrSrv
    End Sub

    Friend Overrides Sub Uebernehmen(ByVal oNeu As Rabatt, ByVal oRS As clsConnRS)
        With oNeu
            .RabattKey = CStr(oRS.Field("RabattKey"))
            .AdrNrGes = CStr(oRS.Field("AdrNrGes"))
            .Katalog = CStr(oRS.Field("Katalog"))
            .RabattGruppe = CStr(oRS.Field("RabattGruppe"))
            .Rabatt = CDbl(oRS.Field("Rabatt"))
        End With
    End Sub

    Public Sub Find(ByVal sAdrNrGes As String)
        ' Sorted by catalogue, then discount group, so all groups of one catalogue appear
        ' together.
        Laden("SELECT * FROM adrRabatt WHERE AdrNrGes = ? ORDER BY Katalog, RabattGruppe", sAdrNrGes)
    End Sub

    Public Sub NewRabatt()
        ' Leaves exactly one blank discount at index 0 as a template for editing. Nothing is
        ' stored until Add is called.
        lItems.Clear()
        lItems.Add(New Rabatt)
    End Sub

    ''' <summary>
    ''' Stores a new discount under a new key and appends it; gives the key.
    ''' </summary>
    Public Function Add(ByVal oRabatt As Rabatt) As String
        ' A new key is made on every call, even when the object already has one, so adding the
        ' same object twice stores two rows.
        oRabatt.RabattKey = Guid.NewGuid.ToString("N")
        ' Written before the object is appended, so a failing write leaves the list as it was.
        Update(oRabatt)
        lItems.Add(oRabatt)
        Return oRabatt.RabattKey
    End Function

    Public Function Update(ByVal oRabatt As Rabatt) As Boolean
        With oRabatt
            ' The row is written under RabattKey, so an object with an existing key overwrites
            ' that row. The result is always True.
            oAdrSrv.Schreiben("adrRabatt", "RabattKey", .RabattKey, "AdrNrGes", .AdrNrGes, "Katalog", .Katalog,
                "RabattGruppe", .RabattGruppe, "Rabatt", .Rabatt)
        End With
        Return True
    End Function

    Public Function Delete(ByVal nIndex As Integer) As Boolean
        ' nIndex is a list position, not a key. An index outside the list makes the List indexer
        ' throw ArgumentOutOfRangeException before any DELETE is sent.
        oAdrSrv.Ausfuehren("DELETE FROM adrRabatt WHERE RabattKey = ?", lItems(nIndex).RabattKey)
        lItems.RemoveAt(nIndex)
        Return True
    End Function
End Class

''' <summary>
''' A special price of an article for an address (table adrSonderPreise).
''' </summary>
Public Class SonderPreis
    Public Property SonderPreisKey As String = ""
    Public Property AdrNrGes As String = ""
    Public Property ArtikelNr As String = ""
    Public Property ArtikelKurztext As String = ""
    Public Property SonderPreis As Double
    ''' <summary>
    ''' Kept as text; it is only converted through Adresse.Datum when written by Update.
    ''' </summary>
    Public Property GueltigBis As String = ""
End Class

Public Class SonderPreise
    Inherits clsAdrListe(Of SonderPreis)

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        Me.oAdrSrv = oAdrSrv
    End Sub

    Friend Overrides Sub Uebernehmen(ByVal oNeu As SonderPreis, ByVal oRS As clsConnRS)
        With oNeu
            .SonderPreisKey = CStr(oRS.Field("SonderPreisKey"))
            .AdrNrGes = CStr(oRS.Field("AdrNrGes"))
            .ArtikelNr = CStr(oRS.Field("ArtikelNr"))
            .ArtikelKurztext = CStr(oRS.Field("ArtikelKurztext"))
            ' The table column is named Preis, not SonderPreis.
            .SonderPreis = CDbl(oRS.Field("Preis"))
            .GueltigBis = CStr(oRS.Field("GueltigBis"))
        End With
    End Sub

    Public Sub Find(ByVal sAdrNrGes As String)
        Laden("SELECT * FROM adrSonderPreise WHERE AdrNrGes = ? ORDER BY ArtikelNr", sAdrNrGes)
    End Sub

    Public Sub NewSonderPreis()
        ' Same template pattern as Rabatte.NewRabatt: one blank entry at index 0, not stored.
        lItems.Clear()
        lItems.Add(New SonderPreis)
    End Sub

    Public Function Add(ByVal oSonderPreis As SonderPreis) As String
        ' A new 32-digit key is generated on every Add, so repeating Add with one object stores a
        ' further row.
        oSonderPreis.SonderPreisKey = Guid.NewGuid.ToString("N")
        Update(oSonderPreis)
        lItems.Add(oSonderPreis)
        Return oSonderPreis.SonderPreisKey
    End Function

    Public Function Update(ByVal oSonderPreis As SonderPreis) As Boolean
        With oSonderPreis
            ' Only GueltigBis is converted before writing; the property itself keeps the text
            ' form.
            oAdrSrv.Schreiben("adrSonderPreise", "SonderPreisKey", .SonderPreisKey, "AdrNrGes", .AdrNrGes,
                "ArtikelNr", .ArtikelNr, "ArtikelKurztext", .ArtikelKurztext, "Preis", .SonderPreis, "GueltigBis", Adresse.Datum(.GueltigBis))
        End With
        Return True
    End Function

    Public Function Delete(ByVal nIndex As Integer) As Boolean
        ' Fails on an index outside the list before the DELETE, just as in Rabatte.Delete.
        oAdrSrv.Ausfuehren("DELETE FROM adrSonderPreise WHERE SonderPreisKey = ?", lItems(nIndex).SonderPreisKey)
        lItems.RemoveAt(nIndex)
        Return True
    End Function
End Class

''' <summary>
''' How an address's prices of one cost type are worked out (table adrSonderFaktoren).
''' </summary>
Public Class SonderFaktor
    ''' <summary>
    ''' There is no key property; rows are only told apart by address and cost type, and deletion
    ''' works per address.
    ''' </summary>
    Public Property AdrNrGes As String = ""
    Public Property KostenArt As Integer
    Public Property Material As Integer
    Public Property Lohn As Integer
    Public Property SonderFaktor As Double
End Class

Public Class SonderFaktoren
    Inherits clsAdrListe(Of SonderFaktor)

    Public Sub New(ByVal oAdrSrv As clsNETAdrSrv)
        Me.oAdrSrv = oAdrSrv
    End Sub

    Friend Overrides Sub Uebernehmen(ByVal oNeu As SonderFaktor, ByVal oRS As clsConnRS)
        With oNeu
            .AdrNrGes = CStr(oRS.Field("AdrNrGes"))
            .KostenArt = CInt(oRS.Field("KostenArt"))
            .Material = CInt(oRS.Field("Material"))
            .Lohn = CInt(oRS.Field("Lohn"))
            .SonderFaktor = CDbl(oRS.Field("SonderFaktor"))
        End With
    End Sub

    Public Function Find(ByVal sAdrNrGes As String) As Boolean
        Return Laden("SELECT * FROM adrSonderFaktoren WHERE AdrNrGes = ? ORDER BY KostenArt", sAdrNrGes)
    End Function

    ''' <summary>
    ''' Stores the factor as a new row (the caller may reuse the object for the next one).
    ''' </summary>
    Public Sub Add(ByVal oFaktor As SonderFaktor)
        With oFaktor
            ' Key -1 makes each call write a new row. The returned value is not kept, so the
            ' object never learns the row's ID.
            oAdrSrv.Schreiben("adrSonderFaktoren", "ID", -1, "AdrNrGes", .AdrNrGes, "KostenArt", .KostenArt,
                "Material", .Material, "Lohn", .Lohn, "SonderFaktor", .SonderFaktor)
        End With
        ' The object itself, not a copy, goes into the list, so a caller that reuses it for the
        ' next factor also changes the entries already added.
        lItems.Add(oFaktor)
    End Sub

    ''' <summary>
    ''' Deletes every factor of the address.
    ''' </summary>
    Public Sub Delete(ByVal sAdrNrGes As String)
        oAdrSrv.Ausfuehren("DELETE FROM adrSonderFaktoren WHERE AdrNrGes = ?", sAdrNrGes)
        ' Removes all in-memory factors of that address, matching the DELETE just run.
        lItems.RemoveAll(Function(f) f.AdrNrGes = sAdrNrGes)
    End Sub
End Class
