' Shows an exception to the user: the constructor puts its message in a label and a full report in
' a text box, built from the exception text, its stack trace, up to ten inner exceptions and the
' application version. The buttons then exit the application, close only this form, or copy the
' report to the clipboard and open a mail client so the user can paste it.
Imports System.Text


Public Class frmException

    Public Sub New(ByVal ex As Exception)
        ' This call is required by the designer.
        InitializeComponent()
        
        ' Add any initialization after the InitializeComponent() call.
        lblErrorMessage.Text = ex.Message
        memoError.Text = GenerateErrorString(ex)

    End Sub

    Private Function GenerateErrorString(ByVal ex As Exception) As String
        Dim _sb As New StringBuilder
        _sb.AppendLine(ex.ToString)
        _sb.AppendLine(ex.StackTrace)

        Dim _innerEx As Exception = ex.InnerException

        Dim i As Integer
        ' i starts at 0, so at most ten inner exceptions are added, headed 0 to 9; any nested more
        ' deeply are left out.
        Do While _innerEx IsNot Nothing AndAlso Not i >= 10
            _sb.AppendLine(String.Empty)
            _sb.Append("------ Inner Exception").Append(i).AppendLine(" -----")
            _sb.AppendLine(_innerEx.Message)
            _sb.AppendLine(_innerEx.StackTrace)
            _innerEx = _innerEx.InnerException
            i += 1
        Loop
        _sb.Append("Version:" + Application.ProductVersion.ToString)
        Return _sb.ToString
    End Function

    Private Sub btnExitApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExitApp.Click
        Application.Exit()
    End Sub

    Private Sub btnIgnore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIgnore.Click
        Me.Close()
    End Sub

    Private Sub btnEmailClient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailClient.Click
        ' Any failure from the clipboard or from starting the mail handler is swallowed, leaving
        ' the form open.
        Try
            Clipboard.Clear()
            Clipboard.SetText(memoError.Text)
            Process.Start("mailto:" + "support.one@helpdesk.example,support.two@helpdesk.example" + "?Subject=" + "Welvarix App" + "&Body=" + "Press Ctrl-V to paste error message")
        Catch ex As Exception
        End Try
    End Sub
End Class
