' Builds a five-by-six signal grid for one currency pair on a ctlMatrix control: five indicator
' rows across six timeframes from 5-minute to daily, plus relative-strength and pip-range
' readouts. Start fetches any history missing from the ctlData cache, then builds and calculates
' one FXTMap, TMeter, DynamicRS, ThreeBarReversal and TPDots object for each timeframe that has at
' least 10 bars. It then greys out the columns that lack data and paints the grid and labels.
' Every per-timeframe array uses the same index order, 0 to 5, as the cache keys and the
' picture-box columns. UpdateIndicators later refreshes the objects Start created and repaints the
' results, so it relies on Start having run first.
Imports M4.DataServer.Interface

Public Class clsMatrix

#Region "Enumerations"

#End Region

#Region "Members"

    ''' <summary>
    ''' The control that owns every label, picture box and image list this class writes to; it is
    ''' supplied by the constructor.
    ''' </summary>
    Dim oMatrixCtl As ctlMatrix

    ' The M4 data instance
    Dim oData As ctlData

    Private oFXTMaps() As clsFXTMap         ' Order of FXTMap data for the 6 timeframes
    Private oTMeters() As clsTMeter         ' Order of TMeter data for the 6 timeframes
    Private oDynRSes() As clsDynamicRS      ' Order of DynamicRS data fpr the 6 timeframes
    Private o3BarRevs() As clsThreeBarReversal  ' Order of 3 Bar Reversal data for the 6 timeframes
    Private oTPLines() As clsTPDots         ' Order of Typical Price and Markers

    ' Picture boxes
    Private lstImages(,) As PictureBox


    ' Private variables
    Private Symbol, cur1, cur2 As String
    ''' <summary>
    ''' Values cached by UpdateRS: the latest strength of each currency and their absolute
    ''' difference.
    ''' </summary>
    Private RS1, RS2, RSDiff As Double

    ''' <summary>
    ''' Bar count requested per timeframe on the bar-count feed path, and the number of intervals
    ''' stepped back from endDate on the date-range path.
    ''' </summary>
    Private barCount As Integer

    Private lstNATimeframes As New List(Of Integer)     ' Timeframes that don't have enough data

    ''' <summary>
    ''' Number of indicator rows in the grid, which sets the first dimension of lstImages; the
    ''' second dimension is the six timeframes.
    ''' </summary>
    Private Const LMT As Integer = 5

#End Region


