Option Strict Off
Option Explicit On

Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect

Namespace bnNETGrdSrv

    ''' <summary>
    ''' Base data store: one text value per key (GrdFelde.GrdNummer -> GrdInhalt) in the base data
    ''' database (DBArten.GRD_DB). The field type names how a dialog shows the value; the store keeps
    ''' every value as text.
    ''' </summary>
    Public Class clsBnNETGrdSrv
        Implements IDisposable

        Private Const SQL_GRDFELDE As String = "SELECT GrdNummer, GrdInhalt FROM GrdFelde WHERE GrdNummer = ?"

        Private m_sDbPfad As String = ""

        ''' <summary>Finds the base data database; sMeldung gets the reason when it fails.</summary>
        Public Function init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sMeldung As String) As Boolean
            Try
                Using oDBConnect As New DBConnect
                    oDBConnect.Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
                    m_sDbPfad = oDBConnect.GetDBPfad(DBArten.GRD_DB)
                End Using
                Return True
            Catch ex As Exception
                sMeldung = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>The value stored under sFeld; "" when there is none.</summary>
        Public Function Lesen(ByVal sFeld As String, Optional ByVal eFeldtyp As enumFeldtyp = enumFeldtyp.As_String) As String
            Dim nErr As Short
            Using oDB As New clsConnDB, oRS As New clsConnRS
                oDB.OpenDatabase(m_sDbPfad, nErr)
                If nErr <> 0 Then Return ""
                oRS.Database = oDB
                oRS.SQL(SQL_GRDFELDE, "GrdFelde", nErr, 0, sFeld)
                If nErr <> 0 OrElse oRS.EOF Then Return ""
                Return CStr(oRS.Field("GrdInhalt"))
            End Using
        End Function

        ''' <summary>Stores sWert under sFeld (a new row when the key is new).</summary>
        Public Function Schreiben(ByVal sFeld As String, ByVal eFeldtyp As enumFeldtyp, ByVal sWert As String) As Boolean
            Dim nErr As Short
            Using oDB As New clsConnDB, oRS As New clsConnRS
                oDB.OpenDatabase(m_sDbPfad, nErr)
                If nErr <> 0 Then Return False
                oRS.Database = oDB
                oRS.SQL(SQL_GRDFELDE, "GrdFelde", nErr, 0, sFeld)
                If nErr <> 0 Then Return False
                If Not oRS.EOF Then
                    oRS.Edit()
                Else
                    oRS.AddNew()
                    oRS.Field("GrdNummer") = sFeld
                End If
                oRS.Field("GrdInhalt") = sWert
                oRS.Update()
                oDB.CloseDatabase()
                Return True
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
