''' <summary>
''' Shows an error message with a system icon, word-wrapped text and a collapsible pane for
''' exception details. ErrorLog stores the exception, caption, message, icon and log text in fields,
''' sizes the label and form, records the collapsed size in mySize, then opens the form modally. The
''' Load handler repeats the same layout from those stored fields. The Details button changes the
''' height relative to mySize and fills the details box from the stored exception the first time it
''' opens. The Copy button puts the stored log text on the clipboard.
''' </summary>
Friend Class frmErrorMessage

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows-Formular-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ControlsPos()

        ' Pins the Details button to the top-left so it stays put when the layout code below
        ' changes the form's width or height.
        btnDetails.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        btnDetails.Location = New Point(8, 72)
    End Sub

    Private m_oError As Exception
    Private m_sLogText As String
    Private m_sMessage As String = ""
    Private m_sCaption As String = ""
    Private m_nMessageIcon As MessageBoxIcon = MessageBoxIcon.None
    ''' <summary>
    ''' Starts collapsed, and btnDetails_Click flips it on each click.
    ''' </summary>
    Private bDetailsVisible As Boolean = False
    ''' <summary>
    ''' Collapsed form size, taken after the label layout, that the Details toggle adds to or
    ''' returns to.
    ''' </summary>
    Private mySize As Size

    Private Sub frmErrorMessage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = m_sCaption

        lblMessage.Text = SplitText(m_sMessage, 440, lblMessage.Font)
        Select Case m_nMessageIcon
            Case MessageBoxIcon.Information : picMessageIcon.Image = SystemIcons.Asterisk.ToBitmap
            Case MessageBoxIcon.Stop : picMessageIcon.Image = SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Exclamation : picMessageIcon.Image = SystemIcons.Exclamation.ToBitmap
            Case MessageBoxIcon.Question : picMessageIcon.Image = SystemIcons.Question.ToBitmap
        End Select

        With Me.lblMessage
            Dim w As Integer = .Width
            .AutoSize = False
            .Width = w
            ' Sets the height to 16 pixels per line; for example, text with two vbCrLf breaks
            ' gives 3 lines, or 48 pixels.
            .Height = (Split(.Text, vbCrLf).GetUpperBound(0) + 1) * 16

            ' Makes the form wider only when the label is wider than 272, and taller only when the
            ' label is taller than 48, so a 48-pixel label leaves the form height unchanged.
            If .Width > 272 Then
                Me.Width = .Left + .Width + 144
            End If
            If .Height > 48 Then
                Me.Height = .Top + .Height + 96
            End If
        End With

        mySize = Me.Size
    End Sub

    Private Sub ControlsPos()
        Dim nButtonStep As Integer = 32
        Dim nButtonH As Integer = 40
        Dim nFormBorder As Integer = 2
        Dim nRightBorder As Integer = 5
        ' Stacks the buttons upward from the bottom-right corner; with a client height of 200,
        ' Close is at 158, Copy at 126 and Info at 94.
        Dim BtnLeftPos As Integer = Me.ClientSize.Width - btnClose.Width - nRightBorder

        btnClose.Location = New Point(BtnLeftPos, Me.ClientSize.Height - nFormBorder - nButtonH)
        btnCopy.Location = New Point(BtnLeftPos, btnClose.Top - nButtonStep)
        btnInfo.Location = New Point(BtnLeftPos, btnCopy.Top - nButtonStep)
    End Sub


    Friend Sub ErrorLog(oError As Exception, sCaption As String, sMessage As String, nMessageIcon As System.Windows.Forms.MessageBoxIcon, sLogText As String)
        m_oError = oError
        m_sLogText = sLogText
        m_sMessage = sMessage
        m_sCaption = sCaption
        m_nMessageIcon = nMessageIcon

        Me.Text = sCaption

        lblMessage.Text = SplitText(sMessage, 440, lblMessage.Font)
        Select Case nMessageIcon
            Case MessageBoxIcon.Information : picMessageIcon.Image = SystemIcons.Asterisk.ToBitmap
            Case MessageBoxIcon.Stop : picMessageIcon.Image = SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Exclamation : picMessageIcon.Image = SystemIcons.Exclamation.ToBitmap
            Case MessageBoxIcon.Question : picMessageIcon.Image = SystemIcons.Question.ToBitmap
        End Select

        With Me.lblMessage
            Dim w As Integer = .Width
            .AutoSize = False
            .Width = w
            .Height = (Split(.Text, vbCrLf).GetUpperBound(0) + 1) * 16

            If .Width > 272 Then
                Me.Width = .Left + .Width + 144
            End If
            If .Height > 48 Then
                Me.Height = .Top + .Height + 96
            End If
        End With

        mySize = Me.Size

        ' Blocks until the form closes; Load runs first and lays the form out again from the
        ' stored fields.
        Me.ShowDialog()
    End Sub

    Private Function SplitText(sText As String, nMaxLength As Integer, oFont As Font) As String
        Dim arrText As String()
        Dim sMaxText As String = ""
        Dim sAllText As String = ""
        Dim i As Integer
        Dim graph As Graphics = Me.CreateGraphics

        ' Returns blank or single-word text unchanged, disposing the Graphics on this early exit
        ' as well.
        If sText.Trim = "" Or sText.Trim.IndexOf(" ") = -1 Then graph.Dispose() : Return sText

        arrText = sText.Trim.Split(" "c)
        For i = 0 To arrText.GetUpperBound(0)
            If sMaxText = "" Then
                sMaxText = arrText(i)
                sAllText += arrText(i)
            Else
                sMaxText += " " + arrText(i)
                sAllText += " " + arrText(i)
            End If

            ' Measures after appending the word, so the break comes after the word that crosses
            ' nMaxLength, and a line can end up wider than the limit.
            If graph.MeasureString(sMaxText, oFont).Width > nMaxLength Then
                sAllText += vbCrLf
                sMaxText = ""
            End If
        Next i
        graph.Dispose()

        Return sAllText
    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click
        bDetailsVisible = Not bDetailsVisible
        If bDetailsVisible Then
            btnDetails.Text = "&Details  " & Chr(171)

            Me.Height = mySize.Height + txtDetails.Height + 16
            txtDetails.Visible = True
            ' Fills the box only on first expansion, which relies on ErrorLog having stored an
            ' exception.
            If txtDetails.Text = "" Then txtDetails.Text = m_oError.ToString
        Else
            btnDetails.Text = "&Details  " & Chr(187)

            Me.Height = mySize.Height
            txtDetails.Visible = False
        End If
    End Sub

    Private Sub btnInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfo.Click
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' Copies the log text passed to ErrorLog, not the exception text.
        Clipboard.SetDataObject(m_sLogText)
    End Sub
End Class
