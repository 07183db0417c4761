Imports M4
Imports M4.DataServer.Interface

''' <summary>
''' The data feed, a new chart, pattern recognition and the time zone, as the main window runs them.
''' </summary>
Public Class FeedAndChartTests

    ' The scanner that pattern recognition hands the chart's records to (the same library the
    ' program maps its "Res\Patterns\ModulusAPR.dll" to).
    Private Declare Function SetRecordsCount Lib "Res/Patterns/libModulusAPR.so" (ByVal recordCount As Integer) As Integer
    Private Declare Function AppendRecord Lib "Res/Patterns/libModulusAPR.so" (ByVal DateS As String, ByVal DateLength As Short, ByVal OpenP As Double, ByVal HighP As Double, ByVal LowP As Double, ByVal CloseP As Double, ByVal Volume As Integer) As Integer

    Private Shared Function Messages(ByVal main As frmMain) As List(Of String)
        Return main.m_ctlData.OutputWindow1.lvMessages.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToList()
    End Function

    Private Shared Function StartDataServer(ByVal address As String) As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & DataServerExe & """ " & address & " 1002") With {.UseShellExecute = False})
    End Function

    ''' <summary>
    ''' With no server at the address the client says so and tries again; a server that comes up is
    ''' joined, and when it drops and comes back the client subscribes its symbols again.
    ''' </summary>
    <Fact>
    Public Sub TheFeedReportsAWrongAddressRetriesAndResubscribesAfterADrop()
        UseLocalDataServer()
        Dim server As Process = Nothing
        Ui.Run(Sub()
                   Using main As New frmMain
                       Try
                           frmMain.SaveM4Setting("HistoryServerAddress", "127.0.0.9")
                           For Each name As String In {"PingInterval", "PingAnswerWaitTime", "ReconnectInterval"}
                               frmMain.SaveM4Setting(name, "1")
                           Next
                           main.Show()
                       Finally
                           UseLocalDataServer()
                           For Each name As String In {"PingInterval", "PingAnswerWaitTime", "ReconnectInterval"}
                               frmMain.SaveM4Setting(name, If(name = "PingAnswerWaitTime", "10", "30"))
                           Next
                       End Try
                       Assert.True(WaitFor(Function() Messages(main).Any(Function(m) m.Contains("could not connect to server")) AndAlso Messages(main).Any(Function(m) m.StartsWith("Connection attempt to dataserver #1"))))

                       server = StartDataServer("127.0.0.9")
                       Assert.True(WaitFor(Function() main.m_ctlData.FeedReady))
                       server.Kill()
                       Assert.True(WaitFor(Function() Messages(main).Any(Function(m) m.StartsWith("Connection to dataserver lost")), 60))
                       server = StartDataServer("127.0.0.9")
                       Dim back As Date = Date.Now
                       Assert.True(WaitFor(Function() main.m_ctlData.m_Client.GetTime("^EURUSD") > back, 60))
                       Assert.True(WaitFor(Function() main.m_ctlData.FeedReady))
                       Assert.Equal(2, Messages(main).Where(Function(m) m.StartsWith("Authorized with ID")).Count())
                       Assert.DoesNotContain(Messages(main), Function(m) m.StartsWith("Subscription for"))
                   End Using
               End Sub)
        If server IsNot Nothing AndAlso Not server.HasExited Then server.Kill()
    End Sub

    ''' <summary>
    ''' Disconnect and Connect from the Trade menu: the client authorizes again and the chart's
    ''' symbol ticks again, with no subscription refused.
    ''' </summary>
    <Fact>
    Public Sub AfterDisconnectAndConnectTheChartTicksAgain()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       OpenChart(main)
                       main.mnuDisconnect.PerformClick()
                       Assert.True(WaitFor(Function() Not main.m_ctlData.FeedReady))
                       main.mnuConnect.PerformClick()
                       Dim back As Date = Date.Now
                       Assert.True(WaitFor(Function() main.m_ctlData.FeedReady AndAlso main.m_ctlData.m_Client.GetTime("EURUSD") > back))
                       Assert.Equal(2, Messages(main).Where(Function(m) m.StartsWith("Authorized with ID")).Count())
                       Assert.DoesNotContain(Messages(main), Function(m) m.StartsWith("Subscription for"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' New Chart asks for the selection and opens its history; ticks move the last bar, and a time
    ''' frame button reloads the chart in that time frame (MN in calendar months).
    ''' </summary>
    <Fact>
    Public Sub NewChartOpensTheHistoryTicksMoveTheLastBarAndATimeFrameReloadsIt()
        UseLocalDataServer()
        frmMain.SkipStartupCharts = True
        Ui.Run(Sub()
                   Using main As New frmMain
                       main.Show()
                       Assert.True(WaitFor(Function() main.m_ctlData.FeedReady))
                       Answering(Sub() main.mnuNewChart.PerformClick(),
                                 Sub(f)
                                     Dim sel As frmSelectChart = CType(f, frmSelectChart)
                                     sel.txtSymbol.Text = "eurusd"
                                     sel.cboPeriodicity.SelectedIndex = sel.cboPeriodicity.FindStringExact("Minute")
                                     sel.txtInterval.Text = "5"
                                     sel.dtStart.Value = Date.Now.AddHours(-10)
                                     sel.cmdOK.PerformClick()
                                 End Sub)
                       Dim chart As ctlChart = main.ActiveChart()
                       Assert.Equal("EURUSD", chart.m_Symbol)
                       Assert.InRange(chart.StockChartX1.RecordCount, 100, 125)

                       ' A tick sets the close of the last bar and restarts its volume (ticks carry none).
                       Dim x As AxSTOCKCHARTXLib.AxStockChartX = chart.StockChartX1
                       Assert.True(WaitFor(Function() x.GetValue("EURUSD.volume", x.RecordCount) = 0 AndAlso x.GetValue("EURUSD.close", x.RecordCount) = main.m_ctlData.m_Client.GetBid("EURUSD"), 10))

                       ' A tick and a bar that come while the chart is edited are drawn once the editing ends.
                       Dim records As Integer = x.RecordCount
                       chart.SetEditing(True)
                       chart.PriceUpdate("EURUSD", Date.Now, 1.5, 0)
                       chart.SetEditing(False)
                       Assert.Equal(1.5, x.GetValue("EURUSD.close", records))
                       chart.SetEditing(True)
                       chart.BarUpdate("EURUSD", Periodicity.Minutely, New DataManager.BarData With {.TradeDate = Date.Now, .OpenPrice = 1.4, .HighPrice = 1.6, .LowPrice = 1.3, .ClosePrice = 1.6})
                       Assert.Equal(records, x.RecordCount)
                       chart.SetEditing(False)
                       Assert.Equal(records + 1, x.RecordCount)

                       main.cmdH1.PerformClick()
                       Dim hourly As ctlChart = main.ActiveChart()
                       Assert.NotSame(chart, hourly)
                       Assert.Equal(Periodicity.Hourly, hourly.GetChartSelection().Periodicity)
                       Assert.Equal(1, hourly.GetChartSelection().Interval)
                       Assert.True(hourly.StockChartX1.RecordCount >= 100)
                       Assert.True(main.cmdH1.Checked)
                       Assert.DoesNotContain(main.m_DockManager.DocumentManager.Documents, Function(d) d.Client Is chart)

                       main.cmdMN.PerformClick()
                       Assert.Equal(Periodicity.Monthly, main.ActiveChart().GetChartSelection().Periodicity)
                       Assert.Equal("EURUSD 1 Month", main.m_DockManager.DocumentManager.ActiveDocument.Text)
                       Assert.True(main.cmdMN.Checked)
                   End Using
               End Sub)
        frmMain.SkipStartupCharts = False
    End Sub

    ''' <summary>
    ''' The pattern file picked through Browse is scanned over the chart's records; the scanner
    ''' refuses the licence key, so the chart says the pattern was not found.
    ''' </summary>
    <Fact>
    Public Sub PatternRecognitionHandsTheRecordsToTheScannerAndReportsNoneFound()
        UseLocalDataServer()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "Double Bottom.apr.xml")
        Dim definition = <APR-Definition-File>
                             <designer>
                                 <Title>Double Bottom</Title>
                                 <Notes>Two lows at about the same price</Notes>
                                 <MaxBars>60</MaxBars>
                                 <MinBars>10</MinBars>
                                 <FitnessThreshold>0.8</FitnessThreshold>
                                 <BreakoutErrorThreshold>0.1</BreakoutErrorThreshold>
                                 <PointBreakoutErrorThreshold>0.1</PointBreakoutErrorThreshold>
                                 <ChannelError>0.1</ChannelError>
                                 <PointError>0.1</PointError>
                                 <LogicalHigh><Point><X>0</X><Y>100</Y></Point><Point><X>100</X><Y>100</Y></Point></LogicalHigh>
                                 <LogicalLow><Point><X>0</X><Y>40</Y></Point><Point><X>25</X><Y>0</Y></Point><Point><X>50</X><Y>30</Y></Point><Point><X>75</X><Y>0</Y></Point><Point><X>100</X><Y>40</Y></Point></LogicalLow>
                             </designer>
                         </APR-Definition-File>
        definition.Save(file)
        frmMain.SkipStartupCharts = True
        Ui.Run(Sub()
                   Using main As New frmMain
                       OpenChart(main)
                       SetRecordsCount(1)
                       Dim seen As List(Of String) = Answering(Sub() main.cmdPtrnRecog.PerformClick(),
                                                               Sub(f) f.BeginInvoke(New Action(AddressOf CType(f, frmPatternRecognition).cmdBrowse.PerformClick)),
                                                               FileName(file), Click("OK"))
                       Assert.Equal("APR", seen.Last())
                       ' The scanner is full: the chart set it to its record count and appended them all.
                       Assert.Equal(-1, AppendRecord("", 0, 0, 0, 0, 0, 0))
                   End Using
               End Sub)
        frmMain.SkipStartupCharts = False
    End Sub

    ''' <summary>
    ''' The zone chosen in the Time Zone window is what the chart converts bar times with: its UTC
    ''' offset (summer time included) plus six hours.
    ''' </summary>
    <Fact>
    Public Sub TheTimeZoneChosenShiftsTheHoursOfTheChartBars()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       main.Show()
                       Try
                           Answering(Sub() main.mnuTimeZone.PerformClick(),
                                     Sub(f)
                                         Dim tz As frmTimeZone = CType(f, frmTimeZone)
                                         tz.cmbTimeZone.SelectedIndex = tz.cmbTimeZone.FindStringExact("America/New_York")
                                         f.BeginInvoke(New Action(AddressOf tz.cmdApply.PerformClick))
                                     End Sub, Click("OK"))
                           Dim data As New DDFDataManager.ChartData With {.Symbol = "EURUSD", .Periodicity = Periodicity.Hourly, .Interval = 1}
                           For Each d As Date In {#1/15/2024 10:00:00 AM#, #1/15/2024 11:00:00 AM#, #7/15/2024 10:00:00 AM#}
                               data.lstBarData.Add(New BarData With {.TradeDate = d, .OpenPrice = 1.1, .HighPrice = 1.2, .LowPrice = 1.0, .ClosePrice = 1.1, .Volume = 1})
                           Next
                           Using chart As New ctlChart(main, main.m_ctlData, data)
                               Dim hours = Enumerable.Range(1, 3).Select(Function(r) JulianToDateTime.FromJDate(chart.StockChartX1.GetJDate("EURUSD.close", r)).Hour)
                               Assert.Equal({11, 12, 12}, hours.ToArray())
                           End Using
                       Finally
                           frmMain.SaveM4Setting("TimeZone", "America/Chicago")
                       End Try
                   End Using
               End Sub)
    End Sub

End Class
