' Holds one person's record for COM clients, with plain properties for the termin key, ID,
' personnel number, kind and sync date. PersName is the exception: its getter ignores the stored
' name and looks it up from PersNr on each read. A numeric PersNr is looked up in the Personal
' table of the address database. Any other PersNr is looked up by login short name in logBenutzer
' of the user database. Every failure yields an empty string, after logging or a message box.
Imports System.Windows.Forms

Imports ALVEDOR.Basics.bnNETDbConn
Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' COM registration uses these three GUIDs, so they must stay identical to the ClassId, InterfaceId
''' and EventsId constants below.
''' </summary>
<ComClass("32C7C482-C560-4a4c-8AA1-CFED6AE40848", _
"F1D7A7E1-D541-4311-A6C1-79ACD05C7FE7", _
"FBD011DF-0DB7-4329-B5AF-C7E9B580E15F")>  _
Public Class clsUser

	Private mvar_blnID As Integer
	Public Const ClassId As String = "32C7C482-C560-4a4c-8AA1-CFED6AE40848"
	Public Const InterfaceId As String = "F1D7A7E1-D541-4311-A6C1-79ACD05C7FE7"
	Public Const EventsId As String = "FBD011DF-0DB7-4329-B5AF-C7E9B580E15F"
	Private mvar_blnfkTerminID As Integer
	Private mvar_blnPersNr As String
	Private mvar_blnPersArt As Integer
	Private mvar_blnPersName As String
	Private mvar_blnSyncDate As Date


	Public Property fkTerminID() As Integer
		Get
			fkTerminID = mvar_blnfkTerminID
		End Get
		Set(ByVal Value As Integer)
			mvar_blnfkTerminID = Value
		End Set
	End Property

	Public Property ID() As Integer
		Get
			ID = mvar_blnID
		End Get
		Set(ByVal Value As Integer)
			mvar_blnID = Value
		End Set
	End Property


	Public Property PersNr() As String
		Get
			PersNr = mvar_blnPersNr
		End Get
		Set(ByVal Value As String)
			mvar_blnPersNr = Value
		End Set
	End Property

	Public Property PersName() As String

		Get
			Dim lngErrNo As Short
			Dim db As clsConnDB
			Dim rsperret As clsConnRS
			Dim objDBConnect As DBConnect

			' Empty is the result for every path that exits early or finds no matching row.
			PersName = ""

			Try
				'Prüfen ob ProgramID Numerisch ist
				If IsNumeric(PersNr) Then
					db = New clsConnDB
					rsperret = New clsConnRS
					objDBConnect = New DBConnect


					' Init must run before GetDBPfad, which resolves the database path from the
					' login info and base data.
					Call objDBConnect.Init(AppPath, LoginInfo, clsBnNETInit.EigeneGrundDaten())

					Try
						db.OpenDatabase(objDBConnect.GetDBPfad(DBArten.Adresse), lngErrNo)
						' The connector is needed only for the path, so it is released before
						' lngErrNo is checked.
						objDBConnect.Dispose()
						objDBConnect = Nothing
					Catch ex As Exception
						objDBConnect.Dispose()
						objDBConnect = Nothing
						ErrorLog(ex, "Fehler beim öffnen der Datenbank (PersName) [frmGantt]", enuLogType.Full, enuMessageType.MessageAndError, MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
						PersName = ""
						GoTo goExit
					End Try

					If lngErrNo <> 0 Then
						MsgBox("Datenbank öffnen - - Fehler")
						PersName = ""
						GoTo goExit
					End If

					rsperret = New clsConnRS
					rsperret.Database = db

					Try
						' PersNr is inserted without quotes, which the IsNumeric check above
						' permits as a numeric literal.
						rsperret.SQL("SELECT Personal.name FROM Personal where PersonalNr = " & PersNr & "", "Getper", lngErrNo, 0)
					Catch ex As Exception
						ErrorLog(ex, "Fehler beim abstellen des SQL Befehls (PersName) [frmGanttTermine]", enuLogType.Full, enuMessageType.MessageAndError, MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
						PersName = ""
						db.Dispose()
						GoTo goExit
					End Try

					If lngErrNo <> 0 Then
						MsgBox("Daten abfragen - - Fehler")
						PersName = ""
						db.Dispose()
						GoTo goExit
					End If

					If rsperret.RecordCount > 0 Then
						Dim X As Integer
						X = 0
						' Each row overwrites PersName, so with several matches the last row's
						' name is returned.
						While Not rsperret.EOF
							PersName = rsperret.Field("Name")
							X = X + 1
							rsperret.MoveNext(1)
						End While
					End If


					rsperret = Nothing
					db.Dispose()
					rsperret = Nothing
				Else
					Dim strDatenbankPfad As String

					db = New clsConnDB
					rsperret = New clsConnRS
					objDBConnect = New DBConnect

					Call objDBConnect.Init(AppPath, LoginInfo, clsBnNETInit.EigeneGrundDaten())

					Try
						strDatenbankPfad = ""
						strDatenbankPfad = objDBConnect.GetDBPfad(DBArten.BenutzerDaten)

						' The path is looked up a second time here rather than taken from
						' strDatenbankPfad.
						db.OpenDatabase(objDBConnect.GetDBPfad(DBArten.BenutzerDaten), lngErrNo)
						objDBConnect.Dispose()
						objDBConnect = Nothing
					Catch ex As Exception
						ErrorLog(ex, "Fehler beim öffnen der Datenbank (PersName) [frmGantt]", enuLogType.Full, enuMessageType.MessageAndError, MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
						objDBConnect.Dispose()
						objDBConnect = Nothing
						PersName = ""
						GoTo goExit
					End Try

					If lngErrNo <> 0 Then
						MsgBox("Datenbank öffnen - - Fehler")
						PersName = ""
						GoTo goExit
					End If

					rsperret = New clsConnRS
					rsperret.Database = db

					Try
						' Doubling single quotes keeps a short name containing an apostrophe
						' inside one SQL string literal.
						rsperret.SQL("SELECT Nachname,Vorname FROM [logBenutzer] where Anmeldekuerzel = '" & Replace(PersNr, "'", "''") & "'", "Getper", lngErrNo, 0)

					Catch ex As Exception
						ErrorLog(ex, "Fehler beim abstellen des SQL Befehls (UserName) [frmGanttTermine]", enuLogType.Full, enuMessageType.MessageAndError, MessageBoxIcon.Exclamation, LoginInfo, AppPath, "Monteursteuerung.log")
						PersName = ""
						db.Dispose()
						GoTo goExit
					End Try

					If lngErrNo <> 0 Then
						MsgBox("Daten abfragen - - Fehler")
						PersName = ""
						db.Dispose()
						GoTo goExit
					End If

					If rsperret.RecordCount > 0 Then
						Dim X As Integer
						Dim Y As Integer
						' The loop runs RecordCount times, and as in the numeric branch the last
						' row wins.
						Y = rsperret.RecordCount - 1
						X = 0
						For X = 0 To Y
							' An empty first name gives just the surname, while first name "A" and
							' surname "B" give "A B".
							If CStr(rsperret.Field("Vorname")) = "" Then
								PersName = rsperret.Field("Nachname")
							Else
								PersName = CStr(rsperret.Field("Vorname")) & " " & CStr(rsperret.Field("Nachname"))
							End If

							rsperret.MoveNext(1)
						Next
					End If


					rsperret = Nothing
					' Disposing the connection ends a successful lookup, and the recordset is only
					' dropped by reference.
					db.Dispose()
					rsperret = Nothing
				End If
			Catch ex As Exception
				' Any unexpected error returns an empty name without logging or a message.
				PersName = ""
				Exit Property
			End Try
goExit:
		End Get
		Set(ByVal Value As String)
			' The value is only stored here, and the getter above does not read this field.
			mvar_blnPersName = Value
		End Set
	End Property

		Public Property PersArt() As Integer
			Get
				PersArt = mvar_blnPersArt
			End Get
			Set(ByVal Value As Integer)
				mvar_blnPersArt = Value
			End Set
		End Property

		Public Property SyncDate() As Date
			Get
				SyncDate = mvar_blnSyncDate
			End Get
			Set(ByVal Value As Date)
				mvar_blnSyncDate = Value
			End Set
		End Property
	End Class
