Imports Welvarix.Analysis
Imports Welvarix.Analysis.Dataframe
Imports Welvarix.Analysis.forecast


''' <summary>
''' Computes 100 * (fast LWMA - slow LWMA) * fast ATR / slow LWMA / slow ATR over typical prices,
''' one value per bar in lstData, optionally squashed into (-1, 1). lineTop and lineBottom are the
''' plus and minus trigger levels.
''' </summary>
Public Class clsTMeter
    ' Implementation of True Motion Meter
    Public lstData() As Double
    Public lineTop As Double
    Public lineBottom As Double
    Private inputChartCtl As ctlChart
    Private m_BarData As DDFDataManager.ChartData
    Private lastBarIdx As Integer
    Private MaxBars As Integer
    Public bError As Boolean

    Private shift As Double
    Private MASlow, MAFast As UInteger
    Private smoothing As Boolean
    Private intvKoef As Double
    Private lstUpdate As New List(Of Double)

    Public Sub New(ByVal chrt As ctlChart, ByVal existingBars As DDFDataManager.ChartData, _
                   ByVal fast As UInteger, ByVal slow As UInteger, ByVal trigger As Double, _
                   ByVal MaxNumOfBars As UInteger, ByVal smooth As Boolean)

        m_BarData = existingBars
        inputChartCtl = chrt

        If inputChartCtl Is Nothing Then
            ' Chart record indexes are 1-based, so chart record x and lstBarData(x - 1) are the
            ' same bar. In both sources lastBarIdx is the bar count minus one.
            lastBarIdx = m_BarData.lstBarData.Count - 1
        Else
            lastBarIdx = chrt.StockChartX1.RecordCount - 1
        End If
        shift = trigger
        MASlow = slow : MAFast = fast
        smoothing = smooth

        ' Caps MaxBars so the first bar read, lastBarIdx - MaxBars - slow, is not below zero.
        ' Example: with 100 bars and slow 20, lastBarIdx is 99, so MaxBars is capped at 79 and the
        ' first bar is 0.
        MaxBars = IIf(MaxNumOfBars > (lastBarIdx - slow), Math.Max(lastBarIdx - slow, 0), MaxNumOfBars)
        ReDim lstData(MaxBars)
        ' Needs slow > fast and at least slow + 1 bars. Otherwise Calculate and Update return at
        ' once.
        If Not (MASlow > MAFast AndAlso MASlow <= lastBarIdx) Then
            ' Invalid data sent - exiting.
            bError = True
        End If
    End Sub


    ''' <summary>
    ''' Builds true ranges and passes them to clsMA.SMA. A true range is the greater of high and
    ''' previous close minus the lesser of low and previous close. The first range is plain high -
    ''' low of the bar before nStart, with no previous close.
    ''' </summary>
    Private Function ATR(ByVal ATRPeriod As Integer) As Double()
        ' ATRPeriod : atr period
        ' Returns   : double value of a and atr value
        '
        ' Compute SMA
        Dim high, low, prevclose As Double
        Dim lstTR As New List(Of Double)
        Dim last_idx As Integer

        last_idx = lastBarIdx + 1
        ATRPeriod = IIf(ATRPeriod > last_idx, last_idx, ATRPeriod)
        ' Example: with 100 bars, MaxBars 79 and period 20, nStart is 2 and the loop runs to 100.
        ' That gives 100 ranges in all (MaxBars + period + 1).
        Dim nStart As Integer = Math.Max(last_idx - MaxBars - ATRPeriod + 1, 1) ' We compute to one bar ahead of MA start

        If Not inputChartCtl Is Nothing Then
            high = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", nStart - 1)
            low = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", nStart - 1)
        ElseIf Not m_BarData Is Nothing Then
            high = m_BarData.lstBarData(nStart - 2).HighPrice
            low = m_BarData.lstBarData(nStart - 2).LowPrice
        End If
        lstTR.Add(high - low) ' true range

        While nStart <= last_idx
            If Not inputChartCtl Is Nothing Then
                high = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", nStart)
                low = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", nStart)
                prevclose = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", nStart - 1)
                lstTR.Add(IIf(high > prevclose, high, prevclose) - IIf(low < prevclose, low, prevclose))
            ElseIf Not m_BarData Is Nothing Then
                high = m_BarData.lstBarData(nStart - 1).HighPrice
                low = m_BarData.lstBarData(nStart - 1).LowPrice
                prevclose = m_BarData.lstBarData(nStart - 2).ClosePrice
                lstTR.Add(IIf(high > prevclose, high, prevclose) - IIf(low < prevclose, low, prevclose))
            End If
            nStart += 1
        End While

        Dim atrValues As Double() = clsMA.SMA(lstTR.ToArray, ATRPeriod)
        Return atrValues
    End Function


    Public Sub Calculate()
        If bError Then Return
        Dim Mult, rawRes As Double
        Dim MomFast As Double()
        Dim ATRFast, ATRSlow As Double()
        Dim next_idx, startIdx, nEnd, nStart As Integer
        Dim m_interval As Integer

        Dim m_Periodicity As M4.DataServer.[Interface].Periodicity
        If inputChartCtl Is Nothing Then
            m_Periodicity = m_BarData.Periodicity
            m_interval = m_BarData.Interval
        Else
            m_Periodicity = inputChartCtl.m_Periodicity
            m_interval = inputChartCtl.m_BarSize
        End If

        ' Shift coefficient depends on timeframe
        Select Case m_Periodicity
            ' Only the timeframes listed get a coefficient. Any other makes Calculate return early
            ' and leaves lstData as it was.
            Case M4.DataServer.[Interface].Periodicity.Minute
                Select Case m_interval
                    Case 1 : intvKoef = 0.01
                    Case 5 : intvKoef = 0.05
                    Case 15 : intvKoef = 0.06
                    Case 30 : intvKoef = 0.08
                    Case Else : Return
                End Select
            Case M4.DataServer.[Interface].Periodicity.Hour
                Select Case m_interval
                    Case 1 : intvKoef = 0.1
                    Case 4 : intvKoef = 0.14
                    Case Else : Return
                End Select
            Case M4.DataServer.[Interface].Periodicity.Day : intvKoef = 0.4
            Case M4.DataServer.[Interface].Periodicity.Week : intvKoef = 0.5 ' To keep number of signals the same as on D1
            Case M4.DataServer.[Interface].Periodicity.Month : intvKoef = 0.6
            Case Else : Return
        End Select

        ' A trigger of 0 means the timeframe default is used. shift is overwritten, so the default
        ' picked on the first run stays even if the timeframe later changes.
        If shift = 0 Then shift = intvKoef
        lineTop = shift
        lineBottom = -shift

        next_idx = lastBarIdx + 1
        ' MomFast is indexed by 0-based bar. Only startIdx to lastBarIdx are filled, and earlier
        ' entries stay 0.
        ReDim MomFast(0 To next_idx - 1)
        startIdx = lastBarIdx - MaxBars - MASlow
        If Not inputChartCtl Is Nothing Then
            ' Compute typical price
            For nStart = startIdx + 1 To next_idx
                MomFast(nStart - 1) = (inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", nStart) + _
                                       inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", nStart) + _
                                       inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", nStart)) / 3
            Next
        ElseIf Not m_BarData Is Nothing Then
            For nStart = startIdx To next_idx - 1
                MomFast(nStart) = (m_BarData.lstBarData(nStart).HighPrice + m_BarData.lstBarData(nStart).LowPrice + _
                                   m_BarData.lstBarData(nStart).ClosePrice) / 3
            Next
        End If
        Dim MAFastLWMA As Double() = clsMA.LWMA(MomFast, MAFast) ' fast LWMA
        Dim MASlowLWMA As Double() = clsMA.LWMA(MomFast, MASlow) ' slow LWMA

        ATRFast = ATR(MAFast)
        ATRSlow = ATR(MASlow)

        ' Every series is read from its last element, so nEnd = 0 is the newest bar in each and
        ' results are written back to front.
        ReDim lstData(0 To ATRSlow.Length - 1)
        ' Mult is the relative direction and volatility indicator
        For nEnd = 0 To lstData.Length - 1
            ' When the slow ATR is 0, Mult is not recomputed, so the previous bar's value (0 on
            ' the first pass) is written again.
            If ATRSlow(ATRSlow.Length - 1 - nEnd) <> 0 Then
                Mult = 100 * (MAFastLWMA(MAFastLWMA.Length - 1 - nEnd) - MASlowLWMA(MASlowLWMA.Length - 1 - nEnd)) * _
                ATRFast(ATRFast.Length - 1 - nEnd) / MASlowLWMA(MASlowLWMA.Length - 1 - nEnd) / ATRSlow(ATRSlow.Length - 1 - nEnd)
            End If

            rawRes = Mult
            ' This is tanh, which maps any value into (-1, 1). Example: 0.5 becomes about 0.462
            ' and 3 becomes about 0.995.
            If smoothing Then rawRes = (Math.Exp(2 * rawRes) - 1) / (Math.Exp(2 * rawRes) + 1) ' so the sma follows TMeter
            lstData(lstData.Length - 1 - nEnd) = rawRes
        Next

    End Sub


    ''' <summary>
    ''' Recomputes only the newest value and overwrites the last element of lstData. The array never
    ''' grows here.
    ''' </summary>
    Public Sub Update()
        If bError Then Return
        Dim atrFast, atrSlow, lwmaFast, lwmaSlow, tmpData, rawRes As Double

        ' Compute next_res value
        ' First, calculate fast LWMA and slow LWMA
        If inputChartCtl Is Nothing Then
            lastBarIdx = m_BarData.lstBarData.Count - 1
        Else
            lastBarIdx = inputChartCtl.StockChartX1.RecordCount - 1
        End If
        Dim last_idx As Integer = lastBarIdx + 1
        Dim nStart As Integer = MASlow - 1
        lstUpdate.Clear()

        If Not inputChartCtl Is Nothing Then
            ' Compute typical price
            For x As Integer = 0 To MASlow - 1
                ' lstUpdate is cleared at the start of every call. LWMAUpdate reads only
                ' its last period entries, and both periods fit in the MASlow prices added here,
                ' so only this call's prices count.
                lstUpdate.Add((inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", last_idx - nStart + x) + _
                               inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", last_idx - nStart + x) + _
                               inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", last_idx - nStart + x)) / 3)
            Next
        ElseIf Not m_BarData Is Nothing Then
            For x As Integer = 0 To MASlow - 1
                lstUpdate.Add((m_BarData.lstBarData(last_idx - nStart + x - 1).HighPrice + m_BarData.lstBarData(last_idx - nStart + x - 1).LowPrice _
                               + m_BarData.lstBarData(last_idx - nStart + x - 1).ClosePrice) / 3)
            Next

        End If
        If shift = 0 Then shift = intvKoef
        lineTop = shift
        lineBottom = -shift

        lwmaFast = LWMAUpdate(lstUpdate, MAFast) ' fast LWMA
        lwmaSlow = LWMAUpdate(lstUpdate, MASlow) ' slow LWMA

        atrFast = ATRUpdate(MAFast)
        atrSlow = ATRUpdate(MASlow)

        If atrSlow = 0 Then Return
        ' Mult is the relative direction and volatility indicator
        tmpData = 100 * (lwmaFast - lwmaSlow) * atrFast / lwmaSlow / atrSlow

        rawRes = tmpData
        If smoothing Then rawRes = (Math.Exp(2 * rawRes) - 1) / (Math.Exp(2 * rawRes) + 1) ' so the sma follows TMeter
        ' Exp(2 * rawRes) overflows to infinity once rawRes passes about 355, and infinity over
        ' infinity is NaN. Such a result leaves the last value as it was.
        If Not Double.IsNaN(rawRes) Then
            lstData(lstData.Length - 1) = rawRes
        End If
    End Sub


    ''' <summary>
    ''' Weights run 1 to period over the last period entries. Example: with period 20, the weights
    ''' run 1 to 20 and sum to 210.
    ''' </summary>
    Private Function LWMAUpdate(ByVal input As List(Of Double), ByVal LWMAPeriod As Integer) As Double
        ' input       : double array from a to z
        ' LWMAPeriod : n period
        ' Returns     : double value of a and lwma value
        '
        ' Compute LWMA 
        Dim weighted_sum As Double
        Dim period_sum As Integer
        Dim lstLWMA As New List(Of Double)

        For x As Integer = input.Count - LWMAPeriod To input.Count - 1
            weighted_sum += (input(x) * (x - (input.Count - LWMAPeriod) + 1))
            period_sum += (x - (input.Count - LWMAPeriod) + 1)
        Next
        Return (weighted_sum / period_sum)
    End Function


    Private Function ATRUpdate(ByVal ATRPeriod As Integer) As Double
        ' ATRPeriod : atr period
        ' Returns   : double value of a and atr value
        '
        ' Compute SMA
        Dim high, low, prevclose, rawres As Double
        Dim lstTR As New List(Of Double)
        ' This also refreshes lastBarIdx for the whole object.
        If inputChartCtl Is Nothing Then
            lastBarIdx = m_BarData.lstBarData.Count - 1
        Else
            lastBarIdx = inputChartCtl.StockChartX1.RecordCount - 1
        End If
        Dim last_idx As Integer = lastBarIdx + 1
        ATRPeriod = IIf(ATRPeriod > last_idx, last_idx, ATRPeriod)

        ' x is a 1-based bar index (lstBarData(x - 1) in data mode). The loop builds ATRPeriod + 1
        ' ranges ending at the newest bar.
        For x As Integer = last_idx - ATRPeriod To last_idx
            If Not inputChartCtl Is Nothing Then
                high = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", x)
                low = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", x)
                If x = 1 Then ' first datum 
                    lstTR.Add(high - low)
                Else
                    prevclose = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", x - 1)
                    lstTR.Add(IIf(high > prevclose, high, prevclose) - IIf(low < prevclose, low, prevclose))
                End If
            ElseIf Not m_BarData Is Nothing Then
                high = m_BarData.lstBarData(x - 1).HighPrice
                low = m_BarData.lstBarData(x - 1).LowPrice
                If x = 1 Then ' first datum 
                    lstTR.Add(high - low)
                Else
                    prevclose = m_BarData.lstBarData(x - 2).ClosePrice
                    lstTR.Add(IIf(high > prevclose, high, prevclose) - IIf(low < prevclose, low, prevclose))
                End If

            End If
        Next

        rawres = SMAUpdate(lstTR.ToArray, ATRPeriod)
        Return rawres
    End Function


    Private Function SMAUpdate(ByVal input() As Double, ByVal SMAPeriod As Integer) As Double
        ' input       : double array from a to z
        ' sma_period : n period
        ' Returns     : double value of a and sma value
        '
        ' Compute SMA
        Dim lstSMA As New List(Of Double)
        ' Averages the last SMAPeriod entries of input. The period is capped at the
        ' input length. An empty input or a period of 0 gives 0 / 0, which is NaN.
        SMAPeriod = IIf(SMAPeriod > input.Length, input.Length, SMAPeriod)

        Dim period_total As Double = 0
        For i As Integer = input.Length - SMAPeriod To input.Length - 1
            period_total += input(i)
        Next

        Return period_total / SMAPeriod
    End Function

End Class
