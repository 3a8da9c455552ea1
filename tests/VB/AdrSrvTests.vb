Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports Xunit

' Runs the address server against the shared MariaDB server (scripts/db-start.sh) with bnwin/bncontrl.ini.
Public Class AdrSrvTests
  Implements IDisposable

  Private ReadOnly _kuerzel As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper
  Private ReadOnly _srv As New clsNETAdrSrv

  Public Sub New()
    ' CDate and the address server read dates by the thread culture, so under de-DE "01.02.2024
    ' 10:30:00" is 1 February; under en-US the same text would parse as 2 January and the date
    ' assertion further down would fail.
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
    _srv.Init(AppPath, "1" & vbTab & "test", False, False)
  End Sub

  ' An address as the import makes it: contacts with placeholder IDs, main contact 1 naming one.
  Private Function NeueAdresse(ByVal name As String) As Adressen
    ' NewAdresse is expected to leave the new address at index 0, which the With block fills.
    Dim adressen As New Adressen(_srv)
    adressen.NewAdresse()
    With adressen(0)
      .AdrNrA = _kuerzel
      .Name = name
      .Strasse = "Hauptstraße 1"
      .DatumErfasst = "01.02.2024 10:30:00"
      .Kontakte.NewKontakt(0)
      .Kontakte(0).Name = "Telefon"
      .Kontakte(0).Kontakt = "0711 123"
      .Kontakte(0).KontaktArt = Kontakt.enuKontaktArt.Telefon
      ' The negative KontaktIDs stand for contacts that have not been saved yet, so Kontakt1 can
      ' point at one of them before the database assigns real IDs.
      .Kontakte(0).KontaktID = -4711
      .Kontakte.NewKontakt(1)
      .Kontakte(1).Name = "Handy"
      .Kontakte(1).Kontakt = "0171 456"
      .Kontakte(1).KontaktArt = Kontakt.enuKontaktArt.Mobil
      .Kontakte(1).KontaktID = -4712
      ' Kontakt1 points at the "Handy" placeholder (-4712). After the save, the test expects
      ' Kontakt1 to read back as "0171 456", so the server must resolve the placeholder to the
      ' saved contact.
      .Kontakt1(0).KontaktID = -4712
    End With
    Return adressen
  End Function

  <Fact>
  Public Sub AddFindUpdateDeleteAddressWithContacts()
    Dim neu = NeueAdresse("Müller GmbH")
    Dim liste As New Adressen(_srv)
    ' Saving the first address with this AdrNrA is expected to give it AdrNrGes = AdrNrA & "1"
    ' (e.g. "T3F2A9C01" becomes "T3F2A9C011"). The other tests build their keys from this
    ' numbering.
    Assert.True(liste.Save(neu(0), Adressen.enuAddressSave.Medium, True))
    Assert.Equal(_kuerzel & "1", neu(0).AdrNrGes)

    Dim gefunden As New Adressen(_srv)
    ' Searching with the lowercase key checks that FindLike matches regardless of case.
    Assert.True(gefunden.FindLike(_kuerzel.ToLower, Adressen.enuAddressRange.enuSearchAll))
    Assert.Equal(1, gefunden.Count)
    With gefunden(0)
      Assert.Equal("Müller GmbH", .Name)
      Assert.Equal(2, .Kontakte.Count)
      Assert.Equal("0171 456", .Kontakt1(0).Kontakt)
      ' Kontakt2 and HauptFax were never set, so they are expected to read back as empty slots
      ' with ID -1, as is the Ort.
      Assert.Equal(-1, .Kontakt2(0).KontaktID)
      Assert.Equal("0711 123", .HauptTelefon(0).Kontakt)
      Assert.Equal(-1, .HauptFax(0).KontaktID)
      Assert.Equal(-1, .Ort(0).OrtId)
      ' VB date literals are month/day, so #2/1/2024# is 1 February, matching "01.02.2024" as
      ' parsed under de-DE.
      Assert.Equal(#2/1/2024 10:30:00 AM#, CDate(.DatumErfasst))
      .Name = "Müller & Söhne"
    End With
    Assert.True(gefunden.Update(gefunden(0), Adressen.enuAddressSave.Normal, True))
    ' The user "TEST" recorded here is what the fresh lookup below reads back as
    ' UserLetzterZugriff.
    gefunden.UpdateLetzterZugriff(0, "TEST", #3/4/2024#)

    Dim genau As New Adressen(_srv)
    Assert.True(genau.Find(_kuerzel & "1", Adressen.enuAddressRange.FindExeccedSuchname))
    Assert.Equal("Müller & Söhne", genau(0).Name)
    Assert.Equal("TEST", genau(0).UserLetzterZugriff)

    genau.Delete(0)
    ' Find returns False once the address is gone. The Kontakte lookup then checks that its
    ' contacts were deleted with it.
    Assert.False(genau.Find(_kuerzel & "1", Adressen.enuAddressRange.AdrNrGes))
    Dim kontakte As New Kontakte(_srv)
    kontakte.Find(_kuerzel & "1")
    Assert.Equal(0, kontakte.Count)
  End Sub

  <Fact>
  Public Sub SearchByExampleFullTextAndUmlautsNavigateBetweenAddresses()
    Dim liste As New Adressen(_srv)
    ' The key is placed in the first name with a trailing "x", so only this address matches the
    ' full-text query "WEIß " & key. That query also checks upper case and ß.
    liste.Save(NeueAdresse("Jürgen Weiß " & _kuerzel & "x")(0), Adressen.enuAddressSave.Medium, True)
    ' Saved second, so this address is expected to get AdrNrGes = key & "2".
    liste.Save(NeueAdresse("Anna Schulz")(0), Adressen.enuAddressSave.Medium, True)
    Assert.True(liste.TextRecherche(liste(0)))

    Dim treffer As New Adressen(_srv)
    treffer.SearchTextRech("WEIß " & _kuerzel, Adressen.enuAddressRange.asVollständigeAdressliste)
    Assert.Equal(1, treffer.Count)
    Assert.Equal(_kuerzel & "1", treffer(0).AdrNrGes)
    ' The query holds two terms, and the test expects one hit for each of the two addresses.
    treffer.FindAdrNraAndInTextRech(_kuerzel.ToLower & "x " & _kuerzel & "2", Adressen.enuAddressRange.All)
    Assert.Equal(2, treffer.Count)

    Dim beispiel = New Adressen(_srv)
    beispiel.NewAdresse()
    beispiel(0).AdrNrA = _kuerzel
    beispiel(0).Name = "anna"
    ' This is a search by example: only the filled fields (AdrNrA and the lowercase name "anna")
    ' act as criteria, so only Anna Schulz matches.
    Assert.True(beispiel.Search(beispiel(0), False, Adressen.enuAddressRange.asVollständigeAdressliste))
    Assert.Equal(1, beispiel.Count)
    Assert.Equal(_kuerzel & "2", beispiel(0).AdrNrGes)

    Dim blaettern As New Adressen(_srv)
    blaettern.Find(_kuerzel & "1", Adressen.enuAddressRange.Adresse)
    ' Starting from address 1, MoveNext is expected to return index 1 and load Anna Schulz there.
    ' MovePrevious from 2 is expected to return 0.
    Assert.Equal(1, blaettern.MoveNext(_kuerzel, 1))
    Assert.Equal("Anna Schulz", blaettern(1).Name)
    Assert.Equal(0, blaettern.MovePrevious(_kuerzel, 2))
  End Sub

  <Fact>
  Public Sub ContactPersonWithContactsGoesWithItsAddressAddLeavesContactsToTheCaller()
    Dim liste As New Adressen(_srv)
    liste.Add(NeueAdresse("Firma")(0), Adressen.enuAddressSave.CreateNewAddress, True)
    Dim personen As New Ansprechpartnern(_srv)
    ' AdrNrGes is key & "1", which relies on the numbering rule shown in the first test.
    Dim person As New Ansprechpartner(_srv) With {.AdrNrGes = _kuerzel & "1", .Vorname = "Eva", .Nachname = "Öztürk"}
    person.Anrede(0).AnredeID = -1
    ' Add is expected to return the new contact person's positive ID. The mail contact is attached
    ' to the object only after Add has returned.
    Assert.True(personen.Add(person) > 0)
    person.Kontakte.Add(New Kontakt With {.Kontakt = "eva@example.org", .KontaktArt = Kontakt.enuKontaktArt.eMail})

    Dim gelesen As New Ansprechpartnern(_srv)
    Assert.True(gelesen.Find(_kuerzel & "1"))
    Assert.Equal("Eva Öztürk", gelesen(0).NameToString)
    Assert.Equal(Kontakt.enuKontaktArt.Mail, gelesen(0).Kontakte(0).KontaktArt)
    Assert.True(liste.Refresh(0))
    Assert.Equal(1, liste(0).Kontakte.Count)

    liste.Delete(0)
    ' After the address is deleted, its contact person can no longer be found by ID.
    Assert.False(gelesen.Find(person.AnsprechpartnerID))
  End Sub

  <Fact>
  Public Sub PlacesSelectionsBanksAndTermsAreLookedUp()
    Dim orte As New Orte(_srv)
    ' The PLZ is "7" plus four characters of the key, so it is unique per run (key "T3F2A9C01"
    ' gives "73F2A").
    Dim ort As New Ort With {.Land = "D", .PLZ = "7" & _kuerzel.Substring(1, 4), .Ort = "Stuttgart", .Typ = Ort.enuTyp.Postfach}
    Dim nOrtId As Integer = orte.Add(ort)
    Assert.Equal(nOrtId, orte.Exists("D", ort.PLZ, "Stuttgart", Ort.enuTyp.CheckPostFach, enuSearchType.Exact))
    ' The place is stored as Postfach, so a lookup for Strasse fails. The next lookup, with the
    ' first three PLZ characters and no country, succeeds.
    Assert.False(orte.Find(ort.PLZ, "D", Ort.enuTyp.Strasse))
    Assert.True(orte.Find(ort.PLZ.Substring(0, 3), "", Ort.enuTyp.Postfach))

    Dim selekts As New Selekts(_srv)
    selekts.NewSelekt(Selekts.enuSelektIndex.Selekt2)
    selekts(0).Selekt = _kuerzel
    Dim nSelektId As Integer = selekts.Add(selekts(0))
    ' Selekts are kept per slot: the value created in Selekt2 is found only when slot 2 is asked
    ' for.
    Assert.Equal(-1, selekts.Exists(_kuerzel, 1, enuSearchType.Exact))
    Assert.Equal(nSelektId, selekts.Exists(_kuerzel, 2, enuSearchType.Exact))

    Dim banken As New Banken(_srv)
    Dim nBankId As Integer = banken.Add(New Bank With {.Bank = "Testbank", .BIC = _kuerzel})
    Dim adresse = NeueAdresse("Kunde")
    adresse(0).Ort(0).OrtId = nOrtId
    adresse(0).Selekt2(0).SelektId = nSelektId
    adresse(0).Bank(0).BankID = nBankId
    Dim liste As New Adressen(_srv)
    liste.Add(adresse(0), Adressen.enuAddressSave.CreateNewAddress, True)
    ' Each lookup entry is counted once, because the saved address refers to it.
    Assert.Equal(1, orte.AddressCount(nOrtId))
    Assert.Equal(1, selekts.AddressCount(nSelektId, 2))
    Assert.True(banken.Find(_kuerzel))
    Assert.Equal(1, banken.AddressCount(banken(0).BankID))

    Dim konditionen As New Konditionen(_srv)
    ' Random.Next(9999) gives 0 to 9998, so the number lies between 90000 and 99998.
    Dim nNr As Integer = 90000 + New Random().Next(9999)
    konditionen.Update(New Kondition With {.KonditionsNr = nNr, .Skonto = 2.5, .SkontoTage = 10, .NettoTage = 30,
                                           .SkontoArt = Konditionen.enuSkontoArt.zahlbarInNTagen})
    ' This sets the condition of address 0 and records "TEST" as the changing user, which is
    ' checked below.
    liste.UpdateZahlungsKondition(0, nNr, "TEST", Now)
    Dim gelesen As New Adressen(_srv)
    gelesen.Find(_kuerzel & "1", Adressen.enuAddressRange.Adresse)
    Assert.True(konditionen.Find(gelesen(0).ZahlungsKondition))
    Assert.Equal(2.5, konditionen(0).Skonto)
    Assert.Equal("Stuttgart", gelesen(0).Ort(0).Ort)
    Assert.Equal("TEST", gelesen(0).UserÄnderung)

    liste.Delete(0)
    Using con As New ALVEDOR.Basics.bnNETDBConnect.DBConnect, db As New ALVEDOR.Basics.bnNETDbConn.clsConnDB
      con.Init(AppPath, "", False)
      db.OpenDatabase(con.GetDBPfad(ALVEDOR.Basics.bnNETDBConnect.DBArten.Adressen), 0)
      ' The condition row is removed with plain SQL against the address database.
      db.ExecuteSQL("DELETE FROM adrKonditionen WHERE KonditionsNr = ?", nNr)
    End Using
    orte.Delete(orte.IndexFromId(nOrtId))
    selekts.Delete(selekts.IndexFromId(nSelektId))
    banken.Delete(0)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' xUnit calls Dispose after each test, and this removes any address left with this test's key.
    Dim reste As New Adressen(_srv)
    reste.FindLike(_kuerzel, Adressen.enuAddressRange.All)
    ' The loop ends only if Delete removes the entry from reste. Otherwise Count would never reach
    ' 0.
    Do While reste.Count > 0
      reste.Delete(0)
    Loop
    _srv.Dispose()
  End Sub
End Class
