' Stand-in for the ALVEDOR licence server (ALVEDOR.Connector.bnNETLizenz): it always refuses. Every
' module is invalid and the licensee is unknown, so the program runs as the demo version.
Option Strict Off
Option Explicit On

Namespace Global.ALVEDOR.Connector.bnNETLizenz

    Public Class InitLizenzParams
        Public Property Hauptversion As Integer
        Public Property Nebenversion As Integer
        Public Property SetupModus As Boolean
    End Class

    Public Class ModulLizenz
        Public ReadOnly Property Gültig As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Public Class Lizenznehmer
        Public ReadOnly Property Ort As String
            Get
                Return ""
            End Get
        End Property
    End Class

    Public Class Lizenzierung

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
        End Sub

        Public Sub InitialisiereLizenz(ByVal oParams As InitLizenzParams)
        End Sub

        Public ReadOnly Property ModulInfo(ByVal nModul As Long) As ModulLizenz
            Get
                Return New ModulLizenz
            End Get
        End Property

        Public ReadOnly Property LiefereLizenznehmer As Lizenznehmer
            Get
                Return New Lizenznehmer
            End Get
        End Property

        Public Sub Dispose()
        End Sub

    End Class

End Namespace
