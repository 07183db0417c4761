''' <summary>
''' Asks for one value of a chart object. Both functions return the value given when the dialog is
''' cancelled.
''' </summary>
Public Class frmObjectProperty

    Public Sub New()
        InitializeComponent()
        Me.Palette = frmMain.NevronPalette
    End Sub

    ''' <summary>
    ''' Text that is not a whole number also keeps the value given.
    ''' </summary>
    Public Shared Function GetNumericValue(ByVal value As Integer, ByVal prompt As String) As Integer
        Dim result As Integer
        Dim text As String = Ask(value.ToString(), prompt)
        If Integer.TryParse(text, result) Then Return result
        Return value
    End Function

    Public Shared Function GetStringValue(ByVal value As String) As String
        Return Ask(value, "Edit text:")
    End Function

    Private Shared Function Ask(ByVal value As String, ByVal prompt As String) As String
        Using frm As New frmObjectProperty
            frm.lblPrompt.Text = prompt
            frm.txtValue.Text = value
            If frm.ShowDialog() = DialogResult.OK Then Return frm.txtValue.Text
        End Using
        Return value
    End Function

End Class
