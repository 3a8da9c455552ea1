''' <summary>
''' Codes of the scheduling tables used by the services: the kind of a person linked to an
''' appointment (MontStrgPers.PersArt) and the journal status (Montjourn.Status).
''' </summary>
Public NotInheritable Class MonEnums

    ''' <summary>MontStrgPers.PersArt: 0 = linked by login name, 1 = internal fitter by personnel number.</summary>
    Public Enum PersonalArt
        Mandant = 0
        MonteurIntern = 1
    End Enum

    ''' <summary>Montjourn.Status: 41 = handed to the mobile fitter (see clsTermine.MobMonteur).</summary>
    Public Enum Status
        MobMonteur = 41
    End Enum

End Class
