''' <summary>
''' Zeichenketten-Hilfen der bnNET-Klassen. Die Aufrufer importieren die Klasse nur und rufen
''' keines ihrer Mitglieder auf.
''' </summary>
Public Class clsBnNETString

End Class
