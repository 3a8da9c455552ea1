''' <summary>
''' Modal dialog that asks how a new salutation or letter salutation should be used. AnredeAdd
''' prepares the caption and default choice, then blocks in ShowDialog. The OK button or an Enter
''' key-up sets bOk before closing, while Cancel leaves it false. The flag and radio buttons are
''' then mapped to the result.
''' </summary>
Friend Class frmAnredeAdd

    ''' <summary>
    ''' Reset at the start of each AnredeAdd call, so closing any other way yields None.
    ''' </summary>
    Private bOk As Boolean

    Public Enum enuAnredeArt
        Anrede = 0
        BriefAnrede = 1
    End Enum

    Public Enum enuResult
        None = 0
        ForSelection = 1
        ForAdressOnly = 2
    End Enum

    Public Function AnredeAdd(ByVal nAnredeArt As enuAnredeArt, ByVal sAnrede As String, ByVal oLocation As Point) As enuResult

        bOk = False
        If nAnredeArt = enuAnredeArt.Anrede Then
            Me.Text = "Neue Anrede"
        Else
            Me.Text = "Neue Briefanrede"
        End If
        rbForAdressOnly.Checked = True
        gbAnreden.Text = "'" & sAnrede & "':"
        Me.Location = oLocation

        ' Until the timer's first tick, key-ups are ignored, so the release of a key pressed
        ' before the dialog appeared cannot confirm it.
        bNoKeyUp = True
        tmrNoKeyUp.Start()
        Me.ShowDialog()

        If bOk Then
            If rbForSelection.Checked Then
                Return enuResult.ForSelection
            Else
                If rbForAdressOnly.Checked Then
                    Return enuResult.ForAdressOnly
                Else
                    ' Nothing converts to the enum's zero value, None.
                    Return Nothing
                End If
            End If
        Else
            Return enuResult.None
        End If

    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        bOk = True
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private bNoKeyUp As Boolean = True
    Private Sub frmAnredeAdd_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp

        If bNoKeyUp Then Exit Sub

        If e.KeyCode = Keys.Enter Then
            bOk = True
            Me.Close()
        End If

    End Sub

    Private Sub tmrNoKeyUp_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrNoKeyUp.Tick

        ' Clears the guard once and stops the timer.
        bNoKeyUp = False
        tmrNoKeyUp.Stop()

    End Sub

End Class
