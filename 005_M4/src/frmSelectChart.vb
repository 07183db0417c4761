' A modal dialog where the user picks a chart symbol, bar periodicity, interval and date range,
' returned as a ChartSelection. Both GetChartSelection overloads prefill the controls and block on
' ShowDialog, and the OK handler then copies the controls into m_selection. The OK handler also
' writes the choices back through frmMain's settings so the next parameterless call starts from
' them. Cancelling or closing without OK sets m_selection to Nothing, which the caller then
' receives.
Imports Nevron.UI.WinForm.Controls

Public Class frmSelectChart

    Private m_selection As ChartSelection

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' The end date is clamped to now so the range never reaches into the future.
        If dtEnd.Value > Date.Now Then
            dtEnd.Value = Date.Now
        End If

        ' A non-numeric interval is replaced with 1 before it is copied into Interval and used in
        ' the date arithmetic below.
        If Not IsNumeric(Me.txtInterval.Text) Then
            Me.txtInterval.Text = 1
        End If
        ' Carets are removed and the text is trimmed and upper-cased; any symbol containing GOLD
        ' or SILVER is then mapped to a fixed code, so "GOLDX" also becomes XAUUSD.
        m_selection.Symbol = UCase(Trim(txtSymbol.Text.Replace("^", "")))
        If m_selection.Symbol.Contains("GOLD") Then m_selection.Symbol = "XAUUSD"
        If m_selection.Symbol.Contains("SILVER") Then m_selection.Symbol = "XAGUSD"
        m_selection.Interval = txtInterval.Text


        Select Case cboPeriodicity.Text

            Case "Minute"
                m_selection.Periodicity = M4.DataServer.Interface.Periodicity.Minute
                ' When start is not before end, start is set 20 bars before end, e.g.
                ' interval 5 gives 100 minutes.
                If dtStart.Value >= dtEnd.Value Then dtStart.Value = dtEnd.Value.AddMinutes(-m_selection.Interval * 20)

            Case "Hour"
                m_selection.Periodicity = M4.DataServer.Interface.Periodicity.Hour
                If dtStart.Value >= dtEnd.Value Then dtStart.Value = dtEnd.Value.AddHours(-m_selection.Interval * 20)

            Case "Day"
                m_selection.Periodicity = M4.DataServer.Interface.Periodicity.Day
                If dtStart.Value >= dtEnd.Value Then dtStart.Value = dtEnd.Value.AddDays(-m_selection.Interval * 20)


            Case "Week"
                m_selection.Periodicity = M4.DataServer.Interface.Periodicity.Week
                ' A week bar counts as 7 days, so interval 1 sets start 140 days before end.
                If dtStart.Value >= dtEnd.Value Then dtStart.Value = dtEnd.Value.AddDays(-m_selection.Interval * 20 * 7)


        End Select


        m_selection.startDate = dtStart.Value
        m_selection.endDate = dtEnd.Value


        frmMain.SaveM4Setting("Symbol", txtSymbol.Text)
        frmMain.SaveM4Setting("Periodicity", cboPeriodicity.Text)
        frmMain.SaveM4Setting("Interval", txtInterval.Text)
        ' HistoryDays is stored as at least 1, so a range shorter than a day still gives a one-day
        ' lookback when the dialog is reopened.
        frmMain.SaveM4Setting("HistoryDays", Math.Max(DateDiff(DateInterval.Day, m_selection.startDate, m_selection.endDate), 1).ToString())

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Public Function GetChartSelection() As ChartSelection

        txtSymbol.Text = frmMain.GetM4Setting("Symbol", "")
        txtInterval.Text = frmMain.GetM4Setting("Interval", "5")

        ' The saved periodicity text is matched exactly against the combo items.
        cboPeriodicity.SelectedIndex = cboPeriodicity.FindStringExact(frmMain.GetM4Setting("Periodicity", "Minute"))


        dtEnd.Value = Now
        ' Start is rebuilt from the saved HistoryDays, e.g. "3" gives three days before now.
        dtStart.Value = dtEnd.Value.AddDays(-CInt(frmMain.GetM4Setting("HistoryDays", "1")))

        Me.ShowDialog()

        Return m_selection
    End Function

    Public Function GetChartSelection(ByVal smb As String, ByVal interval As Integer, ByVal period As M4.DataServer.Interface.Periodicity) As ChartSelection


        ' When the null-or-empty checks succeed, this falls back to the parameterless overload and
        ' its saved settings.
        If String.IsNullOrEmpty(smb) Or _
        String.IsNullOrEmpty(interval) Or _
        String.IsNullOrEmpty(period) Then
            Return GetChartSelection()
        End If

        txtSymbol.Text = UCase(smb)
        ' A supplied symbol is locked so that only periodicity, interval and dates can change.
        txtSymbol.ReadOnly = True
        txtInterval.Text = interval

        dtEnd.Value = Now
        dtStart.Value = dtEnd.Value.AddDays(-7)

        Dim prd As String = String.Empty


        Select Case period
            Case M4.DataServer.Interface.Periodicity.Second
                prd = "Second"
            Case M4.DataServer.Interface.Periodicity.Minute
                prd = "Minute"
            Case M4.DataServer.Interface.Periodicity.Hour
                prd = "Hour"
            Case M4.DataServer.Interface.Periodicity.Day
                prd = "Day"
            Case M4.DataServer.Interface.Periodicity.Week
                prd = "Week"
            Case M4.DataServer.Interface.Periodicity.Month
                prd = "Month"
        End Select


        ' If prd matches no item, FindStringExact returns -1, which leaves the combo with no
        ' selection.
        cboPeriodicity.SelectedIndex = cboPeriodicity.FindStringExact(prd)

        Me.ShowDialog()

        Return m_selection
    End Function

    Private Sub Text_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInterval.GotFocus, txtSymbol.GotFocus
        ' Selecting the whole text on focus lets typing replace the old value.
        CType(sender, System.Windows.Forms.TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Day and Week always use interval 1, so the Week default range in the OK handler is 140 days.
    ''' </summary>
    Private Sub cboPeriodicity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPeriodicity.SelectedIndexChanged
        Select Case Me.cboPeriodicity.Text
            Case "Day", "Week"
                Me.txtInterval.Text = "1"
                Me.txtInterval.Enabled = False

            Case Else
                Me.txtInterval.Enabled = True
        End Select
    End Sub

    Private Sub frmSelectChart_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing by any route other than OK, such as the window's close box, makes the
        ' GetChartSelection overloads return Nothing.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then m_selection = Nothing
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        m_selection = Nothing
        ' Setting DialogResult on a modal form closes it.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Sub New()
        MyBase.New()
        InitializeComponent()
        ' The dialog takes its Nevron palette from the main form.
        Me.Palette = frmMain.NevronPalette
    End Sub

End Class