#Region "Constructor"
    ''' <summary>
    ''' Splits the symbol into its two currency codes and maps the control's thirty picture boxes
    ''' into a grid. The symbol needs at least six characters after an optional leading caret, or
    ''' Substring throws; for example "^EURUSD" gives cur1 "EUR" and cur2 "USD".
    ''' </summary>
    Public Sub New(ByVal mtx As ctlMatrix, ByVal objData As ctlData, ByVal sym As String, ByVal bars As Integer)

        oMatrixCtl = mtx
        Me.oData = objData
        Symbol = sym
        barCount = bars
        Dim pair As String = Symbol
        ' The caret is dropped only for splitting; Symbol itself keeps it, because the cache keys
        ' and the quote requests use Symbol as given.
        If pair.StartsWith("^") Then pair = pair.Substring(1)
        cur1 = pair.Substring(0, 3)
        cur2 = pair.Substring(3, 3)

        oMatrixCtl.Label34.Text = cur1 + " RS:"
        oMatrixCtl.Label33.Text = cur2 + " RS:"

        With oMatrixCtl
            ' Row r holds indicator r (0 FXTMap, 1 TMeter, 2 DynamicRS, 3 three bar reversal, 4
            ' TPDots) and column c holds timeframe c, so pictRC sits at lstImages(R, C).
            Me.lstImages = New PictureBox(LMT - 1, 5) {{.pict00, .pict01, .pict02, .pict03, .pict04, .pict05}, _
                                                   {.pict10, .pict11, .pict12, .pict13, .pict14, .pict15}, _
                                                   {.pict20, .pict21, .pict22, .pict23, .pict24, .pict25}, _
                                                   {.pict30, .pict31, .pict32, .pict33, .pict34, .pict35}, _
                                                   {.pict40, .pict41, .pict42, .pict43, .pict44, .pict45}}
        End With

    End Sub
#End Region

#Region "Start"
    ''' <summary>
    ''' Optional progress sink. It is public so a caller can set it before Start; when it is
    ''' Nothing, the two helpers below do nothing.
    ''' </summary>
    Public m_pd As ProgressDialog
    Private Sub SetTaskName(task As String, Optional ByVal maxValue As Integer = -1)
        If Not m_pd Is Nothing Then
            m_pd.SetTaskName(task, maxValue)
        End If
    End Sub
    Private Sub SetTaskProgress(progress As Integer)
        If Not m_pd Is Nothing Then
            m_pd.SetProgress(progress)
        End If
    End Sub
    ''' <summary>
    ''' Runs the whole pipeline once: fetch, calculate, then the four display updates in a fixed
    ''' order. UpdateAvailability needs lstNATimeframes, which the loop fills, and UpdateResults
    ''' needs the indicator arrays, which the loop also fills.
    ''' </summary>
    Public Sub Start(ByVal endDate As Date)

        ' expect a list of 6 headers e.g EURUSD,I5,500 EURUSD,I15,500 EURUSD,I30,500 EURUSD,H1,500 EURUSD,H4,500 EURUSD,D1,500
        ' So we request data for the 6 timeframes

        If oData Is Nothing Then
            Exit Sub
        End If
        If String.IsNullOrEmpty(Symbol) Then
            Exit Sub
        Else

            ' Cache keys have the form "symbol,bartype,interval", and index i here must match
            ' column i of the grid and slot i of every indicator array.
            Dim keys As String() = {Symbol + "," + DDFDataManager.GetBarTypeString(Periodicity.Minutes) + ",5", _
                                    Symbol + "," + DDFDataManager.GetBarTypeString(Periodicity.Minutes) + ",15", _
                                    Symbol + "," + DDFDataManager.GetBarTypeString(Periodicity.Minutes) + ",30", _
                                    Symbol + "," + DDFDataManager.GetBarTypeString(Periodicity.Hourly) + ",1", _
                                    Symbol + "," + DDFDataManager.GetBarTypeString(Periodicity.Hourly) + ",4", _
                                    Symbol + "," + DDFDataManager.GetBarTypeString(Periodicity.Daily) + ",1"}


            ' Each fetch is skipped when its key is already cached, so repeated Starts reuse data.
            ' This branch asks for a bar count; the other branch asks for a date range.
            If frmMain.m_Datafeed = "Barchart" Then
                If Not oData.m_dictCachedData.ContainsKey(keys(0)) Then
                    oData.GetHistory(Symbol, Nothing, Periodicity.Minutes, 5, Me.barCount)
                End If
                If Not oData.m_dictCachedData.ContainsKey(keys(1)) Then
                    oData.GetHistory(Symbol, Nothing, Periodicity.Minutes, 15, Me.barCount)
                End If
                If Not oData.m_dictCachedData.ContainsKey(keys(2)) Then
                    oData.GetHistory(Symbol, Nothing, Periodicity.Minutes, 30, Me.barCount)
                End If
                If Not oData.m_dictCachedData.ContainsKey(keys(3)) Then
                    oData.GetHistory(Symbol, Nothing, Periodicity.Hourly, 1, Me.barCount)
                End If
                If Not oData.m_dictCachedData.ContainsKey(keys(4)) Then
                    oData.GetHistory(Symbol, Nothing, Periodicity.Hourly, 4, Me.barCount)
                End If
                If Not oData.m_dictCachedData.ContainsKey(keys(5)) Then
                    oData.GetHistory(Symbol, Nothing, Periodicity.Daily, 1, Me.barCount)
                End If

            ElseIf frmMain.m_Datafeed = "TIC Data Server" Then
                If Not oData.m_dictCachedData.ContainsKey(keys(0)) Then
                    SetTaskName("Matrix - Requesting historical data - Minutely (5)...")
                    ' The range start is endDate minus barCount intervals. With barCount 500 at 15
                    ' minutes, for example, it steps back 7500 minutes, which is 125 hours; the
                    ' daily request steps back 500 days.
                    oData.GetMT4HistoryData(Symbol, Periodicity.Minutes, 5, endDate.AddMinutes((0 - barCount) * 5), endDate)
                End If
                If Not oData.m_dictCachedData.ContainsKey(keys(1)) Then
                    SetTaskName("Matrix - Requesting historical data - Minutely (15)...")
                    oData.GetMT4HistoryData(Symbol, Periodicity.Minutes, 15, endDate.AddMinutes((0 - barCount) * 15), endDate)
                End If
                If Not oData.m_dictCachedData.ContainsKey(keys(2)) Then
                    SetTaskName("Matrix - Requesting historical data - Minutely (30)...")
                    oData.GetMT4HistoryData(Symbol, Periodicity.Minutes, 30, endDate.AddMinutes((0 - barCount) * 30), endDate)
                End If
                If Not oData.m_dictCachedData.ContainsKey(keys(3)) Then
                    SetTaskName("Matrix - Requesting historical data - Hourly (1)...")
                    oData.GetMT4HistoryData(Symbol, Periodicity.Hourly, 1, endDate.AddHours((0 - barCount)), endDate)
                End If
                If Not oData.m_dictCachedData.ContainsKey(keys(4)) Then
                    SetTaskName("Matrix - Requesting historical data - Hourly (4)...")
                    oData.GetMT4HistoryData(Symbol, Periodicity.Hourly, 4, endDate.AddHours((0 - barCount) * 4), endDate)
                End If
                If Not oData.m_dictCachedData.ContainsKey(keys(5)) Then
                    SetTaskName("Matrix - Requesting historical data - Daily ...")
                    oData.GetMT4HistoryData(Symbol, Periodicity.Daily, 1, endDate.AddDays((0 - barCount)), endDate)
                End If
            End If

            ' Lets the message loop run once so the UI can process pending events before the
            ' calculations.
            Windows.Forms.Application.DoEvents()

            ' Six slots each. A slot stays Nothing for a timeframe that is skipped below, and
            ' every later loop checks for that.
            ReDim Me.oFXTMaps(5)
            ReDim Me.oTMeters(5)
            ReDim Me.oDynRSes(5)
            ReDim Me.o3BarRevs(5)
            ReDim Me.oTPLines(5)
            ' now have data. Do analysis.
            For i As Integer = 0 To 5
                ' A timeframe counts as unavailable when its key is still absent after the fetch
                ' or it has fewer than 10 bars. Its index goes to lstNATimeframes and no indicator
                ' objects are built for it.
                If Not oData.m_dictCachedData.ContainsKey(keys(i)) OrElse Not oData.m_dictCachedData(keys(i)).lstBarData.Count >= 10 Then
                    lstNATimeframes.Add(i)
                    Continue For
                End If
                SetTaskName(String.Format("Matrix - Calculating FXTMap for timeframe '{0}'", keys(i)))
                ' The same cached ChartData object is passed to all five indicators of this
                ' timeframe, so their Update calls read whatever the cache now holds.
                oFXTMaps(i) = New clsFXTMap(Nothing, oData.m_dictCachedData(keys(i)), 30)
                oFXTMaps(i).Calculate()
                SetTaskName(String.Format("Matrix - Calculating TMeter for timeframe '{0}'", keys(i)))
                oTMeters(i) = New clsTMeter(Nothing, oData.m_dictCachedData(keys(i)), 3, 36, 0, 500, True)
                oTMeters(i).Calculate()
                SetTaskName(String.Format("Matrix - Calculating DynamicRS for timeframe '{0}'", keys(i)))
                oDynRSes(i) = New clsDynamicRS(Nothing, oData.m_dictCachedData(keys(i)), 30)
                oDynRSes(i).Calculate()
                SetTaskName(String.Format("Matrix - Calculating Three Bar Reversal for timeframe '{0}'", keys(i)))
                Me.o3BarRevs(i) = New clsThreeBarReversal(Me.oData, Nothing, oData.m_dictCachedData(keys(i)), 3, 0, 2, 0, 0, False, True)
                Me.o3BarRevs(i).Calculate()
                SetTaskName(String.Format("Matrix - Calculating TPDots for timeframe '{0}'", keys(i)))
                Me.oTPLines(i) = New clsTPDots(Nothing, oData.m_dictCachedData(keys(i)), 500, False, False)
                Me.oTPLines(i).Calculate()
            Next


            SetTaskName("Matrix - UpdateAvailability")
            UpdateAvailability()

            SetTaskName("Matrix - UpdateResults")
            UpdateResults()

            SetTaskName("Matrix - UpdateRS")
            UpdateRS()

            SetTaskName("Matrix - UpdatePipRangeAndIndex")
            UpdatePipRangeAndIndex()
        End If
    End Sub
