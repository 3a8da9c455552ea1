''' <summary>
''' Session values of this part. clsTermine.Init and clsUsers.Init fill them; the login itself is
''' the one the host gave clsBnNETInit, so every database call of this part runs with it.
''' </summary>
Module modDefaultDim

    Public AppPath As String
    Public EigeneGrundDaten As Boolean
    Public DemoVersion As Boolean
    ''' <summary>
    ''' User part of the login, written into Createuser and Edituser.
    ''' </summary>
    Public BenutzerID As String

    Public ReadOnly Property LoginInfo() As String
        Get
            Return ALVEDOR.Common.bnNETBasis.clsBnNETInit.LoginInfo
        End Get
    End Property

End Module
