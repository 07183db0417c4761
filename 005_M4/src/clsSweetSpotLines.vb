' Finds, for one chart, the record at which each day's Euro, Asian and USA trading session begins,
' and keeps one list of record numbers and one color per session. The constructor clamps the
' time-zone correction to plus or minus 12 hours and fills all three lists through Calculate.
' Update later appends new sessions, but only when the chart's record count has grown past
' prevCount. Both paths go through UpdateTradeSession, which reads shifted record times via
' SessionTime and uses PrevSLDate and currentdate as shared scratch state. Daily, weekly and
' monthly charts get no sessions.
Imports System
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Timers
Imports M4.DataServer.Interface

Partial Public Class clsSweetSpotLines
    Inherits Object

#Region "DataMembers"
    ''' <summary>
    ''' Each list holds chart record numbers in ascending order. Its last entry is where
    ''' UpdateTradeSession resumes scanning.
    ''' </summary>
    Public lstUSASessions, lstEuroSessions, lstAsianSessions As New List(Of UInteger)
    Public clrUSA, clrEuro, clrAsian As Color
    Private chrt As ctlChart
    Private TZCorrection As SByte
    Private prevCount As Integer
    Private Const USAStartHour As Byte = 3
    Private Const EuroStartHour As Byte = 21
    Private Const AsianStartHour As Byte = 14
    ''' <summary>
    ''' Only the time of day of these values is compared. Each window includes its start and
    ''' excludes its end, so London runs from 07:30 up to but not including 17:30.
    ''' </summary>
    Dim londonST As DateTime = TimeValue("7:30:0")
    Dim londonET As DateTime = TimeValue("17:30:0")
    Dim asianST As DateTime = TimeValue("0:0:0")
    Dim asianET As DateTime = TimeValue("11:0:0")
    Dim usaST As DateTime = TimeValue("13:30:0")
    Dim usaET As DateTime = TimeValue("17:30:0")
    'date processing specifics
    Dim IsSearchingST As Boolean = False
    Dim PrevSLDate, currentdate, PrevELDate As DateTime
#End Region

#Region "properties"
    ''' <summary>
    ''' Returns startTime either when the previous value was startTime and currentTime is past
    ''' endTime, or when the previous value was endTime, in which case it also records currentdate
    ''' in PrevSLDate. Otherwise it returns endTime. IsSearchingST records which of the two was
    ''' returned.
    ''' </summary>
    Private Function SwapMarketTime(ByVal startTime As DateTime, ByVal endTime As DateTime, ByVal currentTime As DateTime, ByVal prevMarketValue As DateTime) As DateTime


        If prevMarketValue = startTime And currentTime > endTime Then
            'start time
            SwapMarketTime = startTime
            IsSearchingST = True

        ElseIf prevMarketValue = endTime Then
            'start session(again and only if prevEndTime passed-this avoids lots of pending time market search)
            SwapMarketTime = startTime
            IsSearchingST = True
            PrevSLDate = currentdate
        Else
            'end time
            SwapMarketTime = endTime
            IsSearchingST = False
        End If

    End Function
#End Region


#Region "public methods"
    Public Sub Update()
        Dim newCount As UInteger = CType(chrt.StockChartX1.RecordCount, UInteger)

        ' prevCount is the record count that UpdateTradeSession last scanned to, so records
        ' already examined are not rescanned.
        If newCount > prevCount Then
            UpdateTradeSession(londonST, londonET, lstEuroSessions)
            UpdateTradeSession(asianST, asianET, lstAsianSessions)
            UpdateTradeSession(usaST, usaET, lstUSASessions)

        End If
    End Sub

#End Region

#Region "constructor"
    Sub New(ByVal oChart As ctlChart, ByVal TZCorrectn As SByte, ByVal USAColor As Color, ByVal EuroColor As Color, ByVal AsianColor As Color)
        clrUSA = USAColor
        clrEuro = EuroColor
        clrAsian = AsianColor
        chrt = oChart

        ' An early exit here leaves every list empty and TZCorrection at zero.
        Select Case chrt.m_Periodicity
            Case Periodicity.Daily, Periodicity.Weekly, Periodicity.Monthly
                'silently exit
                Exit Sub
            Case Else
                'process
        End Select

        TZCorrection = TZCorrectn
        ' The two clamps keep the shift within a day, so 15 becomes 12 and -20 becomes -12.
        TZCorrection = CType(IIf(TZCorrection > 12, 12, TZCorrection), SByte)
        TZCorrection = CType(IIf(TZCorrection < -12, -12, TZCorrection), SByte)

        Calculate(londonST, londonET, lstEuroSessions)
        Calculate(asianST, asianET, lstAsianSessions)
        Calculate(usaST, usaET, lstUSASessions)

    End Sub
#End Region

#Region "class methods"
    Private Function ResultingHour(ByVal curHour As Byte, ByVal hoursToSubtract As SByte) As Byte
        ' Wraps the result into 0 to 23. For example, hour 2 minus 5 gives -3, which becomes 21;
        ' an input hour of 24 is treated as 0.
        curHour = CType(IIf(curHour = 24, 0, curHour), Byte)
        curHour = CType(IIf(curHour > 23, 23, curHour), Byte)

        Dim temp As Integer = CInt(curHour) - CInt(hoursToSubtract)
        temp = CType(IIf(temp >= 24, temp - 24, temp), Integer)
        temp = CType(IIf(temp < 0, temp + 24, temp), Integer)

        Return CType(temp, Byte)
    End Function

#End Region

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

        ' Records are numbered from 1 through RecordCount inclusive.
        Dim first As Integer = 1
        PrevSLDate = Date.MinValue
        If sessions.Count > 0 Then
            ' Resuming after the last listed record, with PrevSLDate set to that record's date,
            ' keeps a second start from being listed on a day that already has one.
            first = CInt(sessions(sessions.Count - 1))
            PrevSLDate = SessionTime(first).Date
            first += 1
        End If

        For rec As Integer = first To chrt.StockChartX1.RecordCount
            currentdate = SessionTime(rec)
            ' With TZCorrection 2, a record stamped 09:45 is read as 07:45. That falls inside the
            ' London window, so the record is listed unless that date already has a session.
            If currentdate.Date <> PrevSLDate AndAlso currentdate.TimeOfDay >= startTime.TimeOfDay AndAlso currentdate.TimeOfDay < endTime.TimeOfDay Then
                sessions.Add(CUInt(rec))
                PrevSLDate = currentdate.Date
            End If
        Next
        prevCount = chrt.StockChartX1.RecordCount
    End Sub

    Private Function SessionTime(ByVal record As Integer) As DateTime
        ' A positive correction moves times earlier. The time comes from the symbol's close
        ' series, converted from a Julian date.
        Return JulianToDateTime.FromJDate(chrt.StockChartX1.GetJDate(chrt.m_Symbol & ".close", record)).AddHours(-TZCorrection)
    End Function

End Class
