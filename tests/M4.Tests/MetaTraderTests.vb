Imports System.Threading
Imports M4

''' <summary>
''' The MT4 order jobs, run from frmMain against the terminal stand-in (stubs/MetaTrader) on
''' localhost:55555, which each test starts and stops.
''' </summary>
Public Class MetaTraderTests

    ''' <summary>
    ''' Five ".." steps climb from the test output folder to the folder that holds stubs.
    ''' GetFullPath normalises the result so it can be quoted as mono's first argument.
    ''' </summary>
    Private Shared ReadOnly TerminalExe As String = IO.Path.GetFullPath(IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "MetaTrader", "bin", "Debug", "net48", "MetaTrader.exe"))

    Private Shared Function Listening() As Boolean
        Try
            Using probe As New Net.Sockets.TcpClient("127.0.0.1", 55555)
            End Using
            Return True
        Catch ex As Net.Sockets.SocketException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the body with the terminal stand-in running (when wanted) and a main window without
    ''' orders of earlier runs.
    ''' </summary>
    Private Shared Sub WithMain(ByVal terminal As Boolean, ByVal body As Action(Of frmMain))
        UseLocalDataServer()
        ' These values are read here and written back in the outer Finally, so the settings
        ' changed for the test do not outlast it.
        Dim datafeed As String = frmMain.GetM4Setting("Datafeed", Constants.DATAFEED_DS)
        Dim mt4Path As String = frmMain.GetM4Setting("MT4Path", "")
        frmMain.SaveM4Setting("Datafeed", Constants.DATAFEED_DS)
        ' With an MT4 folder kept, Welvarix's trading does not ask for one.
        frmMain.SaveM4Setting("MT4Path", IO.Path.GetTempPath())
        ' mt4 stays Nothing when no terminal is wanted, so the Finally kills only a process this
        ' method started.
        Dim mt4 As Process = Nothing
        If terminal Then
            ' UseShellExecute False gives a real Process handle that Kill and WaitForExit can use.
            ' The port argument matches the one Listening probes.
            mt4 = Process.Start(New ProcessStartInfo("mono", """" & TerminalExe & """ 55555") With {.UseShellExecute = False})
            ' Polls every 200 ms for up to 15 seconds. If the terminal never answers, the loop
            ' simply ends and the assert below fails the test.
            Dim until As Date = Date.Now.AddSeconds(15)
            While Not Listening() AndAlso Date.Now < until
                Thread.Sleep(200)
            End While
        End If
        Try
            ' With terminal False this also proves that no leftover terminal from another test is
            ' listening, which the without-terminal test depends on.
            Assert.Equal(terminal, Listening())
            Ui.Run(Sub()
                       ' Sets the current directory to the test output folder so relative paths
                       ' resolve there on the STA thread.
                       IO.Directory.SetCurrentDirectory(AppContext.BaseDirectory)
                       ' Removing the saved order file keeps rows from earlier runs out of
                       ' dsWelvarix.Mt4Orders. The tests count rows from zero and expect tickets 1
                       ' and 2. File.Delete does nothing when the file is absent.
                       IO.File.Delete(IO.Path.Combine(Application.StartupPath, "Mt4Order.xml"))
                       ' This shared flag must be set before frmMain is constructed. The inner
                       ' Finally resets it even when the body throws.
                       frmMain.SkipStartupCharts = True
                       Try
                           Using main As New frmMain
                               main.Show()
                               body(main)
                           End Using
                       Finally
                           frmMain.SkipStartupCharts = False
                       End Try
                   End Sub)
        Finally
            frmMain.SaveM4Setting("Datafeed", datafeed)
            frmMain.SaveM4Setting("MT4Path", mt4Path)
            If mt4 IsNot Nothing Then
                ' Kill then WaitForExit, so the port is free before the next test's Listening
                ' probe runs.
                mt4.Kill()
                mt4.WaitForExit()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Answers each modal dialog that opens while the action runs with its button of the given
    ''' text (or closes it), and returns the dialogs' captions.
    ''' </summary>
    Private Shared Function Answer(ByVal button As String, ByVal action As Action) As List(Of String)
        Dim seen As New List(Of String)
        ' Forms already open before the action are never answered. Later each handled dialog is
        ' added here too, so a dialog still open at the next tick is not clicked twice.
        Dim before As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        ' A WinForms timer ticks on the UI thread. It only fires while the action pumps messages,
        ' for example inside a modal dialog's own loop or WaitFor's DoEvents.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       ' Non-modal forms, such as the new-order window, are left
                                       ' alone.
                                       If before.Contains(f) OrElse Not f.Modal OrElse f.IsDisposed Then Continue For
                                       before.Add(f)
                                       seen.Add(f.Text)
                                       ' "&" is stripped so a mnemonic caption like "&Yes" matches
                                       ' "Yes". When no button matches, the dialog is closed but
                                       ' its caption is still recorded.
                                       Dim b As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(c) c.Text.Replace("&", "") = button)
                                       If b IsNot Nothing Then b.PerformClick() Else f.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            ' Stopped in Finally so a failing action cannot leave the timer answering dialogs of
            ' later code.
            timer.Stop()
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' Opens Welvarix's Trading tab and fills a watch row of EUR/USD whose condition holds (EUR
    ''' above High and USD at or below Low: a buy), not saved yet.
    ''' </summary>
    Private Shared Function WatchEurUsd(ByVal main As frmMain) As ctlWelvarix
        ' High -100 and Low 100 lie outside every strength the monitor is asserted to report (0 to
        ' 10). The buy condition therefore holds whatever the quotes are.
        main.mnuWelvarix.PerformClick()
        Dim w As ctlWelvarix = main.m_ctlWelvarix
        FillTradingRow(w, "EUR", "USD", "-100", "100")
        Return w
    End Function

    ''' <summary>
    ''' Selects Welvarix's Trading tab, waits for the strengths, and fills a watch row of the two
    ''' currencies with the zone bounds given (spread 5, 3 pips, volume 0.5), not saved yet.
    ''' </summary>
    Friend Shared Sub FillTradingRow(ByVal w As ctlWelvarix, ByVal currency1 As String, ByVal currency2 As String, ByVal high As String, ByVal low As String)
        w.tcWelvarix.SelectedTab = w.TabPageTrading
        ' The trading controls panel must be visible once the tab is selected; the other fields
        ' are filled only after this check.
        Assert.True(w.pnlTradingControls.Visible)
        ' Waits up to 60 seconds for at least one tick to fill the EUR and USD strength boxes.
        Assert.True(WaitFor(Function() w.txtTradingEUR.Text <> "" AndAlso w.txtTradingUSD.Text <> "", 60))
        ' IndexOf returns -1 for a currency not in the list, which leaves the combo box without a
        ' selection.
        w.cboTradingCurrency1.SelectedIndex = w.cboTradingCurrency1.Items.IndexOf(currency1)
        w.cboTradingCurrency2.SelectedIndex = w.cboTradingCurrency2.Items.IndexOf(currency2)
        w.txtTradingHigh.Text = high
        w.txtTradingLow.Text = low
        w.txtTradingMaxSpread.Text = "5"
        w.txtTradingPips.Text = "3"
        w.txtTradingVolume.Text = "0.5"
    End Sub

    <Fact>
    Public Sub NewOrderRefusesTwoDigitPipsThenPlacesMarketAndPendingOrders()
        WithMain(True, Sub(main)
                           ' The new-order form is opened modeless, since PerformClick returns and
                           ' the form is then found among the open forms.
                           main.mnuNewOrder.PerformClick()
                           Dim f As frmMT4NewOrder = Application.OpenForms.OfType(Of frmMT4NewOrder)().Single()
                           ' A separate API client, used to read quotes and orders back from the
                           ' terminal after the form has sent them.
                           Dim mt As New MetaTraderApi.MetaTrader(Nothing, 0)
                           Dim bid As Double = mt.MarketInfo("EURUSD", MetaTraderApi.InfoMode.MODE_BID)
                           Assert.Equal(FormatNumber(bid, 5), f.lblBid.Text)

                           ' A 5-digit broker wants pips of three digits: nothing is sent.
                           f.txtSL.Text = "20"
                           f.txtTP.Text = "20"
                           ' The only dialog expected is "Digit Info". OrderSelect then fails for
                           ' ticket 1, which proves that no order reached the terminal.
                           Assert.Equal({"Digit Info"}, Answer("OK", Sub() f.cmdBuy.PerformClick()))
                           Assert.False(mt.OrderSelect(1, MetaTraderApi.SelectMode.SELECT_BY_TICKET))

                           ' An emptied box means no level, as 0 does.
                           f.txtSL.Text = ""
                           f.txtTP.Text = "0"
                           f.cmdBuy.PerformClick()
                           Dim ask As Double = mt.MarketInfo("EURUSD", MetaTraderApi.InfoMode.MODE_ASK)
                           ' The ticket is #1 because each test starts a fresh terminal. A market
                           ' buy fills at the ask, which is read after the click.
                           Assert.Equal("#1 buy 1.0 EURUSD at " & ask & " successful", f.lblResult.Text)
                           Assert.True(mt.OrderSelect(1, MetaTraderApi.SelectMode.SELECT_BY_TICKET))
                           Assert.Equal(ask, mt.OrderOpenPrice())

                           f.cboType.SelectedIndex = f.cboType.Items("Pending Order").Index
                           f.cboPendingType.SelectedIndex = f.cboPendingType.Items("Buy Limit").Index
                           ' A Buy Limit 0.005 below the bid, with its stop another 0.005 lower
                           ' and its target 0.005 higher. For example, bid 1.10000 gives price
                           ' 1.09500, stop 1.09000 and target 1.10000. Each value is rounded to 5
                           ' decimals as the form's up-down controls hold them.
                           Dim price As Double = Math.Round(bid - 0.005, 5)
                           f.udPriceAt.Value = CDec(price)
                           f.udStoploss.Value = CDec(Math.Round(price - 0.005, 5))
                           f.udTakeprofit.Value = CDec(Math.Round(price + 0.005, 5))
                           f.cmdPlaceOrder.PerformClick()
                           Assert.EndsWith("successful", f.lblPendingOrderMsg.Text)
                           ' Ticket 2 follows the market order's ticket 1 on the same terminal.
                           Assert.True(mt.OrderSelect(2, MetaTraderApi.SelectMode.SELECT_BY_TICKET))
                           Assert.Equal(price, mt.OrderOpenPrice())
                           Assert.Equal(Math.Round(price - 0.005, 5), mt.OrderStopLoss())

                           ' Portfolio rows keep send order. Type is "BUY" for the market order
                           ' and the pending type's name for the pending one.
                           Assert.Equal({"1", "2"}, main.dsWelvarix.Mt4Orders.Select(Function(r) r.Order).ToArray())
                           Assert.Equal({"BUY", "Buy Limit"}, main.dsWelvarix.Mt4Orders.Select(Function(r) r.Type).ToArray())
                           Assert.Equal(Math.Round(price - 0.005, 5), CDbl(main.dsWelvarix.Mt4Orders(1).SL))
                           ' Reading the file back proves both rows were written to the
                           ' Mt4Order.xml that WithMain deleted.
                           Dim saved As New WelvarixDs
                           saved.ReadXml(IO.Path.Combine(Application.StartupPath, "Mt4Order.xml"))
                           Assert.Equal(2, saved.Mt4Orders.Count)
                           f.Close()
                       End Sub)
    End Sub

    ''' <summary>
    ''' A watch row whose strength condition holds places its order at market once confirmed.
    ''' </summary>
    <Fact>
    Public Sub AutoTradingPlacesTheOrderWhenItsConditionsAreMet()
        WithMain(True, Sub(main)
                           ' Saving the settings stores the watch row in AutoTrading, with the two
                           ' currencies joined as the symbol.
                           WatchEurUsd(main).btnTradingSaveSettings.PerformClick()
                           Assert.Equal("EURUSD", main.dsWelvarix.AutoTrading.Single().Symbol)

                           ' WaitFor pumps messages, so Answer's timer can click "Yes" on the
                           ' confirmation while the test waits up to 30 seconds for the order row.
                           ' Only the first caption is checked.
                           Dim dialogs As List(Of String) = Answer("Yes", Sub() WaitFor(Function() main.dsWelvarix.Mt4Orders.Count > 0, 30))
                           Assert.Equal("Automatic Trading", dialogs.First())
                           Dim order As WelvarixDs.Mt4OrdersRow = main.dsWelvarix.Mt4Orders.Single()
                           Assert.Equal("EURUSD", order.Symbol)
                           ' The size is the volume "0.5" that FillTradingRow typed.
                           Assert.Equal("0.5", order.Size)
                           Dim mt As New MetaTraderApi.MetaTrader(Nothing, 0)
                           Assert.True(mt.OrderSelect(CInt(order.Order), MetaTraderApi.SelectMode.SELECT_BY_TICKET))
                           ' An automatic buy at market opens at the current ask.
                           Assert.Equal(mt.MarketInfo("EURUSD", MetaTraderApi.InfoMode.MODE_ASK), mt.OrderOpenPrice())
                           ' The watch row is expected to leave AutoTrading within 5 seconds of
                           ' the order.
                           Assert.True(WaitFor(Function() main.dsWelvarix.AutoTrading.Count = 0, 5))
                       End Sub)
    End Sub

    ''' <summary>
    ''' A watch row not at market opens the new-order form as a Sell Limit; the price entered there
    ''' is sent as a pending order and listed in the portfolio.
    ''' </summary>
    <Fact>
    Public Sub AWatchRowNotAtMarketSendsThePendingOrderOfTheOrderForm()
        WithMain(True, Sub(main)
                           Dim w As ctlWelvarix = WatchEurUsd(main)
                           ' Choosing "not at market" is answered by a "Pending Execution" notice
                           ' before the row is saved.
                           Assert.Equal({"Pending Execution"}, Answer("OK", Sub() w.rbtnTradingMarketNo.Checked = True))
                           w.btnTradingSaveSettings.PerformClick()

                           Dim mt As New MetaTraderApi.MetaTrader(Nothing, 0)
                           ' A Sell Limit sits above the market: 0.005 over the bid, rounded to 4
                           ' decimals. For example, bid 1.10003 gives 1.1050.
                           Dim price As Double = Math.Round(mt.MarketInfo("EURUSD", MetaTraderApi.InfoMode.MODE_BID) + 0.005, 4)
                           Dim seen As List(Of String) = Answering(Sub() WaitFor(Function() main.dsWelvarix.Mt4Orders.Count > 0, 30),
                                                                   Sub(f)
                                                                       ' The order form arrives here. Its price is replaced
                                                                       ' by the test's price before placing, so the open
                                                                       ' price can be compared exactly below.
                                                                       Dim order As frmMT4NewOrder = CType(f, frmMT4NewOrder)
                                                                       order.udPriceAt.Value = CDec(price)
                                                                       order.cmdPlaceOrder.PerformClick()
                                                                       order.Close()
                                                                   End Sub)
                           ' The form's caption names the pending type that the program chose for
                           ' the watch row.
                           Assert.Equal({"Sell Limit (Pending Order)"}, seen)
                           Dim row As WelvarixDs.Mt4OrdersRow = main.dsWelvarix.Mt4Orders.Single()
                           Assert.Equal("Sell Limit", row.Type)
                           Assert.True(mt.OrderSelect(CInt(row.Order), MetaTraderApi.SelectMode.SELECT_BY_TICKET))
                           Assert.Equal(price, mt.OrderOpenPrice())
                       End Sub)
    End Sub

    ''' <summary>
    ''' Stop and target changed in MetaTrader show in the portfolio once its timer (started by
    ''' automatic orders) runs.
    ''' </summary>
    <Fact>
    Public Sub PortfolioRefreshesTheOrdersStopAndTarget()
        WithMain(True, Sub(main)
                           Dim mt As New MetaTraderApi.MetaTrader(Nothing, 0)
                           Dim ask As Double = mt.MarketInfo("GBPUSD", MetaTraderApi.InfoMode.MODE_ASK)
                           ' Sent straight to the terminal without stop or target, so the program
                           ' learns of any change only through its timer.
                           Dim ticket As Integer = mt.OrderSend("GBPUSD", MetaTraderApi.Op.OP_BUY, 0.1, ask, 0, 0, 0, "")
                           ' The row is built by hand with SL and TL set to "0". The wait below
                           ' then detects the timer's update by SL changing.
                           Dim row As WelvarixDs.Mt4OrdersRow = main.dsWelvarix.Mt4Orders.NewMt4OrdersRow()
                           row.Order = CStr(ticket) : row.Time = CStr(Date.Now) : row.Type = "BUY" : row.Size = "0.1" : row.Symbol = "GBPUSD"
                           row.Price = CStr(ask) : row.SL = "0" : row.TL = "0" : row.Last = CStr(ask) : row.Commission = 0 : row.Profit = "0"
                           main.dsWelvarix.Mt4Orders.AddMt4OrdersRow(row)
                           ' The stop moves to 0.01 below the ask and the target to 0.02 above it,
                           ' on the terminal only.
                           Assert.True(mt.OrderModify(ticket, ask, ask - 0.01, ask + 0.02, Nothing))

                           ' Started here directly, since no automatic order has started it.
                           main.m_ctlPortfolio.tmrUpdateMt4OrdersSLTP.Start()
                           Assert.True(WaitFor(Function() row.SL <> "0", 15))
                           ' Both sides use CStr of the same Double, so the row must hold exactly
                           ' the terminal's values.
                           Assert.Equal(CStr(ask - 0.01), row.SL)
                           Assert.Equal(CStr(ask + 0.02), row.TL)
                           ' OrderProfit reads the selected order, so the ticket is selected
                           ' first.
                           mt.OrderSelect(ticket, MetaTraderApi.SelectMode.SELECT_BY_TICKET)
                           Assert.Equal(CStr(mt.OrderProfit()), row.Profit)
                       End Sub)
    End Sub

    ''' <summary>
    ''' Ticking a pair lists the gap between the last Friday's close and the next day's open, in
    ''' pips of the terminal's quote.
    ''' </summary>
    <Fact>
    Public Sub WeekendWarriorListsTheWeekendGapOfATickedPair()
        WithMain(True, Sub(main)
                           ' Waits up to 60 seconds for the feed and a EURUSD price before the
                           ' form needs them.
                           Assert.True(WaitFor(Function() main.m_ctlData.FeedReady AndAlso main.m_ctlData.m_latestPrices.ContainsKey("^EURUSD"), 60))
                           main.mnuWeekendWarrior.PerformClick()
                           Dim f As frmWeekendWarrior = Application.OpenForms.OfType(Of frmWeekendWarrior)().Single()
                           f.chkEURUSD.Checked = True
                           Assert.Equal(1, f.dgvWWValues.Rows.Count)

                           ' Eight days of daily bars always include a Friday and the bar after
                           ' it.
                           Dim bars As List(Of M4.DataServer.Interface.BarData) = main.m_ctlData.GetMT4HistoryData("EURUSD", M4.DataServer.Interface.Periodicity.Day, 1, Date.Now.AddDays(-8), Date.Now).lstBarData
                           ' The search starts at the second-to-last bar and runs backward, so the
                           ' Friday found always has a following bar at i + 1.
                           Dim i As Integer = bars.FindLastIndex(bars.Count - 2, Function(b) b.TradeDate.DayOfWeek = DayOfWeek.Friday)
                           Dim row As DataGridViewRow = f.dgvWWValues.Rows(0)
                           Assert.Equal("EURUSD", row.Cells("Symbol").Value)
                           Assert.Equal(bars(i + 1).OpenPrice, CDbl(row.Cells("Open").Value), 6)
                           Assert.Equal(bars(i).ClosePrice, CDbl(row.Cells("Close").Value), 6)
                           ' The gap in pips is the absolute open-minus-close divided by 0.0001,
                           ' rounded to 2 decimals. For example, close 1.10000 and open 1.10250
                           ' give 25. The value is compared to 6 decimal places.
                           Assert.Equal(Math.Round(Math.Abs(bars(i + 1).OpenPrice - bars(i).ClosePrice) / 0.0001, 2), CDbl(row.Cells("Range").Value), 6)

                           ' Unticking the pair removes its row again.
                           f.chkEURUSD.Checked = False
                           Assert.Equal(0, f.dgvWWValues.Rows.Count)
                           f.Close()
                       End Sub)
    End Sub

    ''' <summary>
    ''' Without the terminal the order commands lead the user to the MT4 API installation steps.
    ''' </summary>
    <Fact>
    Public Sub WithoutTheTerminalTheInstallationStepsAreShown()
        WithMain(False, Sub(main)
                            ' Without a listening terminal, the program reports the MT4 API as not
                            ' installed.
                            Assert.False(main.IsMT4ApiInstalled())
                            ' CloseDialogs returns "caption: control texts", so StartsWith checks
                            ' the dialog's caption.
                            Assert.Contains(CloseDialogs(Sub() main.mnuNewOrder.PerformClick()), Function(d) d.StartsWith("MetaTrader 4 API"))
                            Assert.Contains(CloseDialogs(Sub()
                                                             ' Opening the Weekend Warrior form raises no dialog.
                                                             ' Ticking a pair needs the terminal, so both steps
                                                             ' run inside CloseDialogs.
                                                             main.mnuWeekendWarrior.PerformClick()
                                                             Application.OpenForms.OfType(Of frmWeekendWarrior)().Single().chkGBPUSD.Checked = True
                                                         End Sub), Function(d) d.StartsWith("MetaTrader 4 API"))
                        End Sub)
    End Sub

End Class
