''' <summary>
''' Hosts a WebBrowser that either navigates to a URL or shows supplied markup, and reports loading
''' progress through the owning main form's status display.
''' </summary>
Public Class ctlWeb
    Private m_frmMain As frmMain
    Public URL As String
    Public Title As String

    Public Sub New(ByVal sURL As String, ByVal sTitle As String, ByVal oMain As frmMain, Optional ByVal complete As Boolean = False)
        m_frmMain = oMain
        Title = sTitle

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If complete Then
            ' When complete is set, sURL holds markup rather than an address and is written
            ' straight into the document.
            WebBrowser1.Document.Write(sURL)
            ' Over 20 characters of text counts as success, so the constructor returns without
            ' navigating and URL stays unset.
            If WebBrowser1.DocumentText.Length > 20 Then Exit Sub
            sURL = frmMain.StartPageURL
        End If

        WebBrowser1.Navigate(sURL)
        URL = sURL
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        m_frmMain.ShowStatus("")
    End Sub

    Private Sub WebBrowser1_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        m_frmMain.ShowStatus("Opening " & Title & "...")
    End Sub

End Class
