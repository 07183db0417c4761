Imports M4.DataServer.Interface

Namespace Global.DataManager
    ''' <summary>
    ''' A completed bar handed to IDataSubscriber.BarUpdate.
    ''' </summary>
    Public Structure BarData
        Public TradeDate As Date
        Public OpenPrice As Double
        Public HighPrice As Double
        Public LowPrice As Double
        Public ClosePrice As Double
        Public Volume As Long
    End Structure
End Namespace

Namespace Global
    ''' <summary>
    ''' Base of ctlData: the history cache shared by the charts and the Matrix, and the latest
    ''' prices of the watched symbols.
    ''' </summary>
    Public Class DDFDataManager
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' History of one symbol, periodicity and interval, as cached under GetBarTypeString.
        ''' </summary>
        Public Class ChartData
            Public Symbol As String
            Public Periodicity As Periodicity
            Public Interval As Integer
            Public lstBarData As New List(Of BarData)
        End Class

        Public Class LatestPrice
            Public Price As Double
            Public Bid As Double
            Public Ask As Double
            Public High As Double
            Public Low As Double
            Public Time As Date
        End Class

        ''' <summary>
        ''' While False, history requests show no progress of their own (a caller's dialog does).
        ''' </summary>
        Public Shared ShowProgressForm As Boolean = True

        ''' <summary>
        ''' Key: Symbol & "," & GetBarTypeString(periodicity) & "," & interval.
        ''' </summary>
        Public m_dictCachedData As New Dictionary(Of String, ChartData)
        Public m_latestPrices As New Dictionary(Of String, LatestPrice)(StringComparer.InvariantCultureIgnoreCase)

        ''' <summary>
        ''' The Barchart connection; Nothing while that feed is not in use.
        ''' </summary>
        Public WithEvents DataFeed As RTDataFeed.Connection

        Public Shared Function GetBarTypeString(ByVal per As Periodicity) As String
            Select Case per
                Case Periodicity.Secondly : Return "Second"
                Case Periodicity.Minutely : Return "Minute"
                Case Periodicity.Hourly : Return "Hour"
                Case Periodicity.Daily : Return "Day"
                Case Periodicity.Weekly : Return "Week"
                Case Else : Return "Month"
            End Select
        End Function

        ''' <summary>
        ''' Bars from the Barchart feed, also cached. Hours are asked for as minutes (up to 500);
        ''' seconds have no Barchart bars. Nothing without the feed or when the request fails.
        ''' </summary>
        Public Overridable Function GetHistory(ByVal symbol As String, ByVal subscriber As M4.IDataSubscriber, ByVal per As Periodicity, ByVal barSize As Integer, ByVal barCount As Integer) As BarData()
            If DataFeed Is Nothing Then Return Nothing
            Dim barchartPer As RTDataFeed.PeriodicityType
            Dim barchartSize As Integer = barSize
            Select Case per
                Case Periodicity.Minutely : barchartPer = RTDataFeed.PeriodicityType.Minute
                Case Periodicity.Hourly
                    barchartPer = RTDataFeed.PeriodicityType.Minute
                    barchartSize = barSize * 60
                Case Periodicity.Daily : barchartPer = RTDataFeed.PeriodicityType.Daily
                Case Periodicity.Weekly : barchartPer = RTDataFeed.PeriodicityType.Weekly
                Case Periodicity.Monthly : barchartPer = RTDataFeed.PeriodicityType.Monthly
                Case Else : Return Nothing
            End Select

            Dim bars As List(Of RTDataFeed.BarData)
            Try
                bars = DataFeed.GetHistory(symbol, barchartPer, barchartSize, barCount)
            Catch ex As Exception
                ReportFeed("History of " & symbol & " failed: " & ex.Message, M4.OutputWindow.OutputIcon.Warning)
                Return Nothing
            End Try

            Dim data As New ChartData With {.Symbol = symbol, .Periodicity = per, .Interval = barSize}
            For Each b As RTDataFeed.BarData In bars
                data.lstBarData.Add(New BarData With {.Symbol = b.Symbol, .TradeDate = b.TradeDateTime, .OpenPrice = b.Open, .HighPrice = b.High, .LowPrice = b.Low, .ClosePrice = b.Close, .Volume = b.Volume})
            Next
            CacheHistory(data)
            Return data.lstBarData.ToArray()
        End Function

        ''' <summary>
        ''' Latest "bid", "ask", "high", "low" or "last" of a watched symbol; 0 when none has arrived.
        ''' </summary>
        Public Function GetLatestItem(ByVal symbol As String, ByVal field As String) As Double
            Dim p As LatestPrice = Nothing
            SyncLock m_latestPrices
                If Not m_latestPrices.TryGetValue(symbol, p) Then Return 0
            End SyncLock
            Select Case field.ToLowerInvariant()
                Case "bid" : Return p.Bid
                Case "ask" : Return p.Ask
                Case "high" : Return p.High
                Case "low" : Return p.Low
                Case Else : Return p.Price
            End Select
        End Function

        ''' <summary>
        ''' Time of the latest quote of the symbol; Date.MinValue when none has arrived.
        ''' </summary>
        Protected Function LatestTime(ByVal symbol As String) As Date
            Dim p As LatestPrice = Nothing
            SyncLock m_latestPrices
                If Not m_latestPrices.TryGetValue(symbol, p) Then Return Date.MinValue
            End SyncLock
            Return p.Time
        End Function

        ''' <summary>
        ''' Signs in to the Barchart feed with the login in the settings. The feed's events arrive
        ''' on the UI thread. DataFeed stays Nothing when the sign-in fails.
        ''' </summary>
        Protected Sub StartBarchartFeed()
            Dim feed As New RTDataFeed.Connection With {.EventForm = Me}
            DataFeed = feed
            Try
                feed.Initialize(M4.frmMain.GetM4Setting("BarchartDeveloperID", "WelvarixFX"), M4.frmMain.GetM4Setting("BarchartUsername", "demo"), M4.frmMain.GetM4Setting("BarchartPassword", "demo"))
            Catch ex As Exception
                DataFeed = Nothing
                feed.Dispose()
                ReportFeed("Sign-in failed: " & ex.Message, M4.OutputWindow.OutputIcon.Warning)
            End Try
        End Sub

        Private Sub DataFeed_NewQuote(ByVal quote As RTDataFeed.Quote) Handles DataFeed.NewQuote
            SyncLock m_latestPrices
                m_latestPrices(quote.Symbol) = New LatestPrice With {.Price = quote.Session.Last, .Bid = quote.Bid, .Ask = quote.Ask, .High = quote.Session.High, .Low = quote.Session.Low, .Time = quote.Timestamp}
            End SyncLock
        End Sub

        Private Sub DataFeed_ConnectionStatus(ByVal description As String) Handles DataFeed.ConnectionStatus
            ReportFeed(description, M4.OutputWindow.OutputIcon.Check)
        End Sub

        Private Sub DataFeed_APIError(ByVal errorCode As Long) Handles DataFeed.APIError
            ReportFeed("Error " & errorCode, M4.OutputWindow.OutputIcon.Warning)
        End Sub

        Private Sub DataFeed_NewMessage(ByVal message As String) Handles DataFeed.NewMessage
            ReportFeed(message, M4.OutputWindow.OutputIcon.Info)
        End Sub

        Private Sub ReportFeed(ByVal message As String, ByVal icon As M4.OutputWindow.OutputIcon)
            For Each output As M4.OutputWindow In Controls.OfType(Of M4.OutputWindow)()
                output.DisplayConnectionStatus("Barchart: " & message, icon)
            Next
        End Sub

        Protected Sub CacheHistory(ByVal data As ChartData)
            SyncLock m_dictCachedData
                m_dictCachedData(data.Symbol & "," & GetBarTypeString(data.Periodicity) & "," & data.Interval) = data
            End SyncLock
        End Sub
    End Class
End Namespace
