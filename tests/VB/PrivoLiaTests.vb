Imports System.IO
Imports System.Windows.Forms
Imports ALVEDOR.Adressverwaltung.bnNETAdrSrv
Imports ALVEDOR.Adressverwaltung.privoLia
Imports C1.Win.C1FlexGrid
Imports Xunit

' Opens the address management through clsPrivoLia as its host does (Xvfb display, shared MariaDB
' server from scripts/db-start.sh, bnwin/ as AppPath) and searches for an address the address
' server stored.
Public Class PrivoLiaTests

  <Fact(Skip:="The vstest host process ends without a message when the window opens; the example shows the search under Xvfb")>
  Public Sub SearchInMainWindowFindsStoredAddress()
    ' The window lives on a thread of its own with a message loop, as in the host program.
    Dim oFehler As Exception = Nothing
    Dim oThread As New Threading.Thread(Sub()
                                          Try
                                            Suchen()
                                          Catch ex As Exception
                                            oFehler = ex
                                          End Try
                                        End Sub)
    oThread.SetApartmentState(Threading.ApartmentState.STA)
    oThread.Start()
    oThread.Join()
    If oFehler IsNot Nothing Then Throw New Exception(oFehler.ToString)
  End Sub

  Private Sub Suchen()
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
    ' The window's background searches report back through the message loop of this thread.
    Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    Dim dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
    Do Until Directory.Exists(Path.Combine(dir.FullName, "bnwin"))
      dir = dir.Parent
    Loop
    Dim sAppPath As String = Path.Combine(dir.FullName, "bnwin") & Path.DirectorySeparatorChar
    Dim sKuerzel As String = "P" & Guid.NewGuid().ToString("N").Substring(0, 7).ToUpper

    Dim oSrv As New clsNETAdrSrv
    oSrv.Init(sAppPath, "1" & vbTab & "test", False, True)
    Dim oNeu As New Adressen(oSrv)
    oNeu.NewAdresse()
    oNeu(0).AdrNrA = sKuerzel
    oNeu(0).Name = "Suchtest GmbH"
    Assert.True(New Adressen(oSrv).Save(oNeu(0), Adressen.enuAddressSave.Medium, True))

    Dim oAdressverwaltung As New clsPrivoLia
    Try
      Assert.True(oAdressverwaltung.Init(sAppPath, "FIRMA" & vbTab & "ADMIN", False, False, "", False))
      oAdressverwaltung.AdressVerwaltung(False)
      Dim oForm As Form = Warten(Function() Application.OpenForms("frmPrivoLia"))
      Dim oSuche As TextBox = CType(oForm.Controls.Find("txtSuche", True)(0), TextBox)
      Warten(Function() If(oSuche.Font.Italic, Nothing, oSuche))
      oSuche.Text = sKuerzel
      CType(oForm.Controls.Find("btnSuche", True)(0), Button).PerformClick()

      Dim oGrid As C1FlexGrid = CType(oForm.Controls.Find("C1fgAdressen", True)(0), C1FlexGrid)
      Warten(Function() If(oGrid.Rows.Count > 1, oGrid, Nothing))
      Assert.Equal(2, oGrid.Rows.Count)
      Assert.Equal(oNeu(0).AdrNrGes, CStr(oGrid.GetData(1, oGrid.Cols("AdrNrGes").Index)))
      Assert.Equal("Suchtest GmbH", CStr(oGrid.GetData(1, oGrid.Cols("Name").Index)))
      Assert.Equal("Suchtest GmbH", oForm.Controls.Find("txtName", True)(0).Text)
    Finally
      oAdressverwaltung.SchliesseProgramm()
      Application.DoEvents()
      Dim oAlt As New Adressen(oSrv)
      If oAlt.Find(oNeu(0).AdrNrGes, Adressen.enuAddressRange.AdrNrGes) Then oAlt.Delete(0)
    End Try
  End Sub

  ' Lets the window work (message loop, background search) until the condition gives an object.
  Private Shared Function Warten(Of T As Class)(ByVal fBedingung As Func(Of T)) As T
    Dim dEnde As Date = Now.AddSeconds(30)
    Do
      Application.DoEvents()
      Dim oErgebnis As T = fBedingung()
      If oErgebnis IsNot Nothing Then Return oErgebnis
      Threading.Thread.Sleep(50)
    Loop While Now < dEnde
    Throw New TimeoutException()
  End Function

End Class
