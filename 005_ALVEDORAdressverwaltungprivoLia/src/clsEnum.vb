''' <summary>
''' Kinds of address and of business case, as the address management passes them to the journals.
''' </summary>
Public Class clsEnum

    Public Enum VorgangsArt
        Adresse = 0
    End Enum

    ''' <summary>
    ''' Same order as the entries of cboAdressArt.
    ''' </summary>
    Public Enum enuAdressArt
        Kunde = 0
        Lieferant = 1
        Interessent = 2
        Sonstige = 3
    End Enum

End Class

''' <summary>
''' Print destination as the print dialog of List &amp; Label hands it back.
''' </summary>
Friend Enum enuReportView
    Preview = 2
End Enum
