' Computes typical-price dots for the last MaxBars bars. Bars come from a chart control, whose
' records are read 1-based here, or from a bar list, read 0-based, when no chart is given. The
' constructor fixes the window size. Calculate fills the typical prices, their 3-bar SMA and two
' marker series across the whole window. Update then refreshes only the newest bar, adding one
' element when the bar count has grown; it reads typPrices, so Calculate must run first.
Imports Welvarix.Analysis
Imports Welvarix.Analysis.Dataframe
Imports Welvarix.Analysis.forecast
Imports System.Math

Public Class clsTPDots
    ''' <summary>
    ''' Length of the moving average of typical prices, and also the number of bars held back when
    ''' the window is sized.
    ''' </summary>
    Private Const SMA_PERIOD As Integer = 3
    Public typPrices() As Double
    Public typPriceMA() As Double
    Public markers1() As Double
    Public markers2() As Double
    Public bShowLines As Boolean
    Public bShowMarkers As Boolean
    Private inputChartCtl As ctlChart
    Private m_BarData As DDFDataManager.ChartData
    ''' <summary>
    ''' Index of the newest bar, 0-based in both sources; it is kept between calls so Update can
    ''' tell whether a bar was added.
    ''' </summary>
    Private lastBarIdx As Integer
    Private ReadOnly MaxBars As Integer

    Public Sub New(ByVal chrt As ctlChart, ByVal existingBars As DDFDataManager.ChartData, _
                   ByVal maxNumOfBars As UInteger, ByVal showLines As Boolean, ByVal showMarkers As Boolean)
        bShowLines = showLines
        bShowMarkers = showMarkers
        m_BarData = existingBars
        inputChartCtl = chrt
        If inputChartCtl Is Nothing Then
            lastBarIdx = m_BarData.lstBarData.Count - 1
        Else
            lastBarIdx = chrt.StockChartX1.RecordCount - 1
        End If

        ' The window is capped at lastBarIdx minus SMA_PERIOD. Example: 100 bars give lastBarIdx
        ' 99, so a request of 200 becomes 96 while a request of 50 stays 50.
        MaxBars = IIf(maxNumOfBars > lastBarIdx - SMA_PERIOD, lastBarIdx - SMA_PERIOD, maxNumOfBars)

        ReDim typPriceMA(0 To MaxBars - 1)
        ReDim markers1(0 To MaxBars - 1)
        ReDim markers2(0 To MaxBars - 1)
    End Sub

    Public Sub Calculate()
        Dim high, low As Double
        Dim prevClose, todayClose As Double

        ReDim typPrices(0 To MaxBars - 1)
        Dim startIdx As Integer = 0

        ' Covers exactly MaxBars bars ending at the newest. Example: lastBarIdx 99 and MaxBars 96
        ' run x from 5 to 100, which is chart records 5..100 or list entries 4..99.
        For x As Integer = lastBarIdx - MaxBars + 2 To lastBarIdx + 1
            If Not inputChartCtl Is Nothing Then
                typPrices(startIdx) = (inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", x) + _
                                       inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", x) + _
                                       inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", x)) / 3
            ElseIf Not m_BarData Is Nothing Then
                typPrices(startIdx) = (m_BarData.lstBarData(x - 1).HighPrice + m_BarData.lstBarData(x - 1).LowPrice + m_BarData.lstBarData(x - 1).ClosePrice) / 3
            End If
            startIdx += 1
        Next
        typPriceMA = clsMA.SMA(typPrices, SMA_PERIOD)

        For y As Integer = 0 To MaxBars - 1
            If Not inputChartCtl Is Nothing Then
                ' Reads the same bar as typPrices(y), since the chart index is one above the list
                ' index. todayClose minus prevClose equals the bar's high minus low, so the high
                ' and low below sit one bar range above and below the typical price.
                todayClose = 2 * typPrices(y) - inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", lastBarIdx + 2 - MaxBars + y)
                prevClose = 2 * typPrices(y) - inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", lastBarIdx + 2 - MaxBars + y)
            ElseIf Not m_BarData Is Nothing Then
                todayClose = 2 * typPrices(y) - m_BarData.lstBarData(lastBarIdx + 1 - MaxBars + y).LowPrice
                prevClose = 2 * typPrices(y) - m_BarData.lstBarData(lastBarIdx + 1 - MaxBars + y).HighPrice
            End If

            high = typPrices(y) + (todayClose - prevClose)
            low = typPrices(y) - (todayClose - prevClose)

            ' The first bar has no earlier typical price to compare with, so its markers stay 0.
            If y < 1 Then Continue For
            ' A rising or flat typical price takes the upper band and 2*typical - high; a falling
            ' one takes 2*typical - low and the lower band.
            If typPrices(y) >= typPrices(y - 1) Then
                markers1(y) = high
                markers2(y) = prevClose
            Else
                markers1(y) = todayClose
                markers2(y) = low
            End If
        Next
    End Sub


    Public Sub Update()
        Dim bNewData As Boolean
        Dim high, low, MA, rawRes As Double
        Dim prevClose, todayClose As Double

        If Not inputChartCtl Is Nothing Then
            ' A larger count than last time means a new bar; otherwise the newest bar is revised
            ' in place.
            bNewData = (inputChartCtl.StockChartX1.RecordCount - 1) > lastBarIdx
            lastBarIdx = inputChartCtl.StockChartX1.RecordCount - 1
        ElseIf Not m_BarData Is Nothing Then
            bNewData = (m_BarData.lstBarData.Count - 1) > lastBarIdx
            lastBarIdx = m_BarData.lstBarData.Count - 1
        End If

        If Not inputChartCtl Is Nothing Then
            rawRes = (inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", lastBarIdx + 1) + _
                      inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", lastBarIdx + 1) + _
                      inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".close", lastBarIdx + 1)) / 3
        ElseIf Not m_BarData Is Nothing Then
            rawRes = (m_BarData.lstBarData(lastBarIdx).HighPrice + m_BarData.lstBarData(lastBarIdx).LowPrice + m_BarData.lstBarData(lastBarIdx).ClosePrice) / 3
        End If
        ' ReDim Preserve to 0 To Length adds one slot and keeps the earlier values; without a new
        ' bar, the last slot is overwritten.
        If bNewData Then
            ReDim Preserve typPrices(0 To typPrices.Length)
            ReDim Preserve typPriceMA(0 To typPriceMA.Length)
        End If
        typPrices(typPrices.Length - 1) = rawRes

        ' Averages the three newest typical prices, matching SMA_PERIOD, so at least three entries
        ' are needed.
        For x As Integer = typPrices.Length - 1 To typPrices.Length - SMA_PERIOD Step -1
            MA += (typPrices(x))
        Next
        MA /= SMA_PERIOD
        typPriceMA(typPriceMA.Length - 1) = MA

        If Not inputChartCtl Is Nothing Then
            todayClose = 2 * rawRes - inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".low", lastBarIdx + 1)
            prevClose = 2 * rawRes - inputChartCtl.StockChartX1.GetValue(inputChartCtl.StockChartX1.Symbol & ".high", lastBarIdx + 1)
        ElseIf Not m_BarData Is Nothing Then
            todayClose = 2 * rawRes - m_BarData.lstBarData(lastBarIdx).LowPrice
            prevClose = 2 * rawRes - m_BarData.lstBarData(lastBarIdx).HighPrice
        End If
        high = rawRes + (todayClose - prevClose)
        low = rawRes - (todayClose - prevClose)

        If bNewData Then
            ReDim Preserve markers1(0 To markers1.Length)
            ReDim Preserve markers2(0 To markers2.Length)
        End If

        ' Applies the same marker rule as Calculate to the newest bar against the one before it.
        If typPrices(typPrices.Length - 1) >= typPrices(typPrices.Length - 2) Then
            markers1(markers1.Length - 1) = high
            markers2(markers2.Length - 1) = prevClose
        Else
            markers1(markers1.Length - 1) = todayClose
            markers2(markers2.Length - 1) = low
        End If
    End Sub
End Class
