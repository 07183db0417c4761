Imports System.Drawing
Imports M4
Imports M4.DataServer.Interface
Imports STOCKCHARTXLib

''' <summary>
''' The chart commands of the main window, each acting on the active chart document.
''' </summary>
Public Class ChartCommandTests

    ''' <summary>
    ''' Bar Chart changes only the series type and needs no dialog. Renko and Point &amp; Figure are
    ''' box styles that open frmPriceStyle for their parameter. Candle Chart sets the standard price
    ''' style again and changes the series type.
    ''' </summary>
    <Fact>
    Public Sub PriceStylesChangeTheChartAndAskTheParametersOfTheBoxStyles()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       Dim chart As ctlChart = OpenChart(main)
                       Dim x As AxSTOCKCHARTXLib.AxStockChartX = chart.StockChartX1
                       Pick(main.cboPriceStyles, "Bar Chart")
                       ' The bar style must reach all four price series of the symbol, not only
                       ' the close, so each of the four is checked.
                       For Each part As String In {"open", "high", "low", "close"}
                           Assert.Equal(SeriesType.stStockBarChart, x.SeriesType("EURUSD." & part))
                       Next

                       ' The second lambda answers the dialog that the Renko pick opens: it types
                       ' a box size of 0.0005 and presses OK. The returned list must then hold
                       ' only "Renko", so exactly one such dialog appeared.
                       Dim seen As List(Of String) = Answering(Sub() Pick(main.cboPriceStyles, "Renko"),
                                                               Sub(f)
                                                                   CType(f, frmPriceStyle).txtParam1.Text = "0.0005"
                                                                   Click("OK")(f)
                                                               End Sub)
                       Assert.Equal({"Renko"}, seen)
                       Assert.Equal(PriceStyle.psRenko, x.PriceStyle)
                       ' The text typed into txtParam1 must reach the chart as its first price
                       ' style parameter, unchanged as a number.
                       Assert.Equal(0.0005, x.PriceStyleParam(0))

                       ' Cancelled, the style is set and the parameters stay.
                       Answering(Sub() Pick(main.cboPriceStyles, "Point && Figure"), Click("Cancel"))
                       Assert.Equal(PriceStyle.psPointAndFigure, x.PriceStyle)
                       ' This is still the Renko value, so Cancel does not reset or overwrite the
                       ' parameters left by the previous box style.
                       Assert.Equal(0.0005, x.PriceStyleParam(0))

                       ' Candles go back to the standard style, without a dialog.
                       Assert.Empty(Answering(Sub() Pick(main.cboPriceStyles, "Candle Chart")))
                       Assert.Equal(PriceStyle.psStandard, x.PriceStyle)
                       ' Only the close series is checked for the candle type here, because the
                       ' bar style above was already checked on all four series.
                       Assert.Equal(SeriesType.stCandleChart, x.SeriesType("EURUSD.close"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Overlays go over the prices, numbered from the second of a type; others get a panel.
    ''' </summary>
    <Fact>
    Public Sub IndicatorsFromTheListGoOverThePricesOrOnTheirOwnPanel()
        ' The panel count is taken before any indicator is added, so the RSI's panel can be
        ' checked against it. Panel 0 is the price panel: both moving averages must land there,
        ' and the RSI must get the new panel at index `panels`.
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       Dim x As AxSTOCKCHARTXLib.AxStockChartX = OpenChart(main).StockChartX1
                       Dim panels As Integer = x.PanelCount
                       Pick(main.cboIndicators, "Simple Moving Average")
                       Pick(main.cboIndicators, "Simple Moving Average")
                       Pick(main.cboIndicators, "Relative Strength Index")
                       Assert.Equal(0, x.GetPanelBySeriesName("Simple Moving Average"))
                       ' A second indicator of the same type keeps the name and gets " 2"
                       ' appended, while the first keeps the bare name.
                       Assert.Equal(0, x.GetPanelBySeriesName("Simple Moving Average 2"))
                       Assert.Equal(panels, x.GetPanelBySeriesName("Relative Strength Index"))
                       ' Exactly one panel is added over all three picks, so the two overlays
                       ' created no panel of their own.
                       Assert.Equal(panels + 1, x.PanelCount)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' The test mixes toolbar commands and menu items, so both routes to zoom and scroll are
    ''' exercised on the same chart.
    ''' </summary>
    <Fact>
    Public Sub ZoomAndScrollMoveTheRecordsShownAndZoomingOutAtTheRightEndShowsAll()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       Dim x As AxSTOCKCHARTXLib.AxStockChartX = OpenChart(main).StockChartX1
                       Dim count As Integer = x.RecordCount
                       ' This is the last visible record minus the first, which is one less than
                       ' the number of records shown. The zoom arithmetic below uses this same
                       ' measure.
                       Dim shown As Func(Of Integer) = Function() x.LastVisibleRecord - x.FirstVisibleRecord
                       Dim span As Integer = shown()

                       main.cmdZoomIn.PerformClick()
                       ' Zooming in narrows the span by a tenth, rounded by CInt. A span of 100
                       ' becomes 100 - 10 = 90. A span of 105 becomes 105 - 10 = 95, because CInt
                       ' rounds 10.5 to the even value 10.
                       Dim zoomed As Integer = span - CInt(span * 0.1)
                       Assert.Equal(zoomed, shown())
                       ' The zoom keeps the right edge on the last record and takes the records
                       ' off the left side.
                       Assert.Equal(count, x.LastVisibleRecord)

                       main.mnuScrollLeft.PerformClick()
                       ' One scroll moves by a tenth of the zoomed span. With a zoomed span of 90
                       ' the last visible record becomes count - 9.
                       Assert.Equal(count - CInt(zoomed * 0.1), x.LastVisibleRecord)
                       main.cmdScrollRight.PerformClick()
                       Assert.Equal(count, x.LastVisibleRecord)

                       ' Zooming out while the right end is shown must reach the whole series,
                       ' from record 1 to count.
                       main.mnuZoomOut.PerformClick()
                       Assert.Equal(1, x.FirstVisibleRecord)
                       Assert.Equal(count, x.LastVisibleRecord)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ViewTogglesFlipTheChartAndTheirMenuChecks()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       Dim x As AxSTOCKCHARTXLib.AxStockChartX = OpenChart(main).StockChartX1
                       ' Each menu command is paired with a reader of the chart property that it
                       ' toggles. The scale type counts as on only when it equals 1.
                       Dim toggles As New Dictionary(Of Nevron.UI.WinForm.Controls.NCommand, Func(Of Boolean)) From {
                           {main.mnuView3D, Function() x.ThreeDStyle},
                           {main.mnuViewScaleType, Function() x.ScaleType = 1},
                           {main.mnuViewSeperators, Function() x.HorizontalSeparators},
                           {main.mnuViewShowXGrid, Function() x.XGrid},
                           {main.mnuViewYGrid, Function() x.YGrid},
                           {main.mnuDarvasBoxes, Function() x.DarvasBoxes}}
                       ' Each toggle is clicked once and is not clicked back, so the chart ends
                       ' the test with all six properties flipped.
                       For Each toggle As KeyValuePair(Of Nevron.UI.WinForm.Controls.NCommand, Func(Of Boolean)) In toggles
                           Dim was As Boolean = toggle.Value.Invoke()
                           toggle.Key.PerformClick()
                           ' The click must flip the property, and the menu item's check mark must
                           ' then match the new state.
                           Assert.NotEqual(was, toggle.Value.Invoke())
                           Assert.Equal(toggle.Value.Invoke(), toggle.Key.Checked)
                       Next
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' A tool draws between two clicks; the chart commands wait until the second.
    ''' Delete asks first and No keeps the drawings.
    ''' </summary>
    <Fact>
    Public Sub DrawingToolsDrawOnTheChartAndDeleteRemovesTheDrawingsWhenConfirmed()
        ' The drawing is counted with GetObjectCount before and after, so lines that the chart
        ' already held do not upset the expected totals.
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       Dim chart As ctlChart = OpenChart(main)
                       Dim x As AxSTOCKCHARTXLib.AxStockChartX = chart.StockChartX1
                       Dim lines As Integer = x.GetObjectCount(ObjectType.objLine)
                       ' Each point is a drag that starts and ends on the same spot, which makes
                       ' it a single click. Every drawing uses one third of the chart height for
                       ' its first point.
                       Dim y As Integer = x.Height \ 3
                       For Each tool As Nevron.UI.WinForm.Controls.NCommand In {main.cmdTrend, main.cmdRect, main.cmdFib}
                           tool.PerformClick()
                           ' cmdDelete must stay disabled after a tool is chosen and after its
                           ' first click. It turns on only once the second click completes the
                           ' drawing.
                           Assert.False(main.cmdDelete.Enabled)
                           Drag(chart, New Point(40, y), New Point(40, y))
                           Assert.False(main.cmdDelete.Enabled)
                           ' The second point lies 40 pixels lower and to the right of the first,
                           ' so the two points differ in both directions.
                           Drag(chart, New Point(x.Width \ 2, y + 40), New Point(x.Width \ 2, y + 40))
                           Assert.True(main.cmdDelete.Enabled)
                       Next
                       ' The three tools together add two line objects and one rectangle, as
                       ' GetObjectCount sorts them.
                       Assert.Equal(lines + 2, x.GetObjectCount(ObjectType.objLine))
                       Assert.Equal(1, x.GetObjectCount(ObjectType.objRectangle))

                       ' Delete must ask through a single "Confirm" dialog. Answering No leaves
                       ' the rectangle in place.
                       Assert.Equal({"Confirm"}, Answering(Sub() main.cmdDelete.PerformClick(), Click("No")))
                       Assert.Equal(1, x.GetObjectCount(ObjectType.objRectangle))
                       Answering(Sub() main.cmdDelete.PerformClick(), Click("Yes"))
                       Assert.Equal(0, x.GetObjectCount(ObjectType.objRectangle))
                       ' After Yes the line count is back to the value taken before drawing, so
                       ' only the drawn objects were removed.
                       Assert.Equal(lines, x.GetObjectCount(ObjectType.objLine))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' A right click on a drawing, on a price series or on the background opens that menu, whose
    ''' commands edit through frmColor, frmObjectProperty and frmChartColors.
    ''' </summary>
    <Fact>
    Public Sub TheChartMenusEditColoursWidthsAndTextsOfObjectsAndSeries()
        ' The menu opened by a right click depends on what lies under the pointer. The test
        ' right-clicks a drawing, a price series and then the background.
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       Dim chart As ctlChart = OpenChart(main)
                       Dim x As AxSTOCKCHARTXLib.AxStockChartX = chart.StockChartX1
                       Dim y As Integer = x.Height \ 3
                       main.cmdTrend.PerformClick()
                       Drag(chart, New Point(40, y), New Point(40, y))
                       ' The trend line is horizontal, running from x = 40 to half the width at
                       ' height y. The third click, at a quarter of the width, lands on the line
                       ' and selects it, which puts its key in SelectedKey.
                       Drag(chart, New Point(x.Width \ 2, y), New Point(x.Width \ 2, y))
                       Drag(chart, New Point(x.Width \ 4, y), New Point(x.Width \ 4, y))
                       Dim key As String = x.SelectedKey
                       Assert.StartsWith("lsTrendLine", key)
                       RightClick(chart, New Point(x.Width \ 4, y))

                       Answering(Sub() chart.mnuMoreColors.PerformClick(),
                                 Sub(f)
                                     Tap(Find(Of Label)(f, Function(l) l.BackColor = Color.Orange))
                                     Click("OK")(f)
                                 End Sub)
                       ' The chart stores colours as OLE colours, so the expected orange goes
                       ' through ColorTranslator.ToOle before the comparison.
                       Assert.Equal(ColorTranslator.ToOle(Color.Orange), x.ObjectColor(ObjectType.objLine, key))
                       chart.mnuThree.PerformClick()
                       Assert.Equal(3, x.ObjectWeight(ObjectType.objLine, key))
                       Answering(Sub() chart.mnuObjText.PerformClick(), Answer("Support"))
                       Assert.Equal("Support", x.ObjectText(ObjectType.objLine, key))

                       ' The close series of the last bar.
                       RightClick(chart, New Point(x.GetXPixel(x.LastVisibleRecord - x.FirstVisibleRecord), x.GetYPixel(0, x.GetValue("EURUSD.close", x.RecordCount))))
                       Answering(Sub() chart.mnuEditWidth.PerformClick(), Answer("4"))
                       Assert.Equal(4, x.SeriesWeight("EURUSD.close"))

                       ' The background: Chart Colors, the first element (EURUSD.open) made red.
                       RightClick(chart, New Point(x.Width - 80, 8))
                       Answering(Sub() chart.mnucChartColors.PerformClick(),
                                 Sub(f)
                                     Dim colors As frmChartColors = CType(f, frmChartColors)
                                     Tap(Find(Of Label)(f, Function(l) l.Name = "lbl 0"))
                                     Dim pane As Control = colors.NColorElements
                                     ' The label "lbl 0" chooses the first element. A tap at three
                                     ' sixteenths of the pane's width, half way down, chooses its
                                     ' colour, and the assertion expects pure red. Apply, not OK,
                                     ' commits the change.
                                     Tap(pane, New Point(pane.ClientSize.Width * 3 \ 16, pane.ClientSize.Height \ 2))
                                     colors.cmdApply.PerformClick()
                                 End Sub)
                       Assert.Equal(ColorTranslator.ToOle(Color.FromArgb(255, 0, 0)), x.SeriesColor("EURUSD.open"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' The frame size asked draws the zones; 0 removes them.
    ''' </summary>
    <Fact>
    Public Sub HarmonicZonesAreDrawnForTheFrameSizeAskedAndRemovedWithZero()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       Dim chart As ctlChart = OpenChart(main)
                       Dim x As AxSTOCKCHARTXLib.AxStockChartX = chart.StockChartX1
                       Dim lines As Integer = x.GetObjectCount(ObjectType.objLine)
                       ' The frame size is typed into a single "Object Property" dialog. A size of
                       ' 50 must be stored on the chart and must add lines.
                       Assert.Equal({"Object Property"}, Answering(Sub() main.mnuHarmonicZones.PerformClick(), Answer("50")))
                       Assert.Equal(50, chart.HarmonicZonesFrameSize)
                       Assert.True(x.GetObjectCount(ObjectType.objLine) > lines)
                       Answering(Sub() main.mnuHarmonicZones.PerformClick(), Answer("0"))
                       Assert.Equal(0, chart.HarmonicZonesFrameSize)
                       ' Zero stores 0 and takes the line count back to its value before the
                       ' zones, so every zone line is removed again.
                       Assert.Equal(lines, x.GetObjectCount(ObjectType.objLine))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub NewSessionsMarkEachBarThatStartsANewDay()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       ' Hourly bars over three days are used so that the series crosses midnight
                       ' several times.
                       Dim chart As ctlChart = OpenChart(main, New ChartSelection With {.Symbol = "EURUSD", .Periodicity = Periodicity.Hourly, .Interval = 1, .startDate = Date.Now.AddDays(-3), .endDate = Date.Now})
                       Dim x As AxSTOCKCHARTXLib.AxStockChartX = chart.StockChartX1
                       Dim days As New List(Of Integer)
                       ' A record counts as a day's first bar when its day of month differs from
                       ' that of the record before it. Bars at 23:00 on one day and 00:00 on the
                       ' next give two different days, so the second bar is counted. Record 1 has
                       ' no predecessor and is never counted.
                       For r As Integer = 2 To x.RecordCount
                           Dim d As Date = JulianToDateTime.FromJDate(x.GetJDate("EURUSD.close", r))
                           If d.Day <> JulianToDateTime.FromJDate(x.GetJDate("EURUSD.close", r - 1)).Day Then days.Add(r)
                       Next
                       ' At least two day starts are required, so the check below compares more
                       ' than a single marker.
                       Assert.True(days.Count >= 2)
                       main.mnuNewSessions.PerformClick()
                       ' Each day's first bar must get exactly one symbol object, so the number of
                       ' symbols equals the number of day starts found.
                       Assert.Equal(days.Count, x.GetObjectCount(ObjectType.objSymbol))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' The returned handler casts the dialog to frmObjectProperty. Any other form therefore fails
    ''' with an InvalidCastException rather than being answered.
    ''' </summary>
    Private Shared Function Answer(ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   CType(f, frmObjectProperty).txtValue.Text = text
                   Click("OK")(f)
               End Sub
    End Function

    ''' <summary>
    ''' A right click is a press and then a release at the same point, with the button down before
    ''' it goes up, in the order a real click arrives.
    ''' </summary>
    Private Shared Sub RightClick(ByVal chart As ctlChart, ByVal at As Point)
        Mouse(chart, "OnMouseDown", MouseButtons.Right, at)
        Mouse(chart, "OnMouseUp", MouseButtons.Right, at)
    End Sub

End Class
