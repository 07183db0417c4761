''' <summary>
''' Picks the pattern definition (*.apr.xml) to scan a chart for: one of those in Res\Patterns, or
''' any other file through Browse.
''' </summary>
Public Class frmPatternRecognition

    Private m_Folder As String = Application.StartupPath & "\Res\Patterns"
    Private m_File As String = ""

    Public Sub New()
        InitializeComponent()
        Me.Palette = frmMain.NevronPalette
    End Sub

    ''' <summary>
    ''' The full path of the chosen file, or "" on Cancel.
    ''' </summary>
    Public Function GetPatternDefinitionFile() As String
        If IO.Directory.Exists(m_Folder) Then
            For Each f As String In IO.Directory.GetFiles(m_Folder, "*.apr.xml")
                lstPatterns.Items.Add(IO.Path.GetFileName(f).Replace(".apr.xml", ""))
            Next
        End If
        If lstPatterns.Items.Count > 0 Then lstPatterns.SelectedIndex = 0
        cmdOK.Enabled = lstPatterns.Items.Count > 0

        If Me.ShowDialog() <> DialogResult.OK Then Return ""
        Return m_File
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click, lstPatterns.DoubleClick
        If lstPatterns.SelectedItem Is Nothing Then Exit Sub
        m_File = m_Folder & "\" & lstPatterns.SelectedItem.ToString() & ".apr.xml"
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Pattern Definition Files|*.apr.xml"
            If IO.Directory.Exists(m_Folder) Then dlg.InitialDirectory = m_Folder
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                m_File = dlg.FileName
                Me.DialogResult = DialogResult.OK
            End If
        End Using
    End Sub

End Class
