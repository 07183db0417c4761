' Builds and refreshes the currency charts on the history and pip-range tabs using ChartDirector,
' and manages the currency pickers, per-currency field states and the trading panel. A change in
' either history combo box goes through historyCurrencySelected and canChartHistoryCurrencies,
' which validate the pair and fill the strength labels before GenerateHistoryChartSubSet draws
' bars for the visible viewport window. The viewport and the HScrollBar2 scroll bar are kept in
' step in both directions, and viewport changes that need it redraw the chart. All drawing reads
' the shared ModuleUtils.oPointData and stops early when it is Nothing or empty.
Imports ChartDirector

Partial Public Class ctlWelvarix
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Vertical space left below each chart; it is taken off the available tab height for both the
    ''' viewer control and the chart image.
    ''' </summary>
    Private Const MARGIN_HEIGHT As Integer = 20

    ''' <summary>
    ''' Only FillTradingDropDown reads this, so it must be assigned before that method runs or the
    ''' call fails with a NullReferenceException.
    ''' </summary>
    Public m_frmMain As frmMain


    ''' <summary>
    ''' Re-enables only the check box for the given currency code; the text box and zone label that
    ''' DisableFieldsForUnavailableCurrency turned off are not touched here. An unknown code matches
    ''' no case and does nothing.
    ''' </summary>
    Private Sub EnableFieldsForUnavailableCurrency(ByVal strCurrency As String)

        Select Case strCurrency
            Case "AUD"
                EnableChkBox(Me.cbAUD)
            Case "CAD"
                EnableChkBox(Me.cbCAD)
            Case "CHF"
                EnableChkBox(Me.cbCHF)
            Case "EUR"
                EnableChkBox(Me.cbEUR)
            Case "GBP"
                EnableChkBox(Me.cbGBP)
            Case "JPY"
                EnableChkBox(Me.cbJPY)
            Case "NZD"
                EnableChkBox(Me.cbNZD)
            Case "USD"
                EnableChkBox(Me.cbUSD)
            Case "XAG"
                EnableChkBox(Me.cbXAG)
            Case "XAU"
                EnableChkBox(Me.cbXAU)
        End Select
    End Sub

    ''' <summary>
    ''' Turns off the text box, check box and strength-zone label for one currency code; an
    ''' unrecognised code is ignored.
    ''' </summary>
    Friend Sub DisableFieldsForUnavailableCurrency(ByVal strCurrency As String)

        Select Case strCurrency
            Case "AUD"
                DisableTxtBox(Me.txtAUD)
                DisableChkBox(Me.cbAUD)
                DisableStrengthWarning(Me.lblAUDZone)
            Case "CAD"
                DisableTxtBox(Me.txtCAD)
                DisableChkBox(Me.cbCAD)
                DisableStrengthWarning(Me.lblCADZone)
            Case "CHF"
                DisableTxtBox(Me.txtCHF)
                DisableChkBox(Me.cbCHF)
                DisableStrengthWarning(Me.lblCHFZone)
            Case "EUR"
                DisableTxtBox(Me.txtEUR)
                DisableChkBox(Me.cbEUR)
                DisableStrengthWarning(Me.lblEURZone)
            Case "GBP"
                DisableTxtBox(Me.txtGBP)
                DisableChkBox(Me.cbGBP)
                DisableStrengthWarning(Me.lblGBPZone)
            Case "JPY"
                DisableTxtBox(Me.txtJPy)
                DisableChkBox(Me.cbJPY)
                DisableStrengthWarning(Me.lblJPYZone)
            Case "NZD"
                DisableTxtBox(Me.txtNZD)
                DisableChkBox(Me.cbNZD)
                DisableStrengthWarning(Me.lblNZDZone)
            Case "USD"
                DisableTxtBox(Me.txtUSD)
                DisableChkBox(Me.cbUSD)
                DisableStrengthWarning(Me.lblUSDZone)
            Case "XAU"
                DisableTxtBox(Me.txtXAU)
                DisableChkBox(Me.cbXAU)
                DisableStrengthWarning(Me.lblXAUZone)
            Case "XAG"
                DisableTxtBox(Me.txtXAG)
                DisableChkBox(Me.cbXAG)
                DisableStrengthWarning(Me.lblXAGZone)
        End Select
    End Sub

    Private Sub GenerateHistoryChart()
        GenerateHistoryChartSubSet()
    End Sub

    ''' <summary>
    ''' The viewer is resized before the data checks, so the control tracks the tab size even when
    ''' there is nothing to draw.
    ''' </summary>
    Private Sub GenerateHistoryChartSubSet()

        Dim xyChart As XYChart
        Dim startingViewPortAtBeginningOfFunction As Double
        Dim viewPortWidthAtBeginningOfFunction As Double
        Dim arrData() As Double
        Dim lo As Integer
        Dim hi As Integer
        Dim lookupInterval As Integer
        Dim mainLayer As BarLayer
        Dim AllIntervals As Integer
        Dim strAvailableCurrencyDesc1 As String
        Dim strAvailableCurrencyDesc2 As String

        ' Available size is measured from the chart's current position to the tab's far edges,
        ' e.g. a 900x600 tab with the chart at (191, 11) gives 709x589, so the control becomes
        ' 702x569.
        Dim xval As Integer = Me.tabPageHistory.Size.Width - Me.chartHistory.Location.X
        Dim yval As Integer = Me.tabPageHistory.Size.Height - Me.chartHistory.Location.Y

        Me.chartHistory.SetBounds(191, 11, xval - 7, yval - MARGIN_HEIGHT)
        strAvailableCurrencyDesc2 = ""
        strAvailableCurrencyDesc1 = ""
        If ModuleUtils.oPointData Is Nothing Then
            Exit Sub
        End If
        If ModuleUtils.oPointData.IsEmpty Then
            Exit Sub
        End If
        ' Besides validating the pair, this fills strDesc1 and strDesc2 through ByRef and
        ' refreshes the strength labels; no chart is built unless the two currencies are both
        ' chosen and different.
        If Not canChartHistoryCurrencies(strAvailableCurrencyDesc1, strAvailableCurrencyDesc2) Then
            Exit Sub
        End If
        startingViewPortAtBeginningOfFunction = Me.chartHistory.ViewPortLeft
        viewPortWidthAtBeginningOfFunction = Me.chartHistory.ViewPortWidth
        ' The viewport's left edge and width are fractions of the full data set, scaled here to
        ' point counts, e.g. 200 points with left 0.25 and width 0.5 give lo = 50 and hi = 100.
        lo = Me.chartHistory.ViewPortLeft * ModuleUtils.oPointData.CurrentNumberOfPoints
        hi = Me.chartHistory.ViewPortWidth * ModuleUtils.oPointData.CurrentNumberOfPoints

        DisplayOutput("1")

        DisplayOutput("2")
        xyChart = New XYChart(xval - 7, yval - MARGIN_HEIGHT, &HCCFFFF, &H0, 1)
        DisplayOutput("3")
        xyChart.setRoundedFrame()
        DisplayOutput("3a")

        ' The plot area sits 110 pixels in and 55 pixels down; for a 709x589 space it is 587 wide
        ' and 444 high, which leaves room for the title and the slanted time labels.
        xyChart.setPlotArea(110, 55, xval - 122, yval - 145, &HCCCCCC, -1, -1, &HFFFFFF, &HCCCCCC)
        DisplayOutput("4")
        xyChart.addTitle("History for Currency Pair - " + strAvailableCurrencyDesc1 + "/" + strAvailableCurrencyDesc2, "Times New Roman Bold Italic", 15).setBackground(&HCCCCFF, &H0, Chart.glassEffect())
        DisplayOutput("6")

        ' A fixed scale from -9 to 9 keeps the bar heights comparable as the window scrolls or the
        ' pair changes, instead of rescaling to each data slice.
        xyChart.yAxis.setLinearScale(-9, 9, 0, 0)
        DisplayOutput("7")
        xyChart.xAxis.setLabelStyle("Arial Bold", 10, &H8000).setFontAngle(45)
        DisplayOutput("8")
        ' Labels are taken for the same lo/hi window as the data set below, so each bar lines up
        ' with its time label.
        xyChart.xAxis.setLabels(ModuleUtils.oPointData.getAllTimeIntervals(lo, hi))
        AllIntervals = ModuleUtils.oPointData.getAllTimeIntervals().Length
        ' The label step comes from the full interval count, not the visible window, so about one
        ' label in ten of all intervals is shown, e.g. 200 intervals give a step of 20.
        lookupInterval = System.Math.Round(AllIntervals * 0.1)

        DisplayOutput("9")
        xyChart.xAxis().setLabelStep(lookupInterval)

        DisplayOutput("10")
        xyChart.xAxis().setTitle("Time")
        DisplayOutput("11")
        ' Strength differences for the pair over the same window, with the first selected currency
        ' measured against the second.
        arrData = ModuleUtils.oPointData.RetrieveStrengthDifferenceForCurrencyPairs(strAvailableCurrencyDesc1, strAvailableCurrencyDesc2, lo, hi)

        mainLayer = xyChart.addBarLayer2(0)
        ' The series is split in two: values of zero or more go into a blue data set and negatives
        ' into an orange one, with the other slots set to NoValue so each bar shows in exactly one
        ' colour.
        mainLayer.addDataSet(New ArrayMath(arrData).selectGEZ(Nothing, Chart.NoValue).result(), &H6666FF)
        mainLayer.addDataSet(New ArrayMath(arrData).selectLTZ(Nothing, Chart.NoValue).result(), &HFF6600)
        ' With more than 500 points the zoom-in limit is set to a width worth 100 points, e.g.
        ' 1000 points give 0.1; otherwise the limit set earlier stays in place.
        If 100 / ModuleUtils.oPointData.CurrentNumberOfPoints < 0.2 Then
            Me.chartHistory.ZoomInWidthLimit = 100 / ModuleUtils.oPointData.CurrentNumberOfPoints
        End If
        DisplayOutput("24")
        ' The chart is attached to the viewer before the image and image map are made, so the
        ' viewer can use it for its zoom and scroll handling.
        Me.chartHistory.Chart = xyChart
        Me.chartHistory.Image = xyChart.makeImage()
        Me.chartHistory.ImageMap = xyChart.getHTMLImageMap("clickable", "", "title='Series Histogram Point {xLabel} Value: {value}'")

        xyChart = Nothing
    End Sub

    ''' <summary>
    ''' Adds the ten currency codes in a fixed order; a second call on the same box adds them again.
    ''' </summary>
    Private Sub fillcboWithCurrency(ByVal cbo As Nevron.UI.WinForm.Controls.NComboBox)
        cbo.Items.Add("AUD")
        cbo.Items.Add("CAD")
        cbo.Items.Add("CHF")
        cbo.Items.Add("EUR")
        cbo.Items.Add("GBP")
        cbo.Items.Add("JPY")
        cbo.Items.Add("NZD")
        cbo.Items.Add("USD")
        cbo.Items.Add("XAG")
        cbo.Items.Add("XAU")
    End Sub

    Private Sub FillHistoryDropdowns()
        fillcboWithCurrency(Me.cboTopCurrency)
        fillcboWithCurrency(Me.cboBottomCurrency)

    End Sub

    ''' <summary>
    ''' The message panel takes the trading controls panel's position and size, so exactly one of
    ''' the two shows in the same spot.
    ''' </summary>
    Private Sub FillTradingDropDown()
        fillcboWithCurrency(Me.cboTradingCurrency1)
        fillcboWithCurrency(Me.cboTradingCurrency2)
        Me.m_frmMain.IsMT4ApiInstalled()
        If Not Me.m_frmMain.IsMT4ApiInstalled Then
            Me.pnlTradingMsg.Visible = True
            Me.pnlTradingControls.Visible = False
            Me.pnlTradingMsg.Location = Me.pnlTradingControls.Location
            Me.pnlTradingMsg.Size = Me.pnlTradingControls.Size
        Else
            Me.pnlTradingControls.Visible = True
            Me.pnlTradingMsg.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Returns True only when both combo boxes have a selection and the texts differ by an exact,
    ''' case-sensitive compare. With empty point data it returns False before setting the ByRef
    ''' outputs; otherwise the selected codes go back to the caller even on failure so it can spot a
    ''' same-currency pair.
    ''' </summary>
    Private Function canChartHistoryCurrencies(ByRef p_topCurrency As String, ByRef p_bottomCurrency As String) As Boolean
        Dim bTriggerCanChartHistoryCurrencies As Boolean
        Dim strCurrencyDesc1 As String
        Dim strCurrencyDesc2 As String
        bTriggerCanChartHistoryCurrencies = False
        strCurrencyDesc1 = ""
        strCurrencyDesc2 = ""
        If Me.cboTopCurrency.SelectedIndex >= 0 Then
            strCurrencyDesc1 = Me.cboTopCurrency.Items.Item(Me.cboTopCurrency.SelectedIndex).Text
        End If
        If Me.cboBottomCurrency.SelectedIndex >= 0 Then
            strCurrencyDesc2 = Me.cboBottomCurrency.Items.Item(Me.cboBottomCurrency.SelectedIndex).Text
        End If
        If ModuleUtils.oPointData.IsEmpty() Then
            Return False
        End If
        ' In the failing case the labels are cleared but still shown, so stale strengths from an
        ' earlier pair do not stay on screen.
        If strCurrencyDesc1.Length > 0 And strCurrencyDesc2.Length > 0 And Not (String.Compare(strCurrencyDesc1, strCurrencyDesc2) = 0) Then
            Me.lblTopCurrencyStrength.Text = ModuleUtils.oPointData.CurrentPointInTime(strCurrencyDesc1)
            Me.lblBottomCurrencyStrength.Text = ModuleUtils.oPointData.CurrentPointInTime(strCurrencyDesc2)
            Me.lblTopCurrencyStrength.Visible = True
            Me.lblBottomCurrencyStrength.Visible = True
            bTriggerCanChartHistoryCurrencies = True
        Else
            Me.lblTopCurrencyStrength.Text = ""
            Me.lblBottomCurrencyStrength.Text = ""
            Me.lblTopCurrencyStrength.Visible = True
            Me.lblBottomCurrencyStrength.Visible = True
        End If
        p_topCurrency = strCurrencyDesc1
        p_bottomCurrency = strCurrencyDesc2
        Return bTriggerCanChartHistoryCurrencies
    End Function
    ''' <summary>
    ''' A message appears only when both boxes hold the same currency; a missing selection or empty
    ''' data ends here silently. GenerateHistoryChart repeats the same check, so the labels are
    ''' filled twice on success.
    ''' </summary>
    Private Sub historyCurrencySelected()
        Dim strTopCurrency As String
        Dim strBottomCurrency As String
        strTopCurrency = ""
        strBottomCurrency = ""

        If Not canChartHistoryCurrencies(strTopCurrency, strBottomCurrency) Then
            If strTopCurrency.Length > 0 And strBottomCurrency.Length > 0 And String.Compare(strTopCurrency, strBottomCurrency) = 0 Then
                MessageBox.Show("Selected currencies ( " + strTopCurrency + ", " + strBottomCurrency + ") do not make a valid pair", "Invalid currency pair", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        End If
        GenerateHistoryChart()

    End Sub

    Private Sub cboTopCurrency_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTopCurrency.SelectedIndexChanged
        historyCurrencySelected()
    End Sub

    Private Sub cboBottomCurrency_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBottomCurrency.SelectedIndexChanged
        historyCurrencySelected()
    End Sub

    ''' <summary>
    ''' Checked buttons are highlighted green and unchecked ones revert to their parent's colour;
    ''' only the button being checked changes the mouse mode.
    ''' </summary>
    Private Sub rbHistoryPointer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbHistoryPointer.CheckedChanged
        Me.rbHistoryPointer.BackColor = IIf(Me.rbHistoryPointer.Checked, Color.PaleGreen, Me.rbHistoryPointer.Parent.BackColor)
        If Me.rbHistoryPointer.Checked Then
            chartHistory.MouseUsage = WinChartMouseUsage.ScrollOnDrag
        End If
    End Sub

    Private Sub rbHistoryZoomIn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbHistoryZoomIn.CheckedChanged
        Me.rbHistoryZoomIn.BackColor = IIf(Me.rbHistoryZoomIn.Checked, Color.PaleGreen, Me.rbHistoryZoomIn.Parent.BackColor)
        If Me.rbHistoryZoomIn.Checked Then
            chartHistory.MouseUsage = WinChartMouseUsage.ZoomIn
        End If
    End Sub

    Private Sub rbHistoryZoomOut_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbHistoryZoomOut.CheckedChanged
        Me.rbHistoryZoomOut.BackColor = IIf(Me.rbHistoryZoomOut.Checked, Color.PaleGreen, Me.rbHistoryZoomOut.Parent.BackColor)
        If Me.rbHistoryZoomOut.Checked Then
            chartHistory.MouseUsage = WinChartMouseUsage.ZoomOut
        End If
    End Sub

    ''' <summary>
    ''' Keeps the scroll bar in step with the viewport. With a 0..1000 range, a width of 0.25 gives
    ''' LargeChange 250 and SmallChange 25, and a left edge of 0.5 puts the thumb at 500; the bar is
    ''' enabled only while zoomed in (width below 1).
    ''' </summary>
    Private Sub chartHistory_ViewPortChanged(ByVal sender As Object, ByVal e As ChartDirector.WinViewPortEventArgs) Handles chartHistory.ViewPortChanged
        Dim startingViewPortAtBeginningOfFunction As Double
        Dim viewPortWidthAtBeginningOfFunction As Double
        startingViewPortAtBeginningOfFunction = Me.chartHistory.ViewPortLeft
        viewPortWidthAtBeginningOfFunction = Me.chartHistory.ViewPortWidth
        Me.HScrollBar2.Enabled = Me.chartHistory.ViewPortWidth < 1
        Me.HScrollBar2.LargeChange = System.Math.Ceiling(Me.chartHistory.ViewPortWidth * (Me.HScrollBar2.Maximum - Me.HScrollBar2.Minimum))
        Me.HScrollBar2.SmallChange = System.Math.Ceiling(Me.HScrollBar2.LargeChange * 0.1)
        Me.HScrollBar2.Value = System.Math.Round(Me.chartHistory.ViewPortLeft * (Me.HScrollBar2.Maximum - Me.HScrollBar2.Minimum)) + Me.HScrollBar2.Minimum

        ' The chart is rebuilt only when the viewer asks for it, so changes that need no redraw
        ' skip the cost of drawing again.
        If e.NeedUpdateChart Then
            GenerateHistoryChart()
        End If

    End Sub

    ''' <summary>
    ''' Maps the thumb position back to a viewport fraction, e.g. 750 in a 0..1000 range gives a
    ''' left edge of 0.75. The guard keeps scroll-bar changes during setup from moving the viewport.
    ''' </summary>
    Private Sub HScrollBar2_ValueChanged(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.ScrollBarEventArgs) Handles HScrollBar2.ValueChanged
        If Me.hasFinishedInitialization Then
            Me.chartHistory.ViewPortLeft = CDbl(Me.HScrollBar2.Value - Me.HScrollBar2.Minimum) / (Me.HScrollBar2.Maximum - Me.HScrollBar2.Minimum)

            ' Asks for a chart update but no image-map update; the resulting ViewPortChanged event
            ' is what redraws the chart through GenerateHistoryChart.
            Me.chartHistory.updateViewPort(True, False)
        End If

    End Sub

    ''' <summary>
    ''' Resets a viewer to show all data (left 0, width 1) and caps zoom-in at a fifth of the data,
    ''' i.e. at most five times magnification, then forces both chart and image map to update.
    ''' </summary>
    Private Sub setSingleChartForZooming(ByRef chart As ChartDirector.WinChartViewer)
        chart.ZoomInWidthLimit = 2.0 / 10.0
        chart.ViewPortWidth = 1
        chart.ViewPortLeft = 1 - chart.ViewPortWidth
        chart.updateViewPort(True, True)
    End Sub

    Private Sub setChartsForZooming()
        setSingleChartForZooming(Me.WinChartRelativeStrength)
        setSingleChartForZooming(Me.chartHistory)
    End Sub

    ''' <summary>
    ''' Draws all four charts once with the current sizes and data.
    ''' </summary>
    Public Sub setChartsInitialSize()
        GenerateRelativeStrengthChart()
        GenerateHistoryChart()
        GenerateStrengthChart()
        GeneratePipRangeChart()
    End Sub

    ''' <summary>
    ''' Uses the same sizing and empty-data guards as the history chart, but anchors the viewer at
    ''' (11, 11) and leaves 130 pixels of height for the title, labels and margin.
    ''' </summary>
    Private Sub GeneratePipRangeChart()
        Dim rv As clsPipRanges
        Dim xyChart As XYChart
        Dim startingViewPortAtBeginningOfFunction As Double
        Dim viewPortWidthAtBeginningOfFunction As Double

        Dim xval As Integer = Me.tabPipRanges.Size.Width - Me.chartPipRange.Location.X
        Dim yval As Integer = Me.tabPipRanges.Size.Height - Me.chartPipRange.Location.Y


        Dim layer As BarLayer
        Dim dataY As Double
        Dim I As Integer
        Me.chartPipRange.SetBounds(11, 11, xval - 7, yval - MARGIN_HEIGHT)

        If ModuleUtils.oPointData Is Nothing Then
            Exit Sub
        End If
        If ModuleUtils.oPointData.IsEmpty Then
            Exit Sub
        End If
        startingViewPortAtBeginningOfFunction = Me.chartPipRange.ViewPortLeft
        viewPortWidthAtBeginningOfFunction = Me.chartPipRange.ViewPortWidth

        xyChart = New XYChart(xval - 7, yval - MARGIN_HEIGHT, &HCCFFFF, &H0, 1)
        xyChart.setRoundedFrame()

        xyChart.setPlotArea(110, 55, xval - 115 - 7, yval - 110 - MARGIN_HEIGHT, &HCCCCCC, -1, -1, &HFFFFFF, &HCCCCCC)
        xyChart.addTitle("PIP Ranges", "Times New Roman Bold Italic", 15).setBackground(&HCCCCFF, &H0, Chart.glassEffect())
        xyChart.xAxis().setLabelStyle("Arial Bold", 10, &H8000).setFontAngle(45)

        ' Each pair symbol is registered against the current point-in-time data, and the labels
        ' and ranges come out of the clsPipRanges object in its own order.
        rv = New clsPipRanges()

        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURUSD")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^GBPUSD")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^USDJPY")

        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^AUDUSD")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^USDCHF")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^USDCAD")

        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURJPY")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURGBP")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURCHF")

        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURAUD")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^GBPJPY")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^GBPCHF")

        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^NZDUSD")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^XAUUSD")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^XAGUSD")

        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^NZDCHF")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURCAD")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^CADCHF")

        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^CADJPY")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^GBPCAD")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^AUDCAD")

        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^NZDJPY")
        rv.addCurrencyPairToList(oPointData.CurrentPointInTime, "^AUDJPY")

        layer = xyChart.addBarLayer2(0)

        ' The y axis tops out at no less than 25 and is raised to the largest range, e.g. ranges
        ' 12, 40 and 31 give a top of 40, while all ranges under 25 still give 25.
        dataY = 25.0
        For I = 0 To rv.PipRanges.Length - 1
            If rv.PipRanges(I) > dataY Then
                dataY = rv.PipRanges(I)
            End If
        Next
        xyChart.yAxis.setLinearScale(0, dataY, 0, 0)
        xyChart.xAxis.setLabels(rv.CurrencyLabels)
        ' Negative ranges become NoValue, so those pairs show no bar; aggregate labels print each
        ' bar's value above it.
        layer.addDataSet(New ArrayMath(rv.PipRanges).selectGEZ(Nothing, Chart.NoValue).result(), &H6666FF)
        layer.setAggregateLabelStyle()

        Me.chartPipRange.Chart = xyChart
        ' The layer's own image-map template supplies the tooltip text, which the chart-wide image
        ' map below draws on.
        layer.setHTMLImageMap("", "", "title='Series One Point ""{xLabel}"" Value: {value}'")

        ' Output the chart
        Me.chartPipRange.Image = xyChart.makeImage()

        ' Use a image map to display the currency names and numeric values as tool tips.
        Me.chartPipRange.ImageMap = xyChart.getHTMLImageMap("clickable")

        xyChart = Nothing
    End Sub

End Class
