Imports System.Drawing
Imports M4
Imports STOCKCHARTXLib
Imports IndicatorType = M4.ctlFXDB.IndicatorType

''' <summary>
''' The FXDB and FXDB Pro documents of the main window: a pair's chart with its indicators, and the
''' Matrix of FXDB Pro.
''' </summary>
Public Class FXDBTests

    Private Shared Sub ShowMain(ByVal main As frmMain)
        frmMain.SkipStartupCharts = True
        Try
            main.Show()
        Finally
            frmMain.SkipStartupCharts = False
        End Try
        Assert.True(WaitFor(Function() main.m_ctlData.FeedReady))
    End Sub

    ''' <summary>
    ''' Clicks the pair's button and answers the chart selection with the hourly bars of the last
    ''' days; the chart then loads through the progress dialog.
    ''' </summary>
    Private Shared Sub ClickPair(ByVal pair As RadioButton, ByVal days As Integer)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim f As frmSelectChart = Application.OpenForms.OfType(Of frmSelectChart)().FirstOrDefault(Function(s) s.Visible)
                                   If f Is Nothing Then Return
                                   timer.Stop()
                                   f.cboPeriodicity.SelectedIndex = f.cboPeriodicity.FindStringExact("Hour")
                                   f.dtStart.Value = f.dtEnd.Value.AddDays(-days)
                                   f.cmdOK.PerformClick()
                               End Sub
        timer.Start()
        Try
            pair.PerformClick()
        Finally
            timer.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' The series' value at each record, 0 where it has none.
    ''' </summary>
    Private Shared Function Drawn(ByVal x As AxSTOCKCHARTXLib.AxStockChartX, ByVal name As String) As Double()
        Return Enumerable.Range(1, x.RecordCount).Select(Function(r) If(x.GetValue(name, r) = DataType.chartLINE_SKIP_VALUE, 0, Math.Round(x.GetValue(name, r), 6))).ToArray()
    End Function

    ''' <summary>
    ''' Values aligned to the last records, non-positive ones left out, as the chart shows them.
    ''' </summary>
    Private Shared Function Expected(ByVal values As IEnumerable(Of Double), ByVal records As Integer) As Double()
        Dim v() As Double = values.Select(Function(d) If(d > 0, Math.Round(d, 6), 0)).ToArray()
        Return Enumerable.Range(0, records).Select(Function(i) If(i - (records - v.Length) >= 0, v(i - (records - v.Length)), 0)).ToArray()
    End Function

    ''' <summary>
    ''' A pair's chart carries the FXDB indicators computed from its bars; in the indicators dialog
    ''' the Three Bar Reversal takes the parameters of its settings and an unticked indicator goes.
    ''' </summary>
    <Fact>
    Public Sub APairsChartCarriesTheIndicatorsComputedFromItsBarsAndTheChosenOnes()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       ShowMain(main)
                       main.mnuFXDB.PerformClick()
                       Dim fxdb As ctlFXDB = main.m_ctlFXDB
                       ClickPair(fxdb.rdEURUSD, 10)
                       Dim x As AxSTOCKCHARTXLib.AxStockChartX = fxdb.m_ctlChart.StockChartX1
                       Assert.Equal("EURUSD", fxdb.m_ctlChart.m_Symbol)
                       Assert.InRange(x.RecordCount, 200, 241)
                       Assert.Equal(New IndicatorType() {IndicatorType.SweetSpotLinesLondonSession, IndicatorType.DynamicRS, IndicatorType.ThreeBarReversal, IndicatorType.TMeter}, fxdb.m_lstPresentIndicators.ToArray())

                       Dim rs As New clsDynamicRS(fxdb.m_ctlChart, Nothing, 30)
                       rs.Calculate()
                       Assert.Equal(Expected(rs.lstDataUp, x.RecordCount), Drawn(x, "Dynamic RS Top"))
                       Dim meter As New clsTMeter(fxdb.m_ctlChart, Nothing, 3, 36, 0, CUInt(x.RecordCount - 1), True)
                       meter.Calculate()
                       Assert.Equal(Math.Round(meter.lstData.Last(), 6), Drawn(x, "TMeter").Last())
                       ' An update without a new bar gives the newest value again.
                       Dim newest As Double = meter.lstData.Last()
                       meter.Update()
                       Assert.Equal(newest, meter.lstData.Last(), 9)
                       Dim london As New clsSweetSpotLines(fxdb.m_ctlChart, -5, Color.Empty, Color.Black, Color.Empty)
                       Assert.NotEmpty(london.lstEuroSessions)
                       Assert.Equal(london.lstEuroSessions.Count, x.GetObjectCount(ObjectType.CHART_POLYGON))
                       Assert.True(x.ObjectSelectable(ObjectType.CHART_POLYGON, "EuroSession " & london.lstEuroSessions.Count & "0"))

                       ' Tools > FXDB Indicators: 3 Bar Reversal with 5 reversal lines, TMeter unticked.
                       Dim params As List(Of String) = Nothing
                       Dim seen As List(Of String) = Answering(Sub() main.mnuFXDBIndicators.PerformClick(),
                           Sub(f)
                               Dim list As Nevron.UI.WinForm.Controls.NListBox = CType(f, frmFXDBIndicators).lstIndicators
                               list.SelectedIndex = list.Items.IndexOf("3 Bar Reversal")
                               Dim at As Rectangle = list.GetItemRectangle(list.SelectedIndex)
                               params = Answering(Sub() GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, New Object() {New MouseEventArgs(MouseButtons.Left, 2, at.X + 40, at.Y + 2, 0)}),
                                                  Sub(g)
                                                      Find(Of ctl3BarReversal)(g, Function(c) True).udLinesReversal.Value = 5
                                                      Click("OK")(g)
                                                  End Sub)
                               list.Items("TMeter").Checked = False
                               Click("OK")(f)
                           End Sub)
                       Assert.Equal({"Indicators:"}, seen)
                       Assert.Equal({"3 bar reversal params:"}, params)
                       Assert.DoesNotContain(IndicatorType.TMeter, fxdb.m_lstPresentIndicators)
                       Assert.DoesNotContain("TMeter", Enumerable.Range(0, x.SeriesCount).Select(Function(i) x.SeriesName(i)))
                       Assert.Equal(5UI, CUInt(fxdb.dictParams(IndicatorType.ThreeBarReversal)(0)))
                       Dim reversal As New clsThreeBarReversal(main.m_ctlData, x, Nothing, 5, 0, 2, 0, 0, False, True)
                       reversal.Calculate()
                       Assert.Equal(Expected(reversal.longStopBuf, x.RecordCount), Drawn(x, "3BarReversal Long"))
                       Assert.Equal(Expected(reversal.shortStopBuf, x.RecordCount), Drawn(x, "3BarReversal Short"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' FXDB Pro fills the Matrix of the pair from 500 bars of each time frame, M5 to D1, with the
    ''' relative strengths of its currencies; a time frame whose cached history has fewer than 10
    ''' bars (here M5, from a chart of the last 30 minutes) is disabled.
    ''' </summary>
    <Fact>
    Public Sub FXDBProFillsTheMatrixAndDisablesATimeFrameWithoutEnoughBars()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       ShowMain(main)
                       Assert.True(WaitFor(Function() ModuleUtils.oPointData IsNot Nothing AndAlso Not ModuleUtils.oPointData.IsEmpty()))
                       Assert.NotNull(main.LoadChart(New ChartSelection With {.Symbol = "EURUSD", .Periodicity = M4.DataServer.Interface.Periodicity.Minutely, .Interval = 5, .startDate = Date.Now.AddMinutes(-30), .endDate = Date.Now}))
                       main.mnuFXDBPro.PerformClick()
                       Dim pro As ctlFXDB = main.m_ctlFXDBPro
                       ClickPair(pro.rdEURUSD, 10)

                       Dim m As ctlMatrix = pro.ctlMatrix1
                       Assert.True(m.Visible AndAlso m.Enabled)
                       Assert.Contains(IndicatorType.Matrix, pro.m_lstPresentIndicators)
                       Dim picts(,) As PictureBox = {{m.pict00, m.pict01, m.pict02, m.pict03, m.pict04, m.pict05},
                                                     {m.pict10, m.pict11, m.pict12, m.pict13, m.pict14, m.pict15},
                                                     {m.pict20, m.pict21, m.pict22, m.pict23, m.pict24, m.pict25},
                                                     {m.pict30, m.pict31, m.pict32, m.pict33, m.pict34, m.pict35},
                                                     {m.pict40, m.pict41, m.pict42, m.pict43, m.pict44, m.pict45}}
                       For row As Integer = 0 To 4
                           Assert.False(picts(row, 0).Enabled)
                           Assert.Null(picts(row, 0).Image)
                           For col As Integer = 1 To 5
                               Assert.True(picts(row, col).Enabled)
                               Assert.NotNull(picts(row, col).Image)
                           Next
                       Next
                       Assert.False(m.Label1.Enabled)
                       Assert.True(m.Label6.Enabled)

                       Assert.Equal("EUR RS:", m.Label34.Text)
                       Assert.Equal("USD RS:", m.Label33.Text)
                       Assert.Equal(Math.Round(main.m_ctlData.getLatestRS("EUR"), 2).ToString(), m.lblRS1.Text)
                       Assert.Equal(Math.Round(main.m_ctlData.getLatestRS("USD"), 2).ToString(), m.lblRS2.Text)
                       Assert.NotNull(m.pictRSDiff.Image)
                       ' The 24-hour range stays within 4.5 daily ranges, both in points.
                       Assert.NotEqual(Color.LimeGreen, m.lblPipRange.ForeColor)
                   End Using
               End Sub)
    End Sub

End Class
