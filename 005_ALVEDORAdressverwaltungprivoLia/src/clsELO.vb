''' <summary>
''' Starts the ELO client through late-bound COM, runs an invisible search on an address mask using
''' town and street, and then moves to the entry it finds.
''' </summary>
Public Class clsELO

    Friend Sub ELOSuche(ByVal sStrasse As String, ByVal sOrt As String)
        Try
            ' The object is late-bound, so every call below is resolved at runtime, and a failed
            ' creation or call lands in the Catch.
            Dim ELO As Object = CreateObject("Elo.Professional")
            Dim ELO_InvisibelSearch As Object
            Dim ELO_SearchID As Object

            Dim sEloOrt As String = ""
            Dim sEloStrasse As String = ""
            Dim ELOMaskName As String = ""

            sEloOrt = sOrt
            sEloStrasse = sStrasse
            ELOMaskName = CType(ELO.LookupMaskName("Anlagenadresse"), String)

            With ELO
                ''Parameter für die Suche
                .PrepareObject(0, 0, ELOMaskName)
                ' Attribute indices 0 and 1 take town and street, in that order.
                .setobjattrib(0, sEloOrt)
                .setobjattrib(1, sEloStrasse)
                ELO_InvisibelSearch = .DoInvisibleSearch()
                ' The entry id returned here is passed directly to gotoid.
                ELO_SearchID = .GetEntryId(&H10000000)
                .gotoid(ELO_SearchID)

            End With
        Catch ex As Exception

            ' Errors are only shown, with both parameters and the exception text, and are not
            ' rethrown, so the caller gets no failure signal.
            System.Windows.Forms.MessageBox.Show("Es ist untenstehender Fehler aufgetreten, für den ausschließlich die Firma Elo verantwortlich ist:" & Chr(13) & Chr(10) & "Bitte wenden Sie sich hierzu an die Firma Elo oder an den dafür zuständigen Partner." & Chr(13) & Chr(10) & "Die verwendeten Parameter lauten: Strasse = '" & sStrasse & "' - Ort = '" & sOrt & "'." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & ex.ToString, modMain.APP_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)

        End Try


    End Sub

End Class
