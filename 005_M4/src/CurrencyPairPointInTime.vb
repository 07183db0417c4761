''' <summary>
''' Holds one quote snapshot as the text the DDE callback supplies. Each calculate method parses
''' that text and derives the pip range, bid ratio and the two 0-9 scores RS1 and RS2. It stamps the
''' time only if it reaches the end.
''' </summary>
Public Class CurrencyPairPointInTime

    Public sCurrencyPair As String
    Public low As String
    Public high As String
    Public bid As String
    Public ask As String
    Public timestamp As Date
    Private dblPipRange As Double
    Private dblBidRatio As Double
    Private dblRS1 As Double
    Private dblRS2 As Double

    Private dblLow As Double
    Private dblHigh As Double
    Private dblBid As Double
    Private dblAsk As Double
    Private dblRawPipRange As Double
    Private dblRawCurrencyPairStrength As Double

    Public Overrides Function ToString() As String
        Return String.Format("SCurrencyPair: {0}, Low: {1}, High: {2}, Bid: {3}, Ask: {4}", sCurrencyPair, low, high, bid, ask)
    End Function

    ''' <summary>
    ''' Throws FormatException on non-numeric text, leaving the results from earlier steps half
    ''' updated and the timestamp unchanged.
    ''' </summary>
    Public Sub calculateRSInformation_PipRangeLessThanOne(ByVal dblPipRangeConstant As Double, ByVal dblBidRatioConstant As Double)
        'A dum but effective coding method for testing code against potential NULL vals in low and high
        'values coming back from DDE callback.
        CheckStringsReturnedFromDDE()

        If low.Length <> 0 Then
            dblLow = Double.Parse(low, Globalization.CultureInfo.InvariantCulture)
        Else
            dblLow = 0
        End If
        If high.Length <> 0 Then
            dblHigh = Double.Parse(high, Globalization.CultureInfo.InvariantCulture)
        Else
            dblHigh = 0
        End If
        If bid.Length <> 0 Then
            dblBid = Double.Parse(bid, Globalization.CultureInfo.InvariantCulture)
        Else
            dblBid = 0
        End If
        If ask.Length <> 0 Then
            dblAsk = Double.Parse(ask, Globalization.CultureInfo.InvariantCulture)
        Else
            dblAsk = 0
        End If

        ' RawPipRange keeps the unscaled difference; only dblPipRange is scaled and clamped.
        dblRawPipRange = dblHigh - dblLow

        ' For example, high 1.3050, low 1.3000 and constant 10000 give 50. Anything under 1,
        ' including a negative range, becomes 1, so the divisor below is never zero.
        dblPipRange = dblRawPipRange * dblPipRangeConstant
        If dblPipRange < 1 Then
            dblPipRange = 1
        Else
            dblPipRange = Math.Round(dblPipRange, 0)
        End If

        'Test for dblBid less than dblLow (really short trend). 
        'If it is, the low value is set to the bid.
        If dblBid < dblLow Then
            ' This only rewrites the string after dblLow is parsed. This call still uses the old
            ' low, so the ratio goes negative and scores 0. The new low takes effect on the next
            ' call.
            low = bid
        End If


        'There have been several ways to go about determining the dblBidRatio. 
        'Currently the standard method of determining the bid ratio is this 3 step one first and then we're simply rounding it down to an integer 
        'in the BRatio function to test for every eventuality, just on the off chance the new (as of writing this) rounding of the bid ratio is not working correctly.
        'The method shown below of dividing the numerator by the denominator is probably the correct way of doing this, 
        'but BRatio is being left incase there are rounding/ decimal errors that push the value above a certain level when it should not.
        dblBidRatio = dblBid - dblLow
        dblBidRatio /= dblPipRange
        dblBidRatio *= dblBidRatioConstant


        '1 line of code, and we have to round the equation
        dblBidRatio = ((dblBid - dblLow) * dblBidRatioConstant) / dblPipRange
        'Gives one decimal place 
        dblBidRatio = Math.Round(Me.BidRatio, 1)


        ' With bid-low 0.0025, constant 1000000 and pip range 50, the ratio is 50.0, RS1 is 5 and
        ' RS2 is 4.
        dblRS1 = Me.BRatio(Me.BidRatio)
        ' RS1 and RS2 always add up to 9.
        dblRS2 = 9 - Me.RS1

        Me.timestamp = Now


    End Sub


    Private Function Parser(ByVal str As String) As Boolean
        Dim parse As Double

        Return Double.TryParse(str, Globalization.NumberStyles.Float Or Globalization.NumberStyles.AllowThousands, Globalization.CultureInfo.InvariantCulture, parse)

    End Function


    Public Sub calculateRSInformation_PipRangeLessThanOne_VaryingCalculation(ByVal dblPipRangeConstant As Double, ByVal dblBidRatioConstant As Double)

        'A dum but effective coding method for testing code against potential NULL vals in low and high
        'values coming back from DDE callback.
        CheckStringsReturnedFromDDE()

        ' Unparseable text becomes 0 here instead of throwing.
        If low.Length <> 0 And Parser(low) = True Then
            dblLow = Double.Parse(low, Globalization.CultureInfo.InvariantCulture)
        Else
            dblLow = 0
        End If
        If high.Length <> 0 And Parser(high) = True Then
            dblHigh = Double.Parse(high, Globalization.CultureInfo.InvariantCulture)
        Else
            dblHigh = 0
        End If
        If bid.Length <> 0 And Parser(bid) Then
            dblBid = Double.Parse(bid, Globalization.CultureInfo.InvariantCulture)
        Else
            dblBid = 0
        End If
        If ask.Length <> 0 And Parser(ask) Then
            dblAsk = Double.Parse(ask, Globalization.CultureInfo.InvariantCulture)
        Else
            dblAsk = 0
        End If

        dblRawPipRange = dblHigh - dblLow

        ' This works out the same as (high - low) * constant, up to floating-point rounding.
        dblPipRange = (dblHigh * dblPipRangeConstant) - (dblLow * dblPipRangeConstant)
        If dblPipRange < 1 Then
            dblPipRange = 1
        Else
            dblPipRange = Math.Round(dblPipRange, 0)
        End If

        'Test for dblBid less than dblLow (really short trend). 
        'If it is, the low value is set to the bid.
        If dblBid < dblLow Then
            low = bid
        End If


        'There have been several ways to go about determining the dblBidRatio. 
        'Currently the standard method of determining the bid ratio is this 3 step one first and then we're simply rounding it down to an integer 
        'in the BRatio function to test for every eventuality, just on the off chance the new (as of writing this) rounding of the bid ratio is not working correctly.
        'The method shown below of dividing the numerator by the denominator is probably the correct way of doing this, 
        'but BRatio is being left incase there are rounding/ decimal errors that push the value above a certain level when it should not.
        dblBidRatio = dblBid - dblLow
        dblBidRatio /= dblPipRange
        dblBidRatio *= dblBidRatioConstant


        '1 line of code, and we have to round the equation
        dblBidRatio = ((dblBid - dblLow) * dblBidRatioConstant) / dblPipRange
        'Gives one decimal place 
        dblBidRatio = Math.Round(BidRatio, 1)


        dblRS1 = BRatio(BidRatio)
        dblRS2 = 9 - Me.RS1

        timestamp = Now


    End Sub

    Public Sub calculateRSInformation_PipRangeRoundedGreaterThanZero(ByVal dblPipRangeConstant As Double, ByVal dblBidRatioConstant As Double)

        'This sub was originally written for PipRangeLessThanOne.
        'This one does nto clamp the variance calcualtion betwen 1.0 and 0.0.
        '(There was a test to stop the PipRange from being less than 1.0 which meant the Bid Ratio was always above 0.

        'A dum but effective coding method for testing code against potential NULL vals in low and high
        'values coming back from DDE callback.
        CheckStringsReturnedFromDDE()

        If low.Length <> 0 Then
            dblLow = Double.Parse(low, Globalization.CultureInfo.InvariantCulture)
        Else
            dblLow = 0
        End If
        If high.Length <> 0 Then
            dblHigh = Double.Parse(high, Globalization.CultureInfo.InvariantCulture)
        Else
            dblHigh = 0
        End If
        If bid.Length <> 0 Then
            dblBid = Double.Parse(bid, Globalization.CultureInfo.InvariantCulture)
        Else
            dblBid = 0
        End If
        If ask.Length <> 0 Then
            dblAsk = Double.Parse(ask, Globalization.CultureInfo.InvariantCulture)
        Else
            dblAsk = 0
        End If

        dblRawPipRange = dblHigh - dblLow

        dblPipRange = (dblHigh - dblLow) * dblPipRangeConstant
        ' The pip range is never below 1 here either, so the division is defined.
        If Math.Round(dblPipRange, 0) > 0 Then
            dblPipRange = Math.Round(dblPipRange, 0)
        Else
            dblPipRange = 1
        End If

        'Test for Bid less than low (really short trend). 
        'If it is, the low value is set to the bid.
        If dblBid < dblLow Then
            low = bid
        End If


        '1 line of code, and we have to round the equation
        dblBidRatio = ((dblBid - dblLow) * dblBidRatioConstant) / dblPipRange
        'Gives one decimal place 
        dblBidRatio = Math.Round(BidRatio, 1)


        dblRS1 = BRatio(BidRatio)
        dblRS2 = 9 - Me.RS1

        timestamp = Now


    End Sub

    ''' <summary>
    ''' Only Nothing is replaced. Empty strings are left for the callers' Length checks.
    ''' </summary>
    Private Sub CheckStringsReturnedFromDDE()

        If IsNothing(low) Then
            low = "0"
        End If
        If IsNothing(ask) Then
            ask = "0"
        End If
        If IsNothing(bid) Then
            bid = "0"
        End If
        If IsNothing(high) Then
            high = "0"
        End If

    End Sub

    ''' <summary>
    ''' Each upper bound is inclusive, so 1.5 scores 0 and 1.6 scores 1. Callers round to one
    ''' decimal first, so 1.54 scores 0. A NaN ratio matches no branch and returns 0.
    ''' </summary>
    Private Function BRatio(ByVal BidRatio As Double) As Double

        If BidRatio <= 1.5 Then
            BRatio = 0
        ElseIf BidRatio <= 6.5 Then
            BRatio = 1
        ElseIf BidRatio <= 17.5 Then
            BRatio = 2
        ElseIf BidRatio <= 32.5 Then
            BRatio = 3
        ElseIf BidRatio <= 45 Then
            BRatio = 4
        ElseIf BidRatio <= 55 Then
            BRatio = 5
        ElseIf BidRatio <= 67.5 Then
            BRatio = 6
        ElseIf BidRatio <= 82.5 Then
            BRatio = 7
        ElseIf BidRatio <= 96 Then
            BRatio = 8
        ElseIf BidRatio > 96 Then
            BRatio = 9
        End If

        Return BRatio

    End Function


    Public ReadOnly Property RS1() As Double
        Get
            Return dblRS1
        End Get
    End Property

    Public ReadOnly Property RS2() As Double
        Get
            Return dblRS2
        End Get
    End Property

    Public ReadOnly Property BidRatio() As Double
        Get
            Return dblBidRatio
        End Get
    End Property

    Public ReadOnly Property RawPipRange() As Double
        Get
            Return dblRawPipRange
        End Get

    End Property

    ''' <summary>
    ''' Not set by any code in this class; it holds whatever a caller assigns.
    ''' </summary>
    Public Property RawCurrencyPairStrength() As Double
        Get
            Return dblRawCurrencyPairStrength
        End Get
        Set(ByVal value As Double)
            dblRawCurrencyPairStrength = value
        End Set
    End Property


End Class
