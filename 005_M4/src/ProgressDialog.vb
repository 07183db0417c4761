''' <summary>
''' Shows the progress of a job run on the UI thread: Start, then Work, then SureFinished, which
''' runs even when Work throws.
''' </summary>
Public Class ProgressDialog

    Public Delegate Sub StartHandler(ByVal pd As ProgressDialog, ByVal tag As Object)
    Public Delegate Sub WorkHandler(ByVal pd As ProgressDialog, ByVal tag As Object)
    Public Delegate Sub FinishedHandler(ByVal pd As ProgressDialog, ByVal tag As Object)

    Public Class Params
        ''' <summary>
        ''' The job runs on the thread of this control, and the dialog is centred on its form.
        ''' </summary>
        Public InvokeControl As Control
        ''' <summary>
        ''' Handed to every callback as tag.
        ''' </summary>
        Public WorkTag As Object
        Public Start As StartHandler
        Public Work As WorkHandler
        Public SureFinished As FinishedHandler
    End Class

    Public Sub New()
        InitializeComponent()
        Me.Palette = frmMain.NevronPalette
    End Sub

    Public Shared Sub ShowMe(ByVal p As Params)
        If p.InvokeControl.InvokeRequired Then
            p.InvokeControl.Invoke(New Action(Of Params)(AddressOf ShowMe), p)
            Exit Sub
        End If

        Using pd As New ProgressDialog
            Dim owner As Form = p.InvokeControl.FindForm()
            If owner IsNot Nothing Then
                pd.StartPosition = FormStartPosition.Manual
                pd.Location = New Point(owner.Left + (owner.Width - pd.Width) \ 2, owner.Top + (owner.Height - pd.Height) \ 2)
            End If
            pd.Show(owner)
            pd.Refresh()
            Try
                If p.Start IsNot Nothing Then p.Start(pd, p.WorkTag)
                If p.Work IsNot Nothing Then p.Work(pd, p.WorkTag)
            Finally
                If p.SureFinished IsNot Nothing Then p.SureFinished(pd, p.WorkTag)
                pd.Close()
            End Try
        End Using
    End Sub

    Public Sub SetTitle(ByVal title As String)
        Me.Text = title
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' A maxValue of 0 or more sets the bar's maximum and restarts it; -1 shows a running bar.
    ''' </summary>
    Public Sub SetTaskName(ByVal task As String, Optional ByVal maxValue As Integer = -1)
        lblTask.Text = task
        If maxValue < 0 Then
            pbProgress.Style = ProgressBarStyle.Marquee
        Else
            pbProgress.Style = ProgressBarStyle.Continuous
            pbProgress.Value = 0
            pbProgress.Maximum = maxValue
        End If
        Me.Refresh()
    End Sub

    Public Sub SetProgress(ByVal value As Integer)
        pbProgress.Value = Math.Max(pbProgress.Minimum, Math.Min(value, pbProgress.Maximum))
        pbProgress.Refresh()
    End Sub

End Class
