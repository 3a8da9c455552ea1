Imports System.IO
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports Xunit

' Runs the address server against the shared MariaDB server (scripts/db-start.sh) with bnwin/bnContrl.ini.
Public Class AdrSrvTests
  Implements IDisposable

  Private ReadOnly _kuerzel As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper
  Private ReadOnly _srv As New clsNETAdrSrv

  Public Sub New()
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
    Dim dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
    Do Until Directory.Exists(Path.Combine(dir.FullName, "bnwin"))
      dir = dir.Parent
    Loop
    _srv.Init(Path.Combine(dir.FullName, "bnwin"), "1" & vbTab & "test", False, True)
  End Sub

  ' An address as the import makes it: contacts with placeholder IDs, main contact 1 naming one.
  Private Function NeueAdresse(ByVal name As String) As Adressen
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
      .Kontakte(0).KontaktID = -4711
      .Kontakte.NewKontakt(1)
      .Kontakte(1).Name = "Handy"
      .Kontakte(1).Kontakt = "0171 456"
      .Kontakte(1).KontaktArt = Kontakt.enuKontaktArt.Mobil
      .Kontakte(1).KontaktID = -4712
      .Kontakt1(0).KontaktID = -4712
    End With
    Return adressen
  End Function

  <Fact>
  Public Sub AddFindUpdateDeleteAddressWithContacts()
    Dim neu = NeueAdresse("Müller GmbH")
    Dim liste As New Adressen(_srv)
    Assert.True(liste.Add(neu(0), Adressen.enuAddressSave.CreateNewAddress, True))
    Assert.Equal(_kuerzel & "1", neu(0).AdrNrGes)

    Dim gefunden As New Adressen(_srv)
    Assert.True(gefunden.FindLike(_kuerzel.ToLower, Adressen.enuAddressRange.enuSearchAll))
    Assert.Equal(1, gefunden.Count)
    With gefunden(0)
      Assert.Equal("Müller GmbH", .Name)
      Assert.Equal(2, .Kontakte.Count)
      Assert.Equal("0171 456", .Kontakt1(0).Kontakt)
      Assert.Equal(-1, .Kontakt2(0).KontaktID)
      Assert.Equal("0711 123", .HauptTelefon(0).Kontakt)
      Assert.Equal(-1, .HauptFax(0).KontaktID)
      Assert.Equal(-1, .Ort(0).OrtId)
      Assert.Equal(#2/1/2024 10:30:00 AM#, CDate(.DatumErfasst))
      .Name = "Müller & Söhne"
    End With
    Assert.True(gefunden.Update(gefunden(0), Adressen.enuAddressSave.Normal, True))
    gefunden.UpdateLetzterZugriff(0, "TEST", #3/4/2024#)

    Dim genau As New Adressen(_srv)
    Assert.True(genau.Find(_kuerzel & "1", Adressen.enuAddressRange.FindExeccedSuchname))
    Assert.Equal("Müller & Söhne", genau(0).Name)
    Assert.Equal("TEST", genau(0).UserLetzterZugriff)

    genau.Delete(0)
    Assert.False(genau.Find(_kuerzel & "1", Adressen.enuAddressRange.AdrNrGes))
    Dim kontakte As New Kontakte(_srv)
    kontakte.Find(_kuerzel & "1")
    Assert.Equal(0, kontakte.Count)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Dim reste As New Adressen(_srv)
    reste.FindLike(_kuerzel, Adressen.enuAddressRange.All)
    Do While reste.Count > 0
      reste.Delete(0)
    Loop
    _srv.Dispose()
  End Sub
End Class
