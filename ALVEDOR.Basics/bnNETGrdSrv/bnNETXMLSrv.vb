Option Strict Off
Option Explicit On

''' <summary>Field types of the base data (table GrdFelde) as the settings dialogs name them.</summary>
Public Module bnNETXMLSrv

    Public Enum enumFeldtyp
        As_String = 0
        textanzeigeNum = 1
        Int = 2
        Checkbox = 3
        logt = 4
        EigeneFelder = 5
        adrNrGes = 6
    End Enum

End Module
