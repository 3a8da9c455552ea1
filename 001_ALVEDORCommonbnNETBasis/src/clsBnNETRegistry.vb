' Saves and restores program settings under HKEY_CURRENT_USER and HKEY_LOCAL_MACHINE, in subkeys
' built from KEY_BNWIN plus an application key. The value helpers read or write a single string,
' and the LocalMachine pair runs it through Security.encryptString and Security.decryptString.
' FormToRegistry and FormFromRegistry store and restore a form's window state and bounds, then
' hand each child control to a per-control routine. Every public method opens or creates the
' subkey and records its current step in rc for the warning dialog. It closes the key on both
' success and failure and reports the outcome as a Boolean.
Imports Microsoft.Win32
Imports System.Windows.Forms

<Obsolete("bnNETBasics.dll benutzen")> _
Partial Public Class clsBnNETRegistry

	''' <summary>
	''' Ends with a backslash so sAppKey can be appended directly, e.g. KEY_BNWIN + KEY_TAPI
	''' addresses the subkey Tapi below bnwin.
	''' </summary>
	Public Const KEY_BNWIN As String = "Software\ALVEDOR Informationssysteme GmbH\bnwin\"
	Public Const KEY_BNWINVB6 As String = "ALVEDOR Bauhandwerk 2000"
	Public Const KEY_ADRESSVERWALTUNG As String = "AdressVerwaltung"
	Public Const KEY_COMMONSELECTION As String = "CommonSelection"
	Public Const KEY_WORKFLOW As String = "WorkFlow"
	Public Const KEY_TAPI As String = "Tapi"
	Public Const KEY_BASISTEST As String = "BasisTest"
	Public Const KEY_MONTEURSTEUERUNG As String = "Monteursteuerung"
	Public Const KEY_GERAETEVERWALTUNG As String = "Geraeteverwaltung"
	Public Const KEY_ARTIKELAUSWAHL As String = "Artikelauswahl"
	Public Const KEY_POSITIONSERFASSUNG As String = "Positionserfassung"

	'Registry beschreiben
	Public Shared Function ValueToRegistry(ByVal sValue As String, ByVal sAppKey As String, ByVal sValueKey As String) As Boolean
		' rc names the step in progress; the Catch block shows it after "Bei:", so the dialog
		' tells which registry operation failed.
		Dim rc As String = ""
		Dim rk As RegistryKey = Nothing

		Try
			rc = "Programm-Schlüssel öffnen"
			' Opened writable because SetValue follows; if the subkey is missing, CreateSubKey
			' builds the whole path and returns a writable key.
			rk = Registry.CurrentUser.OpenSubKey(KEY_BNWIN + sAppKey, True)
			If rk Is Nothing Then
				rc = "Programm-Schlüssel anlegen"
				rk = Registry.CurrentUser.CreateSubKey(KEY_BNWIN + sAppKey)
				If rk Is Nothing Then
					MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Return False
				End If
			End If
			If rk Is Nothing Then
				MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Return False
			End If

			rc = "Wert in die Registry speichern"
			rk.SetValue(sValueKey, sValue)

			'Registrierungsschlüssel schließen
			rk.Close()
			rk = Nothing
			Return True

		Catch ex As Exception
			MessageBox.Show("Fehler beim Speichern des Wertes '" & sValueKey & "' in die Registry!" & vbCrLf & "Bei: " & rc, "Programmeinstellungen speichern", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			If Not rk Is Nothing Then
				rk.Close()
				rk = Nothing
			End If
			Return False
		End Try
	End Function

	'Registry lesen
	Public Shared Function ValueFromRegistry(ByRef sValue As String, ByVal sAppKey As String, ByVal sValueKey As String) As Boolean
		Dim rc As String = ""
		Dim rk As RegistryKey = Nothing

		Try
			rc = "Programm-Schlüssel öffnen"
			' Opened read-only since only GetValue follows; a missing subkey is created, so even a
			' read leaves the key behind.
			rk = Registry.CurrentUser.OpenSubKey(KEY_BNWIN + sAppKey)
			If rk Is Nothing Then
				rc = "Programm-Schlüssel anlegen"
				rk = Registry.CurrentUser.CreateSubKey(KEY_BNWIN + sAppKey)
				If rk Is Nothing Then
					MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Return False
				End If
			End If
			If rk Is Nothing Then
				MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Return False
			End If

			rc = "Wert aus der Registry lesen"
			' The default "" means a missing value yields an empty string and a True result,
			' indistinguishable from a stored empty string.
			sValue = rk.GetValue(sValueKey, "").ToString

			'Registrierungsschlüssel schließen
			rk.Close()
			rk = Nothing
			Return True

		Catch ex As Exception
			MessageBox.Show("Fehler beim Lesen des Wertes '" & sValueKey & "' aus der Registry!" & vbCrLf & "Bei: " & rc, "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			If Not rk Is Nothing Then
				rk.Close()
				rk = Nothing
			End If
			Return False
		End Try
	End Function


	'Registry beschreiben
	Public Shared Function ValueToRegistryLocalMachine(ByVal sValue As String, ByVal sAppKey As String, ByVal sValueKey As String, Optional ByVal bSilent As Boolean = False) As Boolean
		Dim rc As String = ""
		Dim rk As RegistryKey = Nothing

		Try
			' Encryption runs before any key is opened, so if it throws, the dialog shows an empty
			' step after "Bei:".
			sValue = Security.encryptString(sValue)
			rc = "Programm-Schlüssel öffnen"
			' HKEY_LOCAL_MACHINE is shared by all users and writing there normally needs
			' administrative rights; bSilent suppresses every dialog so callers can act on the
			' False result themselves.
			rk = Registry.LocalMachine.OpenSubKey(KEY_BNWIN + sAppKey, True)
			If rk Is Nothing Then
				rc = "Programm-Schlüssel anlegen"
				rk = Registry.LocalMachine.CreateSubKey(KEY_BNWIN + sAppKey)
				If rk Is Nothing Then
					If Not bSilent Then
						MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					End If
					Return False
				End If
			End If
			If rk Is Nothing Then
				If Not bSilent Then
					MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End If
				Return False
			End If

			rc = "Wert in die Registry speichern"
			rk.SetValue(sValueKey, sValue)

			'Registrierungsschlüssel schließen
			rk.Close()
			rk = Nothing
			Return True

		Catch ex As Exception
			If Not bSilent Then
				MessageBox.Show("Fehler beim Speichern des Wertes '" & sValueKey & "' in die Registry!" & vbCrLf & "Bei: " & rc, "Programmeinstellungen speichern", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			End If
			If Not rk Is Nothing Then
				rk.Close()
				rk = Nothing
			End If
			Return False
		End Try
	End Function

	'Registry lesen
	Public Shared Function ValueFromRegistryLocalMachine1(ByRef sValue As String, ByVal sAppKey As String, ByVal sValueKey As String, Optional ByVal bSilent As Boolean = False) As Boolean
		Dim rc As String = ""
		Dim rk As RegistryKey = Nothing

		Try
			rc = "Programm-Schlüssel öffnen"
			rk = Registry.LocalMachine.OpenSubKey(KEY_BNWIN + sAppKey)
			If rk Is Nothing Then
				rc = "Programm-Schlüssel anlegen"
				rk = Registry.LocalMachine.CreateSubKey(KEY_BNWIN + sAppKey)
				If rk Is Nothing Then
					If Not bSilent Then
						MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					End If
					Return False
				End If
			End If
			If rk Is Nothing Then
				If Not bSilent Then
					MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End If
				Return False
			End If

			rc = "Wert aus der Registry lesen"
			sValue = rk.GetValue(sValueKey, "").ToString
			' Decryption is applied to whatever GetValue returned, including the "" default for a
			' missing value.
			sValue = Security.decryptString(sValue)
			'Registrierungsschlüssel schließen
			rk.Close()
			rk = Nothing
			Return True

		Catch ex As Exception
			If Not bSilent Then
				MessageBox.Show("Fehler beim Lesen des Wertes '" & sValueKey & "' aus der Registry!" & vbCrLf & "Bei: " & rc, "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			End If
			If Not rk Is Nothing Then
				rk.Close()
				rk = Nothing
			End If
			Return False
		End Try
	End Function


	'Formposition etc. in die Registry
	Public Shared Function FormToRegistry(ByVal oForm As Form, ByVal sAppKey As String) As Boolean
		Dim rc As String = ""
		Dim rk As RegistryKey = Nothing
		Dim oCtrl As Control = Nothing

		Try
			rc = "Programm-Schlüssel öffnen"
			rk = Registry.CurrentUser.OpenSubKey(KEY_BNWIN + sAppKey, True)
			If rk Is Nothing Then
				rc = "Programm-Schlüssel anlegen"
				rk = Registry.CurrentUser.CreateSubKey(KEY_BNWIN + sAppKey)
				If rk Is Nothing Then
					MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Return False
				End If
			End If
			If rk Is Nothing Then
				MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Return False
			End If

			With oForm
				' A minimized state is never written, so the last non-minimized state stays stored
				' and a restored form never starts minimized.
				If .WindowState <> FormWindowState.Minimized Then
					rc = "WindowState in die Registry speichern"
					rk.SetValue(.Name & ".WindowState", CInt(.WindowState))
				End If

				' Bounds are saved only in Normal state, so closing a maximized form keeps its
				' last normal bounds, stored as "Top;Left;Height;Width", e.g. "100;50;600;800".
				If .WindowState = FormWindowState.Normal Then
					rc = "Form-Einstellungen in die Registry speichern"
					rk.SetValue(.Name & ".Size", CStr(.Top) & ";" & CStr(.Left) & ";" & CStr(.Height) & ";" & CStr(.Width))
				End If
				rc = "Steuerelement-Einstellungen in die Registry speichern"
				' Only direct children are iterated here; ControlsToRegisty descends into nested
				' controls itself.
				For Each oCtrl In oForm.Controls
					If Not oCtrl Is Nothing Then
						rc = "Einstellungen für '" & oCtrl.Name & "' in die Registry speichern"
						ControlsToRegisty(rk, oCtrl)
					End If
				Next
			End With

			'Registrierungsschlüssel schließen
			rk.Close()
			rk = Nothing
			Return True

		Catch ex As Exception
			' A failure while handling a control named Views shows no dialog, but the method still
			' returns False.
			If rc <> "Einstellungen für 'Views' in die Registry speichern" Then
				MessageBox.Show("Fehler beim Speichern der Einstellungen in die Registry!" & vbCrLf & "Bei: " & rc, "Programmeinstellungen speichern", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			End If
			If Not rk Is Nothing Then
				rk.Close()
				rk = Nothing
			End If
			Return False
		End Try
	End Function

	''' <summary>
	''' Reverses FormToRegistry: bounds first, then window state, then screen clamping, then
	''' per-control settings via ControlsFromRegisty.
	''' </summary>
	Public Shared Function FormFromRegistry(ByRef oForm As Form, ByVal sAppKey As String) As Boolean
		Dim rc As String = ""
		Dim rk As RegistryKey = Nothing
		Dim oCtrl As Control = Nothing
		Dim sValue As String = ""

		Try
			rc = "Programm-Schlüssel öffnen"
			rk = Registry.CurrentUser.OpenSubKey(KEY_BNWIN + sAppKey)
			If rk Is Nothing Then
				rc = "Programm-Schlüssel anlegen"
				rk = Registry.CurrentUser.CreateSubKey(KEY_BNWIN + sAppKey)
				If rk Is Nothing Then
					MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht erstellt werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Return False
				End If
			End If
			If rk Is Nothing Then
				MessageBox.Show("Der Registrierungsschlüssel 'Software\ALVEDOR Informationssysteme GmbH\bnwin\" & sAppKey & "' konnte nicht geöffnet werden!", "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Return False
			End If

			With oForm
				rc = "Form-Einstellungen aus der Registry lesen"
				' The default is the form's current bounds in the stored format, so without a
				' saved value the Split below still gets four parts.
				sValue = rk.GetValue(.Name & ".Size", CStr(.Top) & ";" & CStr(.Left) & ";" & CStr(.Height) & ";" & CStr(.Width)).ToString
				Dim aStr() As String = Split(sValue, ";")
				' Negative positions are clamped to 0 and sizes raised to MinimumSize, e.g.
				' "-8;30;200;800" with minimum height 300 gives Top 0, Left 30, Height 300, Width
				' 800.
				If CInt(aStr(0)) < 0 Then
					.Top = 0
				Else
					.Top = CInt(aStr(0))
				End If
				If CInt(aStr(1)) < 0 Then
					.Left = 0
				Else
					.Left = CInt(aStr(1))
				End If
				If CInt(aStr(2)) < .MinimumSize.Height Then
					.Height = .MinimumSize.Height
				Else
					.Height = CInt(aStr(2))
				End If
				If CInt(aStr(3)) < .MinimumSize.Width Then
					.Width = .MinimumSize.Width
				Else
					.Width = CInt(aStr(3))
				End If

				rc = "WindowState aus der Registry lesen"
				' The state is stored as its integer value; a stored Minimized is turned into
				' Normal so the form opens visibly.
				.WindowState = CInt(rk.GetValue(.Name & ".WindowState", .WindowState))
				If .WindowState = FormWindowState.Minimized Then
					.WindowState = FormWindowState.Normal
				End If
				' GetUpperBound(0) = 0 means exactly one screen; a Left beyond its width, e.g.
				' saved on a second monitor, is shifted back once: 1930 on a 1920-wide screen
				' becomes 10.
				If Screen.AllScreens.GetUpperBound(0) = 0 Then
					If .Left > Screen.AllScreens(0).Bounds.Width Then
						.Left -= Screen.AllScreens(0).Bounds.Width
					End If
				End If

				' Clamped again after the shift so the form never starts left of or above the
				' primary screen origin.
				If .Left < 0 Then
					.Left = 0
				End If
				If .Top < 0 Then
					.Top = 0
				End If
				rc = "Grid-Einstellungen aus der Registry lesen"
				' Each top-level control is restored through ControlsFromRegisty with the same
				' open key.
				For Each oCtrl In oForm.Controls
					If Not oCtrl Is Nothing Then
						rc = "Einstellungen für '" & oCtrl.Name & "' aus der Registry lesen"
						ControlsFromRegisty(rk, oCtrl)
					End If
				Next
			End With

			'Registrierungsschlüssel schließen
			rk.Close()
			rk = Nothing
			Return True

		Catch ex As Exception
			MessageBox.Show("Fehler beim Lesen der Einstellungen aus der Registry!" & vbCrLf & "Bei: " & rc, "Programmeinstellungen lesen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			If Not rk Is Nothing Then
				rk.Close()
				rk = Nothing
			End If
			Return False
		End Try
	End Function

''' <summary>
''' Takes Object and uses late binding, so grid members such as Rows and Cols resolve at run time;
''' the match is on the exact class name from TypeName, so a subclass with another name is not
''' recognised.
''' </summary>
Private Shared Sub ControlsToRegisty(ByVal oRegKey As RegistryKey, ByVal oCtrl As Object)
	Dim i As Integer = 0
	Dim oNewCtrl As Control = Nothing

	If oCtrl Is Nothing Then
		Exit Sub
	End If

	If TypeName(oCtrl) = "C1FlexGrid" Or TypeName(oCtrl) = "bnNETMasterChildGrid" Then
		With oCtrl
			'' speichern
			oRegKey.SetValue(.Name & ".FontSize", CInt(.Font.Size))
			' With no rows the grid's default row size is stored; otherwise the first row's height
			' stands for all rows.
			If .Rows.Count = 0 Then
				oRegKey.SetValue(.Name & ".RowHeight", .Rows.DefaultSize)
			Else
				oRegKey.SetValue(.Name & ".RowHeight", .Rows(0).Height)
			End If

			For i = 0 To .Cols.Count - 1
				' One value per column, keyed by column name, holding "Index;Width;Visible", e.g.
				' "2;120;True"; columns sharing a name overwrite each other's entry.
				oRegKey.SetValue(.Name & "." & .Cols(i).Name, .Cols(i).Index & ";" & .Cols(i).Width & ";" & .Cols(i).Visible)
			Next
		End With
	ElseIf TypeName(oCtrl) = "ListView" Or TypeName(oCtrl) = "ListviewSorted" Then
		Dim oListView As ListView = oCtrl
		For i = 0 To oListView.Columns.Count - 1
			' List view columns are keyed by position, storing "DisplayIndex;Width", so reordering
			' by the user is kept while the key stays tied to the column's creation order.
			oRegKey.SetValue(oListView.Name & "." & i.ToString, oListView.Columns(i).DisplayIndex & ";" & oListView.Columns(i).Width)
		Next
	End If

	' Recursion runs for every control, grids and list views included, so settings of controls
	' nested in panels or tab pages are saved under the same key.
	For Each oNewCtrl In oCtrl.Controls
		ControlsToRegisty(oRegKey, oNewCtrl)
	Next

End Sub


End Class
