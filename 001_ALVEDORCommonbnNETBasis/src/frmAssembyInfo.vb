' Shows a modal information window for an assembly: its file version details, an author text
' passed in by the caller, and a grid of the assemblies it references, with buttons to copy
' everything to the clipboard or open the Windows system information tool. The constructor
' positions the buttons once, and ShowAssemblyInfos fills the text boxes, then the grid, and only
' then shows the window. The copy handler reads back what those two fill methods wrote, so the
' grid column names "Datei", "Version", "Erstellt", "Firma" and "Pfad" must match in both places.
Imports C1.Win.C1FlexGrid

Friend Class frmAssembyInfo

    Public Sub New()

        InitializeComponent()
        ' Runs after InitializeComponent so the buttons exist and ClientSize already has its
        ' designed size.
        ControlsPos()

    End Sub

#Region "   event handler"

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

    Private Sub btnSystemInformation_Click(sender As Object, e As EventArgs) Handles btnSystemInformation.Click

        Try
            ' If msinfo32 cannot be started, the exception is caught and an error message box is
            ' shown instead.
            Process.Start("msinfo32.exe")

        Catch ex As Exception
            MessageBox.Show("Die Systeminformationen können nicht angezeigt werden!", "ProgrammInfo", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a plain-text report: label and value pairs separated by a tab, a dashed separator,
    ''' then five lines per referenced assembly, each assembly followed by a blank line.
    ''' </summary>
    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click

        Dim s As String
        s = ""

        'Assembly-Info
        s &= lblAssembly.Text & vbTab & txtAssembly.Text & vbCrLf
        s &= "----------------------------------------------------------------------------------------------------" & vbCrLf
        'Datei-Info
        s &= lblFirma.Text & vbTab & txtFirma.Text & vbCrLf
        s &= lblModulName.Text & vbTab & txtModulName.Text & vbCrLf
        s &= lblPfad.Text & vbTab & txtPfad.Text & vbCrLf
        s &= lblVersion.Text & vbTab & txtVersion.Text & vbCrLf
        s &= lblErstellt.Text & vbTab & txtErstellt.Text & vbCrLf
        s &= lblAutor.Text & vbTab & txtAutor.Text & vbCrLf
        s &= lblBemerkung.Text & vbTab & txtBemerkung.Text & vbCrLf


        s &= "----------------------------------------------------------------------------------------------------" & vbCrLf
        With Me.C1fgAssemblies
            ' Starts at 1 because row 0 is the header row kept by ShowAssemblies, so an empty grid
            ' adds nothing here.
            For iRowIndex As Integer = 1 To .Rows.Count - 1
                ' Convert.ToString turns an empty cell into an empty string, so blank cells still
                ' produce a line.
                s &= Convert.ToString(.GetData(iRowIndex, .Cols("Datei").Index)) & vbCrLf
                s &= Convert.ToString(.GetData(iRowIndex, .Cols("Version").Index)) & vbCrLf
                s &= Convert.ToString(.GetData(iRowIndex, .Cols("Erstellt").Index)) & vbCrLf
                s &= Convert.ToString(.GetData(iRowIndex, .Cols("Firma").Index)) & vbCrLf
                s &= Convert.ToString(.GetData(iRowIndex, .Cols("Pfad").Index)) & vbCrLf
                s &= vbCrLf
            Next
        End With

        ' With the copy flag, the text stays on the clipboard after the application exits.
        Clipboard.SetDataObject(s, True)

    End Sub

#End Region

#Region "   private Methods"

    ''' <summary>
    ''' Stacks the four buttons upward from the bottom right corner of the client area. For example,
    ''' with a client area of 600 by 400 and a close button 75 wide: nLeft = 600 - 75 - 5 = 520, the
    ''' close button's top = 400 - 2 - 40 = 358, help = 358 - 32 = 326, copy = 326 - 40 = 286 and
    ''' system information = 286 - 40 = 246.
    ''' </summary>
    Private Sub ControlsPos()

        Const cYHelpSpace As Integer = 32
        Const cYBearbeitenSpace As Integer = 40
        Const cYRandUnten As Integer = 2
        Const cXBearbeitenSpace As Integer = 5

        Dim nLeft As Integer

        nLeft = Me.ClientSize.Width - btnClose.Width - cXBearbeitenSpace
        btnClose.Location = New Point(nLeft, Me.ClientSize.Height - cYRandUnten - cYBearbeitenSpace)
        btnHelp.Location = New Point(nLeft, btnClose.Top - cYHelpSpace)
        btnCopy.Location = New Point(nLeft, btnHelp.Top - cYBearbeitenSpace)
        btnSystemInformation.Location = New Point(nLeft, btnCopy.Top - cYBearbeitenSpace)

    End Sub

#End Region

#Region "   public Methods"

    Friend Sub ShowAssemblyInfos(oExecutingAssembly As System.Reflection.Assembly, sAutor As String)

        ShowInfos(oExecutingAssembly, sAutor)
        ShowAssemblies(oExecutingAssembly)
        ' ShowDialog blocks until the window closes, so all data is filled in before it is called.
        Me.ShowDialog()

    End Sub

    ' -----------------------------------------------------------------------------------------
    '   Zeigt die Programm-Informationen an
    ' -----------------------------------------------------------------------------------------
    Private Sub ShowInfos(oAssembly As System.Reflection.Assembly,
                          sAutor As String)

        Dim oFvi As System.Diagnostics.FileVersionInfo
        Dim oFiIn As System.IO.FileInfo

        txtAssembly.Text = oAssembly.GetName.Name

        ' Version details and the file date both come from the assembly's file on disk at
        ' Location.
        oFvi = System.Diagnostics.FileVersionInfo.GetVersionInfo(oAssembly.Location)
        oFiIn = New System.IO.FileInfo(oAssembly.Location)

        With oFvi
            ' FileDescription is used for the caption, the header and the module name field.
            Me.Text = "Programminfo zu '" & .FileDescription & "'"
            lblHeaderAppName.Text = .FileDescription
            lblHeaderAppVersion.Text = .ProductVersion
            txtModulName.Text = .FileDescription
            txtPfad.Text = oAssembly.Location
            txtFirma.Text = .CompanyName
            txtVersion.Text = .FileVersion
            ' The "Erstellt" field shows the file's last write time, not its creation time.
            txtErstellt.Text = oFiIn.LastWriteTime.ToString
            txtAutor.Text = sAutor
            txtBemerkung.Text = .Comments
        End With

        oFiIn = Nothing
        oFvi = Nothing

    End Sub

    ' -----------------------------------------------------------------------------------------
    '   Zeigt alle referenzierten Assemblies an 
    ' -----------------------------------------------------------------------------------------
    Private Sub ShowAssemblies(oAssembly As System.Reflection.Assembly)

        Dim oAssemblyName As System.Reflection.AssemblyName

        ' -- Flex-Grid leeren
        Me.C1fgAssemblies.Rows.Count = 1
        ' -- alle referenzierten Assemblies durchlaufen
        Dim aoAssemblyNames() As System.Reflection.AssemblyName
        aoAssemblyNames = oAssembly.GetReferencedAssemblies()
        If Not aoAssemblyNames Is Nothing Then
            ' -- aufsteigend sortieren
            Dim sNames(aoAssemblyNames.GetUpperBound(0)) As String
            Dim x As Integer
            Dim FileVersionInfo As System.Diagnostics.FileVersionInfo
            Dim oAssemblyTemp As System.Reflection.Assembly
            x = 0
            For Each oAssemblyName In aoAssemblyNames
                sNames(x) = oAssemblyName.Name
                x += 1
            Next
            ' Array.Sort with a second array reorders the AssemblyName objects together with their
            ' names, so the grid is listed alphabetically by simple name.
            Array.Sort(sNames, aoAssemblyNames)
            With Me.C1fgAssemblies
                For Each oAssemblyName In aoAssemblyNames
                    ' A reference that cannot be loaded is left out of the list.
                    Try
                        oAssemblyTemp = System.Reflection.Assembly.Load(oAssemblyName.FullName)
                    Catch ex As Exception
                        Continue For
                    End Try
                    ' The row is added only after loading succeeds, so a reference that fails to
                    ' load leaves no empty row.
                    .Rows.Add()
                    FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(oAssemblyTemp.Location)
                    .SetData(.Rows.Count - 1, .Cols("Datei").Index, oAssemblyName.Name)
                    ' The version comes from the reference entry, while date, company and path
                    ' come from the file that was actually loaded, so they may describe a
                    ' different version if the reference resolved to another file.
                    .SetData(.Rows.Count - 1, .Cols("Version").Index, oAssemblyName.Version.ToString())
                    .SetData(.Rows.Count - 1, .Cols("Erstellt").Index, System.IO.File.GetLastWriteTime(oAssemblyTemp.Location))
                    .SetData(.Rows.Count - 1, .Cols("Firma").Index, FileVersionInfo.CompanyName)
                    .SetData(.Rows.Count - 1, .Cols("Pfad").Index, oAssemblyTemp.Location)
                Next
            End With
            oAssemblyTemp = Nothing
            FileVersionInfo = Nothing
        End If

        oAssemblyName = Nothing
        aoAssemblyNames = Nothing

    End Sub

#End Region

End Class
