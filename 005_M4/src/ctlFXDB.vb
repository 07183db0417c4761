' Loads a forex chart for a chosen currency pair and draws a set of indicator series, session
' lines and a matrix panel on it. Choosing a pair radio button gets a ChartSelection and runs
' LoadChart_Start, LoadChart_Work and LoadChart_SureFinished under a ProgressDialog. The work step
' loads the chart from the configured datafeed, places it with DisplayChart and draws the default
' indicators with ApplyIndicators. Each Apply method removes its earlier drawing, builds its
' calculation object, fills the chart series backwards from the last record, and records itself in
' m_lstPresentIndicators and its arguments in dictParams. RefreshIndicators replays those stored
' arguments, and UpdateIndicators pushes only the newest bar into the indicators already drawn.
Imports Nevron.UI.WinForm.Controls

Public Class ctlFXDB

#Region "Variables"
    'Constants
    Private Const MIN_REC_CNT As Integer = 50

    ''' <summary>
    ''' Pro mode switches ApplyIndicators to TPDots, FXTMap and Matrix instead of TMeter, makes
    ''' DisplayChart show ctlMatrix1 with a wider scroll area, and is passed on to the indicator
    ''' picker dialog.
    ''' </summary>
    Public m_Pro As Boolean
    Private m_frmMain As frmMain
    Private m_ctlData As ctlData
    ''' <summary>
    ''' Set by LoadChart_Start and cleared by LoadChart_SureFinished. While it is Nothing,
    ''' SetTaskName and SetTaskProgress do nothing, so Apply methods called outside a chart load run
    ''' without progress reports.
    ''' </summary>
    Public m_pd As ProgressDialog 'used to report progress
    ''' <summary>
    ''' Radio button text with every "/" removed, so a button text of "EUR/USD" would give "EURUSD".
    ''' It is the symbol passed to the chart selection form.
    ''' </summary>
    Private m_Symbol As String
    ''' <summary>
    ''' The pair button whose chart is shown now. It is re-checked when a new load fails or finds no
    ''' bars, and a Checked event from this same button is ignored.
    ''' </summary>
    Private m_prevRd As NRadioButton

    'indicators
    Public Enum IndicatorType
        SweetSpotLines
        SweetSpotLinesLondonSession
        SweetSpotLinesUSASession
        SweetSpotLinesAsianSession

        ThreeBarReversal
        DynamicRS
        Signals
        FXTBars 'BarChart/FXTBars
        TMeter
        Candles
        FXTMap
        Matrix
        TPDots
        ''' <summary>
        ''' The Indic_ members are aliases that share the values of the members they are assigned
        ''' from, so Indic_SSL equals SweetSpotLines and both act as the same list entry or
        ''' dictionary key.
        ''' </summary>
        Indic_SSL = SweetSpotLines
        Indic_DynamicRS = DynamicRS
        Indic_TMeter = TMeter
        Indic_ThreeBarReversal = ThreeBarReversal
        Indic_PatternTP = TPDots
        Indic_FXTMap = FXTMap
    End Enum
    ''' <summary>
    ''' Indicators drawn on the current chart. Apply methods add to it and RemoveIndicator takes
    ''' entries out. RefreshIndicators, UpdateIndicators and the picker dialog read it to decide
    ''' what is shown.
    ''' </summary>
    Public m_lstPresentIndicators As New List(Of IndicatorType)
    ''' <summary>
    ''' Last arguments each Apply method was called with, stored in the order of its parameters.
    ''' RefreshIndicators and UpdateFXTMap read them back by position, so that order must match the
    ''' Apply signatures. RemoveIndicator does not clear these entries, which is why
    ''' RefreshIndicators checks the present list as well.
    ''' </summary>
    Public dictParams As New Dictionary(Of IndicatorType, ArrayList)

    'indicator objects
    Private oDynamicRS As clsDynamicRS
    ''' <summary>
    ''' Calculation objects for the drawn indicators. Nothing means the indicator is not drawn:
    ''' RemoveIndicator sets them to Nothing and the Update methods exit when they are Nothing.
    ''' </summary>
    Private oSweetSpotLines As clsSweetSpotLines
    Private oTMeter As clsTMeter
    Private oThreeBarReversal As clsThreeBarReversal
    Private oTPDots As clsTPDots
    Private oFXTMap As clsFXTMap
    Public oMatrix As clsMatrix

#End Region

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Designer constructor. m_frmMain and m_ctlData stay Nothing here.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

    End Sub

    ''' <summary>
    ''' Constructor used with the main form and the data control. A failure in InitializeComponent
    ''' is shown in a message box, and construction then goes on to store the references.
    ''' </summary>
    Public Sub New(ByVal oMain As frmMain, ByVal oData As ctlData)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Try
            Me.InitializeComponent()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        m_frmMain = oMain
        m_ctlData = oData
        ctlChart.m_frmMain = oMain
    End Sub
#End Region

    ''' <summary>
    ''' Shows the indicator picker and applies the difference between its result and
    ''' m_lstPresentIndicators. Newly chosen indicators are drawn with fixed default arguments, and
    ''' present ones the user dropped are removed. Candles, FXTBars, FXTMap and Signals have no
    ''' action when added.
    ''' </summary>
    Public Sub DisplayIndicatorsList()
        If m_ctlChart Is Nothing OrElse m_ctlChart.StockChartX1.RecordCount < MIN_REC_CNT Then Exit Sub

        Dim frm As New frmFXDBIndicators(Me, m_lstPresentIndicators, m_Pro)
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For j As Integer = 0 To frm.lstMyIndicators.Count - 1
                If Not m_lstPresentIndicators.Contains(frm.lstMyIndicators(j)) Then
                    Select Case frm.lstMyIndicators(j)
                        Case IndicatorType.Candles
                        Case IndicatorType.DynamicRS
                            ApplyDynamicRS(30)
                        Case IndicatorType.FXTBars
                        Case IndicatorType.FXTMap
                        Case IndicatorType.Matrix
                            ctlMatrix1.Visible = True
                        Case IndicatorType.Signals
                        Case IndicatorType.SweetSpotLinesLondonSession
                            ' Each session case gives a colour only in its own slot. A non-empty
                            ' colour decides which session set is drawn, and ApplySweetSpotLines
                            ' first clears all three session sets.
                            ApplySweetSpotLines(Color.Empty, Color.Black, Color.Empty, -5)
                        Case IndicatorType.SweetSpotLinesUSASession
                            ApplySweetSpotLines(Color.Green, Color.Empty, Color.Empty, -5)
                        Case IndicatorType.SweetSpotLinesAsianSession
                            ApplySweetSpotLines(Color.Empty, Color.Empty, Color.Red, -5)
                        Case IndicatorType.ThreeBarReversal
                            ApplyThreeBarReversal(3, 0, 2, 0, 0, False, True)
                        Case IndicatorType.TMeter
                            ApplyTMeter(3, 36, 0.0, 500, True)
                        Case IndicatorType.TPDots
                            ApplyTPDots(500, True, True)
                    End Select
                End If
            Next

            ' Works on a copy because RemoveIndicator removes entries from m_lstPresentIndicators,
            ' which would shift the indexes of a loop over the live list.
            Dim oldIndicators As New List(Of IndicatorType)
            oldIndicators.AddRange(m_lstPresentIndicators)
            For j As Integer = 0 To oldIndicators.Count - 1
                If Not frm.lstMyIndicators.Contains(oldIndicators(j)) Then
                    RemoveIndicator(oldIndicators(j))
                End If
            Next
        End If
    End Sub

