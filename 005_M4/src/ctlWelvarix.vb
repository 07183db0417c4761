' A user control that charts currency relative-strength (RS) values over time and shows the latest
' values as coloured text boxes and zone labels. The two-argument constructor stores the main form
' and data control, then runs InitControls to set up the refresh timer from ModuleUtils settings.
' The Load handler fills the drop-downs, registers each currency for streaming and only then sets
' the initialization flag. Checkbox changes redraw the chart from ModuleUtils.oPointData, limited
' to the part of the series the viewer's viewport currently shows.
Partial Public Class ctlWelvarix
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtTradingTP As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingSL As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblTradingSellTP As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents lblTradingBuyTP As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label

    Private Player As New System.Media.SoundPlayer
    ''' <summary>
    ''' Starts False and becomes True only as the last step of the Load handler, after every other
    ''' load step has run.
    ''' </summary>
    Private hasFinishedInitialization As Boolean = False

    Private DsWelvarix As WelvarixDs = New WelvarixDs()
    Private editRow As Integer = 0
    ' spread details
    Private pricedecimal As Integer = 0
    ' trading screen
    Private myOrder As clsMT4OrderManagement = New clsMT4OrderManagement

    ''' <summary>
    ''' Only builds the designer controls; it stores no main form or data references and does not
    ''' run InitControls or size the charts.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The references are stored before InitializeComponent so they are already set when
    ''' InitControls and setChartsInitialSize run.
    ''' </summary>
    Public Sub New(ByRef fMain As frmMain, ByRef cData As ctlData)

        m_frmMain = fMain
        m_ctlData = cData

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitControls()

        setChartsInitialSize()
    End Sub

    ''' <summary>
    ''' Shows the current ModuleUtils settings in the text boxes and sets up the timer without
    ''' starting it; StartTimer must be called later to begin ticking.
    ''' </summary>
    Public Sub InitControls()

        txtNumOfPoints.Text = ModuleUtils.NUMBER_OF_POINTS_TO_KEEP.ToString()
        txtTimerInterval.Text = ModuleUtils.TIMER_INTERVAL.ToString()
        ' The threshold is kept in seconds but shown in minutes; "/" gives a Double, so 300 shows
        ' as "5" and 90 as "1.5".
        txtThreshholdTime.Text = (ModuleUtils.THRESHHOLD_FOR_RS_MONITORING_IN_SECONDS / 60).ToString()

        ' Stopping first means the new interval is in place before StartTimer restarts the timer.
        Timer1.Stop()
        ' The setting is in seconds and Timer.Interval is in milliseconds, so 5 becomes 5000.
        Timer1.Interval = ModuleUtils.TIMER_INTERVAL * 1000
        setHscrollBarPosition()
        HScrollBar2.Visible = True
    End Sub
    Public Sub StartTimer()

        Timer1.Start()
    End Sub
    ''' <summary>
    ''' Reverses the visible effects of InitControls and StartTimer: stops the refresh timer and
    ''' hides the scroll bar.
    ''' </summary>
    Public Sub UnInitControls()

        Timer1.Stop()
        HScrollBar2.Visible = False
    End Sub
    Public Function getLatestRS(ByVal currencyID As String) As Double

        Return ModuleUtils.oPointData.getLatestRS(currencyID)

    End Function

#Region "Control Events - Relative Strengths"

    ''' <summary>
    ''' Every currency checkbox redraws the whole chart, so ticking or clearing one adds or removes
    ''' only that currency's line.
    ''' </summary>
    Private Sub cbAUD_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbAUD.CheckedChanged

        GenerateRelativeStrengthChart()
    End Sub

    Private Sub cbCAD_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbCAD.CheckedChanged

        GenerateRelativeStrengthChart()
    End Sub

    Private Sub cbCHF_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbCHF.CheckedChanged

        GenerateRelativeStrengthChart()
    End Sub

    Private Sub cbEUR_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbEUR.CheckedChanged

        GenerateRelativeStrengthChart()
    End Sub

    Private Sub cbGBP_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbGBP.CheckedChanged

        GenerateRelativeStrengthChart()
    End Sub

    Private Sub cbJPY_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbJPY.CheckedChanged

        GenerateRelativeStrengthChart()
    End Sub

    Private Sub cbNZD_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbNZD.CheckedChanged

        GenerateRelativeStrengthChart()
    End Sub

    Private Sub cbUSD_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbUSD.CheckedChanged

        GenerateRelativeStrengthChart()
    End Sub

    Private Sub cbXAG_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbXAG.CheckedChanged

        GenerateRelativeStrengthChart()
    End Sub

    Private Sub cbXAU_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbXAU.CheckedChanged

        GenerateRelativeStrengthChart()
    End Sub

    ''' <summary>
    ''' ValidateNumericEntry returns True for keys to reject; setting Handled stops the key from
    ''' reaching the text box.
    ''' </summary>
    Private Sub txtNumOfPoints_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtNumOfPoints.KeyPress
        If ValidateNumericEntry(e) Then
            e.Handled = True
        End If

    End Sub

    Private Sub txtThreshholdTime_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtThreshholdTime.KeyPress

        If ValidateNumericEntry(e) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Always draws the viewport subset; GenerateRelativeStrengthChartAllPoints is not called from
    ''' here.
    ''' </summary>
    Private Sub GenerateRelativeStrengthChart()
        GenerateRelativeStrengthChartSubSet()

    End Sub
    ''' <summary>
    ''' Resizes the viewer and gives it an empty chart of the same size, so a stale chart is never
    ''' drawn at the wrong size.
    ''' </summary>
    Private Sub resizeChart(ByRef chart As ChartDirector.WinChartViewer, ByVal startX As Integer, ByVal startY As Integer, ByVal width As Integer, ByVal height As Integer)
        chart.SetBounds(startX, startY, width, height)

        Dim c As ChartDirector.XYChart = New ChartDirector.XYChart(width, height, &HCCFFFF, &H0, 1)

        'Assign the chart to the WinChartViewer
        chart.Chart = c

    End Sub

    ''' <summary>
    ''' Draws every stored point with no viewport slicing; it returns early when there is no point
    ''' data or it is empty.
    ''' </summary>
    Private Sub GenerateRelativeStrengthChartAllPoints()

        If oPointData Is Nothing Then
            Exit Sub
        End If

        If oPointData.IsEmpty Then
            Exit Sub
        End If

        Dim left As Double = WinChartRelativeStrength.ViewPortLeft

        Dim width As Double = WinChartRelativeStrength.ViewPortWidth

        ' Create the chart object using the selected size
        Dim total_width As Integer = Me.tabPageRelativeStrengths.Size.Width - WinChartRelativeStrength.Location.X
        Dim total_height As Integer = Me.tabPageRelativeStrengths.Size.Height - WinChartRelativeStrength.Location.Y

        ' The viewer is placed at fixed coordinates, and its size comes from the tab size minus
        ' the viewer's current position.
        WinChartRelativeStrength.SetBounds(191, 11, total_width, total_height)

        ' Create the chart object using the selected size
        Dim c As ChartDirector.XYChart = New ChartDirector.XYChart(total_width, total_height, &HCCFFFF, &H0, 1)

        ' Create a round corner panel
        c.setRoundedFrame()

        'Set the plotarea at (110, 55). Use white (0xFFFFFF) background and
        'grey (0xCCCCCC) grid lines.
        c.setPlotArea(110, 55, total_width - 115, total_height - 110, &HCCCCCC, -1, -1, &HFFFFFF, &HCCCCCC)

        'Add a legend box at (10, 50) (top of the chart) with horizontal layout. Use 9pt 
        'Arial Bold font. Set the background color to transparent.
        c.addLegend(10, 50, True, "Arial Bold", 9).setBackground(&HFF000000)

        'Add a title box to the chart using 15pt Times Bold Italic font, with a light 
        'blue background
        c.addTitle("Relative Strength", "Times New Roman Bold Italic", 15).setBackground( _
            &HCCCCFF, 0, ChartDirector.Chart.glassEffect())

        'Add titles to the x and y axes
        c.yAxis().setTitle("RS Value")
        ' The y scale is fixed at 0 to 9 rather than fitted to the data.
        c.yAxis().setLinearScale(0, 9)

        c.xAxis().setLabelStyle("Arial Bold", 10, &H8000).setFontAngle(45)

        ' ***SET the labels with the BASE time strings only
        c.xAxis().setLabels(ModuleUtils.oPointData.getAllTimeIntervals())

        Dim lengthTimeStampArray As Integer = ModuleUtils.oPointData.getAllTimeIntervals().Length
        ' Here the step is one tenth of the full series length, so 200 time labels give a step of
        ' 20.
        Dim every As Integer = CInt(Math.Round(lengthTimeStampArray * 0.1))
        c.xAxis().setLabelStep(every)

        c.xAxis().setTitle("Time")

        'Add a line layer with 2 pixels line width
        Dim layer As ChartDirector.LineLayer = c.addLineLayer2()
        layer.setLineWidth(2)

        'Add the data lines to the chart
        If cbUSD.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("USD"), &HFF0000, "USD")
        ' Each currency has a fixed colour, and only checked currencies get a line.
        If cbGBP.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("GBP"), &HFF, "GBP")
        If cbCAD.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("CAD"), &H6400, "CAD")
        If cbEUR.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("EUR"), &HFF1493, "EUR")
        If cbCHF.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("CHF"), &HFFFF, "CHF")
        If cbNZD.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("NZD"), &HFF00FF, "NZD")
        If cbJPY.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("JPY"), &HFF8C00, "JPY")
        If cbAUD.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("AUD"), &HFFD700, "AUD")
        If cbXAG.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("XAG"), &H191970, "XAG")
        If cbXAU.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("XAU"), &HB8860B, "XAU")

        'Assign the chart to the WinChartViewer
        WinChartRelativeStrength.Chart = c

        c = Nothing
    End Sub

    Private Sub GenerateRelativeStrengthChartSubSet()

        ' Create the chart object using the selected size
        Dim total_width As Integer = Me.tabPageRelativeStrengths.Size.Width - Me.GroupBox1.Width - 50

        ' The width leaves room for GroupBox1 plus a 50 pixel gap; the height is whatever remains
        ' below the viewer's top edge.
        Dim total_height As Integer = Me.tabPageRelativeStrengths.Size.Height - WinChartRelativeStrength.Location.Y

        ' The viewer is sized before the empty-data check, so it still follows the tab size when
        ' there is nothing to draw.
        WinChartRelativeStrength.SetBounds(191, 11, total_width - 7, total_height - MARGIN_HEIGHT)

        If oPointData Is Nothing Then
            Exit Sub
        End If

        If oPointData.IsEmpty Then
            Exit Sub
        End If

        Dim left As Double = WinChartRelativeStrength.ViewPortLeft

        Dim width As Double = WinChartRelativeStrength.ViewPortWidth

        ' The viewport fractions are scaled to point counts and converted to Integer: with 200
        ' points, a left of 0.5 gives 100.
        Dim after As Integer = WinChartRelativeStrength.ViewPortLeft * oPointData.CurrentNumberOfPoints
        ' With 200 points and a viewport width of 0.25 this gives 50; after and before go together
        ' to both the label and data-array calls.
        Dim before As Integer = WinChartRelativeStrength.ViewPortWidth * oPointData.CurrentNumberOfPoints

        ' Create the chart object using the selected size
        Dim c As ChartDirector.XYChart = New ChartDirector.XYChart(total_width - 7, total_height - MARGIN_HEIGHT, &HCCFFFF, &H0, 1)

        ' Create a round corner panel
        c.setRoundedFrame()

        'Set the plotarea at (110, 55). Use white (0xFFFFFF) background and
        'grey (0xCCCCCC) grid lines.
        c.setPlotArea(110, 55, total_width - 115 - 7, total_height - 125 - MARGIN_HEIGHT, &HCCCCCC, -1, -1, &HFFFFFF, &HCCCCCC)

        'Add a legend box at (10, 50) (top of the chart) with horizontal layout. Use 9pt 
        'Arial Bold font. Set the background color to transparent.
        c.addLegend(10, 50, True, "Arial Bold", 9).setBackground(&HFF000000)

        ' Background bands split the RS range into 0 to 2, 2 to 7, and 7 upward.
        c.yAxis().addZone(0, 2, &H80717E)
        ' Same RGB as the lower band but with transparency byte 0x80, so the middle band appears
        ' half-transparent.
        c.yAxis().addZone(2, 7, &H8080717E)
        ' The 9999 upper bound is far above the axis maximum of 9, so the band covers everything
        ' above 7.
        c.yAxis().addZone(7, 9999, &HFF9999)

        'Add a title box to the chart using 15pt Times Bold Italic font, with a light 
        'blue background
        c.addTitle("Relative Strength", "Times New Roman Bold Italic", 15).setBackground( _
            &HCCCCFF, 0, ChartDirector.Chart.glassEffect())

        'Add titles to the x and y axes
        c.yAxis().setTitle("RS Value")
        c.yAxis().setLinearScale(0, 9)

        c.xAxis().setLabelStyle("Arial Bold", 10, &H8000).setFontAngle(45)
        ' The labels come from the same after/before slice as the data lines, keeping them aligned
        ' point for point.
        c.xAxis().setLabels(ModuleUtils.oPointData.getAllTimeIntervals(after, before))

        ' The label step is one tenth of the visible subset length, not of the whole series.
        ' Math.Round rounds halves to even, so 45 points gives a step of 4.
        Dim lengthTimeStampArray As Integer = ModuleUtils.oPointData.getAllTimeIntervals(after, before).Length
        Dim every As Integer = CInt(Math.Round(lengthTimeStampArray * 0.1))
        c.xAxis().setLabelStep(every)

        c.xAxis().setTitle("Time")

        'Add a line layer with 4 pixels line width
        Dim layer As ChartDirector.LineLayer = c.addLineLayer2()
        ' Lines are twice as thick as in the full-series chart, and the CHF and XAG colours also
        ' differ from that chart.
        layer.setLineWidth(4)

        'Add the data lines to the chart
        If cbUSD.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("USD", after, before), &HFF0000, "USD")
        If cbEUR.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("EUR", after, before), &HFF1493, "EUR")
        If cbGBP.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("GBP", after, before), &HFF, "GBP")
        If cbCHF.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("CHF", after, before), &H4169E1, "CHF")
        If cbCAD.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("CAD", after, before), &H6400, "CAD")

        If cbAUD.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("AUD", after, before), &HFFD700, "AUD")
        If cbJPY.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("JPY", after, before), &HFF8C00, "JPY")
        If cbNZD.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("NZD", after, before), &HFF00FF, "NZD")
        If cbXAU.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("XAU", after, before), &HB8860B, "XAU")
        If cbXAG.Checked Then layer.addDataSet(oPointData.getStrengthArrayForCurrency("XAG", after, before), &H660000, "XAG")


        ' 100 / points falls below 0.2 only when there are more than 500 points; with 1000 points
        ' the limit becomes 0.1, so full zoom shows about 100 points.
        If 100 / oPointData.CurrentNumberOfPoints < 0.2 Then
            WinChartRelativeStrength.ZoomInWidthLimit = 100 / oPointData.CurrentNumberOfPoints

        End If

        'Assign the chart to the WinChartViewer
        WinChartRelativeStrength.Chart = c

        ' Renders the image explicitly so the image map below matches the drawn chart.
        WinChartRelativeStrength.Image = c.makeImage()

        ' Include tool tip for the chart
        WinChartRelativeStrength.ImageMap = c.getHTMLImageMap("clickable", "", _
            "title='Series {dataSetName} Point {xLabel} Value: {value}'")

        c = Nothing

    End Sub

#End Region
    Private Sub DisplayOutput(ByVal strOut As String)

    End Sub
    ''' <summary>
    ''' Returns True when the key should be rejected. Digits, backspace and "." are accepted; "$" is
    ''' accepted only when the box is empty, because HasDollarSign then stays False and (Not True)
    ''' Xor False is False.
    ''' </summary>
    Private Function ValidateCurrencyEntry(ByVal currentTextValue As String, ByVal e As KeyPressEventArgs) As Boolean

        Dim IsNumericEntry As Boolean = IsNumeric(e.KeyChar.ToString())
        Dim IsBackSpace As Boolean = e.KeyChar.ToString() = ControlChars.Back
        Dim IsDecimal As Boolean = e.KeyChar.ToString() = "."
        Dim IsDollaSign As Boolean = e.KeyChar.ToString() = "$"

        ' True only when the pressed key is "$" and the box already has text; it does not check
        ' whether the text already contains a "$".
        Dim HasDollarSign As Boolean = False
        ' check if textvalue has a value
        If IsDollaSign And (Not String.IsNullOrEmpty(currentTextValue) And currentTextValue.Length > 0) Then

            HasDollarSign = True
        End If
        ' return value
        Return (Not IsNumericEntry) And (Not IsBackSpace) And (Not IsDecimal) And ((Not IsDollaSign) Xor HasDollarSign)


    End Function
    ''' <summary>
    ''' Returns True, meaning reject, for any key that is neither numeric by IsNumeric nor
    ''' backspace.
    ''' </summary>
    Private Function ValidateNumericEntry(ByVal e As KeyPressEventArgs) As Boolean

        Dim IsNumericEntry As Boolean = IsNumeric(e.KeyChar.ToString())
        Dim IsBackSpace As Boolean = e.KeyChar.ToString() = ControlChars.Back

        ' return value
        Return (Not IsNumericEntry) And (Not IsBackSpace)

    End Function

    ''' <summary>
    ''' Same rule as ValidateNumericEntry, but it also accepts "." and does not limit how many times
    ''' it appears.
    ''' </summary>
    Private Function ValidateNumericEntryWithDecimals(ByVal e As KeyPressEventArgs) As Boolean

        Dim IsNumericEntry As Boolean = IsNumeric(e.KeyChar.ToString())
        Dim IsBackSpace As Boolean = e.KeyChar.ToString() = ControlChars.Back
        Dim IsDecimal As Boolean = e.KeyChar.ToString() = "."

        ' return value
        Return (Not IsNumericEntry) And (Not IsBackSpace) And (Not IsDecimal)

    End Function

    ''' <summary>
    ''' Clears every zone label so no alert shows before the first strength check runs.
    ''' </summary>
    Private Sub BlankZoneLabels()
        lblUSDZone.Text = ""
        lblGBPZone.Text = ""
        lblEURZone.Text = ""
        lblCADZone.Text = ""
        lblCHFZone.Text = ""
        lblJPYZone.Text = ""
        lblAUDZone.Text = ""
        lblNZDZone.Text = ""
        lblXAUZone.Text = ""
        lblXAGZone.Text = ""

    End Sub
    ''' <summary>
    ''' Reads the current point in time from ModuleUtils.oPointData, which must not be Nothing when
    ''' this runs.
    ''' </summary>
    Private Sub displayCurrentStrengthValues()

        ' The main text boxes and the trading text boxes below get the same value and colour for
        ' each currency.
        SetTxtBackgroundColor(txtAUD, ModuleUtils.oPointData.CurrentPointInTime.rsAUD)
        SetTxtBackgroundColor(txtCAD, ModuleUtils.oPointData.CurrentPointInTime.rsCAD)
        SetTxtBackgroundColor(txtCHF, ModuleUtils.oPointData.CurrentPointInTime.rsCHF)
        SetTxtBackgroundColor(txtEUR, ModuleUtils.oPointData.CurrentPointInTime.rsEUR)
        SetTxtBackgroundColor(txtGBP, ModuleUtils.oPointData.CurrentPointInTime.rsGBP)
        SetTxtBackgroundColor(txtJPy, ModuleUtils.oPointData.CurrentPointInTime.rsJPY)
        SetTxtBackgroundColor(txtNZD, ModuleUtils.oPointData.CurrentPointInTime.rsNZD)
        SetTxtBackgroundColor(txtUSD, ModuleUtils.oPointData.CurrentPointInTime.rsUSD)
        SetTxtBackgroundColor(txtXAG, ModuleUtils.oPointData.CurrentPointInTime.rsXAG)
        SetTxtBackgroundColor(txtXAU, ModuleUtils.oPointData.CurrentPointInTime.rsXAU)

        SetTxtBackgroundColor(txtTradingAUD, ModuleUtils.oPointData.CurrentPointInTime.rsAUD)
        SetTxtBackgroundColor(txtTradingCAD, ModuleUtils.oPointData.CurrentPointInTime.rsCAD)
        SetTxtBackgroundColor(txtTradingCHF, ModuleUtils.oPointData.CurrentPointInTime.rsCHF)
        SetTxtBackgroundColor(txtTradingEUR, ModuleUtils.oPointData.CurrentPointInTime.rsEUR)
        SetTxtBackgroundColor(txtTradingGBP, ModuleUtils.oPointData.CurrentPointInTime.rsGBP)
        SetTxtBackgroundColor(txtTradingJPY, ModuleUtils.oPointData.CurrentPointInTime.rsJPY)
        SetTxtBackgroundColor(txtTradingNZD, ModuleUtils.oPointData.CurrentPointInTime.rsNZD)
        SetTxtBackgroundColor(txtTradingUSD, ModuleUtils.oPointData.CurrentPointInTime.rsUSD)
        SetTxtBackgroundColor(txtTradingXAG, ModuleUtils.oPointData.CurrentPointInTime.rsXAG)
        SetTxtBackgroundColor(txtTradingXAU, ModuleUtils.oPointData.CurrentPointInTime.rsXAU)

        ' The selected-currency boxes are updated only when a currency is chosen in the matching
        ' combo box.
        If (Not cboTradingCurrency1.Text = String.Empty) Then
            SetSelectedCurrencyValue(txtTradingC1Current, cboTradingCurrency1)
        End If

        If (Not cboTradingCurrency2.Text = String.Empty) Then
            SetSelectedCurrencyValue(txtTradingC2Current, cboTradingCurrency2)
        End If

        ' The empty Then branch skips UpdateRS when the FXDBPro control or its matrix has not been
        ' created yet.
        If m_ctlData.m_frmMain.m_ctlFXDBPro Is Nothing OrElse m_ctlData.m_frmMain.m_ctlFXDBPro.oMatrix Is Nothing Then
        Else
            m_ctlData.m_frmMain.m_ctlFXDBPro.oMatrix.UpdateRS()
        End If

    End Sub
    ''' <summary>
    ''' Shows the zone text only while an alert is active. HIGH is shown in green and LOW in red;
    ''' any other range keeps the label's previous text colour.
    ''' </summary>
    Private Sub SetCurrentStrengthZoneAlert(ByVal lbl As Label, ByVal strengthHistory As clsStrengthHistory)

        If strengthHistory.ZoneAlert Then
            lbl.Text = strengthHistory.ZoneRange
            If (strengthHistory.ZoneRange = "HIGH") Then
                lbl.ForeColor = Color.Green
            ElseIf (strengthHistory.ZoneRange = "LOW") Then
                lbl.ForeColor = Color.Red
            End If
        Else
            ' Clearing the alert also resets the colour, so a later non-HIGH or non-LOW range
            ' starts from black.
            lbl.Text = ""
            lbl.ForeColor = Color.Black

        End If

    End Sub
    ''' <summary>
    ''' Recomputes the strength history for each of the ten currencies and updates its zone label.
    ''' </summary>
    Private Sub SetStrengthZoneAlerts()

        SetCurrentStrengthZoneAlert(lblUSDZone, ModuleUtils.oPointData.determineStrengthHistoryForCurrency("USD"))
        SetCurrentStrengthZoneAlert(lblGBPZone, ModuleUtils.oPointData.determineStrengthHistoryForCurrency("GBP"))
        SetCurrentStrengthZoneAlert(lblEURZone, ModuleUtils.oPointData.determineStrengthHistoryForCurrency("EUR"))
        SetCurrentStrengthZoneAlert(lblCADZone, ModuleUtils.oPointData.determineStrengthHistoryForCurrency("CAD"))
        SetCurrentStrengthZoneAlert(lblCHFZone, ModuleUtils.oPointData.determineStrengthHistoryForCurrency("CHF"))
        SetCurrentStrengthZoneAlert(lblJPYZone, ModuleUtils.oPointData.determineStrengthHistoryForCurrency("JPY"))
        SetCurrentStrengthZoneAlert(lblAUDZone, ModuleUtils.oPointData.determineStrengthHistoryForCurrency("AUD"))
        SetCurrentStrengthZoneAlert(lblNZDZone, ModuleUtils.oPointData.determineStrengthHistoryForCurrency("NZD"))
        SetCurrentStrengthZoneAlert(lblXAUZone, ModuleUtils.oPointData.determineStrengthHistoryForCurrency("XAU"))
        SetCurrentStrengthZoneAlert(lblXAGZone, ModuleUtils.oPointData.determineStrengthHistoryForCurrency("XAG"))

    End Sub

    ''' <summary>
    ''' Colour and text come from the same value; for example 3.456 shows as "3.46" with the colour
    ''' DetermineBackGroundColor returns for 3.456.
    ''' </summary>
    Private Sub SetTxtBackgroundColor(ByRef tBox As Nevron.UI.WinForm.Controls.NTextBox, ByVal newValue As Double)
        tBox.BackColor = ModuleUtils.DetermineBackGroundColor(newValue)
        tBox.Text = Format(newValue, "0.00")

    End Sub

    ''' <summary>
    ''' The load steps run in order: data first, then labels and drop-downs, then timers and
    ''' streaming, and the flag last.
    ''' </summary>
    Private Sub ctlWelvarix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Initialize global datasets
        InitializeStartupData(m_ctlData)

        BlankZoneLabels()

        FillCurrencyPairDropDown()


        FillHistoryDropdowns()


        setChartsForZooming()

        FillTradingDropDown()

        ' The auto-trading timer starts here, independently of Timer1, which waits for StartTimer.
        tmrAutoTrading.Start()

        tcTradingDetails.SelectedIndex = 0

        'Add Currencies for Streaming
        For Each csCurrency As String In WELVARIX_CURRENCIES

            ' Each Welvarix currency is registered once for streaming when the screen loads.
            m_ctlData.DDFWatch(csCurrency, False)
        Next

        'Initilise Spreads Tab
        ChartNextPoint()

        cboWeeklyGoalType.SelectedIndex = 0

        ChartDirector.Chart.setLicenseCode("YOUR-CHARTDIRECTOR-LICENSE-CODE")

        hasFinishedInitialization = True

    End Sub

    ''' <summary>
    ''' Fills the combo with a fixed list of twelve pair symbols, each prefixed with "^".
    ''' </summary>
    Private Sub FillCurrencyPairDropDown()

        cbCurrencyPair.Items.Add("^AUDUSD")
        cbCurrencyPair.Items.Add("^EURAUD")
        cbCurrencyPair.Items.Add("^EURCHF")
        cbCurrencyPair.Items.Add("^EURGBP")
        cbCurrencyPair.Items.Add("^EURJPY")
        cbCurrencyPair.Items.Add("^EURUSD")
        cbCurrencyPair.Items.Add("^GBPCHF")
        cbCurrencyPair.Items.Add("^GBPJPY")
        cbCurrencyPair.Items.Add("^GBPUSD")
        cbCurrencyPair.Items.Add("^USDCAD")
        cbCurrencyPair.Items.Add("^USDCHF")
        cbCurrencyPair.Items.Add("^USDJPY")

    End Sub


End Class
