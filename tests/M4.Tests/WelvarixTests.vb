Imports System.Drawing
Imports M4

''' <summary>
''' The Welvarix document of the main window: the relative strength monitor fed by the data server
''' stand-in, the trade planner and the position sizer.
''' </summary>
Public Class WelvarixTests

    Private Shared Sub WithWelvarix(ByVal body As Action(Of frmMain, ctlWelvarix))
        UseLocalDataServer()
        Ui.Run(Sub()
                   frmMain.SkipStartupCharts = True
                   Try
                       Using main As New frmMain
                           main.Show()
                           Assert.True(WaitFor(Function() main.m_ctlData.FeedReady))
                           main.mnuWelvarix.PerformClick()
                           body(main, main.m_ctlWelvarix)
                       End Using
                   Finally
                       frmMain.SkipStartupCharts = False
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' Types the text key by key; the box keeps the keys its KeyPress handlers let through.
    ''' </summary>
    Private Shared Sub Type(ByVal box As TextBox, ByVal text As String)
        For Each ch As Char In text
            Dim e As New KeyPressEventArgs(ch)
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, New Object() {e})
            If Not e.Handled Then box.Text &= ch
        Next
    End Sub

    ''' <summary>
    ''' The values of the bars of a chart, by their x label, from its image map.
    ''' </summary>
    Private Shared Function BarValues(ByVal viewer As ChartDirector.WinChartViewer) As Dictionary(Of String, String)
        Return System.Text.RegularExpressions.Regex.Matches(viewer.ImageMap, "Point ""([^""]+)"" Value: ([-0-9.]+)").Cast(Of System.Text.RegularExpressions.Match)().ToDictionary(Function(m) m.Groups(1).Value, Function(m) m.Groups(2).Value)
    End Function

    ''' <summary>
    ''' At each tick (here every second, set on the settings of the first tab) the strengths of the
    ''' quotes fill the boxes, zone alerts and charts; the history chart follows once two currencies
    ''' are chosen.
    ''' </summary>
    <Fact>
    Public Sub TheTimerFillsTheStrengthsZoneAlertsAndChartsFromTheQuotes()
        Dim threshold As Integer = ModuleUtils.THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS
        Dim points As Integer = ModuleUtils.NUMBER_OF_POINTS_TO_KEEP
        ' A currency staying in a zone gets its alert at the next tick.
        ModuleUtils.THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS = 0
        Try
            WithWelvarix(Sub(main, w)
                             w.tcWelvarix.SelectedTab = w.tabPageRelativeStrengths
                             w.txtTimerInterval.Text = "1"
                             w.cmdApply.PerformClick()
                             Assert.Equal(1000, w.Timer1.Interval)
                             Assert.True(WaitFor(Function() ModuleUtils.oPointData.CurrentNumberOfPoints >= 5, 30))

                             Dim tick As clsAllDataInOneTick = ModuleUtils.oPointData.CurrentPointInTime
                             Assert.Equal(Format(tick.TimeTickOccurred, "HH:mm:ss"), w.txtLastUpdated.Text)
                             Dim boxes As New Dictionary(Of String, TextBox) From {{"USD", w.txtUSD}, {"EUR", w.txtEUR}, {"GBP", w.txtGBP}, {"CHF", w.txtCHF}, {"CAD", w.txtCAD}, {"AUD", w.txtAUD}, {"JPY", w.txtJPy}, {"NZD", w.txtNZD}, {"XAU", w.txtXAU}, {"XAG", w.txtXAG}}
                             Dim zones As New Dictionary(Of String, Label) From {{"USD", w.lblUSDZone}, {"EUR", w.lblEURZone}, {"GBP", w.lblGBPZone}, {"CHF", w.lblCHFZone}, {"CAD", w.lblCADZone}, {"AUD", w.lblAUDZone}, {"JPY", w.lblJPYZone}, {"NZD", w.lblNZDZone}, {"XAU", w.lblXAUZone}, {"XAG", w.lblXAGZone}}
                             For Each cur As String In boxes.Keys
                                 Dim rs As Double = ModuleUtils.oPointData.getLatestRS(cur)
                                 Assert.InRange(rs, 0, 10)
                                 Assert.Equal(Format(rs, "0.00"), boxes(cur).Text)
                                 Assert.Equal(ModuleUtils.DetermineBackGroundColor(rs), boxes(cur).BackColor)
                                 Dim history As clsStrengthHistory = ModuleUtils.oPointData.determineStrengthHistoryForCurrency(cur)
                                 Assert.Equal(If(history.ZoneAlert, history.ZoneRange, ""), zones(cur).Text)
                             Next
                             Assert.Contains(zones.Values, Function(l) l.Text = "HIGH" OrElse l.Text = "LOW")
                             ' NZD is the first currency of each of its pairs.
                             Assert.Equal(Math.Round((tick.nzdUSDCurrencyPair.RS1 + tick.nzdJPYCurrencyPair.RS1 + tick.nzdCHFCurrencyPair.RS1) / 3, 2), tick.rsNZD)

                             Assert.NotNull(w.WinChartRelativeStrength.Chart)
                             Assert.NotNull(w.chartStrength.Chart)
                             Dim ranges As New clsPipRanges
                             ranges.addCurrencyPairToList(tick, "^EURUSD")
                             Assert.Equal(ranges.PipRanges(0).ToString(Globalization.CultureInfo.InvariantCulture), BarValues(w.chartPipRange)("^EURUSD"))

                             Assert.Null(w.chartHistory.Chart)
                             w.cboTopCurrency.SelectedIndex = w.cboTopCurrency.Items.IndexOf("EUR")
                             w.cboBottomCurrency.SelectedIndex = w.cboBottomCurrency.Items.IndexOf("USD")
                             Assert.NotNull(w.chartHistory.Chart)
                             Assert.Equal(ModuleUtils.oPointData.CurrentNumberOfPoints, System.Text.RegularExpressions.Regex.Matches(w.chartHistory.ImageMap, "<area").Count)

                             ' A raised cap leaves the latest strength readable before the next tick.
                             w.txtNumOfPoints.Text = "600"
                             w.cmdApply.PerformClick()
                             Assert.Equal(ModuleUtils.oPointData.CurrentPointInTime.rsEUR, ModuleUtils.oPointData.getLatestRS("EUR"))

                             ' A feed silent for over a minute is joined again at the next tick.
                             LastTickTime = Now.AddSeconds(-65)
                             GetType(ctlWelvarix).GetMethod("Timer1_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w, New Object() {Nothing, EventArgs.Empty})
                             Assert.True(WaitFor(Function() main.m_ctlData.OutputWindow1.lvMessages.Items.Cast(Of ListViewItem)().Count(Function(i) i.SubItems(1).Text.StartsWith("Authorized with ID")) = 2))
                         End Sub)
        Finally
            ModuleUtils.THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS = threshold
            ModuleUtils.NUMBER_OF_POINTS_TO_KEEP = points
        End Try
    End Sub

    ''' <summary>
    ''' A pair the data server has no quotes for (here a server stand-in on 127.0.0.2 without
    ''' NZDCHF) is reported: the dialog lists it with the currencies whose strength needs it, and OK
    ''' leaves those currencies out of the monitor.
    ''' </summary>
    <Fact>
    Public Sub APairWithoutQuotesIsReportedAndItsCurrenciesLeftOut()
        UseLocalDataServer()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "DataServerWithoutNZDCHF")
        IO.Directory.CreateDirectory(folder)
        For Each file As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(DataServerExe))
            IO.File.Copy(file, IO.Path.Combine(folder, IO.Path.GetFileName(file)), True)
        Next
        Dim prices As String = IO.Path.Combine(folder, "prices.csv")
        IO.File.WriteAllLines(prices, IO.File.ReadAllLines(prices).Where(Function(l) Not l.StartsWith("NZDCHF,")))
        Dim server As Process = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(folder, "DataServer.exe") & """ 127.0.0.2 1002") With {.UseShellExecute = False})
        Threading.Thread.Sleep(1500)
        frmMain.SaveM4Setting("HistoryServerAddress", "127.0.0.2")
        Try
            Ui.Run(Sub()
                       frmMain.SkipStartupCharts = True
                       Try
                           Using main As New frmMain
                               main.Show()
                               Assert.True(WaitFor(Function() main.m_ctlData.FeedReady), "feed")
                               Dim w As ctlWelvarix = main.m_ctlWelvarix
                               Dim pairs() As String = Nothing, currencies() As String = Nothing
                               Dim seen As List(Of String) = Answering(Sub() WaitFor(Function() pairs IsNot Nothing, 40),
                                   Sub(f)
                                       Dim dialog As frmErrorCurrencies = CType(f, frmErrorCurrencies)
                                       pairs = dialog.lstCurrencyPairs.Items.Cast(Of Nevron.UI.WinForm.Controls.NListBoxItem)().Select(Function(i) i.Text).ToArray()
                                       currencies = dialog.lstCurrencies.Items.Cast(Of Nevron.UI.WinForm.Controls.NListBoxItem)().Select(Function(i) i.Text).ToArray()
                                       Click("OK")(f)
                                   End Sub)
                               Assert.Equal({"Error Retrieving Currencies"}, seen)
                               Assert.Equal({"^NZDCHF"}, pairs)
                               Assert.Equal({"CHF", "NZD"}, currencies)
                               Assert.False(w.cbCHF.Enabled OrElse w.cbCHF.Checked OrElse w.cbNZD.Enabled OrElse w.cbNZD.Checked)
                               Assert.True(w.cbUSD.Enabled AndAlso w.cbUSD.Checked, "usd " & w.cbUSD.Enabled & w.cbUSD.Checked)
                               Assert.True(w.Timer1.Enabled, "timer")
                           End Using
                       Finally
                           frmMain.SkipStartupCharts = False
                       End Try
                   End Sub)
        Finally
            frmMain.SaveM4Setting("HistoryServerAddress", "127.0.0.1")
            server.Kill()
            server.WaitForExit()
        End Try
    End Sub

    ''' <summary>
    ''' With the terminal stand-in running, a watch for a pair that cannot be traded (USD/EUR)
    ''' offers the supported pairs of either currency; the one chosen (EUR/USD) is watched instead.
    ''' </summary>
    <Fact>
    Public Sub AnInvalidPairOffersTheValidPairsOfItsCurrencies()
        Dim terminalExe As String = IO.Path.GetFullPath(IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "MetaTrader", "bin", "Debug", "net48", "MetaTrader.exe"))
        Dim mt4 As Process = Process.Start(New ProcessStartInfo("mono", """" & terminalExe & """ 55555") With {.UseShellExecute = False})
        Dim mt4Path As String = frmMain.GetM4Setting("MT4Path", "")
        frmMain.SaveM4Setting("MT4Path", IO.Path.GetTempPath())
        Try
            Threading.Thread.Sleep(3000)
            IO.File.Delete(IO.Path.Combine(Application.StartupPath, "Mt4Order.xml"))
            WithWelvarix(Sub(main, w)
                             MetaTraderTests.FillTradingRow(w, "USD", "EUR", "8", "2")
                             Dim offered() As String = Nothing
                             Dim seen As List(Of String) = Answering(Sub() w.btnTradingSaveSettings.PerformClick(),
                                 Sub(f)
                                     Dim dialog As frmValidCurrencyPairs = CType(f, frmValidCurrencyPairs)
                                     offered = dialog.cmbValidCurrencies.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
                                     dialog.cmbValidCurrencies.SelectedIndex = Array.IndexOf(offered, "EURUSD")
                                     dialog.btnUseCurrency.PerformClick()
                                 End Sub)
                             Assert.Equal({"Valid Currency Pairs"}, seen)
                             Assert.Equal(Constants.WELVARIX_CURRENCIES.Select(Function(p) p.TrimStart("^"c)).Where(Function(p) p.Contains("USD") OrElse p.Contains("EUR")).ToArray(), offered)
                             Assert.Equal({"EUR", "USD"}, {w.cboTradingCurrency1.Text, w.cboTradingCurrency2.Text})
                             Assert.Equal("EURUSD", main.dsWelvarix.AutoTrading.Single().Symbol)
                         End Sub)
        Finally
            frmMain.SaveM4Setting("MT4Path", mt4Path)
            mt4.Kill()
            mt4.WaitForExit()
        End Try
    End Sub

    ''' <summary>
    ''' A currency is alerted once it has stayed above 7 (HIGH) or below 2 (LOW) for longer than the
    ''' threshold; a neutral value or a jump to the other zone starts again.
    ''' </summary>
    <Fact>
    Public Sub AZoneAlertNeedsTheCurrencyToStayInItsZoneForTheThreshold()
        Dim threshold As Integer = ModuleUtils.THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS
        ModuleUtils.THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS = 1
        Try
            Dim h As New clsStrengthHistory("EUR")
            h.DetermineRSZoneStatus(7.5)
            h.DetermineRSZoneStatus(8)
            Assert.False(h.ZoneAlert)
            Threading.Thread.Sleep(2100)
            h.DetermineRSZoneStatus(9)
            Assert.True(h.ZoneAlert)
            Assert.Equal("HIGH", h.ZoneRange)
            h.DetermineRSZoneStatus(1)
            Assert.False(h.ZoneAlert)
            Assert.Equal("LOW", h.ZoneRange)
            Threading.Thread.Sleep(2100)
            h.DetermineRSZoneStatus(7)
            Assert.False(h.ZoneAlert)
            Assert.Equal("", h.ZoneRange)
        Finally
            ModuleUtils.THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS = threshold
        End Try
    End Sub

    ''' <summary>
    ''' The trade planner refuses letters, plans nothing while a field is missing, and plans 52 weeks
    ''' that compound the weekly goal (5% of 1000, at $10 a pip).
    ''' </summary>
    <Fact>
    Public Sub TheTradePlannerRefusesLettersAndCompoundsTheWeeklyGoal()
        WithWelvarix(Sub(main, w)
                         w.tcWelvarix.SelectedTab = w.TabPageTradePlanner
                         Type(w.txtStartingAccountBalance, "1000")
                         Type(w.txtWeeklyProfitGoal, "5x")
                         Type(w.txtTradesPerDay, "2.a")
                         Type(w.txtPipsPerTrade, "1o0")
                         Assert.Equal({"5", "2", "10"}, {w.txtWeeklyProfitGoal.Text, w.txtTradesPerDay.Text, w.txtPipsPerTrade.Text})
                         Assert.Equal("20.0", w.txtProfitPerDay.Text)

                         ' Without a trade size there is no plan.
                         Assert.Equal(0, w.dgvWeeklyChart.Rows.Count)

                         Type(w.txtTradeSize, "1")
                         Assert.Equal(52, w.dgvWeeklyChart.Rows.Count)
                         Dim row0 As DataGridViewRow = w.dgvWeeklyChart.Rows(0)
                         Assert.Equal({1000.0, 50.0, 5.0, 10.0, 1.0}, {row0.Cells("colAccountBalance").Value, row0.Cells("colGoalPerWeek").Value, row0.Cells("colPipsPerWeek").Value, row0.Cells("colGoalPerDay").Value, row0.Cells("colPipsPerDay").Value}.Select(Function(v) CDbl(v)))
                         Assert.Equal(1050.0, CDbl(w.dgvWeeklyChart.Rows(1).Cells("colAccountBalance").Value))
                         Assert.Equal(52.5, CDbl(w.dgvWeeklyChart.Rows(1).Cells("colGoalPerWeek").Value))
                     End Sub)
    End Sub

    ''' <summary>
    ''' The position sizer takes the pip value of the chosen pair from the quotes, refuses letters
    ''' and an entry step beyond the stop loss, and splits the loss allowed over the entries.
    ''' </summary>
    <Fact>
    Public Sub ThePositionSizerSplitsTheAllowedLossOverTheEntries()
        WithWelvarix(Sub(main, w)
                         w.tcWelvarix.SelectedTab = w.TabPagePositionSizer
                         Assert.True(WaitFor(Function() main.m_ctlData.m_Client.GetBid("^EURUSD") > 0))
                         w.cbCurrencyPair.SelectedIndex = w.cbCurrencyPair.Items.IndexOf("^EURUSD")
                         Dim pip As Double = Double.Parse(w.txtPipSize.Text)
                         Assert.True(pip > 0)
                         Type(w.txtAccountSize, "10k000")
                         Type(w.txtPercentageOfAccount, "2")
                         Assert.Equal("10000", w.txtAccountSize.Text)
                         Assert.Equal("200.00", w.txtPercentOfAccountInDollars.Text)
                         Type(w.txtMaximumStopLoss, "20")
                         Type(w.txtScaleInRelativeSizes, "1;,1")
                         Assert.Equal("1,1", w.txtScaleInRelativeSizes.Text)

                         w.txtEntrySteps.Text = "30"
                         Assert.Single(CloseDialogs(Sub() w.btnCalculatePositionSize.PerformClick()), Function(s) s.StartsWith("Error calculating:"))
                         Assert.Equal(0, w.lbPositionSizes.Items.Count)

                         w.txtEntrySteps.Text = "10"
                         Assert.Empty(CloseDialogs(Sub() w.btnCalculatePositionSize.PerformClick()))
                         ' 200 $ over 1 lot unit at 20 pips and 1 at 10 pips: 200 * 100 / pip / 30 hundredths each.
                         Dim lots As Double = Math.Floor(Math.Floor(200 * 100 / pip / 30 * 100) / 100) / 100
                         Assert.StartsWith("Entry - 1" & vbTab & Format(lots, "#0.00") & " Lots" & vbTab & "20 Pip Stop", w.lbPositionSizes.Items(0).Text)
                         Assert.StartsWith("Entry - 2" & vbTab & Format(lots, "#0.00") & " Lots" & vbTab & "10 Pip Stop", w.lbPositionSizes.Items(1).Text)
                     End Sub)
    End Sub

End Class
