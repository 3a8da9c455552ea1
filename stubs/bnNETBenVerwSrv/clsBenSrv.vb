' Stand-in for the user administration server (clsBenSrv in bnNETBenVerwSrv.dll), which is not to
' be had. It answers the rights questions of every user but ADMIN from the tables benRechte (right
' per user and program part: 0 none, 10 read, 20 write, 30 all) and benWildcards (the user's
' address wildcards, Art "Adresse").
Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect

Public Class clsBenSrv

    Private m_sDbPfad As String = ""

    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Using oCon As New DBConnect
            oCon.Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
            m_sDbPfad = oCon.GetDBPfad(DBArten.Benutzerverwaltung)
        End Using
        Return m_sDbPfad <> ""
    End Function

    Public Function getUserRight(ByVal sBenutzerID As String, ByVal nProgrammTeil As Integer) As Integer
        Dim lRechte As List(Of String) = Werte("SELECT Recht FROM benRechte WHERE Anmeldekuerzel = ? AND Programmteil = ?", "Recht", sBenutzerID, nProgrammTeil)
        Return If(lRechte.Count = 0, 0, CInt(lRechte(0)))
    End Function

    Public Function getUserInfo(ByVal sBenutzerID As String) As clsUserInfo
        Return New clsUserInfo With {.getWildCards_Adressen = Werte("SELECT Wildcard FROM benWildcards WHERE Anmeldekuerzel = ? AND Art = 'Adresse'", "Wildcard", sBenutzerID)}
    End Function

    Private Function Werte(ByVal sSQL As String, ByVal sFeld As String, ByVal ParamArray aWerte() As Object) As List(Of String)
        Dim lWerte As New List(Of String)
        Dim nErr As Short
        Using oDB As New clsConnDB, oRS As New clsConnRS
            oDB.OpenDatabase(m_sDbPfad, nErr)
            oRS.Database = oDB
            If nErr = 0 Then oRS.SQL(sSQL, "Werte", nErr, 0, aWerte)
            Do While nErr = 0 AndAlso Not oRS.EOF
                lWerte.Add(CStr(oRS.Field(sFeld)))
                oRS.MoveNext()
            Loop
        End Using
        Return lWerte
    End Function

End Class

''' <summary>What the user administration knows of a user: here the address wildcards.</summary>
Public Class clsUserInfo
    Public Property getWildCards_Adressen As List(Of String)
End Class
