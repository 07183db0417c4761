' Drives a trading user control: live strength charts refreshed on a timer, a weekly trade planner
' grid, a maximum-loss and position-size calculator, a currency pair pip value display, and mouse
' and scroll handling for the relative strength chart. Timer1_Tick runs every interval and calls
' ChartNextPoint, which checks the selected data feed, asks oPointData for a new tick, and then
' redraws every chart from that shared object. Text boxes feed each other through TextChanged
' handlers: trades per day and pips per trade set profit per day, which reruns the trade plan.
' Account size and percentage set the dollar loss that btnCalculatePositionSize_Click reads
' together with the pip value that DetermineCurrencyValueToDisplay writes. cmdApply_Click pushes
' the timer and point settings out and resets the timer.
Imports M4
Imports System.Data.SqlClient
Imports System.IO.StringReader
Imports System.Drawing.Image
Imports System.Drawing
Imports System.Media
Imports ChartDirector
Imports System.Data.Common

Partial Public Class ctlWelvarix
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns False when the feed name matches neither known literal, when the TIC Data Server
    ''' client is missing or disconnected, when the Barchart DataFeed is Nothing, or when oPointData
    ''' is Nothing. Only after the feed check passes is a new tick requested and the charts redrawn
    ''' from oPointData.
    ''' </summary>
    Private Function ChartNextPoint() As Boolean
        If (frmMain.m_Datafeed = "TIC Data Server") Then
            If m_ctlData.m_Client Is Nothing OrElse Not m_ctlData.m_Client.Connected Then
                Return False
            Else
                If (Not (oPointData Is Nothing)) Then
                    oPointData.CreateNewTick()
                End If
            End If
        ElseIf (frmMain.m_Datafeed = "Barchart") Then
            If (Me.m_ctlData.DataFeed Is Nothing) Then
                Return False
            Else
                If (Not (oPointData Is Nothing)) Then
                    oPointData.CreateNewTick()
                End If

            End If
        Else
            Return False
        End If

        ' The timer is started here, so once any call gets past the feed checks, Timer1_Tick keeps
        ' calling this method at the timer interval. The timer can start even when oPointData is
        ' still Nothing.
        If (Timer1.Enabled = False) Then
            Timer1.Start()
        End If

        If (oPointData Is Nothing) Then
            Return False
        Else
            ' Each of these refresh calls reads oPointData after CreateNewTick has run for this
            ' pass, so they draw the same point in time.
            displayCurrentStrengthValues()

            SetStrengthZoneAlerts()
            GenerateRelativeStrengthChart()
            GenerateHistoryChart()
            GeneratePipRangeChart()
            GenerateStrengthChart()
            ' Shows the tick time in 24-hour form, e.g. a tick at 2:05:09 PM reads 14:05:09.
            txtLastUpdated.Text = Format(oPointData.CurrentPointInTime.TimeTickOccurred, "HH:mm:ss")

            Return True
        End If

    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The reconnect check is skipped while LastTickTime's short date reads 1/1/1900, and without
        ' the TIC Data Server client (the Barchart feed has none).
        If m_ctlData.m_Client IsNot Nothing AndAlso LastTickTime.ToShortDateString <> "1/1/1900" Then
            ' Seconds since the last tick arrived. For example, LastTickTime 10:00:00 and Now
            ' 10:01:30 gives 90. When that exceeds MARGIN_HEIGHT, the client reconnects and
            ' resubscribes. This repeats on every tick until LastTickTime moves forward.
            Dim difference As TimeSpan = Now - LastTickTime
            Dim totalSeconds As Double = difference.TotalSeconds
            If totalSeconds > MARGIN_HEIGHT Then
                m_ctlData.m_Client.ConnectToDSServer()
                m_ctlData.m_Client.ReSubscribeSymbols()
            End If
        End If


        ' Runs after any reconnect attempt, so the Connected check inside ChartNextPoint sees the
        ' fresh connection state.
        ChartNextPoint()
        ' The point count is refreshed even when ChartNextPoint returned False, as long as
        ' oPointData exists.
        If oPointData IsNot Nothing Then txtNumberOfPointsInArray.Text = oPointData.CurrentNumberOfPoints.ToString

    End Sub

    ''' <summary>
    ''' Pins HScrollBar2 191 pixels from the left and MARGIN_HEIGHT above the bottom of the history
    ''' tab, spanning the rest of the width. For example, a tab 800 wide gives a bar 609 wide. The
    ''' relative strengths tab is set to scroll vertically only.
    ''' </summary>
    Private Sub setHscrollBarPosition()

        Me.HScrollBar2.Location = New Point(191, Me.tabPageHistory.Height - MARGIN_HEIGHT)
        Me.HScrollBar2.Width = Me.tabPageHistory.Width - 191

        Me.tabPageRelativeStrengths.AutoScroll = True
        Me.tabPageRelativeStrengths.VerticalScroll.Visible = True
        Me.tabPageRelativeStrengths.VerticalScroll.SmallChange = 5
        Me.tabPageRelativeStrengths.VerticalScroll.LargeChange = MARGIN_HEIGHT
        Me.tabPageRelativeStrengths.VerticalScroll.Enabled = True
        Me.tabPageRelativeStrengths.HorizontalScroll.Visible = False

    End Sub

    ''' <summary>
    ''' Redraws the relative strength chart for the new tab size, then repositions the history
    ''' scroll bar.
    ''' </summary>
    Private Sub tabPageRelativeStrengths_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabPageRelativeStrengths.Resize

        Call GenerateRelativeStrengthChart()

        Dim newWidth As Integer = Me.tabPageRelativeStrengths.Size.Width - Me.WinChartRelativeStrength.Location.X
        Dim newHeight As Integer = Me.tabPageRelativeStrengths.Size.Height - Me.WinChartRelativeStrength.Location.Y


        setHscrollBarPosition()

    End Sub

    ''' <summary>
    ''' Joins messages with a newline only when the list already has text, so the result never
    ''' starts with a blank line: "" plus "A" gives "A", and "A" plus "B" gives "A", newline, "B".
    ''' </summary>
    Private Function appendErrorMessage(ByVal listOfErrors As String, ByVal newError As String) As String
        Dim sErrorString As String = listOfErrors
        If sErrorString.Length > 0 Then
            sErrorString = sErrorString & vbNewLine
        End If
        sErrorString = sErrorString & newError

        Return sErrorString
    End Function

    Private Sub cmdCalculate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalculate.Click
        CalculateChartForTextChange(True)
    End Sub
    ''' <summary>
    ''' Removes row 0 once per row. Each removal shifts the rest up, and the For bound is read once
    ''' at the start, so the grid ends empty. The grid is hidden while the rows go.
    ''' </summary>
    Private Sub clearRows()
        dgvWeeklyChart.Visible = False
        For i As Integer = 0 To dgvWeeklyChart.Rows.Count - 1
            dgvWeeklyChart.Rows.RemoveAt(0)
        Next
        dgvWeeklyChart.Visible = True
    End Sub
    ''' <summary>
    ''' Builds the weekly trade plan for a fixed 52 weeks and shows it in dgvWeeklyChart. Every
    ''' validation failure is collected so the user sees all problems at once. A leading "$" on the
    ''' weekly goal picks the dollar-goal calculation ("C"); otherwise the percent calculation ("P")
    ''' is used. For example, "$250" becomes type C and "250" is validated. The planner constructor
    ''' still receives the goal text exactly as typed.
    ''' </summary>
    Private Sub CalculateChartForTextChange(ByVal bDisplayMessage As Boolean)
        Dim tradePlanner As clsTradePlanner
        Dim tradePlan() As clsTradePlannerWeeklyData
        Dim sNumOfWeeks As String = "52"
        Dim sStartingAccountBalance As String = "10"
        Dim sErrorList As String = ""
        Dim bIsError As Boolean = False
        Dim sWeeklyProfitGoal As String = txtWeeklyProfitGoal.Text
        Dim sProfitType As String = "P"

        If (Not (ModuleUtils.ValidateStringAsPositiveNumeric(sNumOfWeeks))) Then
            bIsError = True
            sErrorList = appendErrorMessage(sErrorList, "Number of Weeks must be greater than 0.")
        End If
        If Not String.IsNullOrEmpty(sWeeklyProfitGoal) Then
            If sWeeklyProfitGoal.StartsWith("$") Then
                sProfitType = "C"
                sWeeklyProfitGoal = sWeeklyProfitGoal.Substring(1)
            End If
            If (Not (ModuleUtils.ValidateStringAsPositiveNumeric(sWeeklyProfitGoal))) Then
                bIsError = True
                sErrorList = appendErrorMessage(sErrorList, "Weekly profit goal must be greater than 0.")
            End If
        Else
            bIsError = True
            sErrorList = appendErrorMessage(sErrorList, "Weekly profit goal must be greater than 0.")
        End If

        ' Only the week count, weekly goal, trade size and profit per day are checked here. The
        ' starting balance, trades per day and pips per trade text go to the planner as they are.
        If (Not (ModuleUtils.ValidateStringAsPositiveNumeric(txtTradeSize.Text))) Then
            bIsError = True
            sErrorList = appendErrorMessage(sErrorList, "Trade size must be greater than 0.")
        End If

        If (Not (ModuleUtils.ValidateStringAsPositiveNumeric(txtProfitPerDay.Text))) Then
            bIsError = True
            sErrorList = appendErrorMessage(sErrorList, "Profit per day must be greater than 0.")
        End If

        ' Text-change callers pass False, so typing never raises a dialog. Invalid input only
        ' empties the grid, so a stale plan is not left on screen.
        If bIsError Then
            If bDisplayMessage Then
                MessageBox.Show(sErrorList, "Invalid information", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            clearRows()
        Else

            tradePlanner = New clsTradePlanner(txtStartingAccountBalance.Text, sNumOfWeeks, txtWeeklyProfitGoal.Text, txtTradeSize.Text, txtTradesPerDay.Text, txtPipsPerTrade.Text, txtProfitPerDay.Text, sStartingAccountBalance)
            If sProfitType = "C" Then
                tradePlan = tradePlanner.calculateWeeksByDollarGoal()
            Else
                tradePlan = tradePlanner.calculateWeeksByPercentGoal()
            End If

            ' Rows are added only when the grid is empty. Otherwise the existing rows are
            ' overwritten by index, which needs the grid to already hold at least tradePlan.Length
            ' rows. Any extra rows keep their old values.
            If (dgvWeeklyChart.Rows.Count = 0) Then
                Dim i As Integer
                For i = 0 To tradePlan.Length - 1
                    dgvWeeklyChart.Rows.Add()
                    With dgvWeeklyChart.Rows(i)
                        .Cells("colWeek").Value = tradePlan(i).WeekNumber
                        .Cells("colAccountBalance").Value = tradePlan(i).AccountBalance
                        .Cells("colGoalPerWeek").Value = tradePlan(i).GoalAmountPerWeek
                        .Cells("colPipsPerWeek").Value = tradePlan(i).PipsPerWeek
                        .Cells("colGoalPerDay").Value = tradePlan(i).GoalAmountPerDay
                        .Cells("colPipsPerDay").Value = tradePlan(i).PipsPerDay
                        .Cells("colTradeSize").Value = tradePlan(i).TradeSize
                    End With
                Next
            Else
                For i As Integer = 0 To tradePlan.Length - 1
                    With dgvWeeklyChart.Rows(i)
                        .Cells("colWeek").Value = tradePlan(i).WeekNumber
                        .Cells("colAccountBalance").Value = tradePlan(i).AccountBalance
                        .Cells("colGoalPerWeek").Value = tradePlan(i).GoalAmountPerWeek
                        .Cells("colPipsPerWeek").Value = tradePlan(i).PipsPerWeek
                        .Cells("colGoalPerDay").Value = tradePlan(i).GoalAmountPerDay
                        .Cells("colPipsPerDay").Value = tradePlan(i).PipsPerDay
                        .Cells("colTradeSize").Value = tradePlan(i).TradeSize
                    End With
                Next
            End If

            dgvWeeklyChart.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            dgvWeeklyChart.ScrollBars = ScrollBars.Vertical
            ' Sizes the grid to its visible columns plus MARGIN_HEIGHT. For example, seven visible
            ' columns of 80 pixels give 560 plus that margin.
            dgvWeeklyChart.Width = dgvWeeklyChart.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Sum(Function(c) c.Width) + MARGIN_HEIGHT
            dgvWeeklyChart.Visible = True

        End If
    End Sub

    ''' <summary>
    ''' Empty boxes leave a setting at 0. Non-empty text is converted to Integer by implicit
    ''' conversion, so text that is not a whole number raises an exception. The threshold is entered
    ''' in minutes and turned into seconds (5 gives 300). The interval is entered in seconds and
    ''' turned into milliseconds (3 gives 3000).
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Dim iNumOfPoints As Integer = 0
        Dim iTimerInterval As Integer = 0
        Dim iThreshHoldTime As Integer = 0

        If (Me.txtNumOfPoints.TextLength > 0) Then
            iNumOfPoints = Me.txtNumOfPoints.Text
        End If

        If (Me.txtTimerInterval.TextLength > 0) Then
            iTimerInterval = Me.txtTimerInterval.Text
        End If

        If (Me.txtThreshholdTime.TextLength > 0) Then
            iThreshHoldTime = Me.txtThreshholdTime.Text
            iThreshHoldTime = iThreshHoldTime * 60
        End If

        Call ModuleUtils.ResetParameters(iNumOfPoints, iTimerInterval, iThreshHoldTime)

        ' An interval of 0 leaves the timer unchanged. A running timer is stopped and started so
        ' the new interval counts from now. A stopped timer stays stopped.
        If iTimerInterval > 0 Then
            Timer1.Interval = (iTimerInterval * 1000)
            If (Timer1.Enabled = True) Then
                Timer1.Stop()
                Timer1.Start()
            End If
        End If

        Call GenerateRelativeStrengthChart()
        ' Apply stays disabled until one of the three settings boxes changes again.
        cmdApply.Enabled = False

    End Sub

    ''' <summary>
    ''' Empty inputs count as 0. For example, 4 trades at 12.5 pips gives 50, shown as "50.0".
    ''' Writing txtProfitPerDay fires its TextChanged, which recalculates the trade plan.
    ''' Integer.Parse and Double.Parse throw on text they cannot read.
    ''' </summary>
    Private Sub calculateProfitPerDay(ByVal tradesPerDay As String, ByVal pipsPerTrade As String)
        Dim iTradesPerDay As Integer = 0
        Dim dPipsPerTrade As Double = 0
        Dim dProfitPerDay As Double

        If (tradesPerDay.Length > 0) Then
            iTradesPerDay = Integer.Parse(tradesPerDay)
        End If
        If (pipsPerTrade.Length > 0) Then
            dPipsPerTrade = Double.Parse(pipsPerTrade)
        End If

        dProfitPerDay = iTradesPerDay * dPipsPerTrade

        txtProfitPerDay.Text = Format(dProfitPerDay, "0.0")
    End Sub

    Private Sub txtTradesPerDay_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTradesPerDay.KeyPress
        ' Validate entry in this field as an integer.  Setting handled to true will ignore entered key.
        If (ValidateNumericEntry(e)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' After the shared decimal filter, any key other than backspace is also rejected if appending
    ''' it would make the text non-numeric. For example, "." typed after "1.5" gives "1.5.", which
    ''' is rejected. The key is always appended at the end, whatever the caret position.
    ''' </summary>
    Private Sub txtPipsPerTrade_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPipsPerTrade.KeyPress
        ' Validate entry in this field as a decimal number.  Setting handled to true will ignore entered key.
        If (ValidateNumericEntryWithDecimals(e)) Then
            e.Handled = True
        Else
            Dim bIsBackSpace As Boolean = (e.KeyChar.ToString = vbBack)
            If (Not (bIsBackSpace)) Then
                Dim sNewNumber As String = txtPipsPerTrade.Text & e.KeyChar.ToString
                If (Not (IsNumeric(sNewNumber))) Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub txtPipsPerTrade_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPipsPerTrade.TextChanged
        Call calculateProfitPerDay(Me.txtTradesPerDay.Text, Me.txtPipsPerTrade.Text)
    End Sub


    ''' <summary>
    ''' Loops the system chime sound until Button2 stops it. A missing file or playback failure is
    ''' reported in a message box.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Player.SoundLocation = "C:\Windows\Media\chimes.wav"
            Player.PlayLooping()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error playing sound")
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Player.Stop()
    End Sub

    Private Sub txtWeeklyProfitGoal_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtWeeklyProfitGoal.KeyPress
        ' Validate entry in this field as a decimal number.  Setting handled to true will ignore entered key.
        If (ValidateNumericEntryWithDecimals(e)) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Any change to the timer or point settings enables Apply so they can be pushed out again.
    ''' </summary>
    Private Sub txtNumOfPoints_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumOfPoints.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtThreshholdTime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtThreshholdTime.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtTimerInterval_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimerInterval.TextChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub txtTradesPerDay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTradesPerDay.TextChanged
        Call calculateProfitPerDay(Me.txtTradesPerDay.Text, Me.txtPipsPerTrade.Text)

    End Sub


    ''' <summary>
    ''' Each trade-planner input recalculates the plan silently as it changes.
    ''' </summary>
    Private Sub txtStartingAccountBalance_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartingAccountBalance.TextChanged
        Call CalculateChartForTextChange(False)
    End Sub
    Private Sub txtWeeklyProfitGoal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWeeklyProfitGoal.TextChanged
        Call CalculateChartForTextChange(False)
    End Sub
    Private Sub txtTradeSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTradeSize.TextChanged
        Call CalculateChartForTextChange(False)
    End Sub

    Private Sub txtProfitPerDay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProfitPerDay.TextChanged
        Call CalculateChartForTextChange(False)
    End Sub

    Private Sub txtPercentageOfAccount_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPercentageOfAccount.KeyPress
        ' Setting Handled to True discards the key, so a True result from the validator rejects
        ' it.
        e.Handled = Me.validateKeyPressAsNumericCurrency(Me.txtPercentageOfAccount, e)
    End Sub

    Private Sub txtPercentageOfAccount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPercentageOfAccount.TextChanged
        Call CalculateMaximumAccountLoss()
    End Sub

    Private Sub txtPercentOfAccountInDollars_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPercentOfAccountInDollars.KeyPress
        e.Handled = Me.validateKeyPressAsNumericCurrency(txtPercentOfAccountInDollars, e)
    End Sub
    ''' <summary>
    ''' Returns True to reject the key. The three checks are independent, and any one of them
    ''' rejects. For example, "." into an empty box is rejected, "." after "3" is accepted, and a
    ''' second "." is rejected.
    ''' </summary>
    Private Function validateKeyPressAsNumericWithDecimals(ByVal localTextBox As Nevron.UI.WinForm.Controls.NTextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs) As Boolean
        Dim result As Boolean = False

        ' Allow only numbers, backspace and one period.
        If ((Not Char.IsDigit(e.KeyChar))) AndAlso ((Not Char.IsControl(e.KeyChar))) AndAlso ((Not e.KeyChar = "."c)) Then result = True

        ' Allow only one decimal point.
        If (e.KeyChar = "."c) AndAlso localTextBox.Text.Contains(".") Then result = True

        ' Do not allow decimal points as first entry.
        If (e.KeyChar = "."c) AndAlso (localTextBox.Text.Length < 1) Then result = True

        Return result

    End Function

    ''' <summary>
    ''' Same checks as the plain decimal filter, plus a limit on digits after the point for
    ''' printable keys. The limit compares the text length with the position of the point. With
    ''' "12.34" the difference is 5 - 2 = 3, so one more key is accepted. With "12.345" it is 4, and
    ''' further keys are rejected. The check uses the whole text, not the caret position.
    ''' </summary>
    Private Function validateKeyPressAsNumericCurrency(ByVal localTextBox As Nevron.UI.WinForm.Controls.NTextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs) As Boolean
        Dim result As Boolean = False

        ' Allow only numbers, cursor control (backspace, arrow keys) and one period.
        If (Not Char.IsDigit(e.KeyChar)) AndAlso (Not Char.IsControl(e.KeyChar)) AndAlso (Not e.KeyChar = "."c) Then result = True

        ' Allow only one decimal point.
        If (e.KeyChar = "."c) AndAlso localTextBox.Text.Contains(".") Then result = True

        ' Do not allow decimal points as first entry.
        If (e.KeyChar = "."c) AndAlso (localTextBox.Text.Length < 1) Then result = True

        ' Do not allow any more than two places after the decimal point.
        If (Not (Char.IsControl(e.KeyChar))) Then
            If (localTextBox.Text.Contains(".")) And ((localTextBox.Text.Length - localTextBox.Text.IndexOf(".")) > 3) Then result = True
        End If

        Return result

    End Function
    ''' <summary>
    ''' Lets through digits, commas and control keys such as backspace, which matches a
    ''' comma-separated list of whole numbers.
    ''' </summary>
    Private Function validateKeyPressAsNumericOrComma(ByVal localTextBox As Nevron.UI.WinForm.Controls.NTextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs) As Boolean
        Dim result As Boolean = False

        ' Allow only numbers and comma.
        If (Not Char.IsDigit(e.KeyChar)) AndAlso (Not Char.IsControl(e.KeyChar)) AndAlso (Not e.KeyChar = ","c) Then result = True

        Return result

    End Function


    Private Sub txtAccountSize_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAccountSize.KeyPress
        e.Handled = Me.validateKeyPressAsNumericCurrency(txtAccountSize, e)
    End Sub


    Private Sub txtAccountSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAccountSize.TextChanged
        Call CalculateMaximumAccountLoss()
    End Sub
    ''' <summary>
    ''' Dollar amount at risk is account size times percentage over 100. For example, 10000 and 2
    ''' give 200, shown as "200.00". The account size uses Double.Parse, which throws on unreadable
    ''' text. The percentage uses TryParse, which falls back to 0. The result is the trade loss
    ''' amount the position sizer reads.
    ''' </summary>
    Private Sub CalculateMaximumAccountLoss()
        Dim accountSize As Double = 0
        Dim maxAccountLoss As Double
        Dim maxPercentage As Double = 0

        If (txtAccountSize.Text.Length > 0) Then
            accountSize = Double.Parse(txtAccountSize.Text)
        End If
        If (txtPercentageOfAccount.Text.Length > 0) Then
            Double.TryParse(txtPercentageOfAccount.Text, maxPercentage)
        End If

        maxAccountLoss = (accountSize * maxPercentage) / 100

        txtPercentOfAccountInDollars.Text = Format(maxAccountLoss, "#0.00")
    End Sub


    ''' <summary>
    ''' Unreadable text parses to 0. The value is then assigned to the control's own Text by
    ''' implicit conversion.
    ''' </summary>
    Private Sub txtAccountSize_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccountSize.Validated
        Dim myValue As Decimal = 0

        Decimal.TryParse(txtAccountSize.Text, myValue)
        Me.Text = myValue
    End Sub
    ''' <summary>
    ''' Checks the three required fields first, then parses them into the sizer. VB passes the
    ''' properties ByRef through a copy back, so a failed TryParse stores 0.
    ''' </summary>
    Private Sub btnCalculatePositionSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalculatePositionSize.Click
        Dim relativeSizes() As Integer = Nothing
        Dim entrySteps() As Integer = Nothing

        Me.lblPercentageError.Visible = False

        Dim positionSizer As clsPositionSizer = New clsPositionSizer()

        ' Check that the fields were entered.
        If txtMaximumStopLoss.Text.Length = 0 Then
            MessageBox.Show("Maximum Pip Stop Loss value required.", "Missing Field", MessageBoxButtons.OK)
            Exit Sub
        ElseIf (txtPercentOfAccountInDollars.Text.Length = 0) Then
            MessageBox.Show("Trade Amount Loss required.", "Missing Field", MessageBoxButtons.OK)
            Exit Sub
        ElseIf (txtPipSize.Text.Length = 0) Then
            MessageBox.Show("$/Pip value required.  Please confirm connectivity to data server and select a currency pair.", "Missing Field", MessageBoxButtons.OK)
            Exit Sub
        End If

        Int32.TryParse(txtMaximumStopLoss.Text, positionSizer.MaxStopLossInPips)
        positionSizer.MaxDollarAmountToLoseInTrade = txtPercentOfAccountInDollars.Text
        Double.TryParse(txtPipSize.Text, positionSizer.DollarsPerPip)

        ' The relative sizes must number one more than the entry steps: sizes "1,2,3" need two
        ' steps such as "10,20". Steps must rise strictly from 0 and must not exceed the maximum
        ' stop. Any violation is shown as a message and nothing is calculated.
        Try
            relativeSizes = ModuleUtils.ParseValuesFromTextBox(txtScaleInRelativeSizes.Text)

            Dim entryCount As Integer = 0
            If (Me.txtEntrySteps.Text.Length > 0) Then
                entrySteps = ModuleUtils.ParseValuesFromTextBox(Me.txtEntrySteps.Text)
                entryCount = entrySteps.Length
            End If

            If relativeSizes.Length <> (entryCount + 1) Then
                Throw New Exception("Number of Relative Size entries must be one greater than the number of Entry points.")
            End If

            Dim prevStep As Integer = 0
            Dim index As Integer

            If (entryCount >= 1) Then
                For index = 0 To entryCount - 1
                    If (entrySteps(index) <= prevStep) Then
                        Throw New Exception("Entry Step " & entrySteps(index).ToString & " must be greater than 0 and greater than the previous entry point.")
                    End If

                    If (entrySteps(index) > positionSizer.MaxStopLossInPips) Then
                        Throw New Exception("Entry Step " & entrySteps(index).ToString & " cannot be greater than " & positionSizer.MaxStopLossInPips.ToString & ".")
                    End If

                    prevStep = entrySteps(index)
                Next
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error calculating", MessageBoxButtons.OK)
            Exit Sub
        End Try


        ' The first size is the initial entry at step 0, and size i uses step i - 1. For example,
        ' sizes 1,2,3 with steps 10,20 give the entries (1,0), (2,10) and (3,20). With no steps
        ' only one size passes validation, so entrySteps, which is then Nothing, is never indexed.
        For index As Integer = 0 To relativeSizes.Length - 1
            If (index = 0) Then
                positionSizer.AddEntryPoint(relativeSizes(index), 0)
            Else
                positionSizer.AddEntryPoint(relativeSizes(index), entrySteps(index - 1))
            End If
        Next

        positionSizer.AccountSize = txtAccountSize.Text

        Dim totalPipStopInDollars As Double = 0


        ' The list is rebuilt only when Calculate succeeds. Otherwise the previous results stay on
        ' screen. Each line shows the entry, the lots to two decimals, and the pip stop with its
        ' currency value.
        If positionSizer.Calculate Then
            Dim lotSizes() As clsPositionSizerEntryPoint = positionSizer.LotSizeInformation
            lbPositionSizes.Items.Clear()
            For index As Integer = 0 To lotSizes.Length - 1
                Dim p As clsPositionSizerEntryPoint = lotSizes(index)
                Dim pointString As String = ""
                pointString = pointString & "Entry - " & p.EntryPosition.ToString() & vbTab & Format(p.LotSize, "#0.00") & " Lots" & vbTab & p.PipsDifference.ToString & " Pip Stop (" & Format(p.PipStopInDollars, "c") & ")"
                lbPositionSizes.Items.Add(pointString)
                totalPipStopInDollars = totalPipStopInDollars + System.Math.Round(p.PipStopInDollars, 2)
            Next

            totalPipStopInDollars = System.Math.Round(totalPipStopInDollars, 2)
            lbPositionSizes.Items.Add("")
            lbPositionSizes.Items.Add("Average price moved " & Format(positionSizer.AverageSize, "0.00") & " pips")
        End If
    End Sub

    Private Sub txtScaleInRelativeSizes_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtScaleInRelativeSizes.KeyPress
        e.Handled = Me.validateKeyPressAsNumericOrComma(txtScaleInRelativeSizes, e)
    End Sub

    ''' <summary>
    ''' Any exception from the pip value lookup is shown instead of propagating out of the selection
    ''' event.
    ''' </summary>
    Private Sub cbCurrencyPair_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCurrencyPair.SelectedIndexChanged
        Try
            ' Get the Currency Pair selected
            DetermineCurrencyValueToDisplay(cbCurrencyPair.Items(cbCurrencyPair.SelectedIndex).Text)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error when selecting Currency Pair")
        End Try
    End Sub
    ''' <summary>
    ''' Looks up quotes for the selected pair through m_ctlData. Each quote row is shown only when
    ''' its quote is above 0; otherwise it is hidden and cleared. The pip value is always written
    ''' with two decimals into txtPipSize, which the position sizer requires.
    ''' </summary>
    Private Sub DetermineCurrencyValueToDisplay(ByVal sCurrencyPair As String)
        Dim pipDollarAmount As Double
        Dim dCurrencyPairDollarAmount As clsDetermineCurrencyValue = New clsDetermineCurrencyValue(m_ctlData)
        dCurrencyPairDollarAmount.CalculateCurrencyPairDollarAmount(sCurrencyPair)

        pipDollarAmount = dCurrencyPairDollarAmount.PipDollarAmount

        If dCurrencyPairDollarAmount.CurrencyQuote > 0 Then
            txtCurrency.Visible = True
            lblCurrency.Visible = True
            lblCurrency.Text = dCurrencyPairDollarAmount.Currency
            txtCurrency.Text = dCurrencyPairDollarAmount.CurrencyQuote.ToString("0.00")
        Else
            txtCurrency.Visible = False
            lblCurrency.Visible = False
            lblCurrency.Text = ""
            txtCurrency.Text = ""
        End If

        If dCurrencyPairDollarAmount.BaseCurrencyQuote > 0 Then
            txtBaseCurrency.Visible = True
            lblBaseCurrency.Visible = True
            lblBaseCurrency.Text = dCurrencyPairDollarAmount.BaseCurrency
            txtBaseCurrency.Text = dCurrencyPairDollarAmount.BaseCurrencyQuote.ToString("0.00")
        Else
            txtBaseCurrency.Visible = False
            lblBaseCurrency.Visible = False
            lblBaseCurrency.Text = ""
            txtBaseCurrency.Text = ""
        End If

        txtPipSize.Text = pipDollarAmount.ToString("0.00")

    End Sub

#Region "Mouse Usage Events"
    ''' <summary>
    ''' The checked mode button turns pale green and reverts to its parent's color when unchecked.
    ''' The mode sets how mouse drags act on the relative strength chart.
    ''' </summary>
    Private Sub rbPointer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPointer.CheckedChanged
        rbPointer.BackColor = IIf(rbPointer.Checked = True, Color.PaleGreen, rbPointer.Parent.BackColor)
        If rbPointer.Checked = True Then
            WinChartRelativeStrength.MouseUsage = WinChartMouseUsage.ScrollOnDrag
        End If
    End Sub

    Private Sub rbZoomIn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbZoomIn.CheckedChanged
        rbZoomIn.BackColor = IIf(rbZoomIn.Checked = True, Color.PaleGreen, rbZoomIn.Parent.BackColor)
        If rbZoomIn.Checked = True Then
            WinChartRelativeStrength.MouseUsage = WinChartMouseUsage.ZoomIn
        End If
    End Sub

    Private Sub rbZoomOut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbZoomOut.CheckedChanged
        rbZoomOut.BackColor = IIf(rbZoomOut.Checked = True, Color.PaleGreen, rbZoomOut.Parent.BackColor)
        If rbZoomOut.Checked = True Then
            WinChartRelativeStrength.MouseUsage = WinChartMouseUsage.ZoomOut
        End If
    End Sub

    ''' <summary>
    ''' The chart is regenerated only when ChartDirector reports that the viewport change needs a
    ''' redraw.
    ''' </summary>
    Private Sub WinChartRelativeStrength_ViewPortChanged(ByVal sender As Object, ByVal e As ChartDirector.WinViewPortEventArgs) Handles WinChartRelativeStrength.ViewPortChanged
        ' refresh the chart if necessary
        Dim ddViewPortLeft As Double = WinChartRelativeStrength.ViewPortLeft
        Dim ddViewPortWidth As Double = WinChartRelativeStrength.ViewPortWidth

        If (e.NeedUpdateChart) Then
            GenerateRelativeStrengthChart()
        End If

    End Sub

    ''' <summary>
    ''' Maps the scroll position to a 0-to-1 fraction for ViewPortLeft. For example, minimum 0,
    ''' maximum 100 and value 25 give 0.25. updateViewPort then raises ViewPortChanged, which
    ''' redraws the chart. Nothing moves until initialization has finished.
    ''' </summary>
    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.ScrollBarEventArgs) Handles HScrollBar1.ValueChanged
        ' When scroll bar is moved the ViewPortChanged event will be called which will handle auto scrolling for us
        If hasFinishedInitialization = True Then
            WinChartRelativeStrength.ViewPortLeft = (HScrollBar1.Value - HScrollBar1.Minimum) / CDbl(HScrollBar1.Maximum - HScrollBar1.Minimum)
            WinChartRelativeStrength.updateViewPort(True, False)
        End If

    End Sub

    Private Sub EnableChkBox(ByRef cBox As CheckBox)
        cBox.Enabled = True
    End Sub

    ''' <summary>
    ''' Resets the box's background through DetermineBackGroundColor with -1 and replaces its text.
    ''' </summary>
    Private Sub DisableTxtBox(ByRef tBox As Nevron.UI.WinForm.Controls.NTextBox)
        tBox.BackColor = DetermineBackGroundColor(-1)
        tBox.Text = Format("", "0.00")
    End Sub

    Private Sub DisableStrengthWarning(ByRef lbl As Label)
        lbl.Text = ""
    End Sub

    ''' <summary>
    ''' Clears the box before disabling it, so a disabled box never stays checked.
    ''' </summary>
    Private Sub DisableChkBox(ByRef cBox As CheckBox)
        cBox.Checked = False
        cBox.Enabled = False
    End Sub
#End Region

End Class
