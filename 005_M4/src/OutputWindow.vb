''' <summary>
''' The message log of the data panel: one line per message with its time and icon, and the
''' latest connection status above it. Safe to call from any thread; the lines are added on the
''' UI thread.
''' </summary>
Public Class OutputWindow

    ''' <summary>
    ''' The values are the image indexes in lstIcons.
    ''' </summary>
    Public Enum OutputIcon
        System
        Warning
        Info
        Check
        Report
    End Enum

    Public Sub New()
        InitializeComponent()
        For Each ico As Icon In New Icon() {SystemIcons.Application, SystemIcons.Warning, SystemIcons.Information, SystemIcons.Shield, SystemIcons.Exclamation}
            lstIcons.Images.Add(ico.ToBitmap())
        Next
    End Sub

    ''' <summary>
    ''' source and details, when given, are shown after the message.
    ''' </summary>
    Public Sub DisplayAlertOrMessage(ByVal message As String, ByVal icon As OutputIcon, Optional ByVal source As String = "", Optional ByVal details As String = "")
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of String, OutputIcon, String, String)(AddressOf DisplayAlertOrMessage), message, icon, source, details)
            Exit Sub
        End If
        Dim text As String = message
        If source <> "" Then text &= " [" & source & "]"
        If details <> "" Then text &= " " & details
        Dim item As ListViewItem = lvMessages.Items.Add(Now.ToString("HH:mm:ss"), CInt(icon))
        item.SubItems.Add(text)
        item.EnsureVisible()
    End Sub

    ''' <summary>
    ''' Shows the status above the log and logs it as well.
    ''' </summary>
    Public Sub DisplayConnectionStatus(ByVal message As String, ByVal icon As OutputIcon)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of String, OutputIcon)(AddressOf DisplayConnectionStatus), message, icon)
            Exit Sub
        End If
        lblConnectionStatus.Text = message
        DisplayAlertOrMessage(message, icon)
    End Sub

End Class
