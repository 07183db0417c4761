Imports M4.DataServer.Interface

''' <summary>
''' The program's single data manager: the output window of the feed, the TIC Data Server client,
''' the history requests and the live updates of the charts that watch a symbol.
''' </summary>
Public Class ctlData
    Inherits DDFDataManager

    Public m_frmMain As frmMain
    Friend WithEvents OutputWindow1 As OutputWindow
    Public WithEvents m_Client As xDataServerClient

    Private Const HISTORY_TIMEOUT_MS As Integer = 30000

    Private Class Watch
        Public Symbol As String
        Public Subscriber As IDataSubscriber
        Public Periodicity As Periodicity
        Public BarSize As Integer
        Public BarStart As Date
        Public Bar As DataManager.BarData
    End Class

    Private Class HistoryWait
        Public Done As New Threading.ManualResetEvent(False)
        Public Bars As List(Of BarData)
    End Class

    Private m_Watches As New List(Of Watch)
    Private m_Wanted As New List(Of String)
    Private m_Subscribed As New List(Of String)
    Private m_QuoteTimes As New Dictionary(Of String, Date)(StringComparer.InvariantCultureIgnoreCase)
    Private m_PendingHistory As New Dictionary(Of String, HistoryWait)(StringComparer.InvariantCultureIgnoreCase)
    Private m_ConnectedSince As Date = Date.MinValue

    ''' <summary>
    ''' True once the feed is up (the TIC Data Server has authorized this client, or Barchart signed
    ''' in) and the watched symbols are subscribed.
    ''' </summary>
    Public ReadOnly Property FeedReady() As Boolean
        Get
            Return m_ConnectedSince <> Date.MinValue AndAlso m_Subscribed.Count >= m_Wanted.Count
        End Get
    End Property
    Private m_UnavailablePairs As clsTrackUnavailableCurrencyPairs
    ''' <summary>
    ''' When each symbol was subscribed, until its first quote; one still without a quote after
    ''' QUOTE_TIMEOUT_SECONDS is reported unavailable.
    ''' </summary>
    Private m_SubscribedAt As New Dictionary(Of String, Date)(StringComparer.InvariantCultureIgnoreCase)
    Private Const QUOTE_TIMEOUT_SECONDS As Integer = 15
    Private WithEvents tmrQuotes As New Timer With {.Interval = 500}

    Public Sub New(ByVal fMain As frmMain)
        m_frmMain = fMain
        OutputWindow1 = New OutputWindow With {.Dock = DockStyle.Fill, .Name = "OutputWindow1"}
        Controls.Add(OutputWindow1)
        m_UnavailablePairs = New clsTrackUnavailableCurrencyPairs(Me)
    End Sub

    ''' <summary>
    ''' Starts the feed that frmMain.m_Datafeed names. The TIC Data Server connects on a worker
    ''' thread, because ConnectToDSServer waits for the authentication answer.
    ''' </summary>
    Public Sub StartFeed()
        If frmMain.m_Datafeed = Constants.DATAFEED_DS Then
            xDataServerClient.LoadSymbols()
            NewClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub(o) m_Client.ConnectToDSServer())
        ElseIf frmMain.m_Datafeed = Constants.DATAFEED_BARCHART Then
            StartBarchartFeed()
        End If
        tmrQuotes.Start()
    End Sub

    ''' <summary>
    ''' A new TIC Data Server client, not connected yet; the watched symbols are subscribed on it
    ''' anew once it is (a disconnected client keeps its subscriptions and refuses them again).
    ''' </summary>
    Public Sub NewClient()
        m_Client = New xDataServerClient(Me)
        SyncLock m_Wanted
            m_Subscribed.Clear()
        End SyncLock
    End Sub

