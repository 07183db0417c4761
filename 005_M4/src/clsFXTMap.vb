''' <summary>
''' Turns closing prices, read from either a chart control or a bar list, into a per-bar signal
''' array where 1 marks a buy, -1 a sell and 2 neither. Calculate works over the newest MaxBars
''' bars. Two exponential averages of the closes give a MACD, a 0.2/0.8 smoothing of that gives a
''' weighted line, and the difference between the two is a histogram; StochasticOscillator supplies
''' a %K line and its three-entry average. A bar is classed by where %K and its average stand and
''' whether the histogram rose against the previous bar. Update grows every buffer by one entry when
''' a new bar appears, so Calculate must run first. When a chart control is given, it is read
''' instead of the bar list.
''' </summary>
Public Class clsFXTMap
    ''' <summary>
    ''' One signal per bar, aligned with the newest MaxBars bars and grown by one on each new bar: 1
    ''' buy, -1 sell, 2 neither, 0 where no bar was classed.
    ''' </summary>
    Public lstData() As SByte
    Private MaxBars As Integer
    Private inputChartCtl As ctlChart
    Private m_BarData As DDFDataManager.ChartData
    Private lastBarIdx As Integer
    ''' <summary>
    ''' Weight given to the newest MACD value; the line below gives the weight for the previous
    ''' smoothed value, so the two sum to 1.
    ''' </summary>
    Private overSoldMult As Double = 0.2
    Private overBoughtMult As Double = 1 - overSoldMult
    Public bufMACD() As Double
    Public bufMACD_Weighted() As Double
    Private bufEMA1() As Double
    Private bufEMA2() As Double
    ''' <summary>
    ''' One entry per stochastic window, index for index: lowest low, highest high and the close of
    ''' the window's last bar. StochasticOscillator creates these lists, so
    ''' UpdateStochasticOscillator can run only after it.
    ''' </summary>
    Private lstLowest As List(Of Double)
    Private lstHighest As List(Of Double)
    Private lstCloses As List(Of Double)
    ''' <summary>
    ''' One entry per mainLine entry; signalLine is its DPeriod average.
    ''' </summary>
    Private DLine As New List(Of Double)
    Public signalLine As New List(Of Double)
    Public mainLine As New List(Of Double)
    Private signalLineName As String = "StochSignal"
    Private mainLineName As String = signalLineName & " %K"

    ''' <summary>
    ''' existingBars must be given whenever chrt is Nothing, because the bar count is then read from
    ''' it.
    ''' </summary>
    Public Sub New(ByVal chrt As ctlChart, existingBars As DDFDataManager.ChartData, ByVal maxNumOfBars As UInt32)
        inputChartCtl = chrt
        m_BarData = existingBars

        If inputChartCtl Is Nothing Then
            lastBarIdx = m_BarData.lstBarData.Count - 1
        Else
            lastBarIdx = chrt.StockChartX1.RecordCount - 1
        End If

        ' Caps the history at lastBarIdx, one less than the bar count: with 300 bars and
        ' maxNumOfBars 500, lastBarIdx and MaxBars are both 299.
        MaxBars = IIf(maxNumOfBars > lastBarIdx, lastBarIdx, maxNumOfBars)

        ReDim lstData(MaxBars - 1)
    End Sub

    Private Sub StochasticOscillator(ByVal KPeriod As UInt32, ByVal DPeriod As UInt32, ByVal KSlowing As UInt32)
        Dim lClose As Double
        Dim lHigh As Double
        Dim lLow As Double
        Dim lCurHigh As Double
        Dim curIndex As Integer
        Dim Start_Position As Integer
        'Stochastic  OSC 
        'Zur Berechnung werden nur die letzten n Perioden ( Schlusskürse) verwendet oder?
        curIndex = lastBarIdx - MaxBars 'Start configured bars back in history
        lstLowest = New List(Of Double)
        lstHighest = New List(Of Double)
        lstCloses = New List(Of Double)

        ' Each window spans KPeriod + 1 bars, curIndex to curIndex + KPeriod, giving MaxBars -
        ' KPeriod + 1 entries. lLow starts at Double.MaxValue, so any price can be the lowest.
        While curIndex <= lastBarIdx - KPeriod
            lLow = Double.MaxValue
            lHigh = 0

            If Not inputChartCtl Is Nothing Then
                For j As Integer = curIndex To curIndex + KPeriod
                    ' The chart's GetValue is indexed from one, hence j + 1. lClose holds the low
                    ' inside this loop and only becomes the close after it.
                    lClose = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", j + 1)
                    lCurHigh = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", j + 1)

                    lLow = IIf(lClose < lLow, lClose, lLow)
                    lHigh = IIf(lCurHigh > lHigh, lCurHigh, lHigh)
                Next
                ' This close and the one below come from the same bar, zero-based curIndex +
                ' KPeriod, the window's last bar.
                lClose = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", curIndex + KPeriod + 1)
            ElseIf Not m_BarData Is Nothing Then
                For j As Integer = curIndex To curIndex + KPeriod
                    lClose = m_BarData.lstBarData(j).LowPrice
                    lCurHigh = m_BarData.lstBarData(j).HighPrice

                    lLow = IIf(lClose < lLow, lClose, lLow)
                    lHigh = IIf(lCurHigh > lHigh, lCurHigh, lHigh)
                Next
                lClose = m_BarData.lstBarData(curIndex + KPeriod).ClosePrice
            End If

            lstLowest.Add(lLow)
            lstHighest.Add(lHigh)
            lstCloses.Add(lClose)

            curIndex += 1
        End While

        curIndex = 0
        Start_Position = 0
        Dim bottomsum As Double
        Dim topsum As Double

        ' mainLine, DLine and signalLine are never cleared, so each call appends. Each %K sums
        ' KSlowing entries ending at the current one, fewer near the start; a window with no
        ' high-low range gives NaN or Infinity, not an exception.
        While curIndex < lstCloses.Count
            bottomsum = 0
            topsum = 0
            ' A trailing window of KSlowing entries ending at Start_Position; with KSlowing 5,
            ' entry 2 sums only indexes 0 to 2.
            For xp As Integer = Start_Position - KSlowing + 1 To Start_Position
                If xp < 0 Then Continue For

                bottomsum += lstCloses.Item(xp) - lstLowest.Item(xp)
                topsum += lstHighest.Item(xp) - lstLowest.Item(xp)
            Next

            mainLine.Add(bottomsum / topsum * 100#)
            ' Dividing both sums by KSlowing cancels, so each DLine entry holds the same ratio as
            ' the matching mainLine entry.
            DLine.Add((bottomsum / KSlowing) / (topsum / KSlowing) * 100.0#)

            Start_Position += 1
            curIndex += 1
        End While

        bottomsum = 0

        ' Prefills DPeriod - 1 entries so the rolling sum holds exactly DPeriod values each time
        ' an average is added; with DPeriod 3 and 10 DLine entries, 8 signal values result, the
        ' first averaging indexes 0 to 2.
        For i As Integer = 0 To DPeriod - 2
            bottomsum += DLine.Item(i)
        Next

        curIndex = DPeriod - 1
        While curIndex < DLine.Count
            bottomsum += DLine.Item(curIndex)
            signalLine.Add(bottomsum / DPeriod)
            bottomsum -= DLine.Item(curIndex - DPeriod + 1)
            curIndex += 1
        End While
    End Sub

    Private Sub UpdateStochasticOscillator(ByVal KPeriod As UInt32, ByVal DPeriod As UInt32, ByVal KSlowing As UInt32, newBar As Boolean)
        Dim lClose As Double
        Dim lHigh As Double
        Dim lLow As Double
        Dim lCurHigh As Double
        ' The window runs from lastBarIdx - KPeriod to lastBarIdx, KPeriod + 1 bars, the same span
        ' as each window in StochasticOscillator.
        Dim Start_Position As Integer = lastBarIdx - KPeriod
        'Stochastic  OSC 
        'Zur Berechnung werden nur die letzten n Perioden ( Schlusskürse) verwendet oder?
        'Start configured bars back in history
        Dim curIndex As Integer = Start_Position
        lLow = Double.MaxValue
        lHigh = 0

        If Not inputChartCtl Is Nothing Then
            For j As Integer = curIndex To lastBarIdx
                lClose = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", j + 1)
                lCurHigh = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", j + 1)

                lLow = IIf(lClose < lLow, lClose, lLow)
                lHigh = IIf(lCurHigh > lHigh, lCurHigh, lHigh)
            Next
            lClose = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", lastBarIdx + 1)
        ElseIf Not m_BarData Is Nothing Then
            For j As Integer = curIndex To lastBarIdx
                lClose = m_BarData.lstBarData(j).LowPrice
                lCurHigh = m_BarData.lstBarData(j).HighPrice

                lLow = IIf(lClose < lLow, lClose, lLow)
                lHigh = IIf(lCurHigh > lHigh, lCurHigh, lHigh)
            Next
            lClose = m_BarData.lstBarData(lastBarIdx).ClosePrice
        End If

        ' A new bar appends a window; otherwise the last window is overwritten with the recomputed
        ' values.
        If newBar = True Then
            lstLowest.Add(lLow)
            lstHighest.Add(lHigh)
            lstCloses.Add(lClose)
        Else
            lstLowest(lstLowest.Count - 1) = lLow
            lstHighest(lstHighest.Count - 1) = lHigh
            lstCloses(lstCloses.Count - 1) = lClose
        End If

        ' Sums the last KSlowing entries, including the newest one, e.g. with 20 entries and KSlowing
        ' 3 it uses indexes 17 to 19.
        Start_Position = lstCloses.Count - KSlowing
        If Start_Position < 0 Then Start_Position = 0

        Dim bottomsum As Double
        Dim topsum As Double
        For xp As Integer = Start_Position To Start_Position + KSlowing - 1
            If xp > lstCloses.Count - 1 Then Exit For

            bottomsum += lstCloses.Item(xp) - lstLowest.Item(xp)
            topsum += lstHighest.Item(xp) - lstLowest.Item(xp)
        Next

        If newBar = True Then
            ' Here %K is the slowed sum, as in
            ' StochasticOscillator.
            mainLine.Add(bottomsum / topsum * 100#)
            DLine.Add((bottomsum / KSlowing) / (topsum / KSlowing) * 100.0#)
        Else
            mainLine(mainLine.Count - 1) = bottomsum / topsum * 100#
            DLine(DLine.Count - 1) = (bottomsum / KSlowing) / (topsum / KSlowing) * 100.0#
        End If

        bottomsum = 0
        ' Averages the last DPeriod DLine entries, which now include the one just added or
        ' replaced.
        Start_Position = DLine.Count - DPeriod
        For i As Integer = Start_Position To DLine.Count - 1
            bottomsum += DLine.Item(i)
        Next

        If newBar = True Then
            signalLine.Add(bottomsum / DPeriod)
        Else
            signalLine(signalLine.Count - 1) = bottomsum / DPeriod
        End If
    End Sub

    Public Sub Calculate()
        Dim curIdx As Integer = 0
        Dim lstInt() As Double
        ' lstInt holds the newest MaxBars closes, oldest first; the chart indexes run from
        ' RecordCount - MaxBars + 1 to RecordCount because GetValue is one-based.
        ReDim lstInt(MaxBars - 1)

        If Not inputChartCtl Is Nothing Then
            For i As Integer = inputChartCtl.StockChartX1.RecordCount - MaxBars + 1 To inputChartCtl.StockChartX1.RecordCount
                lstInt(curIdx) = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", i)
                curIdx += 1
            Next
        ElseIf Not m_BarData Is Nothing Then
            For i As Integer = m_BarData.lstBarData.Count - MaxBars To m_BarData.lstBarData.Count - 1
                lstInt(curIdx) = m_BarData.lstBarData(i).ClosePrice
                curIdx += 1
            Next
        End If

        'Calculate MACD
        bufEMA1 = clsMA.EMA(lstInt, 12)
        ' Both averages are seeded with the first close and return one entry per close, so bufEMA1
        ' and bufEMA2 line up with lstInt.
        bufEMA2 = clsMA.EMA(lstInt, 26)
        ReDim bufMACD(MaxBars - 1), bufMACD_Weighted(MaxBars - 1)
        curIdx = 1

        'New formula
        For i As Integer = bufMACD.Length - 1 To 0 Step -1
            If curIdx > bufEMA1.Length Or curIdx > bufEMA2.Length Then Exit For

            bufMACD(i) = bufEMA1(bufEMA1.Length - curIdx) - bufEMA2(bufEMA2.Length - curIdx)
            curIdx += 1
        Next

        ' The first smoothed value treats the previous one as zero: a MACD of 1 at indexes 0 and 1
        ' gives 0.2, then 0.2 + 0.8 × 0.2 = 0.36.
        bufMACD_Weighted(0) = overSoldMult * bufMACD(0)
        For i As Integer = 1 To bufMACD.Length - 1
            bufMACD_Weighted(i) = (overSoldMult * bufMACD(i)) + (overBoughtMult * bufMACD_Weighted(i - 1))
        Next

        'Calculate custom oscillator
        StochasticOscillator(14, 3, 5)

        ReDim lstData(MaxBars - 1)

        'Fill the list of oscillator values
        Dim curSigIdx As Integer = signalLine.Count - 1
        Dim curMainIdx As Integer = mainLine.Count - 1

        curIdx = 1

        Dim cursigVal As Double
        Dim curMainVal As Double
        Dim curMACD As Double
        Dim prevMACD As Double

        ' Walks back from the newest bar; lstData(0) is never set here. Oscillator values are
        ' taken from the newest entry back, and the histogram (MACD minus smoothed MACD) is
        ' compared with the bar before.
        For i As Integer = MaxBars - 1 To 1 Step -1
            ' Stops once fewer than three oscillator entries remain or the previous MACD index
            ' would fall off the array, which leaves the older slots at 0.
            If curSigIdx < 2 Or curMainIdx < 2 Or curIdx >= bufMACD.Length OrElse curIdx >= bufMACD_Weighted.Length Then Exit Sub

            cursigVal = signalLine(curSigIdx)
            curMainVal = mainLine(curMainIdx)

            curMACD = bufMACD(bufMACD.Length - curIdx) - bufMACD_Weighted(bufMACD_Weighted.Length - curIdx)
            prevMACD = bufMACD(bufMACD.Length - curIdx - 1) - bufMACD_Weighted(bufMACD_Weighted.Length - curIdx - 1)

            ' AndAlso binds tighter than OrElse, so a buy needs %K either above its average and
            ' above 20, or at 80 or more, plus a rising histogram. For example, %K at 85 with a
            ' rising histogram is a buy whatever its average is.
            If (cursigVal < curMainVal AndAlso curMainVal > 20 OrElse curMainVal >= 80) AndAlso curMACD > prevMACD Then
                'Buy signal
                lstData(i) = 1
            ElseIf (cursigVal >= curMainVal AndAlso curMainVal < 80 OrElse curMainVal <= 20) AndAlso curMACD < prevMACD Then
                'Sell signal
                lstData(i) = -1
            Else
                ' A flat histogram, or a %K position that fits neither rule, ends up here.
                lstData(i) = 2
            End If

            curSigIdx -= 1
            curMainIdx -= 1
            curIdx += 1
        Next
    End Sub

    Public Sub Update()
        Dim newBar As Boolean

        ' Only a larger bar count counts as a new bar; otherwise Update returns, and the newest
        ' bar's values stay as they were computed even if its prices have since changed.
        If Not inputChartCtl Is Nothing Then
            If inputChartCtl.StockChartX1.RecordCount - 1 > lastBarIdx Then
                newBar = True
                lastBarIdx = inputChartCtl.StockChartX1.RecordCount - 1
            End If
        ElseIf Not m_BarData Is Nothing Then
            If m_BarData.lstBarData.Count - 1 > lastBarIdx Then
                newBar = True
                lastBarIdx = m_BarData.lstBarData.Count - 1
            End If
        End If

        If Not newBar Then Exit Sub

        'Calculate the latest EMA1 value
        Dim curIdx As Integer = 0
        Dim lstLatest() As Double

        ReDim lstLatest(25)

        ' Copies 26 closes ending at the newest bar into lstLatest, oldest first;
        ' chart indexes are one higher than bar list indexes.
        For i As Integer = lastBarIdx - 26 + 2 To lastBarIdx + 1
            If Not inputChartCtl Is Nothing Then
                lstLatest(curIdx) = inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", i)
            ElseIf Not m_BarData Is Nothing Then
                lstLatest(curIdx) = m_BarData.lstBarData(i - 1).ClosePrice
            End If
            curIdx += 1
        Next

        Dim bufLatestEMA1() As Double
        Dim bufLatestEMA2() As Double
        Dim ema1_latest As Double
        Dim ema2_latest As Double

        ' Both averages are recomputed from these 26 closes alone, each seeded with the oldest of
        ' them, rather than continued from the previous bufEMA1 and bufEMA2 entries.
        bufLatestEMA1 = clsMA.EMA(lstLatest, 12)
        ema1_latest = bufLatestEMA1(bufLatestEMA1.Length - 1)

        'New formula
        bufLatestEMA2 = clsMA.EMA(lstLatest, 26)
        ema2_latest = bufLatestEMA2(bufLatestEMA2.Length - 1)

        If newBar = True Then
            ' ReDim Preserve with the current Length as the new upper bound grows each array by
            ' one and keeps its contents; newBar is True whenever this line is reached.
            ReDim Preserve bufEMA1(bufEMA1.Length), bufEMA2(bufEMA2.Length), bufMACD(bufMACD.Length), bufMACD_Weighted(bufMACD_Weighted.Length), lstData(lstData.Length)
        End If

        bufEMA1(bufEMA1.Length - 1) = ema1_latest
        bufEMA2(bufEMA2.Length - 1) = ema2_latest
        bufMACD(bufMACD.Length - 1) = bufEMA1(bufEMA1.Length - 1) - bufEMA2(bufEMA2.Length - 1)
        ' Continues the smoothing from the previous weighted entry, the same way Calculate does.
        bufMACD_Weighted(bufMACD_Weighted.Length - 1) = (overSoldMult * bufMACD(bufMACD.Length - 1)) + (overBoughtMult * bufMACD_Weighted(bufMACD_Weighted.Length - 2))

        'Update custom oscillator
        UpdateStochasticOscillator(14, 3, 5, newBar)

        'Fill the list of oscillator values
        Dim cursigVal As Double
        Dim curMainVal As Double
        Dim curMACD As Double
        Dim prevMACD As Double

        cursigVal = signalLine(signalLine.Count - 1)
        curMainVal = mainLine(mainLine.Count - 1)

        ' Applies the same buy and sell rules as Calculate, but only to the newest bar, comparing
        ' its histogram with the one for the bar before.
        curMACD = bufMACD(bufMACD.Length - 1) - bufMACD_Weighted(bufMACD_Weighted.Length - 1)
        prevMACD = bufMACD(bufMACD.Length - 2) - bufMACD_Weighted(bufMACD_Weighted.Length - 2)

        If (cursigVal < curMainVal AndAlso curMainVal > 20 OrElse curMainVal >= 80) AndAlso curMACD > prevMACD Then
            'Buy signal
            lstData(lstData.Length - 1) = 1
        ElseIf (cursigVal >= curMainVal AndAlso curMainVal < 80 OrElse curMainVal <= 20) AndAlso curMACD < prevMACD Then
            'Sell signal
            lstData(lstData.Length - 1) = -1
        Else
            lstData(lstData.Length - 1) = 2
        End If
    End Sub
End Class
