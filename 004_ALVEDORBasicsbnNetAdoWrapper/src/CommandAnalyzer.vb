' Rewrites SQL text written in Access syntax into SQL Server syntax, but only when the connection
' was opened as SQL; Access text passes through unchanged. The conversion makes four passes over
' the same string in a fixed order. First, #date# literals become quoted dates. Next, quoted
' DATEPART intervals lose their quotes, then * wildcards at the edges of LIKE patterns become %,
' and last every DATEVALUE word is removed.
Imports ALVEDOR.Basics.bnNetAdoWrapper.Connection

Friend Class CommandAnalyzer
  Friend Shared Function CheckSql(ByVal sqlCommand As String, ByVal openType As EnumOpenType) As String
    If openType = EnumOpenType.OpenSql Then
      Return ConvertToSql(sqlCommand)
    End If
    Return sqlCommand
  End Function

  ''' <summary>
  ''' Each pass finds its keyword in an upper-cased copy, so matching ignores case while the text
  ''' itself keeps its casing.
  ''' </summary>
  Private Shared Function ConvertToSql(ByVal sqlCommand As String) As String
    Dim dateText As String

    Dim stDat As Integer
    Dim Position, i As Integer
    Dim sZeichen As String

    Position = InStr(1, UCase(sqlCommand), "#")
    If Position > 0 Then
      For Position = 1 To Len(sqlCommand)
        sZeichen = Mid(sqlCommand, Position, 1)
        Select Case sZeichen
          Case "#"
            stDat = InStr(Position + 1, sqlCommand, "#")
            If stDat > 0 Then
              'wenn kein leerzeichen im datum, leerzeichen auf der letzten selben stelle einfügen (für contains Datum)
              i = InStr(Position + 1, sqlCommand, " ")
              If i > stDat Or i = 0 Then
                i = stDat
              End If
              If i > (Position + 1) Then
                dateText = Mid(sqlCommand, Position + 1, i - Position - 1)
                If dateText.Length >= 8 Then
                  ' Reads the first two characters as month and the two after the separator as
                  ' day, and joins them as day.month.year with dots, so #12/31/2020# gives
                  ' 31.12.2020. IsDate then judges the result by the current culture; if it fails,
                  ' the literal stays as written.
                  dateText = dateText.Substring(3, 2) + "." + dateText.Substring(0, 2) + "." + dateText.Substring(6)
                  If IsDate(dateText) Then
                    ' A time part after the space is put back, so #12/31/2020 10:00# becomes
                    ' '31.12.2020 10:00'.
                    If stDat > i Then dateText = dateText + Mid(sqlCommand, i, stDat - i)
                    sqlCommand = Mid(sqlCommand, 1, Position - 1) & "'" & dateText & "'" & Mid(sqlCommand, stDat + 1)
                    ' Scanning resumes after the closing mark, so the replaced literal is not
                    ' examined again.
                    Position = stDat
                  End If
                End If
              End If
            End If

        End Select
      Next
    End If
    'DATEPART(
    Position = InStr(1, UCase(sqlCommand), "DATEPART")
    If Position > 0 Then
      ' A quoted YYYY or M part after DATEPART loses its quote, matched without regard to case.
      sqlCommand = Replace(sqlCommand, "DATEPART('YYYY'", "DatePart(YYYY", 1, -1, CompareMethod.Text)
      sqlCommand = Replace(sqlCommand, "DATEPART('M'", "DatePart(M", 1, -1, CompareMethod.Text)
    End If


    Position = InStr(1, UCase(sqlCommand), "LIKE")
    If Position > 0 Then
      Dim sHochkomma As String

      While Position <> 0
        Dim nHochkommas As Integer = 0

        ' Scans from the LIKE keyword up to the pattern's closing quote. A * becomes % only when
        ' it sits right after the opening quote or right before the closing one, so LIKE '*abc*'
        ' becomes LIKE '%abc%' while 'a*b' is left alone.
        For Position = Position To Len(sqlCommand)
          sZeichen = Mid(sqlCommand, Position, 1)
          Select Case sZeichen
            Case "'"
              nHochkommas += 1
              If nHochkommas > 1 Then
                Exit For
              End If
            Case "*"
              sHochkomma = "'"
              If sHochkomma = Mid(sqlCommand, Position - 1, 1) OrElse sHochkomma = Mid(sqlCommand + Space(1), Position + 1, 1) Then

                Mid(sqlCommand, Position, 1) = "%"
              End If
          End Select

        Next
        ' The next LIKE is searched from where the scan stopped; a start past the end makes InStr
        ' return 0 and ends the loop.
        Position = InStr(Position, UCase(sqlCommand), "LIKE")
      End While
    End If
    'DateValue()
    Position = InStr(1, UCase(sqlCommand), "DATEVALUE")
    If Position > 0 Then
      While Position <> 0
        If Position > 0 Then
          ' Cuts the nine letters of the word but keeps its parentheses, so DateValue(x) becomes
          ' (x); each search restarts from the beginning.
          sqlCommand = Mid(sqlCommand, 1, Position - 1) & Mid(sqlCommand, Position + 9)
        End If

        Position = InStr(1, UCase(sqlCommand), "DATEVALUE")
      End While
    End If
    Return sqlCommand
  End Function
End Class
