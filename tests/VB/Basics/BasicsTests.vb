Imports System.Windows.Forms
Imports ALVEDOR.Basics
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.bnNETGrdSrv
Imports ALVEDOR.Basics.Controls.bnNETButton
Imports ALVEDOR.Basics.Controls.bnNETForm
Imports ALVEDOR.Common.Controls.bnNETControls
Imports Xunit

' Base data store, department combo, required fields and button rights (ALVEDOR.Basics), on the shared MariaDB server.
Public Class BasicsTests

  ''' <summary>
  ''' "t" plus 12 hex characters of a new GUID gives each test instance its own GrdNummer.
  ''' </summary>
  Private ReadOnly _key As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 12)

  ''' <summary>
  ''' This opens the GRD_DB database with the test login and runs one statement, binding each ? to
  ''' the next value.
  ''' </summary>
  Friend Shared Sub Ausführen(ByVal sql As String, ByVal ParamArray werte() As Object)
    Using con As New DBConnect, db As New clsConnDB
      con.Init(AppPath, "1" & vbTab & "test", False)
      db.OpenDatabase(con.GetDBPfad(DBArten.GRD_DB), 0)
      db.ExecuteSQL(sql, werte)
    End Using
  End Sub

  <Fact>
  Public Sub GrdSrvSchreibtNeuenWertUndÜberschreibtIhn()
    Dim grd As New clsBnNETGrdSrv
    Try
      Assert.True(grd.init(AppPath, "1" & vbTab & "test", False, ""))
      ' A key that has never been written reads as an empty string.
      Assert.Equal("", grd.Lesen(_key))
      Assert.True(grd.Schreiben(_key, enumFeldtyp.Checkbox, "1"))
      ' Writing the same key a second time is expected to overwrite the value instead of adding a
      ' second one, so reading gives "0".
      Assert.True(grd.Schreiben(_key, enumFeldtyp.Checkbox, "0"))
      Assert.Equal("0", grd.Lesen(_key, enumFeldtyp.Checkbox))
    Finally
      ' The row is removed in Finally, so a failed assertion still leaves no test data behind.
      Ausführen("DELETE FROM GrdFelde WHERE GrdNummer = ?", _key)
    End Try
  End Sub

  <Fact>
  Public Sub AbteilungWirdÜberNummerGewählt()
    ' Next(99999) gives 0 to 99998, so the number lies between 900000 and 999998.
    Dim nr As Integer = 900000 + New Random().Next(99999)
    Ausführen("INSERT INTO Abteilungen (AbteilungsNr, Bezeichnung) VALUES (?, ?)", nr, "ALVEDOR Service " & _key)
    Try
      Dim cbo As New bnNETcboAbteilung
      Using con As New DBConnect
        con.Init(AppPath, "1" & vbTab & "test", False)
        cbo.bnFill(con.GetDBPfad(DBArten.bnPriv), "")
      End Using
      cbo.bnAbteilungsnummer = nr.ToString
      Assert.Equal(nr.ToString, cbo.bnAbteilungsnummer)
      Assert.Equal("ALVEDOR Service " & _key, cbo.bnAbteilungsBezeichnung)
      cbo.bnAbteilungsnummer = "-5"
      ' A number that has no entry clears the selection, so the number reads back as "".
      Assert.Equal("", cbo.bnAbteilungsnummer)
    Finally
      Ausführen("DELETE FROM Abteilungen WHERE AbteilungsNr = ?", nr)
    End Try
  End Sub

  <Fact>
  Public Sub PflichtfelderWerdenGeprüftUndZurückgesetzt()
    Using frm As New clsBnNETForm
      Dim txt As New TextBox With {.Tag = "Pflichtfeld", .BackColor = Drawing.Color.White}
      Dim pnl As New Panel
      pnl.Controls.Add(txt)
      frm.Controls.Add(pnl)
      ' The TextBox sits inside a panel, so marking must also reach nested controls tagged
      ' "Pflichtfeld". Those controls are colored SystemColors.Info.
      frm.KennzeichnePflichtfelder()
      Assert.Equal(Drawing.SystemColors.Info, txt.BackColor)
      Assert.False(frm.ValidatedChildren())
      txt.Text = "Muster"
      Assert.True(frm.ValidatedChildren())
      ' ResetControls is expected to restore the BackColor that the control had before marking,
      ' here White.
      frm.ResetControls()
      Assert.Equal(Drawing.Color.White, txt.BackColor)
    End Using
  End Sub

  <Fact>
  Public Sub ButtonOhneRechtBleibtGesperrt()
    Using btn As New clsBnNETButton
      btn.bnRechtVorhanden = False
      ' While the right is missing, setting Enabled to True has no effect. Once the right is
      ' restored, the button is enabled again.
      btn.Enabled = True
      Assert.False(btn.Enabled)
      btn.bnRechtVorhanden = True
      Assert.True(btn.Enabled)
    End Using
  End Sub

End Class
