Module modMain
#Region " Konstanten "
    '#################################
    'Programmname
    '-------------------------
    Public APP_NAME As String = ""
    '#################################
    'Log File name und Pfad mit filename für dieses Projekt
    '-------------------------
    Public sLogFile As String = ""
    '#################################
    'Hilf file name und Pfad mit filename
    '-------------------------
    Public sHelpFile As String = ""
#End Region


#Region " Lizenzkontrolle "
    '#### Lizenzkontrolle #########
    Public sLizenzOrt As String = ""
    Public bFibuFreigeschaltet As Boolean = False
    '#### Ende Lizenzkontrolle ####
#End Region

#Region " Sprachabhängige Konstanten "

    '--- Erweiterungen
    Public DemoVersion As Boolean = False
    Public bUseWorkFlow As Boolean = False
    Public bUseErBuch As Boolean = False
    Public bUseWartungswesen As Boolean = False

    ''' <summary>
    ''' Returns the index of the visible column with the greatest Left, which is the rightmost
    ''' column shown, not the highest index. Returns -1 when no column is visible.
    ''' </summary>
    Public Function C1FgGetLastCol(ByRef C1Fg As C1.Win.C1FlexGrid.C1FlexGrid) As Integer
        Dim lngCol As Integer, lngMaxLeft As Integer, lngColNum As Integer
        ' Starting at -1 lets a column at Left 0 be found. The strict > keeps the first column
        ' when two share the same Left.
        lngMaxLeft = -1 'Init
        lngColNum = -1
        'While Grid gesperrt das Sortieren der Spalten 
        '<Diese Maczhinationen sind nötig nach einem bug in V 10>
        '<Die Spaltenbreiten scheint C1 nicht richtig zu gehen>
        With C1Fg
            For lngCol = 0 To .Cols.Count - 1
                If .Cols(lngCol).Visible Then
                    If .Cols(lngCol).Left > lngMaxLeft Then
                        lngColNum = lngCol
                        lngMaxLeft = .Cols(lngCol).Left
                    End If
                End If
            Next
        End With
        Return lngColNum
    End Function
#End Region

End Module
