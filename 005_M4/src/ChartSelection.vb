Imports M4.DataServer.Interface

''' <summary>
''' What a chart shows: symbol, bar periodicity and interval, and date range. A Structure, so a
''' cancelled selection (Nothing) is the empty one, with 0 bars.
''' </summary>
Public Structure ChartSelection
    Public Symbol As String
    Public Periodicity As Periodicity
    Public Interval As Integer
    Public startDate As Date
    Public endDate As Date

    Public Function GetBarsCount() As Integer
        Return GetBarsCountS(Periodicity, startDate, endDate, Interval)
    End Function

    ''' <summary>
    ''' Bars of interval units between the dates, e.g. 2 hours of 5 minute bars gives 24; monthly
    ''' bars count the calendar months.
    ''' </summary>
    Public Shared Function GetBarsCountS(ByVal per As Periodicity, ByVal startDate As Date, ByVal endDate As Date, ByVal interval As Integer) As Integer
        If per = Periodicity.Monthly Then Return CInt(((endDate.Year - startDate.Year) * 12 + endDate.Month - startDate.Month) / interval)
        Return xDataServerClient.GetBarCountByDateInterval(per, interval, startDate, endDate)
    End Function
End Structure
