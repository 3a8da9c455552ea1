''' <summary>
''' Block mark of an address (Adresse.SperrVermerk), under the names the callers use.
''' </summary>
Public Enum enuSperrvermerk
    Neutral = 0
    Infomeldung = 0
    Warnung = 1
    Warnmeldung = 1
    Gesperrt = 2
    Sperrfall = 2
End Enum

''' <summary>
''' Address kind (Adresse.AdressArt); Alle stands for no particular kind.
''' </summary>
Public Enum enuAdressArten
    Alle = -1
End Enum

''' <summary>
''' Kinds of address and block marks of an address record.
''' </summary>
Public Class clsAdrDaten

    Public Enum enuAdressArt
        Kunde = 0
        Lieferant = 1
        Interessent = 2
        Sonstige = 3
    End Enum

    Public Enum enuSperrvermerk
        Neutral = 0
        Warnung = 1
        Sperre = 2
    End Enum

End Class
