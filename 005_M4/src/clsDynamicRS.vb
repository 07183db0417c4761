''' <summary>
''' Dynamic range indicator. For each bar, the average (HH + LL + close) / 3 over the last 5 bars is
''' compared with its SMA. Where the average crosses the SMA, the upper or lower band is reset to
''' the highest high or lowest low over period bars. Bars come either from the chart control, whose
''' GetValue is 1-based (hence idx + 1), or from the 0-based ChartData list.
''' </summary>
Public Class clsDynamicRS

#Region " Fields "

    Private Const MAGIC_NUMBER As Integer = 5
    ''' <summary>
    ''' ReadOnly still lets the constructor assign it, which is how it gets capped to period.
    ''' </summary>
    Private ReadOnly SMAPeriod As UShort = 25

    Private inputChartCtl As ctlChart
    Private m_BarData As DDFDataManager.ChartData
    Private lastBarIdx As Integer
    Private period As Integer

    ' Data Series Declaration
    Public lstDataUp As New List(Of Double) ' Upper line of DRS
    Public lstDataMid As New List(Of Double) ' Middle line of DRS
    Public lstDataDown As New List(Of Double) ' Lower line of DRS

    ' Additional Series
    Public lstFilter As New List(Of Byte) ' Filter line of DRS

    ' Flags to tell whether data have been calculated or not
    Public bCalculated As Boolean = True

    ' DRS internal buffers
    Private highBuf As New List(Of Double)
    Private lowBuf As New List(Of Double)
    Public avgBuf As New List(Of Double)
    Public SMABuf As New List(Of Double)

#End Region

#Region " Constructor "

    ''' <summary>
    ''' The chart takes precedence for the bar count; with no chart, existingBars must not be
    ''' Nothing. period is capped at lastBarIdx and then raised to MAGIC_NUMBER. With 50 bars a
    ''' request of 100 becomes 49; with fewer than 6 bars it ends up above lastBarIdx and Calculate
    ''' reports not calculated.
    ''' </summary>
    Public Sub New(ByVal chrt As ctlChart, ByVal existingBars As DDFDataManager.ChartData, ByVal per As Integer)
        inputChartCtl = chrt
        period = per
        m_BarData = existingBars
        If inputChartCtl Is Nothing Then
            lastBarIdx = m_BarData.lstBarData.Count - 1
        Else
            lastBarIdx = chrt.StockChartX1.RecordCount - 1
        End If

        If period > lastBarIdx Then
            period = lastBarIdx
        End If

        If period < MAGIC_NUMBER Then
            period = MAGIC_NUMBER
        End If

        If SMAPeriod > period Then
            SMAPeriod = period
        End If


    End Sub

#End Region

#Region " Other methods "

    '''<summary>
    ''' Returns the highest (max) value
    '''</summary>
    '''<param name="startIdx">The startindex value</param>
    '''<param name="count">Number of elements to be searched</param>
    Private Function HighestHigh(ByVal startIdx As UInteger, ByVal count As UInteger) As Double
        ' Scans bars startIdx down to startIdx - count + 1, e.g. 30 to 26 for count 5, and stops
        ' after bar 0. Starting from 0 assumes prices above 0.
        HighestHigh = 0

        If inputChartCtl IsNot Nothing Then ' Serial version
            For idx As Integer = startIdx To startIdx - count + 1 Step -1
                HighestHigh = Math.Max(HighestHigh, inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", idx + 1))
                If idx < 1 Then
                    Exit For
                End If
            Next
        ElseIf m_BarData IsNot Nothing Then ' Parallel version
            For idx As Integer = startIdx To startIdx - count + 1 Step -1
                HighestHigh = Math.Max(HighestHigh, m_BarData.lstBarData(idx).HighPrice)
                If idx < 1 Then
                    Exit For
                End If
            Next
        End If
    End Function

    '''<summary>
    ''' Returns the lowest (min) value
    '''</summary>
    '''<param name="startIdx">The startindex value</param>
    '''<param name="count">Number of elements to be searched</param>
    Private Function LowestLow(ByVal startIdx As UInteger, ByVal count As UInteger) As Double
        ' Returned unchanged as Double.MaxValue when neither data source is set.
        LowestLow = Double.MaxValue
        If inputChartCtl IsNot Nothing Then ' Serial version
            For idx As Integer = startIdx To startIdx - count + 1 Step -1
                LowestLow = Math.Min(LowestLow, inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", idx + 1))
                If idx < 1 Then
                    Exit For
                End If
            Next
        ElseIf m_BarData IsNot Nothing Then ' Parallel version
            For idx As Integer = startIdx To startIdx - count + 1 Step -1
                LowestLow = Math.Min(LowestLow, m_BarData.lstBarData(idx).LowPrice)
                If idx < 1 Then
                    Exit For
                End If
            Next
        End If
    End Function

#End Region


#Region " Calculate - update "

    ''' <summary>
    ''' Calculates all bars for the first time
    ''' </summary>
    Public Sub Calculate()
        Dim hh As Double
        Dim ll As Double
        ' The first band value is taken at bar period + 5 + SMAPeriod, so at least
        ' period + 6 + SMAPeriod bars are needed.
        If lastBarIdx < (period + MAGIC_NUMBER + SMAPeriod) Then ' Not enough data to calculate
            bCalculated = False
        Else
            ' Limits history to the last 500 averages. E.g. lastBarIdx 1000 and period 20:
            ' startIdx = 1000 - 524 = 476, so averages cover bars 501 to 1000, 500 entries.
            Dim startIdx As Integer = IIf(lastBarIdx > (499 + period + MAGIC_NUMBER), lastBarIdx - (499 + period + MAGIC_NUMBER), 0)
            For idx As Integer = startIdx + MAGIC_NUMBER + period To lastBarIdx
                ' Calculating HH, LL and average ((HH + LL + close) / 3)
                highBuf.Add(HighestHigh(idx, MAGIC_NUMBER))
                lowBuf.Add(LowestLow(idx, MAGIC_NUMBER))
                If inputChartCtl IsNot Nothing Then ' Serial version
                    avgBuf.Add((highBuf(highBuf.Count - 1) + lowBuf(lowBuf.Count - 1) + inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", idx + 1)) / 3.0)
                ElseIf m_BarData IsNot Nothing Then ' Parallel version
                    avgBuf.Add((highBuf(highBuf.Count - 1) + lowBuf(lowBuf.Count - 1) + m_BarData.lstBarData(idx).ClosePrice) / 3.0)
                End If

            Next ' Calculate average

            ' The cross test below compares avgBuf(k + SMAPeriod - 1) with SMABuf(k), so SMABuf(k)
            ' must be the average ending at that bar.
            SMABuf.AddRange(clsMA.SMA(avgBuf, SMAPeriod))

            ' Formula
            ''   if(averageBuf[i] >= sma_value &&
            ''      averageBuf[i+1] <= sma_value2)
            ''         hh_value=highestHigh(tar_bar, period);
            ''   if(averageBuf[i] <= sma_value &&
            ''      averageBuf[i+1] >= sma_value2)
            ''         ll_value=lowestLow(tar_bar, period);
            '''' Seriously, SMABuf[i] is 20 places behind M4EC_period + M4EC_first_bar

            Dim idx2 As Integer = 0
            Try
                ' Declared outside the loop so each band keeps its last value until the next
                ' cross. Both stay 0 until a first cross of their kind, and the middle line stays
                ' 0 until both exist.
                Dim hh_value, ll_value As Double
                For idx As Integer = startIdx + MAGIC_NUMBER + period + SMAPeriod To lastBarIdx
                    ' We have to do something when we hit the end of the average array before we hit SMA
                    If avgBuf.Count < idx2 + 2 OrElse _
                        SMABuf.Count < idx2 + 2 Then
                        Exit For ' Shouldn't need this but I better play it safe
                    End If

                    ' Find the max(high) and min(low)
                    If avgBuf(idx2 + SMAPeriod - 1) >= SMABuf(idx2) AndAlso _
                        avgBuf(idx2 + SMAPeriod) <= SMABuf(idx2 + 1) Then
                        hh_value = HighestHigh(idx, period)
                    End If
                    If avgBuf(idx2 + SMAPeriod - 1) <= SMABuf(idx2) AndAlso _
                        avgBuf(idx2 + SMAPeriod) >= SMABuf(idx2 + 1) Then
                        ll_value = LowestLow(idx, period)
                    End If

                    If (hh_value > 0.0 AndAlso ll_value > 0.0) Then
                        ' Shift data
                        lstDataMid.Add((hh_value + ll_value) / 2.0)
                    Else
                        ' No data yet
                        lstDataMid.Add(0)
                    End If
                    lstDataUp.Add(hh_value)
                    lstDataDown.Add(ll_value)

                    idx2 += 1
                Next  ' Bollinger Band - Bands
                idx2 = 0

                ' Calculate filter
                If inputChartCtl IsNot Nothing Then 'Serial version
                    ' Filter is 1 when the close is above the upper band, 2 below the lower band,
                    ' 0 otherwise. It starts at the same bar as the band loop, so lstFilter(idx2)
                    ' matches lstDataUp(idx2).
                    For idx As Integer = (startIdx + MAGIC_NUMBER + period + SMAPeriod) To lastBarIdx
                        'Aa We have to do something when we hit the end of the average array before we hit SMA
                        If lstDataUp.Count < idx2 + 1 OrElse _
                            lstDataDown.Count < idx2 + 1 Then
                            Exit For ' Shouldn't need this but I better play it safe
                        End If
                        If inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", idx + 1) > lstDataUp(idx2) Then
                            lstFilter.Add(1)
                        ElseIf inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", idx + 1) < lstDataDown(idx2) Then
                            lstFilter.Add(2)
                        Else
                            lstFilter.Add(0)
                        End If

                        idx2 += 1
                    Next
                ElseIf m_BarData IsNot Nothing Then 'Parallel version
                    For idx As Integer = (startIdx + MAGIC_NUMBER + period + SMAPeriod) To lastBarIdx

                        'We have to do something when we hit the end of the average array before we hit SMA
                        If lstDataUp.Count < idx2 + 1 OrElse _
                            lstDataDown.Count < idx2 + 1 Then
                            Exit For ' Shouldn't need this but I better play it safe
                        End If
                        If m_BarData.lstBarData(idx).ClosePrice > lstDataUp(idx2) Then
                            lstFilter.Add(1)
                        ElseIf m_BarData.lstBarData(idx).ClosePrice < lstDataDown(idx2) Then
                            lstFilter.Add(2)
                        Else
                            lstFilter.Add(0)
                        End If

                        idx2 += 1
                    Next
                End If
            Catch ex As Exception
                bCalculated = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Updates the last value on chart
    ''' </summary>
    Public Sub Update()
        ' Overwrites the last entry of every buffer instead of appending, so it refreshes the bar
        ' still forming. It relies on Calculate having run and on the buffers ending at the
        ' current last bar.
        Dim hh_value, ll_value As Double

        ' Execute this only if the calculation has already been complete.
        If Not bCalculated Then
            Exit Sub
        End If

        If inputChartCtl Is Nothing Then
            lastBarIdx = m_BarData.lstBarData.Count - 1
        Else
            lastBarIdx = inputChartCtl.StockChartX1.RecordCount - 1
        End If

        ' Calculate HH, LL and average
        highBuf(highBuf.Count - 1) = HighestHigh(lastBarIdx, MAGIC_NUMBER)
        lowBuf(lowBuf.Count - 1) = LowestLow(lastBarIdx, MAGIC_NUMBER)

        If inputChartCtl IsNot Nothing Then
            avgBuf(avgBuf.Count - 1) = (highBuf(highBuf.Count - 1) + lowBuf(lowBuf.Count - 1) + inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", inputChartCtl.StockChartX1.RecordCount)) / 3.0
        ElseIf m_BarData IsNot Nothing Then
            avgBuf(avgBuf.Count - 1) = (highBuf(highBuf.Count - 1) + lowBuf(lowBuf.Count - 1) + m_BarData.lstBarData(m_BarData.lstBarData.Count - 1).ClosePrice) / 3.0
        End If

        ' The SMA is rebuilt over the whole average buffer on every update.
        SMABuf.Clear()
        SMABuf.AddRange(clsMA.SMA(avgBuf, SMAPeriod))

        ' DRS: Bollinger band
        hh_value = HighestHigh(lastBarIdx, period)
        ll_value = LowestLow(lastBarIdx, period)

        ' Without a fresh cross on the last two points, the bands keep their previous values.
        If avgBuf(avgBuf.Count - 2) >= SMABuf(SMABuf.Count - 2) AndAlso _
            avgBuf(avgBuf.Count - 1) <= SMABuf(SMABuf.Count - 1) Then
            hh_value = hh_value
        Else
            hh_value = lstDataUp(lstDataUp.Count - 1)
        End If
        If avgBuf(avgBuf.Count - 2) <= SMABuf(SMABuf.Count - 2) And _
            avgBuf(avgBuf.Count - 1) >= SMABuf(SMABuf.Count - 1) Then
            ll_value = ll_value
        Else
            ll_value = lstDataDown(lstDataDown.Count - 1)
        End If

        ' Data update
        lstDataMid(lstDataMid.Count - 1) = If(hh_value > 0.0 AndAlso ll_value > 0.0, (hh_value + ll_value) / 2.0, 0.0)
        lstDataUp(lstDataUp.Count - 1) = hh_value
        lstDataDown(lstDataDown.Count - 1) = ll_value

        ' Filter calculation
        If inputChartCtl IsNot Nothing Then ' Serial version
            If inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", inputChartCtl.StockChartX1.RecordCount) > lstDataUp(lstDataUp.Count - 1) Then
                lstFilter(lstFilter.Count - 1) = 1
            ElseIf inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", inputChartCtl.StockChartX1.RecordCount) < lstDataDown(lstDataDown.Count - 1) Then
                lstFilter(lstFilter.Count - 1) = 2
            Else
                lstFilter(lstFilter.Count - 1) = 0
            End If
        ElseIf m_BarData IsNot Nothing Then ' Parallel version
            If m_BarData.lstBarData(m_BarData.lstBarData.Count - 1).ClosePrice > lstDataUp(lstDataUp.Count - 1) Then
                lstFilter(lstFilter.Count - 1) = 1
            ElseIf m_BarData.lstBarData(m_BarData.lstBarData.Count - 1).ClosePrice < lstDataDown(lstDataDown.Count - 1) Then
                lstFilter(lstFilter.Count - 1) = 2
            Else
                lstFilter(lstFilter.Count - 1) = 0
            End If
        End If
    End Sub

#End Region

End Class
