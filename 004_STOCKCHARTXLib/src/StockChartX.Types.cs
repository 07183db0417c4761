namespace STOCKCHARTXLib
{
    /// <summary>
    /// Coclass interface of StockChartXClass: the control's dispinterface under the name the
    /// coclass gives it.
    /// </summary>
    public interface StockChartX : _DStockChartX
    {
    }

    /// <summary>
    /// Source (event) interface named in StockChartXClass's ComSourceInterfaces. The stand-in
    /// control in stubs/AxSTOCKCHARTXLib raises the events itself, so nothing is declared here.
    /// </summary>
    public interface _DStockChartXEvents
    {
    }

    /// <summary>
    /// Event side of the coclass; StockChartXClass declares no events, so this stays empty.
    /// </summary>
    public interface _DStockChartXEvents_Event
    {
    }

    /// <summary>
    /// Kinds of chart objects. The callers address a DrawTrendLine line also as CHART_POLYGON and
    /// an AddStaticText label also as CHART_TEXT (ctlFXDB), so those names share the values.
    /// </summary>
    public enum ObjectType
    {
        objOpenSeries = 0,
        objHighSeries,
        objLowSeries,
        objCloseSeries,
        objBaseSeries,
        objLine,
        objStaticText,
        objText,
        objSymbol,
        objRectangle,
        objEllipse,
        CHART_POLYGON = objLine,
        CHART_TEXT = objStaticText,
    }

    public enum SeriesType
    {
        stCandleChart = 0,
        stStockBarChart,
        stLineChart,
        stVolumeChart,
        chartLINE,
        chartMARKER,
        chartPOINT_AND_FIGURE,
    }

    public enum PriceStyle
    {
        psStandard = 0,
        psPointAndFigure,
        psRenko,
        psKagi,
        psThreeLineBreak,
        psEquiVolume,
        psEquiVolumeShadow,
        psCandleVolume,
        psHeikinAshi,
    }

    /// <summary>
    /// chartLINE_SKIP_VALUE is the "no data" value; the code writes the same -987654321 for empty
    /// points (ctlChart NullDataValue).
    /// </summary>
    public enum DataType
    {
        chartLINE_SKIP_VALUE = -987654321,
    }

    public enum SymbolType
    {
        stVertical = 0,
    }

    /// <summary>
    /// The chart's indicator list, in the order EnumIndicators reports it; ctlChart passes a
    /// position in that list (its combo box index) as the Indicator.
    /// </summary>
    public enum Indicator
    {
        AroonOscillator = 0,
        BollingerBands,
        CommodityChannelIndex,
        ExponentialMovingAverage,
        LinearRegressionIntercept,
        MACD,
        MedianPrice,
        Momentum,
        ParabolicSAR,
        RelativeStrengthIndex,
        SimpleMovingAverage,
        StochasticOscillator,
        TimeSeriesForecast,
        TypicalPrice,
        WeightedClose,
        WeightedMovingAverage,
    }

    /// <summary>
    /// The line study that DrawLineStudy lets the user draw; frmMain's Draw_Click passes the one of
    /// the toolbar button clicked.
    /// </summary>
    public enum StudyType
    {
        lsTrendLine = 0,
        lsRectangle,
        lsFibonacciRetracements,
    }

    public enum ParamType
    {
    }

    public enum ZOrder
    {
    }

    public enum FillStyle
    {
    }
}
