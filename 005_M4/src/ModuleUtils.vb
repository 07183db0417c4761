Imports System.Globalization

''' <summary>
''' Globals and helpers of the relative strength monitor. Members of this Module can be used
''' unqualified anywhere in the M4 namespace.
''' </summary>
Module ModuleUtils

    ''' <summary>
    ''' The relative strength history. Nothing until InitializeStartupData runs.
    ''' </summary>
    Public oPointData As clsTrackDataPoints

    ''' <summary>
    ''' Cap of stored points. clsTrackDataPoints.setNumberOfPoints changes it.
    ''' </summary>
    Public NUMBER_OF_POINTS_TO_KEEP As Integer = 500
    ''' <summary>
    ''' Relative strength refresh period, in seconds.
    ''' </summary>
    Public TIMER_INTERVAL As Integer = 5
    ''' <summary>
    ''' Time a currency must stay in the HIGH or LOW zone before its zone alert is raised.
    ''' </summary>
    Public THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS As Integer = 900

    Public Sub InitializeStartupData(ByVal cd As ctlData)
        oPointData = New clsTrackDataPoints(cd)
    End Sub

    ''' <summary>
    ''' A value of 0 leaves its setting as it was (the caller passes 0 for an empty field).
    ''' </summary>
    Public Sub ResetParameters(ByVal numPoints As Integer, ByVal timerIntervalSec As Integer, ByVal thresholdSec As Integer)
        If numPoints > 0 Then
            If oPointData Is Nothing Then
                NUMBER_OF_POINTS_TO_KEEP = numPoints
            Else
                oPointData.setNumberOfPoints(numPoints)
            End If
        End If
        If timerIntervalSec > 0 Then TIMER_INTERVAL = timerIntervalSec
        If thresholdSec > 0 Then THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS = thresholdSec
    End Sub

    ''' <summary>
    ''' Above RS_LEVEL_RED_RANGE is red, below RS_LEVEL_GREEN_RANGE green, the neutral range white;
    ''' the same zones clsStrengthHistory tracks. -1 marks a disabled box.
    ''' </summary>
    Public Function DetermineBackGroundColor(ByVal strength As Double) As Color
        If strength = -1 Then Return SystemColors.Control
        If strength > RS_LEVEL_RED_RANGE Then Return Color.Red
        If strength < RS_LEVEL_GREEN_RANGE Then Return Color.LimeGreen
        Return Color.White
    End Function

    Public Function ValidateStringAsPositiveNumeric(ByVal s As String) As Boolean
        Return IsNumeric(s) AndAlso CDbl(s) > 0
    End Function

    ''' <summary>
    ''' "1, 2,3" gives {1, 2, 3}. A value that is not a whole number throws.
    ''' </summary>
    Public Function ParseValuesFromTextBox(ByVal s As String) As Integer()
        Dim parts() As String = s.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        Dim values(parts.Length - 1) As Integer
        For i As Integer = 0 To parts.Length - 1
            values(i) = Integer.Parse(parts(i).Trim())
        Next
        Return values
    End Function

    Public Function calculatePointInTimeRS_PipRangeLessThanOne(ByVal cd As ctlData, ByVal pair As String, ByVal pipRangeConst As Double, ByVal bidRatioConst As Double) As CurrencyPairPointInTime
        Dim point As CurrencyPairPointInTime = ReadCurrencyPair(cd, pair)
        point.calculateRSInformation_PipRangeLessThanOne(pipRangeConst, bidRatioConst)
        Return point
    End Function

    Public Function calculatePointInTimeRS_PipRangeLessThanOne_VaryingCalculation(ByVal cd As ctlData, ByVal pair As String, ByVal pipRangeConst As Double, ByVal bidRatioConst As Double) As CurrencyPairPointInTime
        Dim point As CurrencyPairPointInTime = ReadCurrencyPair(cd, pair)
        point.calculateRSInformation_PipRangeLessThanOne_VaryingCalculation(pipRangeConst, bidRatioConst)
        Return point
    End Function

    Public Function calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(ByVal cd As ctlData, ByVal pair As String, ByVal pipRangeConst As Double, ByVal bidRatioConst As Double) As CurrencyPairPointInTime
        Dim point As CurrencyPairPointInTime = ReadCurrencyPair(cd, pair)
        point.calculateRSInformation_PipRangeRoundedGreaterThanZero(pipRangeConst, bidRatioConst)
        Return point
    End Function

    ''' <summary>
    ''' Today's low and high and the latest bid and ask of the pair from the current data feed, as
    ''' the invariant-culture text CurrencyPairPointInTime parses. With no feed they stay "0".
    ''' </summary>
    Private Function ReadCurrencyPair(ByVal cd As ctlData, ByVal pair As String) As CurrencyPairPointInTime
        Dim low, high, bid, ask As Double
        If frmMain.m_Datafeed = DATAFEED_DS Then
            low = cd.m_Client.GetLow(pair)
            high = cd.m_Client.GetHigh(pair)
            bid = cd.m_Client.GetBid(pair)
            ask = cd.m_Client.GetAsk(pair)
        ElseIf frmMain.m_Datafeed = DATAFEED_BARCHART Then
            low = cd.GetLatestItem(pair, "low")
            high = cd.GetLatestItem(pair, "high")
            bid = cd.GetLatestItem(pair, "bid")
            ask = cd.GetLatestItem(pair, "ask")
        End If

        Dim point As New CurrencyPairPointInTime
        point.sCurrencyPair = pair
        point.low = low.ToString(CultureInfo.InvariantCulture)
        point.high = high.ToString(CultureInfo.InvariantCulture)
        point.bid = bid.ToString(CultureInfo.InvariantCulture)
        point.ask = ask.ToString(CultureInfo.InvariantCulture)
        Return point
    End Function

End Module
