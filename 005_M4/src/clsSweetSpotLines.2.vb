Imports M4.DataServer.Interface

Partial Public Class clsSweetSpotLines

    ''' <summary>
    ''' Lists the first record of every session in the chart.
    ''' </summary>
    Private Sub Calculate(ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal sessions As List(Of UInteger))
        sessions.Clear()
        UpdateTradeSession(startTime, endTime, sessions)
    End Sub

    ''' <summary>
    ''' Appends the sessions that start after the last one listed. A session starts at the first
    ''' record of a day whose time, less TZCorrection hours, lies from the time of day of startTime
    ''' up to (not including) that of endTime. ctlFXDB draws a vertical line at each record listed.
    ''' Daily and longer bars have no sessions, as in the constructor.
    ''' </summary>
    Private Sub UpdateTradeSession(ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal sessions As List(Of UInteger))
        Select Case chrt.m_Periodicity
            Case Periodicity.Daily, Periodicity.Weekly, Periodicity.Monthly
                Exit Sub
        End Select

        Dim first As Integer = 1
        PrevSLDate = Date.MinValue
        If sessions.Count > 0 Then
            first = CInt(sessions(sessions.Count - 1))
            PrevSLDate = SessionTime(first).Date
            first += 1
        End If

        For rec As Integer = first To chrt.StockChartX1.RecordCount
            currentdate = SessionTime(rec)
            If currentdate.Date <> PrevSLDate AndAlso currentdate.TimeOfDay >= startTime.TimeOfDay AndAlso currentdate.TimeOfDay < endTime.TimeOfDay Then
                sessions.Add(CUInt(rec))
                PrevSLDate = currentdate.Date
            End If
        Next
        prevCount = chrt.StockChartX1.RecordCount
    End Sub

    Private Function SessionTime(ByVal record As Integer) As DateTime
        Return JulianToDateTime.FromJDate(chrt.StockChartX1.GetJDate(chrt.m_Symbol & ".close", record)).AddHours(-TZCorrection)
    End Function

End Class
