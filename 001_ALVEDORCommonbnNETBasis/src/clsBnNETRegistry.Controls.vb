Imports Microsoft.Win32
Imports System.Windows.Forms

Partial Public Class clsBnNETRegistry

''' <summary>
''' Reads back what ControlsToRegisty wrote for oCtrl and all of its children. A value that is
''' not stored leaves the control as it is.
''' </summary>
Private Shared Sub ControlsFromRegisty(ByVal oRegKey As RegistryKey, ByVal oCtrl As Object)
	Dim i As Integer = 0
	Dim sValue As String = ""
	Dim oNewCtrl As Control = Nothing

	If oCtrl Is Nothing Then
		Exit Sub
	End If

	If TypeName(oCtrl) = "C1FlexGrid" Or TypeName(oCtrl) = "bnNETMasterChildGrid" Then
		With oCtrl
			sValue = oRegKey.GetValue(.Name & ".FontSize", "").ToString
			Dim oFont As Font = .Font
			If sValue <> "" AndAlso CInt(sValue) <> CInt(oFont.Size) Then
				.Font = New Font(oFont.FontFamily, CSng(sValue), oFont.Style)
			End If
			sValue = oRegKey.GetValue(.Name & ".RowHeight", "").ToString
			If sValue <> "" AndAlso CInt(sValue) > 0 Then
				.Rows.DefaultSize = CInt(sValue)
			End If

			' "Index;Width;Visible" per column name. The columns are moved in the order of their
			' stored index, so each move leaves the columns placed before it where they are.
			Dim oLayout As New SortedList(Of Integer, Object)
			For i = 0 To .Cols.Count - 1
				sValue = oRegKey.GetValue(.Name & "." & .Cols(i).Name, "").ToString
				If sValue <> "" AndAlso Not oLayout.ContainsKey(CInt(Split(sValue, ";")(0))) Then
					oLayout.Add(CInt(Split(sValue, ";")(0)), New Object() {.Cols(i), Split(sValue, ";")})
				End If
			Next
			For Each oEntry As Object In oLayout.Values
				Dim oCol As Object = oEntry(0)
				Dim aStr() As String = oEntry(1)
				If CInt(aStr(0)) < .Cols.Count Then .Cols.Move(oCol.Index, CInt(aStr(0)))
				oCol.Width = CInt(aStr(1))
				oCol.Visible = CBool(aStr(2))
			Next
		End With
	ElseIf TypeName(oCtrl) = "ListView" Or TypeName(oCtrl) = "ListviewSorted" Then
		Dim oListView As ListView = oCtrl
		For i = 0 To oListView.Columns.Count - 1
			' "DisplayIndex;Width" per column position.
			sValue = oRegKey.GetValue(oListView.Name & "." & i.ToString, "").ToString
			If sValue <> "" Then
				Dim aStr() As String = Split(sValue, ";")
				If CInt(aStr(0)) < oListView.Columns.Count Then oListView.Columns(i).DisplayIndex = CInt(aStr(0))
				oListView.Columns(i).Width = CInt(aStr(1))
			End If
		Next
	End If

	For Each oNewCtrl In oCtrl.Controls
		ControlsFromRegisty(oRegKey, oNewCtrl)
	Next

End Sub

End Class
