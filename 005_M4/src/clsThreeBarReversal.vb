Imports M4
Imports AxSTOCKCHARTXLib
Imports STOCKCHARTXLib
Imports System.Data
Imports System.Math

	''' <summary>
	''' Calculates the stop loss of not-profitable trades
	''' </summary>
	''' <remarks>
	''' Stop losses are visual and peers in the data population execution process
	''' </remarks>
	Public Class clsThreeBarReversal

#Region "public interface"
		''' <summary>
		''' default constructor
		''' </summary>
		''' <param name="oData">the streaming data object</param>
		''' <param name="chrt">reference to the chart object</param>
		Public Sub New(ByVal oData As DDFDataManager, ByVal chrt As AxStockChartX, ByVal existingBars As DDFDataManager.ChartData, _
						ByVal linesRev As UInteger, ByVal maxPrs As UInteger, ByVal rsk As Single, _
						ByVal mxLots As Single, ByVal fxLots As Single, ByVal insdBars As Boolean, _
						ByVal dispRisk As Boolean)
			m_ctlData = oData
			m_BarData = existingBars
			m_StockChartX = chrt
			' A zero count is raised to 1, so the look-back window always holds at least one bar.
			linesReversal = IIf(linesRev < 1, 1, linesRev)
			maxPairs = maxPrs
			' Risk below 0.1 is raised to 0.1.
			risk = IIf(rsk < 0.1, 0.1, rsk)
			maxLots = mxLots
			fixedLots = fxLots
			ignoreInsideBars = insdBars
			displayRisk = dispRisk
			' The chart takes precedence when both a chart and stored bars are passed. With
			' neither, barCount stays 0 and both buffers are created empty.
			If Not m_StockChartX Is Nothing Then
				symbol = m_StockChartX.Symbol
				barCount = m_StockChartX.RecordCount
				curDataSource = DataSource.StockChart
			ElseIf Not m_BarData Is Nothing Then
				symbol = m_BarData.Symbol
				barCount = m_BarData.lstBarData.Count
				curDataSource = DataSource.DataArray
			End If
			magicNumber = GenerateMagicNumber()

			' Both buffers are indexed by bar position, 0 to barCount - 1.
			ReDim longStopBuf(barCount - 1)
			ReDim shortStopBuf(barCount - 1)
		End Sub

		''' <summary>
		''' performs the necessary calculations for all bars
		''' </summary>
		Public Sub Calculate()
			Dim normHighestHigh As Integer
			Dim normLowestLow As Integer

			' One spread, read from the latest ask and bid, is added to every historical short
			' stop. It is not a per-bar spread.
			spread = GetSpread()

			' The loop starts at linesReversal so that the window of linesReversal bars before bar
			' i starts at index 0 or later.
			For i As Integer = linesReversal To barCount - 1
				normHighestHigh = 0 : normLowestLow = 0
				If ignoreInsideBars Then
					If curDataSource = DataSource.StockChart Then
						' This walks back over pairs of consecutive bars. A bar that makes a
						' higher high or a lower low counts in normLowestLow. A bar that does
						' neither but has a lower high or a higher low is an inside bar and counts
						' in normHighestHigh. Bars with equal highs and lows count in neither.
						For j As Integer = 1 To linesReversal * 2
							If i - j - 1 < 0 Then Exit For
							' Chart records are 1-based, so record i - j + 1 is bar i - j. This
							' matches the stored-bar branch, which compares i - j with i - j - 1.
							If (m_StockChartX.GetValue(symbol & ".high", i - j + 1) > m_StockChartX.GetValue(symbol & ".high", i - j)) _
								Or (m_StockChartX.GetValue(symbol & ".low", i - j + 1) < m_StockChartX.GetValue(symbol & ".low", i - j)) _
							Then normLowestLow += 1 _
							Else If (m_StockChartX.GetValue(symbol & ".high", i - j + 1) < m_StockChartX.GetValue(symbol & ".high", i - j)) _
								Or (m_StockChartX.GetValue(symbol & ".low", i - j + 1) > m_StockChartX.GetValue(symbol & ".low", i - j)) _
							Then normHighestHigh += 1
							' The scan stops once linesReversal non-inside bars are found, or
							' after linesReversal * 2 pairs.
							If normLowestLow = linesReversal Then Exit For
						Next j
					ElseIf curDataSource = DataSource.DataArray Then
						For j As Integer = 1 To linesReversal * 2
							If i - j - 1 < 0 Then Exit For
							If (m_BarData.lstBarData(i - j).HighPrice > m_BarData.lstBarData(i - j - 1).HighPrice) _
								Or (m_BarData.lstBarData(i - j).LowPrice < m_BarData.lstBarData(i - j - 1).LowPrice) _
							Then normLowestLow += 1 _
							Else If (m_BarData.lstBarData(i - j).HighPrice < m_BarData.lstBarData(i - j - 1).HighPrice) _
								Or (m_BarData.lstBarData(i - j).LowPrice > m_BarData.lstBarData(i - j - 1).LowPrice) _
							Then normHighestHigh += 1
							If normLowestLow = linesReversal Then Exit For
						Next j
					End If
				End If

				' The previous direction must be saved before the new one is set. Both tests below
				' read it, so at most one flip happens per bar. Before the first bar the direction
				' is False, which means short.
				prevBarWentHigher = curBarGoesHigher

				' Each inside bar widens the window by one. Example: linesReversal 3, one inside
				' bar, i = 10 gives start 6 and count 4, which is bars 6 to 9. The current bar
				' itself is never included.
				highest = GetHighestHigh(Max(0, i - linesReversal - normHighestHigh), Min(i, linesReversal + normHighestHigh))
				lowest = GetLowestLow(Max(0, i - linesReversal - normHighestHigh), Min(i, linesReversal + normHighestHigh))

				If curDataSource = DataSource.StockChart Then
                    ' Record i + 1 is bar i. Going long flips to short when the bar's low reaches
                    ' the window's lowest low. Going short flips to long when the bar's high
                    ' reaches the window's highest high.
                    If prevBarWentHigher AndAlso (m_StockChartX.GetValue(symbol & ".low", i + 1) <= lowest) Then curBarGoesHigher = False
                    If (Not prevBarWentHigher) AndAlso (m_StockChartX.GetValue(symbol & ".high", i + 1) >= highest) Then curBarGoesHigher = True
                ElseIf curDataSource = DataSource.DataArray Then
                    If prevBarWentHigher AndAlso (m_BarData.lstBarData(i).LowPrice <= lowest) Then curBarGoesHigher = False
                    If (Not prevBarWentHigher) AndAlso (m_BarData.lstBarData(i).HighPrice >= highest) Then curBarGoesHigher = True
                End If

                ' Only one buffer is written per bar. The other keeps the 0 it got from ReDim, so
                ' 0 means no stop on that side.
                If curBarGoesHigher Then
                    longStopBuf(i) = lowest
                Else
                    ' The short stop sits the current spread above the window's highest high.
                    shortStopBuf(i) = highest + spread
                End If
            Next i
		End Sub


		''' <summary>
		''' performs the calculations for the last bar
		''' </summary>
		Public Sub Update()
			Dim normHighestHigh As Integer
			Dim normLowestLow As Integer

			' Buffers grow with Preserve, so values already calculated are kept. The spread is
			' refreshed only when a new bar appears.
			Dim isNewBar As Boolean = NewBar()
			If isNewBar Then
				If curDataSource = DataSource.StockChart Then barCount = m_StockChartX.RecordCount _
				Else If curDataSource = DataSource.DataArray Then barCount = m_BarData.lstBarData.Count
				ReDim Preserve longStopBuf(barCount - 1)
				ReDim Preserve shortStopBuf(barCount - 1)
                spread = GetSpread()
            End If

            ' Only the last bar is recalculated. If several bars arrived since the last call, the
            ' bars in between keep 0 in both buffers.
            Dim i As Integer = CInt(barCount - 1)
			normHighestHigh = 0 : normLowestLow = 0
			If ignoreInsideBars Then
				If curDataSource = DataSource.StockChart Then
					For j As Integer = 1 To linesReversal * 2
						If i - j - 1 < 0 Then Exit For
						If (m_StockChartX.GetValue(symbol & ".high", i - j + 1) > m_StockChartX.GetValue(symbol & ".high", i - j)) _
							Or (m_StockChartX.GetValue(symbol & ".low", i - j + 1) < m_StockChartX.GetValue(symbol & ".low", i - j)) _
						Then normLowestLow += 1 _
						Else If (m_StockChartX.GetValue(symbol & ".high", i - j + 1) < m_StockChartX.GetValue(symbol & ".high", i - j)) _
							Or (m_StockChartX.GetValue(symbol & ".low", i - j + 1) > m_StockChartX.GetValue(symbol & ".low", i - j)) _
						Then normHighestHigh += 1
						If normLowestLow = linesReversal Then Exit For
					Next j
				ElseIf curDataSource = DataSource.DataArray Then
					For j As Integer = 1 To linesReversal * 2
						If i - j - 1 < 0 Then Exit For
						If (m_BarData.lstBarData(i - j).HighPrice > m_BarData.lstBarData(i - j - 1).HighPrice) _
							Or (m_BarData.lstBarData(i - j).LowPrice < m_BarData.lstBarData(i - j - 1).LowPrice) _
						Then normLowestLow += 1 _
						Else If (m_BarData.lstBarData(i - j).HighPrice < m_BarData.lstBarData(i - j - 1).HighPrice) _
							Or (m_BarData.lstBarData(i - j).LowPrice > m_BarData.lstBarData(i - j - 1).LowPrice) _
						Then normHighestHigh += 1
						If normLowestLow = linesReversal Then Exit For
					Next j
				End If
			End If

			If isNewBar Then prevBarWentHigher = curBarGoesHigher

			highest = GetHighestHigh(Max(0, i - linesReversal - normHighestHigh), Min(i, linesReversal + normHighestHigh))
			lowest = GetLowestLow(Max(0, i - linesReversal - normHighestHigh), Min(i, linesReversal + normHighestHigh))

            If curDataSource = DataSource.StockChart Then
                If prevBarWentHigher AndAlso (m_StockChartX.GetValue(symbol & ".low", i + 1) <= lowest) Then curBarGoesHigher = False
                If (Not prevBarWentHigher) AndAlso (m_StockChartX.GetValue(symbol & ".high", i + 1) >= highest) Then curBarGoesHigher = True
            ElseIf curDataSource = DataSource.DataArray Then
                If prevBarWentHigher AndAlso (m_BarData.lstBarData(i).LowPrice <= lowest) Then curBarGoesHigher = False
                If (Not prevBarWentHigher) AndAlso (m_BarData.lstBarData(i).HighPrice >= highest) Then curBarGoesHigher = True
            End If
            ' Unlike Calculate, the opposite buffer is cleared here. The last bar can be
            ' recalculated and change direction.
            If curBarGoesHigher Then
				longStopBuf(i) = lowest
				shortStopBuf(i) = 0
			Else
				shortStopBuf(i) = highest + spread
				longStopBuf(i) = 0
			End If
		End Sub

		Public Function GenerateLabelText() As String
			Return String.Empty
		End Function

#End Region
        
		''' <summary>
		''' copying the MT4 EA magic numbers for the easy transition between the two platforms
		''' </summary>
		''' <returns>the magic number as defined in the MQL code</returns>
		Private Function GenerateMagicNumber() As Integer
			' Symbols not listed here get 0.
			Select Case True
                Case symbol = "^AUDCAD" : Return 1
                Case symbol = "^AUDJPY" : Return 2
                Case symbol = "^AUDNZD" : Return 3
                Case symbol = "^AUDUSD" : Return 4
                Case symbol = "^CHFJPY" : Return 5
                Case symbol = "^EURAUD" : Return 6
                Case symbol = "^EURCAD" : Return 7
                Case symbol = "^EURCHF" : Return 8
                Case symbol = "^EURGBP" : Return 9
                Case symbol = "^EURJPY" : Return 10
                Case symbol = "^EURUSD" : Return 11
                Case symbol = "^GBPCHF" : Return 12
                Case symbol = "^GBPJPY" : Return 13
                Case symbol = "^GBPUSD" : Return 14
                Case symbol = "^NZDJPY" : Return 15
                Case symbol = "^NZDUSD" : Return 16
                Case symbol = "^USDCAD" : Return 17
                Case symbol = "^USDCHF" : Return 18
                Case symbol = "^USDJPY" : Return 19
                Case Else : Return 0
            End Select
		End Function


		''' <summary>
		''' When neither source is set, this returns the default False.
		''' </summary>
		Private Function NewBar() As Boolean
			If curDataSource = DataSource.StockChart Then Return m_StockChartX.RecordCount > barCount _
			Else If curDataSource = DataSource.DataArray Then Return m_BarData.lstBarData.Count > barCount
		End Function


		''' <summary>
		''' counts the trade pairs that could be executed together
		''' </summary>
		''' <returns>number of pairs</returns>
		Private Function CheckPairs() As Integer
			Return 0
		End Function


		''' <summary>
		''' returns the spread value of the bar it is currently processing
		''' </summary>
		''' <returns>spread for the bar as double value</returns>
		Private Function GetSpread() As Double
			' This uses the latest quote, not the quote of any particular bar.
			Return m_ctlData.GetLatestItem(symbol, "ask") - _
				   m_ctlData.GetLatestItem(symbol, "bid")
		End Function


		''' <summary>
		''' returns the spread for the current bar in points
		''' </summary>
		''' <returns>spread for the current bar</returns>
		Private Function GetSpreadInPoints() As Double
			' Example: a spread of 0.00012 on a pair with point 0.00001 gives about 12 points.
			Return GetSpread() / GetPoint()
		End Function


		''' <summary>
		''' returns the value of 1 point for the currently processing bar
		''' </summary>
		''' <returns>1 point value in terms of the instrument which is being processed</returns>
		Private Function GetPoint() As Double
            ' JPY pairs get 0.001, the listed crosses 0.0001, XAU and XAG 0.01, and every other
            ' symbol 0.00001.
            Select Case True
                Case symbol = "^USDJPY" : Return 0.001
                Case symbol = "^EURJPY" : Return 0.001
                Case symbol = "^GBPJPY" : Return 0.001
                Case symbol = "^CADJPY" : Return 0.001
                Case symbol = "^CHFJPY" : Return 0.001
                Case symbol = "^AUDJPY" : Return 0.001
                Case symbol = "^EURAUD" : Return 0.0001
                Case symbol = "^EURCAD" : Return 0.0001
                Case symbol = "^GBPAUD" : Return 0.0001
                Case symbol = "^GBPCAD" : Return 0.0001
                Case symbol = "^AUDCAD" : Return 0.0001
                Case symbol = "^XAUUSD" : Return 0.01
                Case symbol = "^XAGUSD" : Return 0.01
                Case Else : Return 0.00001
            End Select
		End Function


		''' <summary>
		''' returns the value of 1 tick for the currently processing instrument 
		''' </summary>
		''' <returns>1 tick value</returns>
		Private Function GetTickValue() As Double
			Return GetPoint()
		End Function


		''' <summary>
		''' returns the number of digits following the decimal point of the currently processing instrument
		''' </summary>
		''' <returns>number of digits expressed as an integer</returns>
		Private Function GetDigits() As Byte
			' Example: 0.001 formats as "0.001". That is length 5, minus the "0." gives 3 digits.
			' 0.00001 gives 5 and 0.01 gives 2. At most six decimals survive the format.
			Return CType(GetPoint().ToString("0.######").Length - 2, Byte)
		End Function


		''' <summary>
		''' returns the step in which lots are measured for the currently processing instrument
		''' </summary>
		''' <returns>step in which lots are measured</returns>
		Private Function GetLotStep() As Double
            Return 0.1
		End Function

		''' <summary>
		''' returns the minimum amount of lots to be used for the currently processing instrument
		''' </summary>
		''' <returns>minimum amount of lots</returns>
		Private Function GetMinLot() As Double
			Return 0.1
		End Function

		''' <summary>
		''' returns the maximum amount of lots to be used for the currently processing instrument
		''' </summary>
		''' <returns>maximum amount of lots</returns>
		Private Function GetMaxLot() As Double
			Return 10000
		End Function

		''' <summary>
		''' reurns the lot size corrected in terms of the minimum and maximum lot amounts 
		''' and the lot step
		''' </summary>
		''' <param name="value">lot size</param>
		''' <returns>normalized lot size</returns>
		''' <remarks>
		''' - if the amount is bigger than the maximum lot size it is decreased to the maximum lot 
		''' size
		'''- if the amount is lesser than the minimum lot size the amount is increased to the 
		''' minimum lot size
		'''- increases or decreases (depending on whether the amount was gr. or ls. than max or min) 
		''' the amount to be close to ls. or eq. to the multiple of the lot step 
		''' </remarks>
		Private Function NormalizeVolume(ByVal value As Double) As Double
			Dim res, lotStep, minLot, maxLot As Double
			res = 0 : lotStep = GetLotStep() : minLot = GetMinLot() : maxLot = GetMaxLot()
			' A maxLot of 0 or less disables the cap.
			If maxLot > 0 AndAlso maxLot < value Then value = maxLot
			' Floor always rounds down to a whole lot step. Example: 2.37 with step 0.1 becomes 23
			' * 0.1 = 2.3, up to floating-point error.
			If lotStep > 0 Then res = Math.Floor(value / lotStep) * lotStep
			' Results below the minimum become minLot, for example 0.05 becomes 0.1. A
			' non-positive minLot or result returns the capped input unchanged.
			If res < minLot Then Return If(minLot > 0, minLot, value) _
			Else Return CDbl(IIf(res > 0, res, value))
		End Function


		''' <summary>
		''' returns the current amount of free funds in the account
		''' </summary>
		''' <returns></returns>
		Private Function AccountFreeMargin() As Double
			Return 1000
		End Function
        
        ''' <summary>
        ''' A negative index is clamped to 0. A failed chart lookup, or no data source, returns
        ''' DateTime.MinValue.
        ''' </summary>
        Private Function GetTimeAtIndex(ByVal index As Integer) As DateTime
            Dim DT As DateTime

            If (index < 0) Then
                index = 0
            End If

            DT = DateTime.MinValue
            If (curDataSource = DataSource.StockChart) Then
                Try
                    ' Chart records are 1-based, hence index + 1.
                    DT = m_StockChartX.FromJulianDate(m_StockChartX.GetJDate(symbol & ".close", index + 1))
                Catch
                    Return DateTime.MinValue
                End Try
            ElseIf (curDataSource = DataSource.DataArray) Then
                DT = m_BarData.lstBarData(index).TradeDate
            End If

            Return DT
        End Function

        ''' <summary>
        ''' returns the highest high of the given range
        ''' </summary>
        Private Function GetHighestHigh(ByVal startIdx As UInteger, ByVal count As UInteger) As Double
            ' Starting at 0 means an empty range returns 0.
            Dim maxHigh As Double = 0
            Dim iRecordCount As Integer, iStart As Integer, iEnd As Integer
            Dim iRecordCount_Data As Integer, iStart_Data As Integer, iEnd_Data As Integer

            If (startIdx < 0) Then
                startIdx = 0
            End If

            If curDataSource = DataSource.StockChart Then
                iRecordCount = m_StockChartX.RecordCount
                iStart = CInt(startIdx)
                iEnd = CInt(startIdx + count - 1)

                ' Indexes past the last record end the scan, so a window running off the end uses
                ' only the bars that exist.
                For idx As Integer = iStart To iEnd
                    If (idx >= iRecordCount) Then
                        Exit For
                    End If

                    ' This reads the chart's current Symbol rather than the stored symbol. Both
                    ' are the same value as set in the constructor.
                    maxHigh = Max(maxHigh, m_StockChartX.GetValue(m_StockChartX.Symbol & ".high", (idx + 1)))
                Next
            ElseIf curDataSource = DataSource.DataArray Then
                iRecordCount_Data = m_BarData.lstBarData.Count()
                iStart_Data = CInt(startIdx)
                iEnd_Data = CInt(startIdx + count - 1)

                For idx As Integer = iStart_Data To iEnd_Data
                    If (idx >= iRecordCount_Data) Then
                        Exit For
                    End If

                    maxHigh = Max(maxHigh, m_BarData.lstBarData(idx).HighPrice)
                Next
            End If

            Return maxHigh
        End Function


		''' <summary>
		''' returns the lowest low of the given range
		''' </summary>
        Private Function GetLowestLow(ByVal startIdx As UInteger, ByVal count As UInteger) As Double
            ' Starting at Double.MaxValue means an empty range returns Double.MaxValue.
            Dim minLow As Double = Double.MaxValue
            Dim iRecordCount As Integer, iStart As Integer, iEnd As Integer
            Dim iRecordCount_Data As Integer, iStart_Data As Integer, iEnd_Data As Integer

            If (startIdx < 0) Then
                startIdx = 0
            End If

            If curDataSource = DataSource.StockChart Then
                iRecordCount = m_StockChartX.RecordCount
                iStart = CInt(startIdx)
                iEnd = CInt(startIdx + count - 1)

                For idx As Integer = iStart To iEnd
                    If (idx >= iRecordCount) Then
                        Exit For
                    End If

                    ' Record idx + 1 is bar idx.
                    minLow = Min(minLow, m_StockChartX.GetValue(m_StockChartX.Symbol & ".low", (idx + 1)))
                Next
            ElseIf curDataSource = DataSource.DataArray Then
                iRecordCount_Data = m_BarData.lstBarData.Count()
                iStart_Data = CInt(startIdx)
                iEnd_Data = CInt(startIdx + count - 1)

                For idx As Integer = iStart_Data To iEnd_Data
                    If (idx >= iRecordCount_Data) Then
                        Exit For
                    End If

                    minLow = Min(minLow, m_BarData.lstBarData(idx).LowPrice)
                Next
            End If

            Return minLow
        End Function
        
        Private Enum DataSource
            StockChart
            DataArray
        End Enum

#Region "private variables"
		'variables holding the parameters
		Private linesReversal As UInteger
        Private maxPairs As UInteger, maxLots, fixedLots As Single
		Private risk As Single
		Private ignoreInsideBars, displayRisk As Boolean
		Private curDataSource As DataSource

		'working variables
		Private m_ctlData As DDFDataManager
		Private m_BarData As DDFDataManager.ChartData
		Private m_StockChartX As AxStockChartX	'holds the reference to the chart object
		Private symbol As String				'holds the symbol name
		Private barCount As Integer				'number of records in the chart
		Private magicNumber As Integer
        Private prevTime As DateTime = DateTime.MinValue
		Private spread As Double				'spread between ask and bid in the current bar
		''' <summary>
		''' These are kept between calls, so Update continues the direction left by Calculate or by
		''' the previous Update.
		''' </summary>
		Private curBarGoesHigher, prevBarWentHigher As Boolean	'denotes the movement of the current and previous bar
		Private highest, lowest As Double		'used in the calculation, they denote highest and lowest price in the looking range
		Public longStopBuf() As Double				'LONG pending order buffer
		Public shortStopBuf() As Double				'SHORT pending order buffer

#End Region

	End Class