#Region "History"
    Private Shared Function HistoryKey(ByVal symbol As String, ByVal per As Periodicity, ByVal interval As Integer) As String
        Return symbol.TrimStart("^"c) & "," & GetBarTypeString(per) & "," & interval
    End Function

    ''' <summary>
    ''' Asks the TIC Data Server for the bars between the two dates and waits for them; the result is
    ''' also cached. Nothing when the server is not connected or does not answer.
    ''' </summary>
    Public Function GetMT4HistoryData(ByVal symbol As String, ByVal per As Periodicity, ByVal interval As Integer, ByVal startDate As Date, ByVal endDate As Date) As ChartData
        If m_Client Is Nothing OrElse Not m_Client.Connected Then Return Nothing
        Dim wait As New HistoryWait
        Dim key As String = HistoryKey(symbol, per, interval)
        SyncLock m_PendingHistory
            m_PendingHistory(key) = wait
        End SyncLock
        If ShowProgressForm Then m_frmMain.ShowStatus("Requesting history of " & symbol & "...")
        m_Client.HistoryRequest(symbol, per, interval, startDate, endDate)
        Dim answered As Boolean = wait.Done.WaitOne(HISTORY_TIMEOUT_MS)
        SyncLock m_PendingHistory
            m_PendingHistory.Remove(key)
        End SyncLock
        If ShowProgressForm Then m_frmMain.ShowStatus("")
        If Not answered Then Return Nothing

        Dim data As New ChartData With {.Symbol = symbol, .Periodicity = per, .Interval = interval, .lstBarData = wait.Bars}
        CacheHistory(data)
        Return data
    End Function

    Private Sub m_Client_HistoryReceived(ByVal symbol As String, ByVal bars As List(Of BarData), ByVal requestData As xDataServerClient.HistoryRequestData) Handles m_Client.HistoryReceived
        Dim wait As HistoryWait = Nothing
        SyncLock m_PendingHistory
            m_PendingHistory.TryGetValue(HistoryKey(requestData.Symbol, requestData.Periodicity, requestData.BarSize), wait)
        End SyncLock
        m_Client.DeleteHistory(New Guid(requestData.RequestId))
        If wait Is Nothing Then Return
        wait.Bars = New List(Of BarData)(bars)
        wait.Done.Set()
    End Sub

    ''' <summary>
    ''' A chart of the TIC history between the dates, watching the symbol; Nothing without bars.
    ''' </summary>
    Public Function GetMT4HistoryChart(ByVal symbol As String, ByVal per As Periodicity, ByVal interval As Integer, ByVal startDate As Date, ByVal endDate As Date) As ctlChart
        Dim data As ChartData = GetMT4HistoryData(symbol, per, interval, startDate, endDate)
        If data Is Nothing OrElse data.lstBarData.Count < 3 Then Return Nothing
        Dim chart As New ctlChart(m_frmMain, Me, data)
        AddWatch(symbol, chart, per, interval)
        ContinueLastBar(symbol, chart, data.lstBarData.ToArray())
        DDFWatch(symbol, True)
        Return chart
    End Function

    ''' <summary>
    ''' A chart of the selection through GetHistory, watching the symbol; Nothing without bars.
    ''' </summary>
    Public Function LoadRealTimeChartOld(ByVal cs As ChartSelection, ByVal bars() As BarData) As ctlChart
        Dim chart As New ctlChart(m_frmMain, Me, cs.Symbol, cs.Periodicity, cs.Interval, cs.GetBarsCount(), bars)
        If chart.StockChartX1.RecordCount < 3 Then
            chart.Dispose()
            Return Nothing
        End If
        Return chart
    End Function

    Public Overrides Function GetHistory(ByVal symbol As String, ByVal subscriber As IDataSubscriber, ByVal per As Periodicity, ByVal barSize As Integer, ByVal barCount As Integer) As BarData()
        If subscriber IsNot Nothing Then
            AddWatch(symbol, subscriber, per, barSize)
            DDFWatch(symbol, True)
        End If
        If frmMain.m_Datafeed <> Constants.DATAFEED_DS Then Return ContinueLastBar(symbol, subscriber, MyBase.GetHistory(symbol, subscriber, per, barSize, barCount))
        Dim endDate As Date = Date.Now
        Dim data As ChartData = GetMT4HistoryData(symbol, per, barSize, endDate.AddMinutes(-CDbl(barCount) * barSize * MinutesPerUnit(per)), endDate)
        If data Is Nothing Then Return Nothing
        Return ContinueLastBar(symbol, subscriber, data.lstBarData.ToArray())
    End Function

    ''' <summary>
    ''' The subscriber's watch goes on from the last bar of its history, so the quotes extend that
    ''' bar instead of starting it again; returns the bars.
    ''' </summary>
    Private Function ContinueLastBar(ByVal symbol As String, ByVal subscriber As IDataSubscriber, ByVal bars() As BarData) As BarData()
        If subscriber Is Nothing OrElse bars Is Nothing OrElse bars.Length = 0 Then Return bars
        Dim last As BarData = bars(bars.Length - 1)
        SyncLock m_Watches
            For Each w As Watch In m_Watches.FindAll(Function(x) x.Subscriber Is subscriber AndAlso String.Equals(x.Symbol, symbol, StringComparison.InvariantCultureIgnoreCase))
                w.BarStart = BarStart(last.TradeDate, w.Periodicity, w.BarSize)
                w.Bar = New DataManager.BarData With {.TradeDate = w.BarStart, .OpenPrice = last.OpenPrice, .HighPrice = last.HighPrice, .LowPrice = last.LowPrice, .ClosePrice = last.ClosePrice}
            Next
        End SyncLock
        Return bars
    End Function

    Friend Shared Function MinutesPerUnit(ByVal per As Periodicity) As Double
        Select Case per
            Case Periodicity.Secondly : Return 1 / 60
            Case Periodicity.Minutely : Return 1
            Case Periodicity.Hourly : Return 60
            Case Periodicity.Daily : Return 1440
            Case Periodicity.Weekly : Return 10080
            Case Else : Return 43200
        End Select
    End Function

    ''' <summary>
    ''' Sheet name and save prompt title: "Symbol BarSize Min|Hour|Day|Wk|Month"; ImportFromExcel reads all but Month.
    ''' </summary>
    Public Function GetChartTitle(ByVal symbol As String, ByVal per As Periodicity, ByVal barSize As Integer) As String
        Dim unit As String
        Select Case per
            Case Periodicity.Hourly : unit = "Hour"
            Case Periodicity.Daily : unit = "Day"
            Case Periodicity.Weekly : unit = "Wk"
            Case Periodicity.Monthly : unit = "Month"
            Case Else : unit = "Min"
        End Select
        Return symbol & " " & barSize & " " & unit
    End Function

    Public Function getLatestRS(ByVal currencyID As String) As Double
        Return ModuleUtils.oPointData.getLatestRS(currencyID)
    End Function
#End Region

#Region "Live data"
    ''' <summary>
    ''' Registers a subscriber for PriceUpdate and BarUpdate of the symbol.
    ''' </summary>
    Public Sub AddWatch(ByVal symbol As String, ByVal subscriber As IDataSubscriber, ByVal per As Periodicity, ByVal barSize As Integer)
        SyncLock m_Watches
            If m_Watches.Exists(Function(w) w.Subscriber Is subscriber AndAlso String.Equals(w.Symbol, symbol, StringComparison.InvariantCultureIgnoreCase)) Then Return
            m_Watches.Add(New Watch With {.Symbol = symbol, .Subscriber = subscriber, .Periodicity = per, .BarSize = barSize})
        End SyncLock
    End Sub

    ''' <summary>
    ''' Subscribes the symbol on the live feed once it is authorized; symbols asked for earlier are
    ''' subscribed then.
    ''' </summary>
    Public Sub DDFWatch(ByVal symbol As String, ByVal chart As Boolean)
        SyncLock m_Wanted
            If Not m_Wanted.Contains(symbol) Then m_Wanted.Add(symbol)
        End SyncLock
        If m_ConnectedSince <> Date.MinValue Then SubscribeWanted()
    End Sub

    Private Sub SubscribeWanted()
        If m_Client Is Nothing AndAlso DataFeed Is Nothing Then Return
        SyncLock m_Wanted
            Dim count As Integer = m_Subscribed.Count
            For Each sym As String In m_Wanted
                If Not m_Subscribed.Contains(sym) Then
                    If m_Client IsNot Nothing Then m_Client.Subscribe(sym)
                    m_Subscribed.Add(sym)
                    m_SubscribedAt(sym) = Date.Now
                End If
            Next
            ' Barchart takes the whole list of symbols at once.
            If DataFeed IsNot Nothing AndAlso m_Subscribed.Count > count Then DataFeed.Symbols = String.Join(",", m_Subscribed)
        End SyncLock
    End Sub

    Private Shared Function BarStart(ByVal t As Date, ByVal per As Periodicity, ByVal size As Integer) As Date
        size = Math.Max(size, 1)
        Select Case per
            Case Periodicity.Secondly : Return t.Date.AddSeconds(Math.Floor(t.TimeOfDay.TotalSeconds / size) * size)
            Case Periodicity.Minutely : Return t.Date.AddMinutes(Math.Floor(t.TimeOfDay.TotalMinutes / size) * size)
            Case Periodicity.Hourly : Return t.Date.AddHours(Math.Floor(t.TimeOfDay.TotalHours / size) * size)
            Case Periodicity.Weekly : Return t.Date.AddDays(-t.DayOfWeek)
            Case Periodicity.Monthly : Return New Date(t.Year, t.Month, 1)
            Case Else : Return t.Date
        End Select
    End Function

    ''' <summary>
    ''' Runs on the UI thread: subscribes once the server authorized us, hands every new quote of
    ''' a watched symbol to its subscribers, a completed bar first.
    ''' </summary>
    Private Sub tmrQuotes_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrQuotes.Tick
        If m_Client Is Nothing AndAlso DataFeed Is Nothing Then Return
        If m_Client IsNot Nothing AndAlso Not m_Client.Connected Then
            ' The symbols stay subscribed: after a lost connection the client subscribes them again.
            m_ConnectedSince = Date.MinValue
            Return
        End If
        ' Connected is set before the authentication answer; a second tick later the answer is in.
        If m_ConnectedSince = Date.MinValue Then
            m_ConnectedSince = Date.Now
            Return
        End If
        SubscribeWanted()

        Dim symbols As List(Of String)
        SyncLock m_Wanted
            symbols = New List(Of String)(m_Subscribed)
        End SyncLock
        For Each sym As String In symbols
            Dim t As Date = If(m_Client Is Nothing, LatestTime(sym), m_Client.GetTime(sym))
            Dim last As Date
            If t = Date.MinValue AndAlso m_SubscribedAt.TryGetValue(sym, last) AndAlso (Date.Now - last).TotalSeconds > QUOTE_TIMEOUT_SECONDS Then
                m_SubscribedAt.Remove(sym)
                m_UnavailablePairs.ReportPairIsUnavailable(sym)
            End If
            If t = Date.MinValue OrElse (m_QuoteTimes.TryGetValue(sym, last) AndAlso last = t) Then Continue For
            m_QuoteTimes(sym) = t
            Dim bid As Double = If(m_Client Is Nothing, GetLatestItem(sym, "bid"), m_Client.GetBid(sym))
            SyncLock m_latestPrices
                If m_Client IsNot Nothing Then m_latestPrices(sym) = New LatestPrice With {.Price = bid, .Bid = bid, .Ask = m_Client.GetAsk(sym), .High = m_Client.GetHigh(sym), .Low = m_Client.GetLow(sym)}
            End SyncLock
            m_SubscribedAt.Remove(sym)
            m_UnavailablePairs.ReportPairIsAvailable(sym)

            Dim watches As List(Of Watch)
            SyncLock m_Watches
                watches = m_Watches.FindAll(Function(w) String.Equals(w.Symbol, sym, StringComparison.InvariantCultureIgnoreCase))
            End SyncLock
            For Each w As Watch In watches
                Dim start As Date = BarStart(t, w.Periodicity, w.BarSize)
                If w.BarStart <> start Then
                    If w.BarStart <> Date.MinValue Then w.Subscriber.BarUpdate(sym, w.Periodicity, w.Bar)
                    w.BarStart = start
                    w.Bar = New DataManager.BarData With {.TradeDate = start, .OpenPrice = bid, .HighPrice = bid, .LowPrice = bid, .ClosePrice = bid}
                Else
                    w.Bar.HighPrice = Math.Max(w.Bar.HighPrice, bid)
                    w.Bar.LowPrice = Math.Min(w.Bar.LowPrice, bid)
                    w.Bar.ClosePrice = bid
                End If
                w.Subscriber.PriceUpdate(sym, t, bid, 0)
            Next
        Next
        If m_UnavailablePairs.AreThereNewPairErrors() Then ShowUnavailablePairs()
    End Sub

    ''' <summary>
    ''' Lists the pairs that became unavailable and the currencies whose strength goes with them:
    ''' OK leaves those currencies out of the Welvarix monitor, Cancel stops its graphing.
    ''' </summary>
    Private Sub ShowUnavailablePairs()
        tmrQuotes.Stop()
        Using f As New frmErrorCurrencies
            Dim currencies() As String = m_UnavailablePairs.GetNewCurrencyErrors().Where(Function(c) Not String.IsNullOrEmpty(c)).ToArray()
            f.lstCurrencyPairs.Items.AddRange(m_UnavailablePairs.GetNewErrorPairs().Where(Function(p) Not String.IsNullOrEmpty(p)).ToArray())
            f.lstCurrencies.Items.AddRange(currencies)
            m_UnavailablePairs.ResetNewErrors()
            Dim result As DialogResult = f.ShowDialog(m_frmMain)
            If m_frmMain.m_ctlWelvarix IsNot Nothing AndAlso result = DialogResult.OK Then Array.ForEach(currencies, AddressOf m_frmMain.m_ctlWelvarix.DisableFieldsForUnavailableCurrency)
            If m_frmMain.m_ctlWelvarix IsNot Nothing AndAlso result = DialogResult.Cancel Then m_frmMain.m_ctlWelvarix.UnInitControls()
        End Using
        tmrQuotes.Start()
    End Sub
#End Region

End Class