#End Region

#Region "Members"
    ''' <summary>
    ''' Disables the five labels and five picture boxes of each column whose timeframe index is in
    ''' lstNATimeframes. Column 0 uses Label1 to Label5, column 1 uses Label6 to Label10, and so on.
    ''' It only disables controls and never enables them again.
    ''' </summary>
    Private Sub UpdateAvailability()
        If Me.lstNATimeframes.Contains(0) Then
            With Me.oMatrixCtl
                .Label1.Enabled = False
                .Label2.Enabled = False
                .Label3.Enabled = False
                .Label4.Enabled = False
                .Label5.Enabled = False
                .pict00.Enabled = False
                .pict10.Enabled = False
                .pict20.Enabled = False
                .pict30.Enabled = False
                .pict40.Enabled = False
            End With
        End If
        If Me.lstNATimeframes.Contains(1) Then
            With Me.oMatrixCtl
                .Label6.Enabled = False
                .Label7.Enabled = False
                .Label8.Enabled = False
                .Label9.Enabled = False
                .Label10.Enabled = False
                .pict01.Enabled = False
                .pict11.Enabled = False
                .pict21.Enabled = False
                .pict31.Enabled = False
                .pict41.Enabled = False
            End With
        End If
        If Me.lstNATimeframes.Contains(2) Then
            With Me.oMatrixCtl
                .Label11.Enabled = False
                .Label12.Enabled = False
                .Label13.Enabled = False
                .Label14.Enabled = False
                .Label15.Enabled = False
                .pict02.Enabled = False
                .pict12.Enabled = False
                .pict22.Enabled = False
                .pict32.Enabled = False
                .pict42.Enabled = False
            End With
        End If
        If Me.lstNATimeframes.Contains(3) Then
            With Me.oMatrixCtl
                .Label16.Enabled = False
                .Label17.Enabled = False
                .Label18.Enabled = False
                .Label19.Enabled = False
                .Label20.Enabled = False
                .pict03.Enabled = False
                .pict13.Enabled = False
                .pict23.Enabled = False
                .pict33.Enabled = False
                .pict43.Enabled = False
            End With
        End If
        If Me.lstNATimeframes.Contains(4) Then
            With Me.oMatrixCtl
                .Label21.Enabled = False
                .Label22.Enabled = False
                .Label23.Enabled = False
                .Label24.Enabled = False
                .Label25.Enabled = False
                .pict04.Enabled = False
                .pict14.Enabled = False
                .pict24.Enabled = False
                .pict34.Enabled = False
                .pict44.Enabled = False
            End With
        End If
        If Me.lstNATimeframes.Contains(5) Then
            With Me.oMatrixCtl
                .Label26.Enabled = False
                .Label27.Enabled = False
                .Label28.Enabled = False
                .Label29.Enabled = False
                .Label30.Enabled = False
                .pict05.Enabled = False
                .pict15.Enabled = False
                .pict25.Enabled = False
                .pict35.Enabled = False
                .pict45.Enabled = False
            End With
        End If
    End Sub
    ''' <summary>
    ''' Repaints all five rows from the last value of each indicator series. Each row maps a rule to
    ''' a State, and the State's integer value picks the image from lstImages1. Timeframes whose
    ''' slot is Nothing keep whatever image they had.
    ''' </summary>
    Public Sub UpdateResults()

        Dim objPrice, currPrice As Double

        Dim FXTMappingSignal, FXTMappingMain As Double

        Dim TMeterLatestClose, TMeterPrevClose As Double

        ' init and do FXTMap
        For i As Integer = 0 To 5
            ' Guards against the arrays not yet being allocated, for example when this is called
            ' before Start; the later loops have no such check.
            If Me.oFXTMaps Is Nothing Then
                Return
            ElseIf Me.oFXTMaps(i) Is Nothing Then
                Continue For
            End If
            Try
                ' Compares the last signal-line value with the last main-line value. The branches
                ' are tested in order and the first match wins. For example, signal 50 and main 60
                ' give Buy; signal 85 and main 82 give WeakBuy; signal 10 and main 15 fail the
                ' first three tests and give WeakSell.
                FXTMappingSignal = Me.oFXTMaps(i).signalLine.Item(Me.oFXTMaps(i).signalLine.Count - 1)
                FXTMappingMain = Me.oFXTMaps(i).mainLine.Item(Me.oFXTMaps(i).mainLine.Count - 1)
                If FXTMappingSignal < FXTMappingMain AndAlso FXTMappingSignal > 20 Then
                    Me.lstImages(0, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Buy)
                ElseIf FXTMappingSignal > FXTMappingMain AndAlso FXTMappingMain >= 80 Then
                    Me.lstImages(0, i).Image = Me.oMatrixCtl.lstImages1.Images(State.WeakBuy)
                ElseIf FXTMappingSignal > FXTMappingMain AndAlso FXTMappingMain < 80 Then
                    Me.lstImages(0, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Sell)
                ElseIf FXTMappingSignal < FXTMappingMain AndAlso FXTMappingMain <= 20 Then
                    Me.lstImages(0, i).Image = Me.oMatrixCtl.lstImages1.Images(State.WeakSell)
                Else
                    Me.lstImages(0, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Flat)
                End If
            Catch ex As Exception

            End Try

        Next
        ' init and do TMeter
        For i As Integer = 0 To 5
            If Me.oTMeters(i) Is Nothing Then
                Continue For
            End If
            Try
                ' The latest value and the one two bars earlier (Length - 3) give the direction. A
                ' value above lineTop is Buy when it is still rising and WeakBuy otherwise, and
                ' the mirror rule applies below lineBottom.
                TMeterLatestClose = Me.oTMeters(i).lstData(Me.oTMeters(i).lstData.Length - 1)
                TMeterPrevClose = Me.oTMeters(i).lstData(Me.oTMeters(i).lstData.Length - 3)
                If TMeterLatestClose > Me.oTMeters(i).lineTop Then
                    If TMeterLatestClose > TMeterPrevClose Then
                        Me.lstImages(1, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Buy)
                    Else
                        Me.lstImages(1, i).Image = Me.oMatrixCtl.lstImages1.Images(State.WeakBuy)
                    End If
                ElseIf TMeterLatestClose < Me.oTMeters(i).lineBottom Then
                    If TMeterLatestClose < TMeterPrevClose Then
                        Me.lstImages(1, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Sell)
                    Else
                        Me.lstImages(1, i).Image = Me.oMatrixCtl.lstImages1.Images(State.WeakSell)
                    End If
                Else
                    Me.lstImages(1, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Flat)
                End If
            Catch

            End Try

        Next
        ' init and do DynamicRS
        Dim DynRSUp, DynRSCenter, DynRSDown As Double
        For i As Integer = 0 To 5
            If Me.oDynRSes(i) Is Nothing Then
                Continue For
            End If
            ' Ask and bid are read again on every pass of the loop. On the client path, if
            ' m_Client is Nothing, both values keep what they held before, starting at 0.
            If frmMain.m_Datafeed = "Barchart" Then
                objPrice = oData.GetLatestItem(Symbol, "ask")
                currPrice = oData.GetLatestItem(Symbol, "bid")
            Else
                If Not Me.oData.m_Client Is Nothing Then
                    objPrice = Me.oData.m_Client.GetAsk(Symbol)
                    currPrice = Me.oData.m_Client.GetBid(Symbol)
                End If
            End If
            DynRSUp = Me.oDynRSes(i).lstDataUp(Me.oDynRSes(i).lstDataUp.Count - 1)
            DynRSCenter = Me.oDynRSes(i).lstDataMid(Me.oDynRSes(i).lstDataMid.Count - 1)
            DynRSDown = Me.oDynRSes(i).lstDataDown(Me.oDynRSes(i).lstDataDown.Count - 1)
            ' The bid decides the upper side and the ask the lower side. A bid above the middle
            ' band is Buy when it is also above the upper band, otherwise WeakBuyWave; failing
            ' that, an ask below the middle is Sell below the lower band, otherwise WeakSellWave.
            If currPrice > DynRSCenter Then
                If currPrice > DynRSUp Then
                    Me.lstImages(2, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Buy)
                Else
                    Me.lstImages(2, i).Image = Me.oMatrixCtl.lstImages1.Images(State.WeakBuyWave)
                End If
            ElseIf objPrice < DynRSCenter Then
                If objPrice < DynRSDown Then
                    Me.lstImages(2, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Sell)
                Else
                    Me.lstImages(2, i).Image = Me.oMatrixCtl.lstImages1.Images(State.WeakSellWave)
                End If
            Else
                Me.lstImages(2, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Flat)
            End If
        Next
        ' init and do 3 Bar Rev
        For i As Integer = 0 To 5
            If Me.o3BarRevs(i) Is Nothing Then
                Continue For
            End If
            ' A nonzero last entry in the long-stop buffer counts as a buy, and it is checked
            ' before the short-stop buffer, so the buy wins if both are set.
            If Me.o3BarRevs(i).longStopBuf(Me.o3BarRevs(i).longStopBuf.Length - 1) <> 0 Then
                ' Buy signal
                Me.lstImages(3, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Buy)
            ElseIf Me.o3BarRevs(i).shortStopBuf(Me.o3BarRevs(i).shortStopBuf.Length - 1) <> 0 Then
                Me.lstImages(3, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Sell)
            Else
                Me.lstImages(3, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Flat)
            End If

        Next

        ' init and do TPDots
        Dim TProfile, TPChannelUp, TPChannelDn, TPTarget1, TPTarget2 As Double
        For i As Integer = 0 To 5
            If Me.oTPLines(i) Is Nothing Then
                Continue For
            End If
            ' Get values to evaluate
            TProfile = Me.oTPLines(i).typPrices(Me.oTPLines(i).typPrices.Length - 1)
            ' Despite their names, TPChannelUp and TPChannelDn are the last and the previous value
            ' of the same moving average, so comparing them gives its slope.
            TPChannelUp = Me.oTPLines(i).typPriceMA(Me.oTPLines(i).typPriceMA.Length - 1)
            TPChannelDn = Me.oTPLines(i).typPriceMA(Me.oTPLines(i).typPriceMA.Length - 2)
            TPTarget1 = Me.oTPLines(i).markers1(Me.oTPLines(i).markers1.Length - 1)
            TPTarget2 = Me.oTPLines(i).markers2(Me.oTPLines(i).markers2.Length - 1)
            ' A rising average with the typical price above it is Buy, or WeakBuy when the second
            ' marker sits below the average. A falling average with the price below it is Sell, or
            ' WeakSell when the first marker sits above it. Everything else is Flat.
            If TPChannelUp > TPChannelDn And TProfile > TPChannelUp Then
                If TPTarget2 < TPChannelUp Then
                    Me.lstImages(4, i).Image = Me.oMatrixCtl.lstImages1.Images(State.WeakBuy)
                Else
                    Me.lstImages(4, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Buy)
                End If
            ElseIf TPChannelDn > TPChannelUp And TProfile < TPChannelDn Then
                If TPTarget1 > TPChannelDn Then
                    Me.lstImages(4, i).Image = Me.oMatrixCtl.lstImages1.Images(State.WeakSell)
                Else
                    Me.lstImages(4, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Sell)
                End If
            Else
                Me.lstImages(4, i).Image = Me.oMatrixCtl.lstImages1.Images(State.Flat)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Refreshes each available timeframe's indicators in place and then repaints the grid and the
    ''' pip readout; the RS labels are left as they are. A single Try wraps the whole method, so one
    ''' exception skips every step after it, including the repaint.
    ''' </summary>
    Public Sub UpdateIndicators()

        Try
            For i As Integer = 0 To 5
                ' Skipping the indices in lstNATimeframes is what keeps the calls below off the
                ' Nothing slots that Start left for those timeframes.
                If Me.lstNATimeframes.Contains(i) Then
                    Continue For
                End If
                If Me.oFXTMaps Is Nothing Then
                    Exit For
                End If
                Me.oFXTMaps(i).Update()
                Me.oTMeters(i).Update()
                Me.oDynRSes(i).Update()
                Me.o3BarRevs(i).Update()
                Me.oTPLines(i).Update()
            Next
            UpdateResults()
            UpdatePipRangeAndIndex()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Reads the latest strength of each currency and then colours the two labels and chooses the
    ''' difference image.
    ''' </summary>
    Public Sub UpdateRS()
        RS1 = oData.getLatestRS(cur1)
        RS2 = oData.getLatestRS(cur2)
        ' The absolute difference between the two strengths, which is never negative.
        RSDiff = IIf(RS1 < RS2, RS2 - RS1, RS1 - RS2)


        oMatrixCtl.lblRS1.Text = Math.Round(RS1, 2).ToString()
        oMatrixCtl.lblRS2.Text = Math.Round(RS2, 2).ToString()

        ' The colour bands are at most 2.5 red, below 4.5 dark orange, below 6.5 goldenrod, and
        ' the rest lime green. For example, RS1 4.5 is goldenrod.
        If RS1 <= 2.5 Then
            oMatrixCtl.lblRS1.ForeColor = Color.Red

        ElseIf RS1 > 2.5 And RS1 < 4.5 Then
            oMatrixCtl.lblRS1.ForeColor = Color.DarkOrange

        ElseIf RS1 >= 4.5 And RS1 < 6.5 Then
            oMatrixCtl.lblRS1.ForeColor = Color.Goldenrod

        ElseIf RS1 >= 6.5 Then
            oMatrixCtl.lblRS1.ForeColor = Color.LimeGreen

        End If

        If RS2 <= 2.5 Then
            oMatrixCtl.lblRS2.ForeColor = Color.Red

        ElseIf RS2 > 2.5 And RS2 < 4.5 Then
            oMatrixCtl.lblRS2.ForeColor = Color.DarkOrange

        ElseIf RS2 >= 4.5 And RS2 < 6.5 Then
            oMatrixCtl.lblRS2.ForeColor = Color.Goldenrod

        ElseIf RS2 >= 6.5 Then
            oMatrixCtl.lblRS2.ForeColor = Color.LimeGreen

        End If

        ' < 3
        If RSDiff < 3.0 Then
            oMatrixCtl.pictRSDiff.Image = oMatrixCtl.lstImages2.Images(0)
        End If

        ' >= 3 and rs1 is rising
        If RSDiff >= 3.0 And RS1 > RS2 Then
            oMatrixCtl.pictRSDiff.Image = oMatrixCtl.lstImages2.Images(1)
        End If

        '>= 4.5 and rs1 is rising
        If RSDiff >= 4.5 And RS1 > RS2 Then
            oMatrixCtl.pictRSDiff.Image = oMatrixCtl.lstImages2.Images(2)
        End If

        If RSDiff >= 6.5 And RS1 > RS2 Then
            oMatrixCtl.pictRSDiff.Image = oMatrixCtl.lstImages2.Images(3)
        End If

        ' >= 3 and rs2 is rising
        If RSDiff >= 3.0 And RS1 < RS2 Then
            oMatrixCtl.pictRSDiff.Image = oMatrixCtl.lstImages2.Images(4)
        End If

        '>= 4. 5 and rs2 is rising
        If RSDiff >= 4.5 And RS1 < RS2 Then
            oMatrixCtl.pictRSDiff.Image = oMatrixCtl.lstImages2.Images(5)
        End If

        If RSDiff >= 6.5 And RS1 < RS2 Then
            oMatrixCtl.pictRSDiff.Image = oMatrixCtl.lstImages2.Images(6)
        End If

    End Sub

    ''' <summary>
    ''' The integer values index lstImages1, so the order of the images in that list must follow
    ''' this declaration order, from Flat at 0 to WeakSellWave at 6.
    ''' </summary>
    Private Enum State
        Flat
        Buy
        WeakBuy
        Sell
        WeakSell
        WeakBuyWave
        WeakSellWave
    End Enum

#End Region

    ''' <summary>
    ''' Shows two readouts. The index places the current bid inside the high-low range of the last
    ''' 24 hourly bars and maps that percentage to a level from -3 to 3. The pip-range label shows
    ''' the size of that range in points, coloured by how it compares with the daily ATR average.
    ''' </summary>
    Private Sub UpdatePipRangeAndIndex()

        'Confirmed 7/29/08
        Dim IdealMaxRange As Double
        Dim IndexMaxRange As Integer
        Dim IndexColor As Color
        Dim IdealMaxRangeColor As Color

        Dim percentCorrect As Double

        Dim symbolPoint As Double = GetPoint()

        Dim pipRange As Double

        Dim strDaily As String = DDFDataManager.GetBarTypeString(Periodicity.Daily)
        Dim strHourly As String = DDFDataManager.GetBarTypeString(Periodicity.Hourly)

        ' Mean of the 20-, 10- and 5-bar ATR of the daily bars, in points like pipRange. Example:
        ' 0.0120, 0.0100 and 0.0080 with a point of 0.0001 give 100. Each ATR is 0 when the daily
        ' series is missing or has fewer than 3 bars.
        IdealMaxRange = (LastATR(Symbol & "," & strDaily & ",1", 20) + LastATR(Symbol & "," & strDaily & ",1", 10) + LastATR(Symbol & "," & strDaily & ",1", 5)) / 3 / symbolPoint

        ' The window covers the last 25 hourly bars (see HighestHigh). Both extremes are 0 when
        ' the hourly series is missing or has fewer than 3 bars.
        Dim maxNum As Double = HighestHigh(Symbol & "," & strHourly & ",1", 24)
        Dim minNum As Double = LowestLow(Symbol & "," & strHourly & ",1", 24)
        Dim currNum As Double

        Dim value As Integer

        If frmMain.m_Datafeed = "Barchart" Then
            currNum = Me.oData.GetLatestItem(Symbol, "bid")
        ElseIf Me.oData.m_Client IsNot Nothing Then
            currNum = Me.oData.m_Client.GetBid(Symbol)
        End If

        pipRange = Math.Round((maxNum - minNum) / symbolPoint, 1)
        ' With no usable bid the method returns before writing any label, so both readouts keep
        ' their previous text and colour.
        If currNum <= 0 Then
            Return
        End If
        ' A range of zero, for example when both extremes are 0, is raised to 1 so that the
        ' division below cannot fail.
        If pipRange <= 0 Then
            pipRange = 1
        End If
        ' The bid's distance above the low, in points, as a percentage of the range. For example,
        ' low 1.1000, high 1.1100 and point 0.0001 give a range of 100.0; a bid of 1.1055 gives
        ' 55.
        percentCorrect = Math.Round(100 * ((currNum - minNum) / pipRange) / symbolPoint, 2)

        value = Lookup(percentCorrect)

        ' These tests run in sequence and later matches overwrite earlier ones. Lookup 5 (from 55
        ' percent) gives 0, 6 gives 1, 7 gives 2, 8 and 9 give 3, 3 gives -1, 2 gives -2, and 0 or
        ' 1 give -3.
        If (value < 6) And (value > 3) Then
            IndexMaxRange = 0 ' applies to .pips.pipState = State.Flat
        End If
        If value >= 6 Then
            IndexMaxRange = 1 ' applies to .pips.pipState = State.weakBuy/sell
        End If
        If (value >= 7) Then
            IndexMaxRange = 2 ' applies to .pips.pipState = State.Buy/Sell
        End If
        If value >= 8 Then
            IndexMaxRange = 3  ' First profit target is hit
        End If
        If (value <= 3) Then
            IndexMaxRange = -1 ' applies to .pips.pipState = State.Flat
        End If
        If value <= 2 Then
            IndexMaxRange = -2 ' applies to .pips.pipState = State.weakBuy/sell
        End If
        If value <= 1 Then
            IndexMaxRange = -3 ' applies to .pips.pipState = State.Buy/Sell
        End If

        ' Continuing the example, level 5 is coloured gold.
        If value <= 2 Then
            IndexColor = Color.FromKnownColor(KnownColor.Red)
        ElseIf value > 2 And value < 5 Then
            IndexColor = Color.FromKnownColor(KnownColor.DarkOrange)
        ElseIf value >= 5 And value < 7 Then
            IndexColor = Color.FromKnownColor(KnownColor.Gold)
        ElseIf value >= 7 Then
            IndexColor = Color.FromKnownColor(KnownColor.LimeGreen)
        End If

        IdealMaxRangeColor = Color.FromKnownColor(KnownColor.SkyBlue)
        ' These tests are also sequential, so the highest bound exceeded sets the colour. For
        ' example, with IdealMaxRange 90, a range of 100 is green and anything above 405 is lime
        ' green. When there is no daily data, IdealMaxRange is 0 and any positive range ends up
        ' lime green.
        If pipRange > (IdealMaxRange / 3) Then
            IdealMaxRangeColor = Color.FromKnownColor(KnownColor.DarkOrange)
        End If
        If pipRange > (2 * (IdealMaxRange / 3)) Then
            IdealMaxRangeColor = Color.FromKnownColor(KnownColor.Goldenrod)
        End If
        If pipRange > IdealMaxRange Then
            IdealMaxRangeColor = Color.FromKnownColor(KnownColor.Green)
        End If
        If pipRange > (4.5 * IdealMaxRange) Then
            IdealMaxRangeColor = Color.FromKnownColor(KnownColor.LimeGreen)
        End If

        Me.oMatrixCtl.lblIdx.ForeColor = IndexColor
        Me.oMatrixCtl.lblPipRange.ForeColor = IdealMaxRangeColor
        Me.oMatrixCtl.lblIdx.Text = IndexMaxRange.ToString()
        Me.oMatrixCtl.lblPipRange.Text = pipRange.ToString()
    End Sub

    ''' <summary>
    ''' Point size per symbol, with or without the feed's "^" (FXDB charts name the pair without
    ''' it); other symbols get 0.0001.
    ''' </summary>
    Private Function GetPoint() As Double
        Select Case "^" & Symbol.TrimStart("^"c)
            Case "^USDJPY"
                Return 0.001
            Case "^EURJPY"
                Return 0.001
            Case "^GBPJPY"
                Return 0.001
            Case "^CADJPY"
                Return 0.001
            Case "^CHFJPY"
                Return 0.001
            Case "^AUDJPY"
                Return 0.001
            Case "^XAUUSD"
                Return 0.01     ' Gold
            Case "^XAGUSD"
                Return 0.01     ' Silver
            Case Else
                Return 0.0001
        End Select
    End Function
    ''' <summary>
    ''' Returns the last value of a simple moving average of true ranges over the tail of a cached
    ''' series. It returns 0 when the key is missing, the series is Nothing, or it has fewer than 3
    ''' bars.
    ''' </summary>
    Private Function LastATR(ByVal stringID As String, ByVal ATRPeriod As Integer) As Double
        If Not oData.m_dictCachedData.ContainsKey(stringID) Then
            Return 0
        End If
        Dim cdata As DDFDataManager.ChartData = oData.m_dictCachedData.Item(stringID)
        If cdata Is Nothing Then
            Return 0
        ElseIf cdata.lstBarData.Count < 3 Then
            Return 0 ' We always have 2 bars, so windows will always compute.
        End If
        Dim rangeArray As New List(Of Double)
        Dim count As Integer = cdata.lstBarData.Count
        ' The period is clamped to count - 1 so that the window start below is never negative.
        ATRPeriod = IIf(ATRPeriod >= count, count - 1, ATRPeriod)
        Dim dayHigh As Double
        Dim dayLow As Double
        Dim prevClose As Double
        ' The loop covers ATRPeriod + 1 bars. For example, count 500 and period 5 give indices 494
        ' to 499, which is six true ranges averaged with period 5.
        For n As Integer = count - ATRPeriod - 1 To count - 1
            dayHigh = cdata.lstBarData.Item(n).HighPrice
            dayLow = cdata.lstBarData.Item(n).LowPrice
            ' Index 0 is reached only when the period was clamped; that first bar has no previous
            ' close, so its plain high minus low is used.
            If n = 0 Then
                rangeArray.Add(dayHigh - dayLow)
            Else
                prevClose = cdata.lstBarData.Item(n - 1).ClosePrice
                ' The true range runs from the higher of the high and the previous close down to
                ' the lower of the low and the previous close, so it includes any gap from the
                ' prior bar.
                rangeArray.Add(IIf(dayHigh > prevClose, dayHigh, prevClose) - IIf(dayLow < prevClose, dayLow, prevClose))

            End If
        Next

        Dim emaRange() As Double = clsMA.SMA(rangeArray.ToArray, ATRPeriod)
        Return emaRange(emaRange.Length - 1)

    End Function
    ''' <summary>
    ''' Returns the highest high over the last LookBackPeriod + 1 bars of a cached series, or 0 when
    ''' the key is missing, the series is Nothing, or it has fewer than 3 bars.
    ''' </summary>
    Private Function HighestHigh(ByVal stringID As String, ByVal LookBackPeriod As Integer) As Double
        If Not oData.m_dictCachedData.ContainsKey(stringID) Then
            Return 0
        End If
        Dim cdata As DDFDataManager.ChartData = oData.m_dictCachedData.Item(stringID)
        If cdata Is Nothing Then
            Return 0
        ElseIf cdata.lstBarData.Count < 3 Then
            Return 0 ' We always have 2 bars, so windows will always compute.
        End If
        Dim count As Integer = cdata.lstBarData.Count

        ' For example, count 500 and period 24 scan indices 475 to 499. With only 10 bars, the
        ' period is clamped to 9 and all the bars are scanned.
        LookBackPeriod = IIf(LookBackPeriod >= count, count - 1, LookBackPeriod)
        Dim i As Integer
        Dim maxHigh As Double = cdata.lstBarData.Item(count - LookBackPeriod - 1).HighPrice
        For i = count - LookBackPeriod To count - 1
            If cdata.lstBarData.Item(i).HighPrice > maxHigh Then
                maxHigh = cdata.lstBarData.Item(i).HighPrice
            End If
        Next

        Return maxHigh
    End Function
    ''' <summary>
    ''' The mirror of HighestHigh: returns the lowest low over the same window, with the same zero
    ''' results on missing or short data.
    ''' </summary>
    Private Function LowestLow(ByVal stringID As String, ByVal LookBackPeriod As Integer) As Double
        If Not oData.m_dictCachedData.ContainsKey(stringID) Then
            Return 0
        End If
        Dim cdata As DDFDataManager.ChartData = oData.m_dictCachedData.Item(stringID)
        If cdata Is Nothing Then
            Return 0
        ElseIf cdata.lstBarData.Count < 3 Then
            Return 0 ' We always have 2 bars, so windows will always compute.
        End If
        Dim count As Integer = cdata.lstBarData.Count
        LookBackPeriod = IIf(LookBackPeriod >= count, count - 1, LookBackPeriod)
        Dim i As Integer
        Dim minLow As Double = cdata.lstBarData.Item(count - LookBackPeriod - 1).LowPrice
        For i = count - LookBackPeriod To count - 1
            If cdata.lstBarData.Item(i).LowPrice < minLow Then
                minLow = cdata.lstBarData.Item(i).LowPrice
            End If
        Next

        Return minLow
    End Function
    ''' <summary>
    ''' Maps a percentage to a level from 0 to 9. The level is the number of thresholds from index 1
    ''' onward that the value reaches, so index 0 of the array is never compared. For example, 55 is
    ''' at least 50 but below 60, which gives 5, and anything of 97 or more gives 9.
    ''' </summary>
    Private Function Lookup(ByVal val As Double) As Integer
        Dim average() As Integer = {0, 3, 10, 25, 40, 50, 60, 75, 90, 97}
        If val < average(1) Then
            Return 0
        ElseIf val < average(2) Then
            Return 1
        ElseIf val < average(3) Then
            Return 2
        ElseIf val < average(4) Then
            Return 3
        ElseIf val < average(5) Then
            Return 4
        ElseIf val < average(6) Then
            Return 5
        ElseIf val < average(7) Then
            Return 6
        ElseIf val < average(8) Then
            Return 7
        ElseIf val < average(9) Then
            Return 8
        Else
            Return 9
        End If
    End Function
End Class