#Region "Progress Dialog functions"
    ''' <summary>
    ''' Forwards to the active progress dialog. maxValue defaults to -1 when the caller gives no
    ''' range.
    ''' </summary>
    Private Sub SetTaskName(ByVal task As String, Optional ByVal maxValue As Integer = -1)
        If Not m_pd Is Nothing Then
            m_pd.SetTaskName(task, maxValue)
        End If
    End Sub

    Private Sub SetTaskProgress(ByVal progress As Integer)
        If Not m_pd Is Nothing Then
            m_pd.SetProgress(progress)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Deletes an indicator's chart series or objects by the fixed names its Apply method used, so
    ''' those names must stay in step. For object-based indicators, everything, including the list
    ''' entry, is skipped when the object is already Nothing. The chart is redrawn at the end for
    ''' every type, including the ones with no action.
    ''' </summary>
    Private Sub RemoveIndicator(ByVal indType As IndicatorType)
        Select Case indType
            Case IndicatorType.Candles
            Case IndicatorType.DynamicRS
                If Not oDynamicRS Is Nothing Then
                    m_ctlChart.StockChartX1.RemoveSeries("Dynamic RS Top")
                    m_ctlChart.StockChartX1.RemoveSeries("Dynamic RS Middle")
                    m_ctlChart.StockChartX1.RemoveSeries("Dynamic RS Bottom")
                    oDynamicRS = Nothing
                    m_lstPresentIndicators.Remove(IndicatorType.DynamicRS)
                End If
            Case IndicatorType.FXTBars
            Case IndicatorType.FXTMap
                If Not oFXTMap Is Nothing Then
                    m_ctlChart.StockChartX1.RemoveSeries("FXT Map")
                    oFXTMap = Nothing
                    m_lstPresentIndicators.Remove(IndicatorType.FXTMap)
                End If
            ' Only hides the control. oMatrix and the Matrix entry in m_lstPresentIndicators are
            ' left as they are, so UpdateIndicators keeps calling UpdateMatrix.
            Case IndicatorType.Matrix
                ctlMatrix1.Visible = False
            Case IndicatorType.Signals
            Case IndicatorType.SweetSpotLinesAsianSession
                ' Tries the label "AsianSession {session}{panel}" for every session and every
                ' panel index. For example, session 3 on panel 0 gives "AsianSession 30". The list
                ' entry is removed even when oSweetSpotLines is Nothing.
                For i As Integer = 0 To m_ctlChart.StockChartX1.PanelCount - 1
                    If Not oSweetSpotLines Is Nothing Then
                        For sessNumber As Integer = 0 To oSweetSpotLines.lstAsianSessions.Count - 1
                            Dim objLabel As String
                            objLabel = String.Format("AsianSession {0}{1}", sessNumber + 1, i)
                            m_ctlChart.StockChartX1.RemoveObject(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel)
                        Next
                    End If
                Next
                m_lstPresentIndicators.Remove(IndicatorType.SweetSpotLinesAsianSession)
            Case IndicatorType.SweetSpotLinesLondonSession
                For i As Integer = 0 To m_ctlChart.StockChartX1.PanelCount - 1
                    If Not oSweetSpotLines Is Nothing Then
                        For sessNumber As Integer = 0 To oSweetSpotLines.lstEuroSessions.Count - 1
                            Dim objLabel As String
                            objLabel = String.Format("EuroSession {0}{1}", sessNumber + 1, i)
                            m_ctlChart.StockChartX1.RemoveObject(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel)
                        Next
                    End If
                Next
                m_lstPresentIndicators.Remove(IndicatorType.SweetSpotLinesLondonSession)
            Case IndicatorType.SweetSpotLinesUSASession
                For i As Integer = 0 To m_ctlChart.StockChartX1.PanelCount - 1
                    If Not oSweetSpotLines Is Nothing Then
                        For sessNumber As Integer = 0 To oSweetSpotLines.lstUSASessions.Count - 1
                            Dim objLabel As String
                            objLabel = String.Format("USASession {0}{1}", sessNumber + 1, i)
                            m_ctlChart.StockChartX1.RemoveObject(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel)
                        Next
                    End If
                Next
                m_lstPresentIndicators.Remove(IndicatorType.SweetSpotLinesUSASession)
            Case IndicatorType.ThreeBarReversal
                If Not oThreeBarReversal Is Nothing Then
                    m_ctlChart.StockChartX1.RemoveSeries("3BarReversal Long")
                    m_ctlChart.StockChartX1.RemoveSeries("3BarReversal Short")
                    ' The Three Bar Reversal text label is removed together with its two stop
                    ' series.
                    m_ctlChart.StockChartX1.RemoveObject(STOCKCHARTXLib.ObjectType.CHART_TEXT, "infoLabel")
                    oThreeBarReversal = Nothing
                    m_lstPresentIndicators.Remove(IndicatorType.ThreeBarReversal)
                End If
            Case IndicatorType.TMeter
                If Not oTMeter Is Nothing Then
                    m_ctlChart.StockChartX1.RemoveSeries("TMeter")
                    m_ctlChart.StockChartX1.RemoveSeries("TMeter Top")
                    m_ctlChart.StockChartX1.RemoveSeries("TMeter Bottom")
                    oTMeter = Nothing
                    m_lstPresentIndicators.Remove(IndicatorType.TMeter)
                End If
            Case IndicatorType.TPDots
                If Not oTPDots Is Nothing Then
                    m_ctlChart.StockChartX1.RemoveSeries("TPDots SMA1")
                    m_ctlChart.StockChartX1.RemoveSeries("TPDots SMA2")
                    m_ctlChart.StockChartX1.RemoveSeries("TPDots Hi")
                    m_ctlChart.StockChartX1.RemoveSeries("TPDots Mid")
                    m_ctlChart.StockChartX1.RemoveSeries("TPDots Lo")
                    oTPDots = Nothing
                    m_lstPresentIndicators.Remove(IndicatorType.TPDots)
                End If
        End Select
        m_ctlChart.StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Puts m_ctlChart into TableLayoutPanel1 and links it back to this control. Any other ctlChart
    ''' left in the panel is disposed. In Pro mode the matrix control is added next to it, shown but
    ''' disabled until RefreshIndicators or ApplyMatrix enables it.
    ''' </summary>
    Public Sub DisplayChart()
        If m_ctlChart Is Nothing Then Exit Sub

        If m_ctlChart.StockChartX1.RecordCount < MIN_REC_CNT Then
            m_frmMain.ShowStatus("Not enough data to apply FXDB indicators")
        End If

        SetTaskName("FXDB: Display Chart...")
        SetChartStyle()

        ' Collects the old charts first because Clear only detaches controls, and disposing a
        ' control while looping over its parent's Controls would change the collection during the
        ' loop. ctlMatrix1 is detached by Clear but not disposed, since only ctlChart instances
        ' are collected.
        Dim oldCharts As New List(Of Control)
        For Each c As Control In TableLayoutPanel1.Controls
            If TypeOf c Is ctlChart AndAlso Not c Is m_ctlChart Then oldCharts.Add(c)
        Next
        TableLayoutPanel1.Controls.Clear()
        For Each c As Control In oldCharts
            c.Dispose()
        Next
        TableLayoutPanel1.Controls.Add(m_ctlChart)

        m_ctlChart.m_ctlFXDB = Me
        m_ctlChart.Dock = DockStyle.Fill
        If m_Pro Then
            TableLayoutPanel1.Controls.Add(ctlMatrix1)
            ctlMatrix1.Visible = True
            ctlMatrix1.Enabled = False
            ' Minimum scroll width is 930 with the matrix and 350 without it, and the current
            ' height is kept.
            Me.AutoScrollMinSize = New Point(930, Me.AutoScrollMinSize.Height)
        Else
            Me.AutoScrollMinSize = New Point(350, Me.AutoScrollMinSize.Height)
        End If
        m_ctlChart.Visible = True
        ' Registers this chart as the main form's active chart before the time-frame toolbar is
        ' refreshed.
        m_frmMain.m_ActiveChartOld = m_ctlChart
        Me.Name = "ctlFXDB"

        m_frmMain.UpdateTimeFramesToolBar("")
    End Sub

    Private Sub SetChartStyle()
        With m_ctlChart.StockChartX1
        End With
    End Sub

    ''' <summary>
    ''' Draws the default indicator set in a fixed order, with a status message per step. London
    ''' Sweet Spot Lines, Dynamic RS over 30 and Three Bar Reversal come first. Pro then adds TPDots
    ''' and FXTMap over 500 and the Matrix, which receives pd for progress. Other modes add TMeter
    ''' over 500.
    ''' </summary>
    Private Sub ApplyIndicators(Optional ByVal pd As ProgressDialog = Nothing)
        If m_ctlChart Is Nothing OrElse m_ctlChart.StockChartX1.RecordCount < MIN_REC_CNT Then Exit Sub

        ' Set on the chart before any indicator series is added, as RefreshIndicators also does.
        m_ctlChart.StockChartX1.IgnoreSeriesLengthErrors = True

        ' Passed to ApplyDynamicRS, whose parameter is Integer.
        Dim dyRS As UInteger = 30
        Dim tpdPeriod As Integer = 500

        'Apply Sweet Spot Lines
        m_frmMain.ShowStatus("Applying Sweet Spot Lines...")
        ApplySweetSpotLines(Color.Empty, Color.Black, Color.Empty, -5)

        'Apply Dynamic RS
        m_frmMain.ShowStatus("Applying DynamicRS...")
        ApplyDynamicRS(dyRS)

        'Apply Three Bar Reversal
        m_frmMain.ShowStatus("Applying Three Bar Reversal...")
        ApplyThreeBarReversal(3, 0, 2, 0, 0, False, True)

        If m_Pro Then
            'Apply TPDots
            m_frmMain.ShowStatus("Applying TPDots...")
            ApplyTPDots(tpdPeriod, True, True)

            'Apply FXTMap
            m_frmMain.ShowStatus("Applying FXTMap...")
            ApplyFXTMap(tpdPeriod, Color.Lime, Color.Blue, Color.Red)

            'Apply Matrix
            m_frmMain.ShowStatus("Applying Matrix...")
            ApplyMatrix(pd)
        Else
            'Apply TMeter
            m_frmMain.ShowStatus("Applying TMeter...")
            ApplyTMeter(3, 36, 0.0, tpdPeriod, True)
        End If

        m_frmMain.ShowStatus("")
    End Sub

    ''' <summary>
    ''' Redraws every indicator that is both present and has stored arguments, by calling its Apply
    ''' method again. Each Apply method removes its old drawing first. The Matrix has no stored
    ''' arguments, so it is not recomputed here: in Pro mode its control is only enabled.
    ''' </summary>
    Public Sub RefreshIndicators()
        If m_ctlChart Is Nothing OrElse m_ctlChart.StockChartX1.RecordCount < MIN_REC_CNT Then Exit Sub

        m_ctlChart.StockChartX1.IgnoreSeriesLengthErrors = True

        Dim oParams As New ArrayList
        SetTaskName("FXDB: Refresh Indicators...")

        ' Each session entry holds all three colours of the call that stored it, so replaying one
        ' entry redraws every session that had a colour in that call.
        If m_lstPresentIndicators.Contains(IndicatorType.SweetSpotLinesAsianSession) AndAlso _
            dictParams.ContainsKey(IndicatorType.SweetSpotLinesAsianSession) Then
            oParams = dictParams(IndicatorType.SweetSpotLinesAsianSession)

            ' Positions 0 to 2 are the USA, Euro and Asian colours and position 3 is the time-zone
            ' correction, as stored by ApplySweetSpotLines.
            ApplySweetSpotLines(DirectCast(oParams(0), Color), DirectCast(oParams(1), Color), DirectCast(oParams(2), Color), CType(oParams(3), SByte))
        End If
        If m_lstPresentIndicators.Contains(IndicatorType.SweetSpotLinesLondonSession) AndAlso _
            dictParams.ContainsKey(IndicatorType.SweetSpotLinesLondonSession) Then
            oParams = dictParams(IndicatorType.SweetSpotLinesLondonSession)

            ApplySweetSpotLines(DirectCast(oParams(0), Color), DirectCast(oParams(1), Color), DirectCast(oParams(2), Color), CType(oParams(3), SByte))
        End If
        If m_lstPresentIndicators.Contains(IndicatorType.SweetSpotLinesUSASession) AndAlso _
            dictParams.ContainsKey(IndicatorType.SweetSpotLinesUSASession) Then
            oParams = dictParams(IndicatorType.SweetSpotLinesUSASession)

            ApplySweetSpotLines(DirectCast(oParams(0), Color), DirectCast(oParams(1), Color), DirectCast(oParams(2), Color), CType(oParams(3), SByte))
        End If
        If m_lstPresentIndicators.Contains(IndicatorType.DynamicRS) AndAlso _
            dictParams.ContainsKey(IndicatorType.DynamicRS) Then
            oParams = dictParams(IndicatorType.DynamicRS)

            ApplyDynamicRS(CType(oParams(0), Integer))
        End If
        If m_lstPresentIndicators.Contains(IndicatorType.TMeter) AndAlso _
            dictParams.ContainsKey(IndicatorType.TMeter) Then
            oParams = dictParams(IndicatorType.TMeter)

            ' The period read back is the clamped value ApplyTMeter stored, not the one first
            ' requested.
            ApplyTMeter(CType(oParams(0), UInteger), CType(oParams(1), UInteger), CType(oParams(2), Double), CType(oParams(3), UInteger), CType(oParams(4), Boolean))
        End If
        If m_lstPresentIndicators.Contains(IndicatorType.ThreeBarReversal) AndAlso _
            dictParams.ContainsKey(IndicatorType.ThreeBarReversal) Then
            oParams = dictParams(IndicatorType.ThreeBarReversal)

            ApplyThreeBarReversal(CType(oParams(0), UInteger), CType(oParams(1), UInteger), CType(oParams(2), Single), CType(oParams(3), Single), CType(oParams(4), Single), CType(oParams(5), Boolean), CType(oParams(6), Boolean))
        End If
        If m_lstPresentIndicators.Contains(IndicatorType.TPDots) AndAlso _
            dictParams.ContainsKey(IndicatorType.TPDots) Then
            oParams = dictParams(IndicatorType.TPDots)

            ApplyTPDots(CType(oParams(0), UInteger), CType(oParams(1), Boolean), CType(oParams(2), Boolean))
        End If
        If m_lstPresentIndicators.Contains(IndicatorType.FXTMap) AndAlso _
            dictParams.ContainsKey(IndicatorType.FXTMap) Then
            oParams = dictParams(IndicatorType.FXTMap)

            ApplyFXTMap(CType(oParams(0), UInteger), DirectCast(oParams(1), Color), DirectCast(oParams(2), Color), DirectCast(oParams(3), Color))
        End If
        If m_Pro Then
            ctlMatrix1.Enabled = True
        End If
    End Sub

