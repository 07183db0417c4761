Imports System.Threading
Imports M4
Imports M4.DataServer.Interface

''' <summary>
''' The Barchart feed, selected by the setting Datafeed, against the ddfplus stand-in
''' (stubs/ddfplus/Server) on 127.0.0.1:8740 with the login demo/demo.
''' </summary>
Public Class BarchartTests

    Private Shared ReadOnly DdfServerExe As String = IO.Path.GetFullPath(IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "ddfplus", "Server", "bin", "Debug", "net48", "DdfServer.exe"))

    ''' <summary>
    ''' Gives 010's settings the Barchart addresses of WelvarixFX's configuration (WelvarixFX.exe.config):
    ''' under Mono settings read only the entry program's configuration, and the test process has no
    ''' entry program.
    ''' </summary>
    Shared Sub New()
        Dim settings As Configuration.ApplicationSettingsBase = GetType(RTDataFeed.Connection).Assembly.GetType("RTDataFeed.Properties.Settings").GetProperty("Default").GetValue(Nothing)
        Dim config As Configuration.Configuration = Configuration.ConfigurationManager.OpenExeConfiguration(GetType(frmMain).Assembly.Location)
        For Each setting As Configuration.SettingElement In CType(config.GetSection("applicationSettings/RTDataFeed.Properties.Settings"), Configuration.ClientSettingsSection).Settings
            settings(setting.Name) = setting.Value.ValueXml.InnerText
        Next
    End Sub

    ''' <summary>
    ''' Starts the ddfplus stand-in unless one already listens on 127.0.0.1:8740; the process started,
    ''' or Nothing.
    ''' </summary>
    Private Shared Function UseLocalDdfServer() As Process
        Dim listening As Func(Of Boolean) = Function()
                                                Try
                                                    Using probe As New Net.Sockets.TcpClient("127.0.0.1", 8740)
                                                    End Using
                                                    Return True
                                                Catch ex As Net.Sockets.SocketException
                                                    Return False
                                                End Try
                                            End Function
        If listening() Then Return Nothing
        Dim server As Process = Process.Start(New ProcessStartInfo("mono", """" & DdfServerExe & """ 8740") With {.UseShellExecute = False})
        Dim until As Date = Date.Now.AddSeconds(15)
        While Not listening() AndAlso Date.Now < until
            Thread.Sleep(200)
        End While
        Return server
    End Function

    ''' <summary>
    ''' Runs the body on a shown main window started with the Barchart feed and the time zone that
    ''' stubs/settings.sh sets; the TIC feed that the other tests expect is selected again afterwards.
    ''' </summary>
    Private Shared Sub WithBarchart(ByVal body As Action(Of frmMain))
        Dim server As Process = UseLocalDdfServer()
        Try
            Ui.Run(Sub()
                       frmMain.SaveM4Setting("Datafeed", Constants.DATAFEED_BARCHART)
                       frmMain.SaveM4Setting("TimeZone", "America/Chicago")
                       frmMain.SkipStartupCharts = True
                       Try
                           Using main As New frmMain
                               main.Show()
                               body(main)
                           End Using
                       Finally
                           frmMain.SkipStartupCharts = False
                           frmMain.SaveM4Setting("Datafeed", Constants.DATAFEED_DS)
                       End Try
                   End Sub)
        Finally
            If server IsNot Nothing Then
                server.Kill()
                server.WaitForExit()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A new minute chart loads its history through the feed, and the quotes then update its last bar.
    ''' </summary>
    <Fact>
    Public Sub NewChartLoadsHistoryAndLiveQuotesUpdateTheLastBar()
        WithBarchart(Sub(main)
                         Assert.True(WaitFor(Function() main.m_ctlData.FeedReady))
                         Dim chart As ctlChart = main.LoadChart(New ChartSelection With {.Symbol = "EURUSD", .Periodicity = Periodicity.Minutely, .Interval = 1, .startDate = Date.Now.AddHours(-2), .endDate = Date.Now})
                         Assert.NotNull(chart)
                         Dim x As AxSTOCKCHARTXLib.AxStockChartX = chart.StockChartX1
                         Assert.True(x.RecordCount > 10)
                         ' The feed passes on a quote only when the price changed, which may take minutes,
                         ' but the first quote of the new subscription is handed on after LoadChart returns.
                         ' Its bid becomes the close of the last bar, here first set to a price no quote has.
                         x.EditValueByRecord("EURUSD.close", x.RecordCount, -1)
                         Assert.True(WaitFor(Function() x.GetValue("EURUSD.close", x.RecordCount) = main.m_ctlData.GetLatestItem("EURUSD", "bid")))
                     End Sub)
    End Sub

    ''' <summary>
    ''' A watched pair gets its bid and ask, as FXDB and the Welvarix monitor read them; history asked
    ''' for without a subscriber, as the Matrix asks, is cached under its key.
    ''' </summary>
    <Fact>
    Public Sub WatchedPairsHaveLatestPricesAndHistoryWithoutSubscriberIsCached()
        WithBarchart(Sub(main)
                         Dim data As ctlData = main.m_ctlData
                         Assert.True(WaitFor(Function() data.FeedReady))
                         data.DDFWatch("GBPUSD", False)
                         Assert.True(WaitFor(Function() data.GetLatestItem("GBPUSD", "bid") > 0))
                         Assert.True(data.GetLatestItem("GBPUSD", "ask") > data.GetLatestItem("GBPUSD", "bid"))

                         Dim bars As BarData() = data.GetHistory("GBPUSD", Nothing, Periodicity.Minutely, 5, 50)
                         Assert.Equal(50, bars.Length)
                         Assert.Equal(50, data.m_dictCachedData("GBPUSD,Minute,5").lstBarData.Count)
                     End Sub)
    End Sub

    ''' <summary>
    ''' A wrong password leaves the program without the feed and says why in the output window.
    ''' </summary>
    <Fact>
    Public Sub WrongPasswordLeavesNoFeedAndReportsTheSignInFailure()
        frmMain.SaveM4Setting("BarchartPassword", "wrong")
        Try
            WithBarchart(Sub(main)
                             Assert.Null(main.m_ctlData.DataFeed)
                             Assert.True(WaitFor(Function() main.m_ctlData.OutputWindow1.lvMessages.Items.Cast(Of ListViewItem)().Any(Function(i) i.SubItems(1).Text.StartsWith("Barchart: Sign-in failed")), 5))
                             Assert.False(main.m_ctlData.FeedReady)
                             ' A chart asked for then has no data; the menus stay as they were.
                             Assert.Null(main.LoadChart(New ChartSelection With {.Symbol = "EURUSD", .Periodicity = Periodicity.Minutely, .Interval = 1, .startDate = Date.Now.AddHours(-2), .endDate = Date.Now}))
                             Assert.True(main.mnuTools.Enabled AndAlso main.mnuColors.Enabled)
                         End Sub)
        Finally
            frmMain.SaveM4Setting("BarchartPassword", "demo")
        End Try
    End Sub

End Class
