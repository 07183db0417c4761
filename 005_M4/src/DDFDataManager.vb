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

        Public Overridable Function GetHistory(ByVal symbol As String, ByVal subscriber As M4.IDataSubscriber, ByVal per As Periodicity, ByVal barSize As Integer, ByVal barCount As Integer) As BarData()
            Return Nothing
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

        Protected Sub CacheHistory(ByVal data As ChartData)
            SyncLock m_dictCachedData
                m_dictCachedData(data.Symbol & "," & GetBarTypeString(data.Periodicity) & "," & data.Interval) = data
            End SyncLock
        End Sub
    End Class
End Namespace
