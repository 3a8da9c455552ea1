Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports ALVEDOR.Basics.bnNETDbConn

Namespace Global.ALVEDOR.Common.Controls.bnNETControls

    ''' <summary>
    ''' Department choice: lists the departments of table Abteilungen as "(Nr) Bezeichnung" and
    ''' gives the number and the name of the chosen one.
    ''' </summary>
    Public Class bnNETcboAbteilung
        Inherits ComboBox

        Private Const SQL_ABTEILUNGEN As String = "SELECT AbteilungsNr, Bezeichnung FROM Abteilungen ORDER BY AbteilungsNr"

        ''' <summary>Fills the list from the database at sDbPfad.</summary>
        Public Sub bnFill(ByVal sDbPfad As String, ByVal sParam As String)
            Dim nErr As Short
            Items.Clear()
            Using oDB As New clsConnDB, oRS As New clsConnRS
                oDB.OpenDatabase(sDbPfad, nErr)
                If nErr <> 0 Then Return
                oRS.Database = oDB
                oRS.SQL(SQL_ABTEILUNGEN, "Abteilungen", nErr)
                Do While nErr = 0 AndAlso Not oRS.EOF
                    Items.Add("(" & CStr(oRS.Field("AbteilungsNr")) & ") " & CStr(oRS.Field("Bezeichnung")))
                    oRS.MoveNext()
                Loop
                oDB.CloseDatabase()
            End Using
        End Sub

        ''' <summary>Number of the chosen department ("" when none); setting it chooses that entry.</summary>
        Public Property bnAbteilungsnummer As String
            Get
                If SelectedIndex < 0 Then Return ""
                Dim sEintrag As String = Items(SelectedIndex).ToString
                Return sEintrag.Substring(1, sEintrag.IndexOf(")") - 1)
            End Get
            Set(ByVal value As String)
                Dim nIndex As Integer = -1
                For i As Integer = 0 To Items.Count - 1
                    If Items(i).ToString.StartsWith("(" & value & ")") Then
                        nIndex = i
                        Exit For
                    End If
                Next
                SelectedIndex = nIndex
            End Set
        End Property

        Public ReadOnly Property bnAbteilungsBezeichnung As String
            Get
                If SelectedIndex < 0 Then Return ""
                Dim sEintrag As String = Items(SelectedIndex).ToString
                Return sEintrag.Substring(sEintrag.IndexOf(")") + 1).Trim
            End Get
        End Property

    End Class

End Namespace
