Imports ALVEDOR.Common.bnNETBasis

''' <summary>
''' Rights of the logged-in user in the fitter planner: Benutzer below 1 sees overlapping
''' appointments without title and times.
''' </summary>
Module modRechte

    ''' <summary>
    ''' Programme part of the fitter planner in the user administration.
    ''' </summary>
    Private Const PROGRAMMTEIL_MONTEURSTEUERUNG As Integer = 70

    Public Benutzer As Integer

    Public Sub Rechte()
        Benutzer = CInt(clsBnNETUserRights.GetUserRights(PROGRAMMTEIL_MONTEURSTEUERUNG))
    End Sub

End Module
