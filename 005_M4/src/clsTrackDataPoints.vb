' Keeps a rolling history of per-tick currency strength snapshots and serves slices of it to
' callers as arrays of strengths, strength differences and times. CreateNewTick drives each tick:
' it fills a new snapshot with pair data read through the ctlData, averages that into one strength
' per currency, appends it to the history, and feeds each currency's strength into its own
' clsStrengthHistory. The history array grows one slot per tick until it reaches
' NUMBER_OF_POINTS_TO_KEEP, then drops its oldest entry for each new one. setNumberOfPoints
' changes that limit and trims or grows the stored array to match.
Option Strict On
Option Explicit On 
Imports System.Math
Imports JalvaDor.Sockets

Public Class clsTrackDataPoints

    ''' <summary>
    ''' Source passed to every pair calculation in RetrievePointsInTime; set once in the
    ''' constructor.
    ''' </summary>
    Private m_ctlData As ctlData
    ''' <summary>
    ''' Stored snapshots, oldest first. It stays Nothing until the first point is added, and after
    ''' setNumberOfPoints grows it the array can be longer than the number of filled slots.
    ''' </summary>
    Private m_pointData() As clsAllDataInOneTick
    ''' <summary>
    ''' Count of filled slots in m_pointData. Every full-history getter sizes its result from this
    ''' count rather than from the array length.
    ''' </summary>
    Private m_currentNumberOfPoints As Integer
    ''' <summary>
    ''' Latest snapshot built by CreateNewTick; Nothing before the first tick. AddNewPointInTime
    ''' called on its own does not change it.
    ''' </summary>
    Private m_currentPointData As clsAllDataInOneTick
    ''' <summary>
    ''' One zone history per currency. Each is updated only from updateStrengthZones and handed out
    ''' by determineStrengthHistoryForCurrency.
    ''' </summary>
    Private m_rsUSDStrengthHistory As New clsStrengthHistory("USD")
    Private m_rsEURStrengthHistory As New clsStrengthHistory("EUR")
    Private m_rsGBPStrengthHistory As New clsStrengthHistory("GBP")
    Private m_rsCADStrengthHistory As New clsStrengthHistory("CAD")
    Private m_rsCHFStrengthHistory As New clsStrengthHistory("CHF")
    Private m_rsJPYStrengthHistory As New clsStrengthHistory("JPY")
    Private m_rsAUDStrengthHistory As New clsStrengthHistory("AUD")
    Private m_rsNZDStrengthHistory As New clsStrengthHistory("NZD")
    Private m_rsXAUStrengthHistory As New clsStrengthHistory("XAU")
    Private m_rsXAGStrengthHistory As New clsStrengthHistory("XAG")

    Public Sub New(ByVal cd As ctlData)
        m_ctlData = cd
    End Sub

    ''' <summary>
    ''' Returns one strength per stored point, oldest first. With no points, ret is declared with
    ''' upper bound -1, so an empty array comes back and m_pointData is never touched.
    ''' </summary>
    Public Function getStrengthArrayForCurrency(ByVal currencyID As String) As Double()

        Dim ret(m_currentNumberOfPoints - 1) As Double

        For idx = 0 To m_currentNumberOfPoints - 1

            ret(idx) = m_pointData(idx).strengthAtCurrency(currencyID)

        Next

        Return ret

    End Function

    ''' <summary>
    ''' Copies numberOfPoints strengths starting at slot startPoint. The caller must keep startPoint
    ''' at 0 or more and startPoint + numberOfPoints within the filled count, or the read fails or
    ''' reaches an unfilled slot.
    ''' </summary>
    Public Function getStrengthArrayForCurrency(ByVal currencyID As String, ByVal startPoint As Integer, ByVal numberOfPoints As Integer) As Double()

        Dim count As Integer
        Dim ret(numberOfPoints - 1) As Double

        count = 0
        For idx = startPoint To startPoint + numberOfPoints - 1

            ret(count) = m_pointData(idx).strengthAtCurrency(currencyID)
            count += 1

        Next

        Return ret

    End Function


    Public Function getLatestRS(ByVal currencyID As String) As Double

        ' Reads the last counted point, as the array may have empty slots after a resize, and needs
        ' at least one point stored.
        Return m_pointData(m_currentNumberOfPoints - 1).strengthAtCurrency(currencyID)

    End Function


    ''' <summary>
    ''' Returns the raw tick times of all stored points, oldest first, without formatting or time
    ''' zone conversion.
    ''' </summary>
    Public Function getAllTimeIntervalsHOLD() As System.DateTime()

        Dim ret(m_currentNumberOfPoints - 1) As Date

        For idx = 0 To m_currentNumberOfPoints - 1
            ret(idx) = m_pointData(idx).TimeTickOccurred
        Next

        Return ret

    End Function

    ''' <summary>
    ''' Formats each stored tick time as 24-hour HH:mm:ss in the time it was recorded, with no time
    ''' zone conversion.
    ''' </summary>
    Public Function getAllTimeIntervals() As String()

        Dim ret(m_currentNumberOfPoints - 1) As String

        For idx = 0 To m_currentNumberOfPoints - 1

            ret(idx) = Format(m_pointData(idx).TimeTickOccurred, "HH:mm:ss")

        Next

        Return ret

    End Function

    ''' <summary>
    ''' Builds numberOfPoints time labels in the configured time zone. Unlike the other ranged
    ''' getters, it reads the slot one before startPoint + idx, clamped to the last array slot.
    ''' </summary>
    Public Function getAllTimeIntervals(ByVal startPoint As Integer, ByVal numberOfPoints As Integer) As String()

        Dim ret(numberOfPoints - 1) As String
        Dim strTime As Date
        Dim idx2 As Integer
        Dim tz As String
        Dim ezTimeZoneInfo2 As System.TimeZoneInfo


        For idx = 0 To numberOfPoints - 1

            ' Position 0 maps to slot 0. For example, startPoint 0 gives slot 0 for both idx 0 and
            ' idx 1, and startPoint 5, idx 0 gives slot 4.
            idx2 = 0
            If (idx + startPoint) > 0 Then
                idx2 = startPoint + idx - 1
                If idx2 >= m_pointData.Length Then
                    idx2 = m_pointData.Length - 1
                End If
            End If

            ' The setting is read again on each pass, with Central Standard Time as the default.
            ' FindSystemTimeZoneById throws if the stored id is not a known system zone.
            tz = frmMain.GetM4Setting("TimeZone", "Central Standard Time")
            ezTimeZoneInfo2 = TimeZoneInfo.FindSystemTimeZoneById(tz)
            strTime = TimeZoneInfo.ConvertTime(m_pointData(idx2).TimeTickOccurred, ezTimeZoneInfo2)

            ret(idx) = Format(strTime, "HH:mm:ss")
        Next

        Return ret

    End Function

    ''' <summary>
    ''' Runs the per-tick steps in a fixed order. The averages need the pair data retrieved first,
    ''' and the zone update reads the rs values the calculation step sets. The snapshot becomes
    ''' CurrentPointInTime only after it is stored.
    ''' </summary>
    Sub CreateNewTick()

        Dim oPointInTime As New clsAllDataInOneTick

        RetrievePointsInTime(oPointInTime)

        CalculateDataForThisMoment(oPointInTime)

        AddNewPointInTime(oPointInTime)

        updateStrengthZones(oPointInTime)

        m_currentPointData = oPointInTime

    End Sub

    ''' <summary>
    ''' Passes each currency's newly averaged strength to that currency's own history. Each history
    ''' sees exactly one value per tick, in tick order.
    ''' </summary>
    Sub updateStrengthZones(ByVal newPoint As clsAllDataInOneTick)

        m_rsUSDStrengthHistory.DetermineRSZoneStatus(newPoint.rsUSD)
        m_rsGBPStrengthHistory.DetermineRSZoneStatus(newPoint.rsGBP)
        m_rsEURStrengthHistory.DetermineRSZoneStatus(newPoint.rsEUR)
        m_rsCADStrengthHistory.DetermineRSZoneStatus(newPoint.rsCAD)
        m_rsCHFStrengthHistory.DetermineRSZoneStatus(newPoint.rsCHF)
        m_rsAUDStrengthHistory.DetermineRSZoneStatus(newPoint.rsAUD)
        m_rsJPYStrengthHistory.DetermineRSZoneStatus(newPoint.rsJPY)
        m_rsNZDStrengthHistory.DetermineRSZoneStatus(newPoint.rsNZD)
        m_rsXAUStrengthHistory.DetermineRSZoneStatus(newPoint.rsXAU)
        m_rsXAGStrengthHistory.DetermineRSZoneStatus(newPoint.rsXAG)

    End Sub

    ''' <summary>
    ''' Maps a currency code to its stored history. An unrecognised code gets a new "XXX" history
    ''' that is not kept, so anything recorded in it is lost after the call.
    ''' </summary>
    Public Function determineStrengthHistoryForCurrency(ByVal currencyName As String) As clsStrengthHistory

        Select Case currencyName
            Case "AUD" : Return m_rsAUDStrengthHistory
            Case "CAD" : Return m_rsCADStrengthHistory
            Case "CHF" : Return m_rsCHFStrengthHistory
            Case "EUR" : Return m_rsEURStrengthHistory
            Case "GBP" : Return m_rsGBPStrengthHistory
            Case "JPY" : Return m_rsJPYStrengthHistory
            Case "NZD" : Return m_rsNZDStrengthHistory
            Case "USD" : Return m_rsUSDStrengthHistory
            Case "XAG" : Return m_rsXAGStrengthHistory
            Case "XAU" : Return m_rsXAUStrengthHistory
            Case Else : Return New clsStrengthHistory("XXX")
        End Select

    End Function

    ''' <summary>
    ''' Below the limit, the array grows by one and the point goes in the new last slot. At the
    ''' limit, every entry moves down one and the newest overwrites the end. For example, with a
    ''' limit of 3 holding A, B, C, adding D leaves B, C, D.
    ''' </summary>
    Public Sub AddNewPointInTime(ByVal newPoint As clsAllDataInOneTick)

        If m_currentNumberOfPoints < NUMBER_OF_POINTS_TO_KEEP Then
            m_currentNumberOfPoints += 1
            ReDim Preserve m_pointData(m_currentNumberOfPoints - 1)
            m_pointData(m_currentNumberOfPoints - 1) = newPoint
        Else
            'Shift all values down 1 then put the last one at the end
            For idx = 1 To m_pointData.Length - 1
                m_pointData(idx - 1) = m_pointData(idx)
            Next
            m_pointData(m_pointData.Length - 1) = newPoint
        End If

    End Sub

    ''' <summary>
    ''' Fills every pair field of the snapshot from the ctlData. GBPJPY goes through its own
    ''' calculation routine, and the pairs from NZDUSD on use the rounded variant. In every call the
    ''' second number passed is 100 times the first.
    ''' </summary>
    Private Sub RetrievePointsInTime(ByVal oPointInTime As clsAllDataInOneTick)

        oPointInTime.eurUSDCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne(m_ctlData, "^EURUSD", 10000, 1000000)
        oPointInTime.gbpUSDCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne(m_ctlData, "^GBPUSD", 10000, 1000000)
        oPointInTime.usdJPYCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne(m_ctlData, "^USDJPY", 10000, 1000000)
        oPointInTime.audUSDCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne(m_ctlData, "^AUDUSD", 10000, 1000000)
        oPointInTime.usdCHFCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne(m_ctlData, "^USDCHF", 10000, 1000000)
        oPointInTime.usdCADCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne(m_ctlData, "^USDCAD", 10000, 1000000)
        oPointInTime.eurJPYCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne(m_ctlData, "^EURJPY", 10000, 1000000)
        oPointInTime.eurGBPCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne(m_ctlData, "^EURGBP", 10000, 1000000)
        oPointInTime.eurCHFCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne(m_ctlData, "^EURCHF", 10000, 1000000)
        oPointInTime.eurAUDCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne(m_ctlData, "^EURAUD", 10000, 1000000)

        oPointInTime.gbpJPYCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne_VaryingCalculation(m_ctlData, "^GBPJPY", 100, 10000)
        oPointInTime.gbpCHFCurrencyPair = calculatePointInTimeRS_PipRangeLessThanOne(m_ctlData, "^GBPCHF", 10000, 1000000)

        oPointInTime.nzdUSDCurrencyPair = calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(m_ctlData, "^NZDUSD", 10000, 1000000)
        oPointInTime.xauUSDCurrencyPair = calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(m_ctlData, "^XAUUSD", 10, 1000)
        oPointInTime.xagUSDCurrencyPair = calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(m_ctlData, "^XAGUSD", 100, 10000)
        oPointInTime.nzdCHFCurrencyPair = calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(m_ctlData, "^NZDCHF", 100, 10000)
        oPointInTime.eurCADCurrencyPair = calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(m_ctlData, "^EURCAD", 10000, 1000000)
        oPointInTime.cadCHFCurrencyPair = calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(m_ctlData, "^CADCHF", 10000, 1000000)
        oPointInTime.cadJPYCurrencyPair = calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(m_ctlData, "^CADJPY", 100, 10000)
        oPointInTime.gbpCADCurrencyPair = calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(m_ctlData, "^GBPCAD", 10000, 1000000)
        oPointInTime.audCADCurrencyPair = calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(m_ctlData, "^AUDCAD", 10000, 1000000)
        oPointInTime.nzdJPYCurrencyPair = calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(m_ctlData, "^NZDJPY", 10000, 1000000)
        oPointInTime.audJPYCurrencyPair = calculatePointInTimeRS_PipRangeRoundedGreaterThanZero(m_ctlData, "^AUDJPY", 10000, 1000000)

    End Sub

    ''' <summary>
    ''' Averages pair values into one strength per currency, rounded to two decimals. A currency
    ''' takes RS1 from pairs whose symbol lists it first and RS2 where it is listed second. For
    ''' example, USD uses eurUSD.RS2 but usdJPY.RS1. Each divisor equals the number of terms added.
    ''' </summary>
    Public Sub CalculateDataForThisMoment(ByVal oPointInTime As clsAllDataInOneTick)

        ' USD averages nine terms, including the NZD, silver and gold pairs.
        Dim denominatorForUSD As Integer = 9
        Dim numeratorForUSD As Double

        numeratorForUSD = oPointInTime.eurUSDCurrencyPair.RS2 +
                          oPointInTime.gbpUSDCurrencyPair.RS2 +
                          oPointInTime.audUSDCurrencyPair.RS2 +
                          oPointInTime.usdJPYCurrencyPair.RS1 +
                          oPointInTime.usdCHFCurrencyPair.RS1 +
                          oPointInTime.usdCADCurrencyPair.RS1 +
                          oPointInTime.nzdUSDCurrencyPair.RS2 +
                          oPointInTime.xagUSDCurrencyPair.RS2 +
                          oPointInTime.xauUSDCurrencyPair.RS2

        oPointInTime.rsUSD = Math.Round(numeratorForUSD / denominatorForUSD, 2)

        oPointInTime.rsEUR = Math.Round((oPointInTime.eurUSDCurrencyPair.RS1 +
                                         oPointInTime.eurJPYCurrencyPair.RS1 +
                                         oPointInTime.eurCHFCurrencyPair.RS1 +
                                         oPointInTime.eurGBPCurrencyPair.RS1 +
                                         oPointInTime.eurAUDCurrencyPair.RS1 +
                                         oPointInTime.eurCADCurrencyPair.RS1) / 6, 2)

        oPointInTime.rsGBP = Math.Round((oPointInTime.gbpUSDCurrencyPair.RS1 +
                                         oPointInTime.gbpJPYCurrencyPair.RS1 +
                                         oPointInTime.gbpCHFCurrencyPair.RS1 +
                                         oPointInTime.eurGBPCurrencyPair.RS2 +
                                         oPointInTime.gbpCADCurrencyPair.RS1) / 5, 2)

        oPointInTime.rsCHF = Math.Round((oPointInTime.usdCHFCurrencyPair.RS2 +
                                         oPointInTime.eurCHFCurrencyPair.RS2 +
                                         oPointInTime.gbpCHFCurrencyPair.RS2 +
                                         oPointInTime.nzdCHFCurrencyPair.RS2 +
                                         oPointInTime.cadCHFCurrencyPair.RS2) / 5, 2)

        oPointInTime.rsCAD = Math.Round((oPointInTime.usdCADCurrencyPair.RS2 +
                                         oPointInTime.eurCADCurrencyPair.RS2 +
                                         oPointInTime.audCADCurrencyPair.RS2 +
                                         oPointInTime.gbpCADCurrencyPair.RS2 +
                                         oPointInTime.cadJPYCurrencyPair.RS1) / 5, 2)

        oPointInTime.rsAUD = Math.Round((oPointInTime.audUSDCurrencyPair.RS1 +
                                         oPointInTime.eurAUDCurrencyPair.RS2 +
                                         oPointInTime.audCADCurrencyPair.RS1 +
                                         oPointInTime.audJPYCurrencyPair.RS1) / 4, 2)

        oPointInTime.rsJPY = Math.Round((oPointInTime.usdJPYCurrencyPair.RS2 +
                                         oPointInTime.eurJPYCurrencyPair.RS2 +
                                         oPointInTime.gbpJPYCurrencyPair.RS2 +
                                         oPointInTime.audJPYCurrencyPair.RS2 +
                                         oPointInTime.nzdJPYCurrencyPair.RS2 +
                                         oPointInTime.cadJPYCurrencyPair.RS2) / 6, 2)

        oPointInTime.rsNZD = Math.Round((oPointInTime.nzdUSDCurrencyPair.RS1 +
                                         oPointInTime.nzdJPYCurrencyPair.RS1 +
                                         oPointInTime.nzdCHFCurrencyPair.RS1) / 3, 2)

        ' Gold and silver each appear in only one pair, so their strength is that pair's RS1
        ' rounded, with no averaging.
        oPointInTime.rsXAU = Math.Round(oPointInTime.xauUSDCurrencyPair.RS1, 2)
        oPointInTime.rsXAG = Math.Round(oPointInTime.xagUSDCurrencyPair.RS1, 2)

        ' Second USD figure averaging only the six major pairs, leaving out NZD, XAG and XAU. For
        ' example, six terms summing to 1.5 give 0.25.
        oPointInTime.rsUSD_CS = Math.Round((oPointInTime.eurUSDCurrencyPair.RS2 +
                                            oPointInTime.gbpUSDCurrencyPair.RS2 +
                                            oPointInTime.audUSDCurrencyPair.RS2 +
                                            oPointInTime.usdJPYCurrencyPair.RS1 +
                                            oPointInTime.usdCHFCurrencyPair.RS1 +
                                            oPointInTime.usdCADCurrencyPair.RS1) / 6, 2)

        ' Pair differences are taken only after every currency average above has been set, because
        ' each call reads strengths back from this same snapshot.
        oPointInTime.audCADCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "AUD", "CAD")
        oPointInTime.audJPYCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "AUD", "JPY")
        oPointInTime.audUSDCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "AUD", "USD")

        oPointInTime.cadCHFCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "CAD", "CHF")
        oPointInTime.cadJPYCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "CAD", "JPY")

        oPointInTime.eurAUDCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "EUR", "AUD")
        oPointInTime.eurCADCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "EUR", "CAD")
        oPointInTime.eurCHFCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "EUR", "CHF")
        oPointInTime.eurGBPCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "EUR", "GBP")
        oPointInTime.eurJPYCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "EUR", "JPY")
        oPointInTime.eurUSDCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "EUR", "USD")

        oPointInTime.gbpCADCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "GBP", "CAD")
        oPointInTime.gbpCHFCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "GBP", "CHF")
        oPointInTime.gbpJPYCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "GBP", "JPY")
        oPointInTime.gbpUSDCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "GBP", "USD")

        oPointInTime.nzdCHFCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "NZD", "CHF")
        oPointInTime.nzdJPYCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "NZD", "JPY")
        oPointInTime.nzdUSDCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "NZD", "USD")

        oPointInTime.usdCADCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "USD", "CAD")
        oPointInTime.usdCHFCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "USD", "CHF")
        oPointInTime.usdJPYCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "USD", "JPY")

        oPointInTime.xagUSDCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "XAG", "USD")
        oPointInTime.xauUSDCurrencyPair.RawCurrencyPairStrength = RetrieveCurrentStrengthDifferenceForCurrencyPairs(oPointInTime, "XAU", "USD")

    End Sub

    ''' <summary>
    ''' Changes the history limit. The branches compare against the old value of
    ''' NUMBER_OF_POINTS_TO_KEEP, so the new value is stored only at the end.
    ''' </summary>
    Public Sub setNumberOfPoints(ByVal newPointSize As Integer)

        ' Growing only extends the array; existing points and the filled count stay as they are.
        If newPointSize > NUMBER_OF_POINTS_TO_KEEP Then
            ReDim Preserve m_pointData(newPointSize - 1)
        ElseIf newPointSize = NUMBER_OF_POINTS_TO_KEEP Then
            'Do nothing
        ElseIf newPointSize < NUMBER_OF_POINTS_TO_KEEP Then

            Dim step1 As Integer
            Dim step2 As Integer
            ' The stored points already fit, so only the array length changes.
            If m_currentNumberOfPoints <= newPointSize Then
                'Do not need to re-write and copy data points over
                ReDim Preserve m_pointData(newPointSize - 1)
            Else

                ' Keeps the newest newPointSize points by sliding them to the front before
                ' truncating. Given count 10, limit 10 and a new size of 4: step1 is 10, step2 is
                ' 6, and slots 6 to 9 move to 0 to 3.
                If m_currentNumberOfPoints < NUMBER_OF_POINTS_TO_KEEP Then
                    step1 = m_currentNumberOfPoints
                Else
                    step1 = NUMBER_OF_POINTS_TO_KEEP
                End If

                step2 = step1 - newPointSize
                For idx = step2 To step1 - 1
                    m_pointData(idx - step2) = m_pointData(idx)
                Next
                ReDim Preserve m_pointData(newPointSize - 1)
                m_currentNumberOfPoints = newPointSize

            End If
        End If

        NUMBER_OF_POINTS_TO_KEEP = newPointSize

    End Sub

    ''' <summary>
    ''' The snapshot from the most recent CreateNewTick, or Nothing if no tick has run.
    ''' </summary>
    Public ReadOnly Property CurrentPointInTime() As clsAllDataInOneTick
        Get
            Return m_currentPointData

        End Get
    End Property

    ''' <summary>
    ''' True until the first point is added.
    ''' </summary>
    Public Function IsEmpty() As Boolean
        Return m_currentNumberOfPoints <= 0
    End Function

    Public ReadOnly Property CurrentNumberOfPoints() As Integer
        Get
            Return m_currentNumberOfPoints
        End Get
    End Property

    ''' <summary>
    ''' Gives, for each stored point, currency1's strength minus currency2's. A positive value means
    ''' currency1 was stronger. For example, EUR at 0.6 and USD at 0.2 give 0.4.
    ''' </summary>
    Public Function RetrieveStrengthDifferenceForCurrencyPairs(ByVal currency1 As String, ByVal currency2 As String) As Double()

        Dim ret(m_currentNumberOfPoints - 1) As Double

        For idx = 0 To m_currentNumberOfPoints - 1
            ret(idx) = m_pointData(idx).strengthAtCurrency(currency1) - m_pointData(idx).strengthAtCurrency(currency2)
        Next

        Return ret

    End Function

    ''' <summary>
    ''' Ranged form of the difference series. It has the same bounds rule as the ranged
    ''' getStrengthArrayForCurrency: startPoint + numberOfPoints must stay within the filled count.
    ''' </summary>
    Public Function RetrieveStrengthDifferenceForCurrencyPairs(ByVal currency1 As String, ByVal currency2 As String,
                                                               ByVal startPoint As Integer,
                                                               ByVal numberOfPoints As Integer) As Double()

        Dim ret(numberOfPoints - 1) As Double

        Dim count As Integer
        count = 0
        For idx = startPoint To startPoint + numberOfPoints - 1
            ret(count) = m_pointData(idx).strengthAtCurrency(currency1) - m_pointData(idx).strengthAtCurrency(currency2)
            count += 1
        Next

        Return ret

    End Function

    ''' <summary>
    ''' Same difference for a single snapshot. CalculateDataForThisMoment uses it to set each pair's
    ''' RawCurrencyPairStrength before the snapshot is stored.
    ''' </summary>
    Public Function RetrieveCurrentStrengthDifferenceForCurrencyPairs(ByVal currentPointInTime As clsAllDataInOneTick,
                                                                      ByVal currency1 As String,
                                                                      ByVal currency2 As String) As Double
        Return currentPointInTime.strengthAtCurrency(currency1) - currentPointInTime.strengthAtCurrency(currency2)
    End Function

End Class
