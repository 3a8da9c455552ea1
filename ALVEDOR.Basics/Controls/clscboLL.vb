Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Windows.Forms

Namespace Global.ALVEDOR.Controls.bnNETControls

    ''' <summary>
    ''' Choice of a print form: lists the form files of a folder by name and gives the full path of
    ''' the chosen one.
    ''' </summary>
    Public Class clscboLL
        Inherits ComboBox

        Private m_sPfad As String = ""

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
        End Sub

        ''' <summary>Lists the files of folder sPfad that match sMuster (e.g. "*.lst").</summary>
        Public Sub bnFill(ByVal sPfad As String, ByVal sMuster As String)
            m_sPfad = sPfad
            Items.Clear()
            If Directory.Exists(sPfad) Then
                For Each sDatei As String In Directory.GetFiles(sPfad, sMuster)
                    Items.Add(Path.GetFileName(sDatei))
                Next
            End If
            If Items.Count > 0 Then SelectedIndex = 0
        End Sub

        ''' <summary>Full path of the chosen form ("" when none is chosen).</summary>
        Public ReadOnly Property AktualFormularPath As String
            Get
                If SelectedIndex < 0 Then Return ""
                Return Path.Combine(m_sPfad, Items(SelectedIndex).ToString)
            End Get
        End Property

    End Class

End Namespace
