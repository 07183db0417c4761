''' <summary>
''' Builds three parallel arrays, one entry per accepted currency pair: the label, the high-low
''' range in pips, and the pair's raw strength. Each call to addCurrencyPairToList looks up one pair
''' in the tick snapshot by label, checks that its high and low are numeric, and scales their
''' difference into pips by instrument type. Only then does it append one element to each array. All
''' three arrays grow together, so a given index refers to the same pair in each. Any failure during
''' the add is reported in message boxes rather than passed back to the caller.
''' </summary>
Public Class clsPipRanges
    ''' <summary>
    ''' Each array starts with one slot, so before any pair is added the properties return length 1
    ''' holding an empty label or zero.
    ''' </summary>
    Private m_arrCurrencyLabels(0) As String
    Private m_arrPipRanges(0) As Double
    ''' <summary>
    ''' Tells the first add to fill the pre-existing slot 0 instead of growing. Every later add
    ''' grows the arrays by one.
    ''' </summary>
    Private bAddedAPair As Boolean = False
    Private m_arrStrengthsForPairs(0) As Double
    ''' <summary>
    ''' The properties return the arrays themselves. ReDim Preserve creates new arrays, so an array
    ''' obtained before a later add does not see that add.
    ''' </summary>
    Public ReadOnly Property CurrencyLabels As String()
        Get
            Return m_arrCurrencyLabels
        End Get
    End Property
    Public ReadOnly Property PipRanges As Double()
        Get
            Return m_arrPipRanges
        End Get
    End Property
    Public ReadOnly Property StrengthForPairs As Double()
        Get
            Return m_arrStrengthsForPairs
        End Get
    End Property
    Public Sub addCurrencyPairToList(ByVal oAllTickData As clsAllDataInOneTick, ByVal strCurrencyPair As String)
        Dim respectiveCurrencyClass As M4.CurrencyPairPointInTime = Nothing
        Dim dPips As Double
        Try
            ' Labels must match exactly, including the leading "^". An unlisted label leaves
            ' respectiveCurrencyClass Nothing, and the check below then exits without adding
            ' anything.
            Select Case strCurrencyPair
                Case "^AUDCAD"
                    respectiveCurrencyClass = oAllTickData.audCADCurrencyPair
                Case "^AUDJPY"
                    respectiveCurrencyClass = oAllTickData.audJPYCurrencyPair
                Case "^AUDUSD"
                    respectiveCurrencyClass = oAllTickData.audUSDCurrencyPair
                Case "^CADCHF"
                    respectiveCurrencyClass = oAllTickData.cadCHFCurrencyPair
                Case "^CADJPY"
                    respectiveCurrencyClass = oAllTickData.cadJPYCurrencyPair
                Case "^EURAUD"
                    respectiveCurrencyClass = oAllTickData.eurAUDCurrencyPair
                Case "^EURCAD"
                    respectiveCurrencyClass = oAllTickData.eurCADCurrencyPair
                Case "^EURCHF"
                    respectiveCurrencyClass = oAllTickData.eurCHFCurrencyPair
                Case "^EURGBP"
                    respectiveCurrencyClass = oAllTickData.eurGBPCurrencyPair
                Case "^EURJPY"
                    respectiveCurrencyClass = oAllTickData.eurJPYCurrencyPair
                Case "^EURUSD"
                    respectiveCurrencyClass = oAllTickData.eurUSDCurrencyPair
                Case "^GBPCAD"
                    respectiveCurrencyClass = oAllTickData.gbpCADCurrencyPair
                Case "^GBPCHF"
                    respectiveCurrencyClass = oAllTickData.gbpCHFCurrencyPair
                Case "^GBPJPY"
                    respectiveCurrencyClass = oAllTickData.gbpJPYCurrencyPair
                Case "^GBPUSD"
                    respectiveCurrencyClass = oAllTickData.gbpUSDCurrencyPair
                Case "^NZDCHF"
                    respectiveCurrencyClass = oAllTickData.nzdCHFCurrencyPair
                Case "^NZDJPY"
                    respectiveCurrencyClass = oAllTickData.nzdJPYCurrencyPair
                Case "^NZDUSD"
                    respectiveCurrencyClass = oAllTickData.nzdUSDCurrencyPair
                Case "^USDCAD"
                    respectiveCurrencyClass = oAllTickData.usdCADCurrencyPair
                Case "^USDCHF"
                    respectiveCurrencyClass = oAllTickData.usdCHFCurrencyPair
                Case "^USDJPY"
                    respectiveCurrencyClass = oAllTickData.usdJPYCurrencyPair
                Case "^XAGUSD"
                    respectiveCurrencyClass = oAllTickData.xagUSDCurrencyPair
                Case "^XAUUSD"
                    respectiveCurrencyClass = oAllTickData.xauUSDCurrencyPair
            End Select

            dPips = 0

            ' A pair with no data, or with an empty or non-numeric high or low, is skipped
            ' silently. The arrays stay unchanged and bAddedAPair keeps its value.
            If respectiveCurrencyClass Is Nothing OrElse respectiveCurrencyClass.high Is Nothing OrElse respectiveCurrencyClass.high.Length = 0 OrElse respectiveCurrencyClass.low Is Nothing OrElse respectiveCurrencyClass.low.Length = 0 OrElse Not IsNumeric(respectiveCurrencyClass.low) OrElse Not IsNumeric(respectiveCurrencyClass.high) Then
                Exit Sub
            End If

            ' Both values are parsed with the invariant culture, so "." is always the decimal
            ' separator.
            dPips = CDbl(Double.Parse(respectiveCurrencyClass.high, System.Globalization.CultureInfo.InvariantCulture)) - CDbl(Double.Parse(respectiveCurrencyClass.low, System.Globalization.CultureInfo.InvariantCulture))

            ' Scaling depends on the label. JPY pairs use 100, gold and silver use 10, and
            ' everything else uses 10000. For example, EURUSD with high 1.10500 and low 1.10000
            ' gives 0.005 x 10000 = 50 pips, then rounded.
            If strCurrencyPair.Contains("JPY") Then
                dPips *= 100
            ElseIf strCurrencyPair.Contains("XAU") Or strCurrencyPair.Contains("XAG") Then
                dPips *= 10
            Else
                dPips *= 10000
            End If

            If bAddedAPair Then
                ' All three arrays grow together so their indexes stay aligned. The new element is
                ' always the last one, which the next three lines fill.
                ReDim Preserve m_arrCurrencyLabels(m_arrCurrencyLabels.Length), _
                       m_arrPipRanges(m_arrPipRanges.Length), _
                       m_arrStrengthsForPairs(m_arrStrengthsForPairs.Length)

            End If
            m_arrCurrencyLabels(m_arrCurrencyLabels.Length - 1) = strCurrencyPair
            m_arrPipRanges(m_arrPipRanges.Length - 1) = Math.Round(dPips)
            m_arrStrengthsForPairs(m_arrStrengthsForPairs.Length - 1) = respectiveCurrencyClass.RawCurrencyPairStrength

            bAddedAPair = True
        Catch ex As Exception
            MessageBox.Show("Error in addCurrencyPairToList " & strCurrencyPair)
            Dim strL As String
            Dim strh As String

            ' The diagnostic shows low and high with their last character removed, or the whole
            ' value if only one character long.
            If respectiveCurrencyClass.low.Length = 0 Then
                strL = ""
            ElseIf respectiveCurrencyClass.low.Length = 1 Then
                strL = "Length is 1 value is " & respectiveCurrencyClass.low
            Else
                strL = respectiveCurrencyClass.low.Remove(respectiveCurrencyClass.low.Length - 1)
            End If

            If respectiveCurrencyClass.high.Length = 0 Then
                strh = ""
            ElseIf respectiveCurrencyClass.high.Length = 1 Then
                strh = "Length is 1 value is " & respectiveCurrencyClass.high
            Else
                strh = respectiveCurrencyClass.high.Remove(respectiveCurrencyClass.high.Length - 1)
            End If
            Dim stre As String = "Error in addCurrencyPairToList - " & vbNewLine & "currency pair - " & strCurrencyPair & vbNewLine & "Low - " & strL & vbNewLine & "high - " & strh & vbNewLine & "exception - " & ex.Message
            MessageBox.Show(stre, "", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly, False)
        End Try

    End Sub

End Class