#Region "Indicators Functions"
    'SWEET SPOT LINES
    Public Sub EnsureSweetSpotLines()
        'refresh
        If Not oSweetSpotLines Is Nothing Then
            'refresh only if it was applied
            If dictParams.ContainsKey(IndicatorType.SweetSpotLines) Then
                ' Acts only when session lines already exist. It replays arguments kept under the
                ' SweetSpotLines key if there are any, and otherwise draws the USA sessions alone,
                ' since RosyBrown is the only non-empty colour passed.
                ApplySweetSpotLines(CType(dictParams(IndicatorType.SweetSpotLines)(0), Color), _
                                    CType(dictParams(IndicatorType.SweetSpotLines)(1), Color), _
                                    CType(dictParams(IndicatorType.SweetSpotLines)(2), Color), _
                                    CType(dictParams(IndicatorType.SweetSpotLines)(3), SByte))
            Else
                ApplySweetSpotLines(Color.RosyBrown, Color.Empty, Color.Empty, -5)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears all three session sets, then builds clsSweetSpotLines from the chart with the
    ''' time-zone correction and colours. For each non-empty colour it draws one selectable line per
    ''' session in that set. The colour argument only decides whether a set is drawn: the colours
    ''' drawn are fixed as green, black and red. Each drawn set gets its own list entry and stored
    ''' arguments, and the progress range is that set's session count.
    ''' </summary>
    Public Sub ApplySweetSpotLines(ByVal USA As Color, ByVal Euro As Color, ByVal Asian As Color, ByVal timeZoneCorrection As SByte)
        Dim objLabel As String = String.Empty

        SetTaskName("FXDB - ApplySweetSpotLines - RemoveOldIndicators")
        RemoveIndicator(IndicatorType.SweetSpotLinesLondonSession)
        RemoveIndicator(IndicatorType.SweetSpotLinesUSASession)
        RemoveIndicator(IndicatorType.SweetSpotLinesAsianSession)

        oSweetSpotLines = New clsSweetSpotLines(m_ctlChart, timeZoneCorrection, USA, Euro, Asian)

        If Not USA = Color.Empty Then
            SetTaskName("FXDB - ApplySweetSpotLines - USA Sessions", oSweetSpotLines.lstUSASessions.Count)
            For sessNumber As Integer = 0 To oSweetSpotLines.lstUSASessions.Count - 1
                Dim listIndex As Integer = 0
                ' Labels always use panel index 0. Session index 0 gives "USASession 10", the same
                ' format RemoveIndicator and UpdateSweetSpotLines build.
                objLabel = String.Format("USASession {0}{1}", sessNumber + 1, listIndex)
                ' A vertical line at the session's first record, from price 0 to 9999, on panel 0. Colour,
                ' style and selectability are then set under CHART_POLYGON, the same type
                ' RemoveIndicator removes by.
                m_ctlChart.StockChartX1.DrawTrendLine(listIndex, 0, oSweetSpotLines.lstUSASessions(sessNumber), 9999, oSweetSpotLines.lstUSASessions(sessNumber), objLabel)
                m_ctlChart.StockChartX1.ObjectColor(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = System.Drawing.ColorTranslator.ToOle(Color.Green)
                m_ctlChart.StockChartX1.ObjectStyle(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = 1
                m_ctlChart.StockChartX1.ObjectSelectable(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = True
                SetTaskProgress(sessNumber)
            Next
            ' With all three colours non-empty, three entries are added, each with the same
            ' four-argument list.
            m_lstPresentIndicators.Add(IndicatorType.SweetSpotLinesUSASession)
            dictParams(IndicatorType.SweetSpotLinesUSASession) = New ArrayList(New Object() {USA, Euro, Asian, timeZoneCorrection})
        End If

        If Not Euro = Color.Empty Then
            SetTaskName("FXDB - ApplySweetSpotLines - Euro Sessions", oSweetSpotLines.lstEuroSessions.Count)
            For sessNumber As Integer = 0 To oSweetSpotLines.lstEuroSessions.Count - 1
                Dim listIndex As Integer = 0
                objLabel = String.Format("EuroSession {0}{1}", sessNumber + 1, listIndex)
                m_ctlChart.StockChartX1.DrawTrendLine(listIndex, 0, oSweetSpotLines.lstEuroSessions(sessNumber), 9999, oSweetSpotLines.lstEuroSessions(sessNumber), objLabel)
                m_ctlChart.StockChartX1.ObjectColor(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = System.Drawing.ColorTranslator.ToOle(Color.Black)
                m_ctlChart.StockChartX1.ObjectStyle(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = 1
                m_ctlChart.StockChartX1.ObjectSelectable(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = True
                SetTaskProgress(sessNumber)
            Next
            m_lstPresentIndicators.Add(IndicatorType.SweetSpotLinesLondonSession)
            dictParams(IndicatorType.SweetSpotLinesLondonSession) = New ArrayList(New Object() {USA, Euro, Asian, timeZoneCorrection})
        End If

        If Not Asian = Color.Empty Then
            Dim listIndex As Integer = 0
            SetTaskName("FXDB - ApplySweetSpotLines - Assian Sessions", oSweetSpotLines.lstAsianSessions.Count)
            For sessNumber As Integer = 0 To oSweetSpotLines.lstAsianSessions.Count - 1
                objLabel = String.Format("AsianSession {0}{1}", sessNumber + 1, listIndex)
                m_ctlChart.StockChartX1.DrawTrendLine(listIndex, 0, oSweetSpotLines.lstAsianSessions(sessNumber), 9999, oSweetSpotLines.lstAsianSessions(sessNumber), objLabel)
                m_ctlChart.StockChartX1.ObjectColor(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = System.Drawing.ColorTranslator.ToOle(Color.Red)
                m_ctlChart.StockChartX1.ObjectStyle(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = 1
                m_ctlChart.StockChartX1.ObjectSelectable(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = True
                SetTaskProgress(sessNumber)
            Next
            m_lstPresentIndicators.Add(IndicatorType.SweetSpotLinesAsianSession)
            dictParams(IndicatorType.SweetSpotLinesAsianSession) = New ArrayList(New Object() {USA, Euro, Asian, timeZoneCorrection})
        End If

        m_ctlChart.StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Takes each session count, lets oSweetSpotLines.Update recompute the lists, and draws a line
    ''' only for a list that grew. For example, a USA list growing from 12 to 13 draws session index
    ''' 12 as "USASession 130". If a list grows by more than one, only its newest session is drawn.
    ''' Unlike ApplySweetSpotLines, these lines use the colours held by the object and are not
    ''' selectable.
    ''' </summary>
    Private Sub UpdateSweetSpotLines()
        If oSweetSpotLines Is Nothing Then Exit Sub

        Dim sessionNumber As Integer
        Dim objLabel As String
        Dim listIndex As Integer = 0
        Dim USAcount As Integer = oSweetSpotLines.lstUSASessions.Count
        Dim EuroCount As Integer = oSweetSpotLines.lstEuroSessions.Count
        Dim AsianCount As Integer = oSweetSpotLines.lstAsianSessions.Count
        oSweetSpotLines.Update()

        If Not oSweetSpotLines.clrUSA = Color.Empty AndAlso Not oSweetSpotLines.lstUSASessions.Count <= USAcount Then
            sessionNumber = oSweetSpotLines.lstUSASessions.Count - 1
            listIndex = 0
            objLabel = String.Format("USASession {0}{1}", sessionNumber + 1, listIndex)
            m_ctlChart.StockChartX1.DrawTrendLine(listIndex, 0, oSweetSpotLines.lstUSASessions(sessionNumber), 9999, oSweetSpotLines.lstUSASessions(sessionNumber), objLabel)
            m_ctlChart.StockChartX1.ObjectColor(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = System.Drawing.ColorTranslator.ToOle(oSweetSpotLines.clrUSA)
            m_ctlChart.StockChartX1.ObjectStyle(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = 1
            m_ctlChart.StockChartX1.ObjectSelectable(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = False
        End If
        If Not oSweetSpotLines.clrEuro = Color.Empty AndAlso Not oSweetSpotLines.lstEuroSessions.Count <= EuroCount Then
            sessionNumber = oSweetSpotLines.lstEuroSessions.Count - 1
            listIndex = 0
            objLabel = String.Format("EuroSession {0}{1}", sessionNumber + 1, listIndex)
            m_ctlChart.StockChartX1.DrawTrendLine(listIndex, 0, oSweetSpotLines.lstEuroSessions(sessionNumber), 9999, oSweetSpotLines.lstEuroSessions(sessionNumber), objLabel)
            m_ctlChart.StockChartX1.ObjectColor(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = System.Drawing.ColorTranslator.ToOle(oSweetSpotLines.clrEuro)
            m_ctlChart.StockChartX1.ObjectStyle(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = 1
            m_ctlChart.StockChartX1.ObjectSelectable(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = False
        End If
        If Not oSweetSpotLines.clrAsian = Color.Empty AndAlso Not oSweetSpotLines.lstAsianSessions.Count <= AsianCount Then
            sessionNumber = oSweetSpotLines.lstAsianSessions.Count - 1
            listIndex = 0
            objLabel = String.Format("AsianSession {0}{1}", sessionNumber + 1, listIndex)
            m_ctlChart.StockChartX1.DrawTrendLine(listIndex, 0, oSweetSpotLines.lstAsianSessions(sessionNumber), 9999, oSweetSpotLines.lstAsianSessions(sessionNumber), objLabel)
            m_ctlChart.StockChartX1.ObjectColor(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = System.Drawing.ColorTranslator.ToOle(oSweetSpotLines.clrAsian)
            m_ctlChart.StockChartX1.ObjectStyle(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = 1
            m_ctlChart.StockChartX1.ObjectSelectable(STOCKCHARTXLib.ObjectType.CHART_POLYGON, objLabel) = False
        End If

        m_ctlChart.StockChartX1.Update()
    End Sub

    'DYNAMIC RS
    Public Sub ApplyDynamicRS(ByVal per As Integer)
        ' Or evaluates both checks, which is harmless here because neither one dereferences the
        ' chart.
        If per < 1 Or m_ctlChart Is Nothing Then Exit Sub
        With m_ctlChart.StockChartX1
            Dim clrDnUp As Color = Color.Red
            Dim clrDnMid As Color = Color.Gold
            Dim clrDnDn As Color = Color.Blue

            Dim objLabel As String = ("Dynamic RS")
            Dim secNamef As String = (objLabel & " Top")
            Dim secNameMid As String = (objLabel & " Middle")
            Dim secNameD As String = (objLabel & " Bottom")
            Dim dtJDate As Double

            SetTaskName("FXDB - ApplyDynamicRS - Remove old inidcators...")
            RemoveIndicator(IndicatorType.DynamicRS)

            ' On a failed calculation the method exits before adding series or a list entry, while
            ' oDynamicRS stays assigned.
            oDynamicRS = New clsDynamicRS(m_ctlChart, Nothing, per)
            oDynamicRS.Calculate()
            If Not oDynamicRS.bCalculated Then Exit Sub

            ' Only the latest top and bottom values are checked. If either is zero or negative,
            ' nothing is drawn and the object is dropped.
            If oDynamicRS.lstDataUp(oDynamicRS.lstDataUp.Count - 1) <= 0.0# OrElse _
               oDynamicRS.lstDataDown(oDynamicRS.lstDataDown.Count - 1) <= 0.0# Then
                oDynamicRS = Nothing : Exit Sub
            End If

            ' The three bands use the same series type code 502 as TMeter and Three Bar Reversal,
            ' all on the price panel 0.
            .AddSeries(secNamef, 502, 0)
            .SeriesColor(secNamef) = ColorTranslator.ToOle(clrDnUp)
            .AddSeries(secNameMid, 502, 0)
            .SeriesColor(secNameMid) = ColorTranslator.ToOle(clrDnMid)
            .AddSeries(secNameD, 502, 0)
            .SeriesColor(secNameD) = ColorTranslator.ToOle(clrDnDn)

            SetTaskName("FXDB - ApplyDynamicRS - Append Dates...", .RecordCount)
            ' Pre-fills each series with one skip value per record, so every record's date exists
            ' before EditValue writes values by date.
            For recNum As Integer = 1 To .RecordCount
                dtJDate = .GetJDate(.Symbol & ".close", recNum)
                .AppendValue(secNamef, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                .AppendValue(secNameMid, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                .AppendValue(secNameD, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                SetTaskProgress(recNum - 1)
            Next

            Dim j As Integer = oDynamicRS.lstDataUp.Count - 1
            Dim avgPos As Integer = oDynamicRS.avgBuf.Count - 1
            Dim SMAPos As Integer = oDynamicRS.SMABuf.Count - 1
            SetTaskName("FXDB - ApplyDynamicRS - Append Calculated Values", .RecordCount)
            ' Walks records and calculated values backwards together so the last value lines up
            ' with the last record. With 200 records and 150 values, index 149 goes to record 200
            ' and index 0 to record 51, and records 1 to 50 stay skipped. Values of zero or less
            ' are also left as skips.
            For i As Integer = .RecordCount To 1 Step -1
                If oDynamicRS.lstDataUp(j) > 0.0# Then .EditValue(secNamef, .GetJDate(.Symbol & ".close", i), oDynamicRS.lstDataUp(j))
                If oDynamicRS.lstDataMid(j) > 0.0# Then .EditValue(secNameMid, .GetJDate(.Symbol & ".close", i), oDynamicRS.lstDataMid(j))
                If oDynamicRS.lstDataDown(j) > 0.0# Then .EditValue(secNameD, .GetJDate(.Symbol & ".close", i), oDynamicRS.lstDataDown(j))
                j -= 1
                avgPos -= 1
                SMAPos -= 1
                If j < 0 Then Exit For
                SetTaskProgress(.RecordCount - i)
            Next
            m_lstPresentIndicators.Add(IndicatorType.DynamicRS)
            dictParams(IndicatorType.DynamicRS) = New ArrayList(New Object() {per})
            m_ctlChart.StockChartX1.Update()
        End With
    End Sub

    ''' <summary>
    ''' Writes only the newest band values into the last record. On a new bar it first appends a
    ''' skip value so the date exists. A value of zero or less is not written, so on a repeat tick
    ''' the value already in that record stays.
    ''' </summary>
    Private Sub UpdateDynamicRS(ByVal newBar As Boolean)
        If oDynamicRS Is Nothing Or m_ctlChart Is Nothing Then Exit Sub
        If Not oDynamicRS.bCalculated Then Exit Sub

        With m_ctlChart.StockChartX1
            Dim objLabel As String = ("Dynamic RS")
            Dim secNameTop As String = (objLabel & " Top")
            Dim secNameMid As String = (objLabel & " Middle")
            Dim secNameBot As String = (objLabel & " Bottom")

            Dim dbEmpty As Double = STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE
            Dim dbUp As Double
            Dim dbMid As Double
            Dim dbDown As Double
            Dim dtJDate As Double

            oDynamicRS.Update()
            dbUp = oDynamicRS.lstDataUp(oDynamicRS.lstDataUp.Count - 1)
            dbMid = oDynamicRS.lstDataMid(oDynamicRS.lstDataMid.Count - 1)
            dbDown = oDynamicRS.lstDataDown(oDynamicRS.lstDataDown.Count - 1)
            dtJDate = .GetJDate(.Symbol & ".close", .RecordCount)
            If newBar Then
                .AppendValue(secNameTop, dtJDate, dbEmpty)
                .AppendValue(secNameMid, dtJDate, dbEmpty)
                .AppendValue(secNameBot, dtJDate, dbEmpty)
            End If
            If dbUp > 0.0# Then .EditValue(secNameTop, dtJDate, dbUp)
            If dbMid > 0.0# Then .EditValue(secNameMid, dtJDate, dbMid)
            If dbDown > 0.0# Then .EditValue(secNameBot, dtJDate, dbDown)
            m_ctlChart.StockChartX1.Update()
        End With
    End Sub


    'TMETER
    Public Sub ApplyTMeter(ByVal MAFast As UInteger, ByVal MASlow As UInteger, ByVal trigger As Double, ByVal period As UInteger, ByVal smooth As Boolean)
        Dim secNameMain As String = "TMeter"
        Dim secNameTop As String = "TMeter Top"
        Dim secNameBottom As String = "TMeter Bottom"
        Dim clrMain As Color = Color.Magenta
        Dim clrTop As Color = Color.ForestGreen
        Dim clrBottom As Color = Color.OrangeRed

        ' Clamps the period below the record count: 500 with 300 records becomes 299. IIf returns
        ' an Object that is converted back to UInteger.
        period = IIf(period < m_ctlChart.StockChartX1.RecordCount, period, m_ctlChart.StockChartX1.RecordCount - 1)

        SetTaskName("FXDB - ApplyTMeter - Remove old indicators...")
        RemoveIndicator(IndicatorType.TMeter)

        oTMeter = New clsTMeter(m_ctlChart, Nothing, MAFast, MASlow, trigger, period, smooth)
        oTMeter.Calculate()
        ' On a calculation error the method exits before any panel or series is added, and oTMeter
        ' stays assigned.
        If oTMeter.bError Then Exit Sub

        ' TMeter gets a new chart panel, and its line and two levels are drawn on the panel index
        ' that AddChartPanel returns.
        Dim obj As Integer = m_ctlChart.StockChartX1.AddChartPanel
        m_ctlChart.StockChartX1.AddSeries(secNameMain, 502, obj)
        m_ctlChart.StockChartX1.SeriesColor(secNameMain) = ColorTranslator.ToOle(clrMain)
        m_ctlChart.StockChartX1.AddSeries(secNameTop, 502, obj)
        m_ctlChart.StockChartX1.SeriesColor(secNameTop) = ColorTranslator.ToOle(clrTop)
        m_ctlChart.StockChartX1.AddSeries(secNameBottom, 502, obj)
        m_ctlChart.StockChartX1.SeriesColor(secNameBottom) = ColorTranslator.ToOle(clrBottom)

        Dim dtJDate As Double
        SetTaskName("FXDB - ApplyTMeter - Append dates...", m_ctlChart.StockChartX1.RecordCount)
        For recNum As Integer = 1 To m_ctlChart.StockChartX1.RecordCount
            dtJDate = m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recNum)
            m_ctlChart.StockChartX1.AppendValue(secNameMain, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
            m_ctlChart.StockChartX1.AppendValue(secNameTop, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
            m_ctlChart.StockChartX1.AppendValue(secNameBottom, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
            SetTaskProgress(recNum - 1)
        Next


        Dim recToGo As Integer
        Dim i As Integer
        SetTaskName("FXDB - ApplyTMeter - Calculate Values...", m_ctlChart.StockChartX1.RecordCount)
        ' Fills backwards from the last record until records or values run out. The constant top
        ' and bottom levels are written at every record that gets a main value.
        recToGo = m_ctlChart.StockChartX1.RecordCount
        i = oTMeter.lstData.Length - 1
        While recToGo > 0 And i >= 0
            dtJDate = m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recToGo)
            m_ctlChart.StockChartX1.EditValue(secNameMain, dtJDate, oTMeter.lstData(i))
            m_ctlChart.StockChartX1.EditValue(secNameTop, dtJDate, oTMeter.lineTop)
            m_ctlChart.StockChartX1.EditValue(secNameBottom, dtJDate, oTMeter.lineBottom)
            recToGo -= 1 : i -= 1
            SetTaskProgress(m_ctlChart.StockChartX1.RecordCount - recToGo)
        End While
        ' Moves the new panel's top to 80 percent of the chart height, so a height of 500 gives
        ' 400.
        m_ctlChart.StockChartX1.PanelY1(obj) = CInt(m_ctlChart.StockChartX1.Height * 0.8)

        m_lstPresentIndicators.Add(IndicatorType.TMeter)
        ' Stores the clamped period, so a later refresh uses it rather than the original argument.
        dictParams(IndicatorType.TMeter) = New ArrayList(New Object() {MAFast, MASlow, trigger, period, smooth})
        m_ctlChart.StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Recomputes and writes the newest TMeter value and both levels into the last record. On a new
    ''' bar it first appends skip values so that record's date exists in all three series.
    ''' </summary>
    Private Sub UpdateTMeter(ByVal newBar As Boolean)
        If oTMeter Is Nothing Then Exit Sub

        Dim recCount As Integer = m_ctlChart.StockChartX1.RecordCount
        Dim secNameMain As String = "TMeter"
        Dim secNameTop As String = "TMeter Top"
        Dim secNameBottom As String = "TMeter Bottom"
        oTMeter.Update()

        Dim dbJDate As Double = m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recCount)
        If newBar Then
            m_ctlChart.StockChartX1.AppendValue(secNameMain, dbJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
            m_ctlChart.StockChartX1.AppendValue(secNameTop, dbJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
            m_ctlChart.StockChartX1.AppendValue(secNameBottom, dbJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
        End If
        m_ctlChart.StockChartX1.EditValue(secNameMain, dbJDate, oTMeter.lstData(oTMeter.lstData.Length - 1))
        m_ctlChart.StockChartX1.EditValue(secNameTop, dbJDate, oTMeter.lineTop)
        m_ctlChart.StockChartX1.EditValue(secNameBottom, dbJDate, oTMeter.lineBottom)
        m_ctlChart.StockChartX1.Update()
    End Sub

    'THREE BAR REVERSAL
    Public Sub ApplyThreeBarReversal(ByVal linesRev As UInteger, ByVal maxPairs As UInteger, ByVal risk As Single, ByVal maxLots As Single, ByVal fixedLots As Single, ByVal insideBars As Boolean, ByVal displayRisk As Boolean)
        ' Unlike the other Apply methods, this one does not check whether the calculation
        ' succeeded before drawing. Long and short stops go on the price panel in blue and red,
        ' then a text label with the object's summary text is placed on the chart.
        With m_ctlChart.StockChartX1
            Dim objLabel As String = ("3BarReversal")
            Dim secNameLong As String = (objLabel & " Long")
            Dim secNameShort As String = (objLabel & " Short")
            Dim clrLong As Color = Color.Blue
            Dim clrShort As Color = Color.Red

            SetTaskName("FXDB - ApplyThreeBarReversal - Remove old indicator...")
            RemoveIndicator(IndicatorType.ThreeBarReversal)

            SetTaskName("FXDB - ApplyThreeBarReversal - Calculate values...")
            oThreeBarReversal = New clsThreeBarReversal(m_ctlData, m_ctlChart.StockChartX1, Nothing, linesRev, maxPairs, risk, maxLots, fixedLots, insideBars, displayRisk)
            oThreeBarReversal.Calculate()

            .AddSeries(secNameLong, 502, 0)
            .SeriesColor(secNameLong) = ColorTranslator.ToOle(clrLong)
            .AddSeries(secNameShort, 502, 0)
            .SeriesColor(secNameShort) = ColorTranslator.ToOle(clrShort)

            Dim dtJDate As Double
            SetTaskName("FXDB - ApplyThreeBarReversal - Append dates...", .RecordCount)
            For recNum As Integer = 1 To .RecordCount
                dtJDate = .GetJDate(.Symbol & ".close", recNum)
                .AppendValue(secNameLong, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                .AppendValue(secNameShort, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                SetTaskProgress(recNum - 1)
            Next

            Dim recToGo As Integer
            Dim i As Integer
            SetTaskName("FXDB - ApplyThreeBarReversal - Append Values...", .RecordCount)
            recToGo = .RecordCount
            ' Indexes shortStopBuf with the same index as longStopBuf, so it must be at least as
            ' long. Only positive stops are written, and other records stay skipped.
            i = oThreeBarReversal.longStopBuf.Length - 1
            While recToGo > 0
                If i < 0 Then Exit While
                If oThreeBarReversal.longStopBuf(i) > 0.0# Then .EditValue(secNameLong, .GetJDate(.Symbol & ".close", recToGo), oThreeBarReversal.longStopBuf(i))
                If oThreeBarReversal.shortStopBuf(i) > 0.0# Then .EditValue(secNameShort, .GetJDate(.Symbol & ".close", recToGo), oThreeBarReversal.shortStopBuf(i))
                i -= 1
                SetTaskProgress(.RecordCount - recToGo)
                recToGo -= 1
            End While

            m_lstPresentIndicators.Add(IndicatorType.ThreeBarReversal)
            dictParams(IndicatorType.ThreeBarReversal) = New ArrayList(New Object() {linesRev, maxPairs, risk, maxLots, fixedLots, insideBars, displayRisk})

            'label text
            Dim sLabelText As String = oThreeBarReversal.GenerateLabelText()
            If Not String.IsNullOrEmpty(sLabelText) Then
                'check trend direction then display.
                Dim trend As Integer = 0
                ' The label takes the long series colour when the latest long stop is non-zero,
                ' and the short colour otherwise. The OLE colour integer is passed on to
                ' AddStaticText.
                If Not oThreeBarReversal.longStopBuf(oThreeBarReversal.longStopBuf.Length - 1) = 0.0# Then
                    trend = .SeriesColor(secNameLong)
                Else
                    trend = .SeriesColor(secNameShort)
                End If

                .RemoveObject(STOCKCHARTXLib.ObjectType.CHART_TEXT, "infoLabel")

                'y offset
                Const MIN_PIXEL_OFF As Integer = 20
                ' Low label position, 50 pixels above the bottom of the price panel and never
                ' under 20. A PanelY2 of 400 gives 350, and 60 gives 10, which is raised to 20.
                Dim yPixelOffset As Integer
                yPixelOffset = .PanelY2(0) - 50
                If yPixelOffset < MIN_PIXEL_OFF Then yPixelOffset = MIN_PIXEL_OFF

                'display text on up or down based on price
                Dim firstPrice As Integer = .GetYPixel(0, _
                    (.GetValue(.Symbol & ".open", .FirstVisibleRecord) + .GetValue(.Symbol & ".close", .FirstVisibleRecord)) / 2)
                Dim secondPrice As Double = .PanelY2(0) / 2
                If firstPrice < secondPrice Then
                    .AddStaticText(0, sLabelText, "infoLabel", trend, False, 10, yPixelOffset)
                Else
                    .AddStaticText(0, sLabelText, "infoLabel", trend, False, 10, MIN_PIXEL_OFF)
                End If
            End If

            m_ctlChart.StockChartX1.Update()
        End With
    End Sub

    ''' <summary>
    ''' Recomputes and writes only the newest long and short stops into the last record. A stop of
    ''' zero or less is written as a skip value, which clears that record. The text label is then
    ''' rebuilt and placed by the same rule as ApplyThreeBarReversal.
    ''' </summary>
    Private Sub UpdateThreeBarReversal(ByVal newBar As Boolean)
        If oThreeBarReversal Is Nothing Then Exit Sub

        'update
        oThreeBarReversal.Update()

        With m_ctlChart.StockChartX1
            Dim objLabel As String = ("3BarReversal")
            Dim secNameLong As String = (objLabel & " Long")
            Dim secNameShort As String = (objLabel & " Short")
            Dim dbJDate As Double = .GetJDate(.Symbol & ".close", m_ctlChart.StockChartX1.RecordCount)
            If newBar Then
                .AppendValue(secNameLong, dbJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                .AppendValue(secNameShort, dbJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
            End If

            'most recent values only
            Dim dbLong As Double = oThreeBarReversal.longStopBuf(oThreeBarReversal.longStopBuf.Length - 1)
            Dim dbShort As Double = oThreeBarReversal.shortStopBuf(oThreeBarReversal.shortStopBuf.Length - 1)
            .EditValue(secNameLong, dbJDate, CType(IIf(dbLong <= 0.0#, _
                                                       STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE, _
                                                       dbLong), Double))
            .EditValue(secNameShort, dbJDate, CType(IIf(dbShort <= 0.0#, _
                                                       STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE, _
                                                       dbShort), Double))

            Dim sLabelText As String = oThreeBarReversal.GenerateLabelText()
            If Not String.IsNullOrEmpty(sLabelText) Then
                Dim trend As Integer
                If Not oThreeBarReversal.longStopBuf(oThreeBarReversal.longStopBuf.Length - 1) = 0.0# Then
                    trend = .SeriesColor(secNameLong)
                Else
                    trend = .SeriesColor(secNameShort)
                End If

                .RemoveObject(STOCKCHARTXLib.ObjectType.CHART_TEXT, "infoLabel")

                'display text on up or down based on price
                Const MIN_PIXEL_OFF As Integer = 20
                Dim yPixelOffset As Integer
                yPixelOffset = .PanelY2(0) - 50
                If yPixelOffset < MIN_PIXEL_OFF Then yPixelOffset = MIN_PIXEL_OFF
                Dim firstPrice As Integer = .GetYPixel(0, _
                    (.GetValue(.Symbol & ".open", .FirstVisibleRecord) + .GetValue(.Symbol & ".close", .FirstVisibleRecord)) / 2)
                Dim secondPrice As Double = .PanelY2(0) / 2
                If firstPrice < secondPrice Then
                    .AddStaticText(0, sLabelText, "infoLabel", trend, False, 10, yPixelOffset)
                Else
                    .AddStaticText(0, sLabelText, "infoLabel", trend, False, 10, MIN_PIXEL_OFF)
                End If
            End If
        End With
        m_ctlChart.StockChartX1.Update()
    End Sub

    'TPDOTS
    Public Sub ApplyTPDots(ByVal period As UInteger, ByVal bSMA As Boolean, ByVal bMarkers As Boolean)
        ' Draws up to two line series and three marker series for the typical-price calculation,
        ' each part chosen by its flag. The list entry and stored arguments are recorded even when
        ' both flags are false.
        Dim objLabel As String = ("TPDots")
        Dim secNameSMA1 As String = (objLabel & " SMA1")
        Dim secNameSMA2 As String = (objLabel & " SMA2")
        Dim secNameMarker1 As String = (objLabel & " Hi")
        Dim secNameMarker2 As String = (objLabel & " Mid")
        Dim secNameMarker3 As String = (objLabel & " Lo")
        Dim clrSma1 As Color = Color.Gold
        Dim clrSma2 As Color = Color.SkyBlue
        Dim clrMK1 As Color = Color.Blue
        Dim clrMk2 As Color = Color.Orange
        Dim clrMk3 As Color = Color.Red

        SetTaskName("FXDB - ApplyTPDots - Remove old indicator...")
        RemoveIndicator(IndicatorType.TPDots)

        SetTaskName("FXDB - ApplyTPDots - Calculate values...")
        oTPDots = New clsTPDots(m_ctlChart, Nothing, period, bSMA, bMarkers)
        oTPDots.Calculate()

        Dim dtJDate As Double
        If bSMA Then
            SetTaskName("FXDB - ApplyTPDots(SMA) - Append dates...", m_ctlChart.StockChartX1.RecordCount)
            m_ctlChart.StockChartX1.AddSeries(secNameSMA1, STOCKCHARTXLib.SeriesType.chartLINE, 0)
            m_ctlChart.StockChartX1.SeriesColor(secNameSMA1) = ColorTranslator.ToOle(clrSma1)
            m_ctlChart.StockChartX1.AddSeries(secNameSMA2, STOCKCHARTXLib.SeriesType.chartLINE, 0)
            m_ctlChart.StockChartX1.SeriesColor(secNameSMA2) = ColorTranslator.ToOle(clrSma2)

            For recNum As Integer = 1 To m_ctlChart.StockChartX1.RecordCount
                dtJDate = m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recNum)
                m_ctlChart.StockChartX1.AppendValue(secNameSMA1, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                m_ctlChart.StockChartX1.AppendValue(secNameSMA2, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                SetTaskProgress(recNum - 1)
            Next

            Dim recToGo As Integer
            Dim i As Integer
            SetTaskName("FXDB - ApplyTPDots(SMA) - Append values...", m_ctlChart.StockChartX1.RecordCount)
            ' SMA2 is SMA1 shifted one record later: the last record gets typPriceMA(last) as SMA1
            ' and typPriceMA(last - 1) as SMA2. The loop stops after writing SMA1 at index 0,
            ' which has no earlier value for SMA2.
            i = oTPDots.typPriceMA.Length - 1 : recToGo = m_ctlChart.StockChartX1.RecordCount
            While recToGo >= 1
                If oTPDots.typPriceMA(i) > 0.0# Then
                    m_ctlChart.StockChartX1.EditValue(secNameSMA1, _
                                                      m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recToGo), _
                                                      oTPDots.typPriceMA(i))
                End If
                If i < 1 Then Exit While
                If oTPDots.typPriceMA(i - 1) > 0.0# Then
                    m_ctlChart.StockChartX1.EditValue(secNameSMA2, _
                                                      m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recToGo), _
                                                      oTPDots.typPriceMA(i - 1))
                End If
                i -= 1
                SetTaskProgress(m_ctlChart.StockChartX1.RecordCount - recToGo)
                recToGo -= 1
            End While
        End If

        If bMarkers Then
            SetTaskName("FXDB - ApplyTPDots(Markers) - Append dates...", m_ctlChart.StockChartX1.RecordCount)
            m_ctlChart.StockChartX1.AddSeries(secNameMarker1, STOCKCHARTXLib.SeriesType.chartMARKER, 0)
            m_ctlChart.StockChartX1.SeriesColor(secNameMarker1) = ColorTranslator.ToOle(clrMK1)
            m_ctlChart.StockChartX1.SeriesWeight(secNameMarker1) = 2
            m_ctlChart.StockChartX1.AddSeries(secNameMarker2, STOCKCHARTXLib.SeriesType.chartMARKER, 0)
            m_ctlChart.StockChartX1.SeriesColor(secNameMarker2) = ColorTranslator.ToOle(clrMk2)
            m_ctlChart.StockChartX1.SeriesWeight(secNameMarker2) = 2
            m_ctlChart.StockChartX1.AddSeries(secNameMarker3, STOCKCHARTXLib.SeriesType.chartMARKER, 0)
            m_ctlChart.StockChartX1.SeriesColor(secNameMarker3) = ColorTranslator.ToOle(clrMk3)
            m_ctlChart.StockChartX1.SeriesWeight(secNameMarker3) = 2

            For recNum As Integer = 1 To m_ctlChart.StockChartX1.RecordCount
                dtJDate = m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recNum)
                m_ctlChart.StockChartX1.AppendValue(secNameMarker1, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                m_ctlChart.StockChartX1.AppendValue(secNameMarker2, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                m_ctlChart.StockChartX1.AppendValue(secNameMarker3, dtJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                SetTaskProgress(recNum - 1)
            Next

            Dim recToGo As Integer
            Dim i As Integer
            Dim dbJDate As Double
            SetTaskName("FXDB - ApplyTPDots(Markers) - Append values...", m_ctlChart.StockChartX1.RecordCount)
            recToGo = m_ctlChart.StockChartX1.RecordCount
            ' typPrices and markers2 are indexed by the markers1 index, so they must be at least
            ' as long as markers1. The loop exits after writing index 0.
            i = oTPDots.markers1.Length - 1
            While recToGo >= 1
                dbJDate = m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recToGo)
                If oTPDots.markers1(i) > 0.0# Then m_ctlChart.StockChartX1.EditValue(secNameMarker1, dbJDate, oTPDots.markers1(i))
                If oTPDots.typPrices(i) > 0.0# Then m_ctlChart.StockChartX1.EditValue(secNameMarker2, dbJDate, oTPDots.typPrices(i))
                If oTPDots.markers2(i) > 0.0# Then m_ctlChart.StockChartX1.EditValue(secNameMarker3, dbJDate, oTPDots.markers2(i))
                If i < 1 Then Exit While
                i -= 1
                SetTaskProgress(m_ctlChart.StockChartX1.RecordCount - recToGo)
                recToGo -= 1
            End While
        End If

        m_lstPresentIndicators.Add(IndicatorType.TPDots)
        dictParams(IndicatorType.TPDots) = New ArrayList(New Object() {period, bSMA, bMarkers})
        m_ctlChart.StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Writes the newest SMA and marker values into the last record, using the flags held by
    ''' oTPDots rather than the stored arguments. SMA2 reads the second-last average to keep the
    ''' shift used by ApplyTPDots, so typPriceMA needs at least two elements. A value of zero or
    ''' less becomes a skip value.
    ''' </summary>
    Private Sub UpdateTPDots(ByVal newBar As Boolean)
        If oTPDots Is Nothing Then Exit Sub

        oTPDots.Update()

        With m_ctlChart.StockChartX1
            Dim objLabel As String = ("TPDots")
            Dim secNameSMA1 As String = (objLabel & " SMA1")
            Dim secNameSMA2 As String = (objLabel & " SMA2")
            Dim secNameMarker1 As String = (objLabel & " Hi")
            Dim secNameMarker2 As String = (objLabel & " Mid")
            Dim secNameMarker3 As String = (objLabel & " Lo")
            Dim dbJDate As Double = .GetJDate(.Symbol & ".close", m_ctlChart.StockChartX1.RecordCount)
            Dim dbSma1 As Double
            Dim dbSMA2 As Double
            Dim dbMk1 As Double
            Dim dbMk2 As Double
            Dim dbMK3 As Double

            If oTPDots.bShowLines Then
                If newBar Then
                    .AppendValue(secNameSMA1, dbJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                    .AppendValue(secNameSMA2, dbJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                End If

                dbSma1 = oTPDots.typPriceMA(oTPDots.typPriceMA.Length - 1)
                dbSMA2 = oTPDots.typPriceMA(oTPDots.typPriceMA.Length - 2)
                .EditValue(secNameSMA1, dbJDate, CType(IIf(dbSma1 <= 0.0#, _
                                                       STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE, _
                                                       dbSma1), Double))
                .EditValue(secNameSMA2, dbJDate, CType(IIf(dbSMA2 <= 0.0#, _
                                                       STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE, _
                                                       dbSMA2), Double))
            End If

            If oTPDots.bShowMarkers Then
                If newBar Then
                    .AppendValue(secNameMarker1, dbJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                    .AppendValue(secNameMarker2, dbJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                    .AppendValue(secNameMarker3, dbJDate, STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE)
                End If

                dbMk1 = oTPDots.markers1(oTPDots.markers1.Length - 1)
                dbMk2 = oTPDots.typPrices(oTPDots.typPrices.Length - 1)
                dbMK3 = oTPDots.markers2(oTPDots.markers2.Length - 1)

                .EditValue(secNameMarker1, dbJDate, CType(IIf(dbMk1 <= 0.0#, _
                                                       STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE, _
                                                       dbMk1), Double))
                .EditValue(secNameMarker2, dbJDate, CType(IIf(dbMk2 <= 0.0#, _
                                                       STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE, _
                                                       dbMk2), Double))
                .EditValue(secNameMarker3, dbJDate, CType(IIf(dbMK3 <= 0.0#, _
                                                       STOCKCHARTXLib.DataType.chartLINE_SKIP_VALUE, _
                                                       dbMK3), Double))
            End If

            m_ctlChart.StockChartX1.Update()
        End With
    End Sub

    'FXT MAP
    Public Sub ApplyFXTMap(ByVal period As UInteger, ByVal clrHi As Color, ByVal clrEq As Color, ByVal clrLo As Color)
        ' Draws a point-and-figure strip on a new panel. Every record is pre-filled with 0, and
        ' codes 1, -1 and 2 then set a record to 1 coloured with the high, low or equal colour.
        ' Any other code leaves that record at 0. Colours are set by record number, which runs
        ' from 1 like recToGo.
        Dim secName As String = "FXT Map"
        Dim dbValue As Double = 0.0#

        SetTaskName("FXDB - ApplyFXTMap - Remove old indicator")
        RemoveIndicator(IndicatorType.FXTMap)

        SetTaskName("FXDB - ApplyFXTMap - Calculate values")
        oFXTMap = New clsFXTMap(m_ctlChart, Nothing, period)
        oFXTMap.Calculate()

        Dim panel As Integer = m_ctlChart.StockChartX1.AddChartPanel
        m_ctlChart.StockChartX1.AddSeries(secName, STOCKCHARTXLib.SeriesType.chartPOINT_AND_FIGURE, panel)
        m_ctlChart.StockChartX1.SeriesWeight(secName) = 2

        SetTaskName("FXDB - ApplyFXTMap - Append dates...", m_ctlChart.StockChartX1.RecordCount)
        For recNum As Integer = 1 To m_ctlChart.StockChartX1.RecordCount
            m_ctlChart.StockChartX1.AppendValue(secName, _
                                                m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recNum), _
                                                dbValue)
            SetTaskProgress(recNum - 1)
        Next

        SetTaskName("FXDB - ApplyFXTMap - Append values...", m_ctlChart.StockChartX1.RecordCount)
        Dim recToGo As Integer = m_ctlChart.StockChartX1.RecordCount
        Dim i As Integer = oFXTMap.lstData.Length - 1
        While recToGo >= 1
            If i < 0 Then Exit While
            Select Case oFXTMap.lstData(i)
                Case 1
                    m_ctlChart.StockChartX1.EditValue(secName, _
                                                      m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recToGo), _
                                                      1)
                    m_ctlChart.StockChartX1.SetSeriesColorAtIndex(secName, recToGo, System.Drawing.ColorTranslator.ToOle(clrHi))
                Case -1
                    m_ctlChart.StockChartX1.EditValue(secName, _
                                                      m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recToGo), _
                                                      1)
                    m_ctlChart.StockChartX1.SetSeriesColorAtIndex(secName, recToGo, System.Drawing.ColorTranslator.ToOle(clrLo))
                Case 2
                    m_ctlChart.StockChartX1.EditValue(secName, _
                                                      m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recToGo), _
                                                      1)
                    m_ctlChart.StockChartX1.SetSeriesColorAtIndex(secName, recToGo, System.Drawing.ColorTranslator.ToOle(clrEq))
            End Select
            i -= 1
            SetTaskProgress(m_ctlChart.StockChartX1.RecordCount - recToGo)
            recToGo -= 1
        End While
        m_ctlChart.StockChartX1.PanelY1(panel) = CInt(m_ctlChart.StockChartX1.Height * 0.8)

        m_lstPresentIndicators.Add(IndicatorType.FXTMap)
        ' The order period, high, equal, low is what UpdateFXTMap reads as indexes 1, 3 and 2.
        dictParams(IndicatorType.FXTMap) = New ArrayList(New Object() {period, clrHi, clrEq, clrLo})
        m_ctlChart.StockChartX1.Update()
    End Sub

    Public Sub UpdateFXTMap(ByVal newBar As Boolean)
        If oFXTMap Is Nothing Then Exit Sub
        oFXTMap.Update()

        Dim objLabel As String = "FXT Map"
        Dim dbValue As Double = 0.0#
        Dim recCount As Integer = m_ctlChart.StockChartX1.RecordCount
        ' Needs the FXTMap entry in dictParams, which ApplyFXTMap stores along with the list entry
        ' that makes UpdateIndicators call this.
        Dim clrHi As Color = DirectCast(dictParams(IndicatorType.FXTMap)(1), Color)
        Dim clrLo As Color = DirectCast(dictParams(IndicatorType.FXTMap)(3), Color)
        Dim clrEu As Color = DirectCast(dictParams(IndicatorType.FXTMap)(2), Color)

        ' A new bar starts at 0 like the pre-fill in ApplyFXTMap, so a code outside 1, -1 and 2
        ' leaves it at 0.
        If newBar Then
            m_ctlChart.StockChartX1.AppendValue(objLabel, _
                                                m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recCount), _
                                                dbValue)
        End If

        ' Only the last record changes here. Codes 1, -1 and 2 set its value to 1 and its colour,
        ' as ApplyFXTMap does.
        Select Case oFXTMap.lstData(oFXTMap.lstData.Length - 1)
            Case 1
                m_ctlChart.StockChartX1.EditValue(objLabel, m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recCount), 1)
                m_ctlChart.StockChartX1.SetSeriesColorAtIndex(objLabel, recCount, System.Drawing.ColorTranslator.ToOle(clrHi))
            Case -1
                m_ctlChart.StockChartX1.EditValue(objLabel, m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recCount), 1)
                m_ctlChart.StockChartX1.SetSeriesColorAtIndex(objLabel, recCount, System.Drawing.ColorTranslator.ToOle(clrLo))
            Case 2
                m_ctlChart.StockChartX1.EditValue(objLabel, m_ctlChart.StockChartX1.GetJDate(m_ctlChart.StockChartX1.Symbol & ".close", recCount), 1)
                m_ctlChart.StockChartX1.SetSeriesColorAtIndex(objLabel, recCount, System.Drawing.ColorTranslator.ToOle(clrEu))
        End Select
        m_ctlChart.StockChartX1.Update()
    End Sub

    'Apply Matrix
    Private Sub ApplyMatrix(Optional ByVal pd As ProgressDialog = Nothing)
        ' Builds the matrix on ctlMatrix1 for the chart symbol with 500 and starts it from the
        ' last record's date, converted from its Julian value. The progress dialog is given to the
        ' matrix only for the duration of Start. No dictParams entry is stored and RemoveIndicator
        ' is not called first, so each call adds another Matrix list entry.
        m_frmMain.ShowProgress(True)

        SetTaskName("FXDB - ApplyMatrix - Calculate Values...")
        oMatrix = New clsMatrix(ctlMatrix1, m_ctlData, m_ctlChart.m_Symbol, 500)
        oMatrix.m_pd = pd
        oMatrix.Start(m_ctlChart.StockChartX1.FromJulianDate(m_ctlChart.StockChartX1.GetJDate(m_ctlChart.m_Symbol & ".close", m_ctlChart.StockChartX1.RecordCount)))
        ctlMatrix1.Enabled = True

        m_lstPresentIndicators.Add(IndicatorType.Matrix)
        oMatrix.m_pd = Nothing

        m_frmMain.ShowProgress(False)
    End Sub
    Private Sub UpdateMatrix()
        If Not oMatrix Is Nothing Then
            oMatrix.UpdateIndicators()
        End If
    End Sub

    'Update Indicators
    Public Sub UpdateIndicators(ByVal newBar As Boolean)
        ' newBar tells the update methods that the chart has gained a record. They then append a
        ' skip value before editing the last record, and otherwise they overwrite it. Only
        ' indicators in m_lstPresentIndicators are updated.
        If m_ctlChart Is Nothing OrElse m_ctlChart.StockChartX1.RecordCount < MIN_REC_CNT Then Exit Sub

        'Update only present indicators
        If m_lstPresentIndicators.Contains(IndicatorType.DynamicRS) Then
            UpdateDynamicRS(newBar)
        End If

        ' UpdateSweetSpotLines can run up to three times per call, once per session entry. Each
        ' run takes fresh counts first, so later runs draw only if the session lists grow again.
        If m_lstPresentIndicators.Contains(IndicatorType.SweetSpotLinesLondonSession) Then
            UpdateSweetSpotLines()
        End If
        If m_lstPresentIndicators.Contains(IndicatorType.SweetSpotLinesUSASession) Then
            UpdateSweetSpotLines()
        End If
        If m_lstPresentIndicators.Contains(IndicatorType.SweetSpotLinesAsianSession) Then
            UpdateSweetSpotLines()
        End If

        If m_lstPresentIndicators.Contains(IndicatorType.ThreeBarReversal) Then
            UpdateThreeBarReversal(newBar)
        End If

        If m_lstPresentIndicators.Contains(IndicatorType.TMeter) Then
            UpdateTMeter(newBar)
        End If

        If m_lstPresentIndicators.Contains(IndicatorType.TPDots) Then
            UpdateTPDots(newBar)
        End If

        If m_lstPresentIndicators.Contains(IndicatorType.FXTMap) Then
            UpdateFXTMap(newBar)
        End If
        If m_lstPresentIndicators.Contains(IndicatorType.Matrix) Then
            UpdateMatrix()
        End If

    End Sub

#End Region

#Region "Progress Dialog"

    ''' <summary>
    ''' Sends progress from the Apply methods to this dialog through m_pd, and turns main-form
    ''' charting off until LoadChart_SureFinished turns it back on.
    ''' </summary>
    Private Sub LoadChart_Start(ByVal pd As ProgressDialog, ByVal tag As Object)
        ' Set the Dialog's Title
        m_pd = pd
        pd.SetTitle("Load Chart")

        ' disable charting
        m_frmMain.EnableCharting(False)

    End Sub

    Private Sub LoadChart_SureFinished(ByVal pd As ProgressDialog, ByVal tag As Object)
        ' Undoes LoadChart_Start and the SetEditing(True) in LoadChart_Work, then drops the dialog
        ' so later indicator calls report nothing.
        If Not m_ctlChart Is Nothing Then m_ctlChart.SetEditing(False)
        m_frmMain.EnableCharting(True)
        m_pd = Nothing
    End Sub

    Private Sub LoadChart_Work(ByVal pd As ProgressDialog, ByVal tag As Object)
        ' The tag is the pair built by the radio button handler: the ChartSelection, then the
        ' button that was checked.
        Dim oTag As Object() = tag
        Dim cs As ChartSelection = CType(oTag(0), ChartSelection)
        Dim r As Object = oTag(1)
        Dim ctlChart As ctlChart

        pd.SetTaskName("Requesting historical data...")

        ctlChart = Nothing
        ' The datafeed name decides the loader. For any name other than these two, ctlChart stays
        ' Nothing and the load counts as failed.
        DDFDataManager.ShowProgressForm = False
        If frmMain.m_Datafeed = "Barchart" Then
            ctlChart = m_ctlData.LoadRealTimeChartOld(cs, Nothing)
        ElseIf frmMain.m_Datafeed = "TIC Data Server" Then
            ctlChart = m_ctlData.GetMT4HistoryChart(cs.Symbol, cs.Periodicity, cs.Interval, cs.startDate, cs.endDate)
        End If
        DDFDataManager.ShowProgressForm = True

        ' On failure, re-checks the previous button or unchecks the sender. The CheckedChanged
        ' events this raises end early in the handler, because the button is either unchecked or
        ' the same as m_prevRd.
        If ctlChart Is Nothing Then
            If m_prevRd Is Nothing Then
                CType(r, NRadioButton).Checked = False
            Else
                m_prevRd.Checked = True
            End If
        Else
            ' On success, the new chart and button become current before DisplayChart and
            ' ApplyIndicators run, and ApplyIndicators gets the dialog for matrix progress.
            m_ctlChart = ctlChart
            m_ctlChart.SetEditing(True)

            m_prevRd = CType(r, NRadioButton)
            DisplayChart()
            ApplyIndicators(pd)
        End If
    End Sub

    Private Sub LoadChart_Exception(ByVal ex As Exception)
        MessageBox.Show(String.Format("There was an error while refreshing the chart.{0} Error: '{1}'.", vbNewLine, ex.Message), _
                        "Refresh Chart Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

#End Region

    ''' <summary>
    ''' Shared by all twelve pair buttons. It acts only when a datafeed is set, the event is a check
    ''' and not an uncheck, and the button differs from the one shown. Selection changes raise an
    ''' event for the unchecked button too.
    ''' </summary>
    Private Sub rdCADUSD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        rdCADUSD.CheckedChanged, _
        rdCHFUSD.CheckedChanged, _
        rdAUDUSD.CheckedChanged, _
        rdNZDUSD.CheckedChanged, _
        rdEURGBP.CheckedChanged, _
        rdEURUSD.CheckedChanged, _
        rdEURJPY.CheckedChanged, _
        rdUSDJPY.CheckedChanged, _
        rdGBPUSD.CheckedChanged, _
        rdGBPJPY.CheckedChanged, _
        rdAUDJPY.CheckedChanged, _
        rdNZDJPY.CheckedChanged
        Dim rd As NRadioButton = CType(sender, NRadioButton)
        ' With no datafeed, the selection is undone at once. Unchecking raises this event again,
        ' and that second event changes nothing.
        If String.IsNullOrEmpty(frmMain.m_Datafeed) Then
            rd.Checked = False
            Exit Sub
        End If

        If Not rd.Checked Then Exit Sub

        If m_prevRd Is sender Then
            Exit Sub
        End If

        Dim frmSel As New frmSelectChart
        m_Symbol = rd.Text.Replace("/", "")
        rd = Nothing

        ' Asks for a daily selection of the symbol. If it yields no bars, the click is undone and
        ' the previous pair's button is re-checked.
        Dim cs As ChartSelection = frmSel.GetChartSelection(m_Symbol, 1, M4.DataServer.Interface.Periodicity.DailyInt)
        If cs.GetBarsCount < 1 Then
            CType(sender, NRadioButton).Checked = False
            If Not m_prevRd Is Nothing Then
                m_prevRd.Checked = True
            End If
        Else
            ' Starts the load on a progress dialog bound to this control, passing the selection
            ' and the clicked button as the work tag that LoadChart_Work expects.
            Dim pdp As New ProgressDialog.Params

            pdp.InvokeControl = Me
            pdp.WorkTag = New Object() {cs, sender}
            pdp.Start = New ProgressDialog.StartHandler(AddressOf LoadChart_Start)
            pdp.SureFinished = New ProgressDialog.FinishedHandler(AddressOf LoadChart_SureFinished)
            pdp.Work = New ProgressDialog.WorkHandler(AddressOf LoadChart_Work)

            ProgressDialog.ShowMe(pdp)
        End If
    End Sub

End Class
