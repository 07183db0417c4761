' Hosts a WPF stock chart inside a WinForms form and fills it from several sources: the active
' sheet of a running Excel, saved chart files, bar arrays or history fetched through ctlData, and
' live bar updates from the data subscription. Each LoadChart overload stores the main form and
' data control, then InitChartForm prepares menus and indicator lists before InitRTChart or
' ImportFromExcel fills the OHLC series. While the user edits, incoming bars and ticks are queued
' and replayed in arrival order once SetEditing(False) runs. The same StockChartX1 also serves the
' native pattern engine, Excel export and the Welvarix harmonic zones, and right-click handlers
' set the shared m_name and cursorPrice that the menu commands act on.
Option Compare Text

Imports M4
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports JalvaDor
Imports JalvaDor.Indicators
Imports JalvaDor.Painters
Imports JalvaDor.StockChartX_IndicatorsParameters
Imports Welvarix.Analysis
Imports GALNOTIA.DataManager
Imports GALNOTIA.DataServer
Imports Microsoft.Office.Interop
Imports GALNOTIA.RTDataClient
Imports Microsoft.Win32
Imports GALNOTIA.frmTRServices
Imports GALNOTIA.DataServer.Interface
Imports System.Windows.Input
Imports System.Windows.Media
Imports Nevron.UI.WinForm
Imports Nevron.UI.WinForm.Dialog
Imports Nevron.UI.WinForm.Docking.Dockers
Imports System.Xml
Imports JalvaDor.LineStudies

Namespace Global.GALNOTIA
Partial Public Class frmWPFChart
    Implements IDataSubscriber, Welvarix.Analysis.IChartDataProvider, Welvarix.Analysis.IChartPlotter


#Region " Variables "
    Dim usCulture As New System.Globalization.CultureInfo("en-US")

    ''' <summary>
    ''' Shared, so every chart form reads the same main-form reference; whichever instance last ran
    ''' a LoadChart overload sets it for all of them.
    ''' </summary>
    Public Shared m_frmMain As frmMain
    ''' <summary>
    ''' Set by every LoadChart overload except LoadChart(oMain); InitRTChart exits early while it is
    ''' null, and import, export titles and LoadAndUpdateChartFile read through it.
    ''' </summary>
    Public m_ctlData As ctlData
    ''' <summary>
    ''' Optional companion; when set, indicator recalculation, sweet-spot lines and the indicator
    ''' list go through it, and the series edit and delete commands are hidden.
    ''' </summary>
    Public m_ctlFXDB As ctlFXDB
    Public Subscribers As Integer
    Public m_SelectionBorderColor As Windows.Media.Color
    ''' <summary>
    ''' Prefix of the series names Symbol.open, .high, .low, .close and .volume; BarUpdate and the
    ''' cursor menu look series up by this value, so it has to match StockChartX1.Symbol.
    ''' </summary>
    Public m_Symbol As String
    ''' <summary>
    ''' While True, BarUpdate queues bars instead of drawing them.
    ''' </summary>
    Public m_UserEditing As Boolean
    ''' <summary>
    ''' Full series names collected by ExportToExcel, in export column order.
    ''' </summary>
    Dim m_SeriesNames As New ArrayList

    ''' <summary>
    ''' When False, the private LoadChart(Symbol) adds a volume panel and plots volume.
    ''' </summary>
    Dim m_missingVolume As Boolean

    ''' <summary>
    ''' Date range, interval and periodicity of a chart loaded for scenario analysis, filled by
    ''' LoadOpenedChartsFromFile.
    ''' </summary>
    Public m_startdate As DateTime
    Public m_enddate As DateTime
    Public m_interval As Integer

    Private m_DialogShown As Boolean

    ''' <summary>
    ''' StockChartX1 is the chart placed in ElementHost1; StockChartX2 serves here only as a scratch
    ''' chart in LoadAndUpdateChartFile.
    ''' </summary>
    Friend WithEvents StockChartX1 As New JalvaDor.StockChartX
    Friend WithEvents StockChartX2 As New JalvaDor.StockChartX

    Private _currentBar As Integer

    Private _data As New List(Of BarData)()
    ''' <summary>
    ''' Raw bar read by the private LoadChart(Symbol); jDate is an OLE Automation date turned into a
    ''' DateTime with DateTime.FromOADate.
    ''' </summary>
    Private Structure BarData
        Dim jDate As Double
        Dim DDate As DateTime
        Dim OpenPrice As Double
        Dim HighPrice As Double
        Dim LowPrice As Double
        Dim ClosePrice As Double
        Dim Volume As Double
    End Structure

    ''' <summary>
    ''' Series returned by AddOHLCSeries when LoadOhlcData builds the realtime chart.
    ''' </summary>
    Private mainSeries() As JalvaDor.Series

    Private m_Menu As Boolean = False

    ''' <summary>
    ''' Horizontal line entry per panel; InitChartForm resets m_horzLines to a single slot.
    ''' </summary>
    Private Structure HorzLine
        Dim Panel As Integer
        Dim Key As String
        Dim Value As Double
    End Structure
    Dim m_horzLines() As HorzLine

    ''' <summary>
    ''' One queued tick; EmptyRTPriceCache replays these through PriceUpdate.
    ''' </summary>
    Private Class RTCache
        Public Symbol As String
        Public TradeDate As DateTime
        Public LastPrice As Double
        Public Volume As Int64
    End Class

    ''' <summary>
    ''' One queued bar with its periodicity, stored while m_UserEditing is True and replayed by
    ''' EmptyBarCache.
    ''' </summary>
    Private Class BarCache
        Public Symbol As String
        Public BarType As Periodicity
        Public Bar As DataManager.BarData
    End Class

    ''' <summary>
    ''' Both lists keep updates in arrival order; EmptyCaches drains them when editing ends, and
    ''' BarUpdate drains the bar list when it finds pending bars.
    ''' </summary>
    Private m_RTCache As New List(Of RTCache)
    Dim m_BarCache As New List(Of BarCache)

    ''' <summary>
    ''' Bar array plotted by the private LoadChart(Symbol) from index 2 upward.
    ''' </summary>
    Dim Data() As BarData


    '=========================
    Dim m_Value As Double       ' test data
    Dim m_Record As Integer     ' Ba Indicator
    '=========================
    Public m_name As String
    ''' <summary>
    ''' Together with m_name just above, records the series last right-clicked; the edit, colour,
    ''' width, copy and delete handlers act on the object whose name is in m_name.
    ''' </summary>
    Dim m_index As Integer
    ''' <summary>
    ''' Study type or OHLC type of the last right-clicked object; the line-study menu uses it to
    ''' decide which commands to show.
    ''' </summary>
    Dim m_objectType As Integer
    Dim m_CmdArg As String
    ''' <summary>
    ''' Periodicity is kept as an Integer and cast back to the Periodicity enum wherever ctlData
    ''' needs it; m_BarSize is the periods per bar and m_Bars the bar count requested when history
    ''' is fetched.
    ''' </summary>
    Public m_Periodicity As Integer
    Public m_BarSize As Integer
    Public m_Bars As Integer
    ''' <summary>
    ''' Indicator parameters keyed by IndicatorRealName, filled by LoadIndicator; existing keys are
    ''' skipped so repeated loads do not throw on duplicates.
    ''' </summary>
    Public m_lstIndicators As New Hashtable
    'Pattern recognition
    '======================================
    Public m_lstPresentPatterns As New List(Of String)
    ''' <summary>
    ''' Pattern names drawn on this chart, added by InitializePattern and removed one at a time by
    ''' RemovePatterns; m_lstPresentPatterns above keeps the definition file paths that FindPatterns
    ''' applied.
    ''' </summary>
    Dim m_Patterns As New List(Of String)
    '================================
    Private m_DrawingLineStudy As Boolean
    ''' <summary>
    ''' Number of line-study objects when drawing mode started, captured by the DrawingLineStudy
    ''' setter.
    ''' </summary>
    Private m_lastObjectCount As Integer
    ''' <summary>
    ''' Result of the main form's NeedIndicators, read in InitChartForm; LoadIndicator selects the
    ''' first indicator only when it is True.
    ''' </summary>
    Private m_mainFormNeedsIndicators As Boolean

    ''' <summary>
    ''' Line study remembered by the copy command and cloned by paste until another copy replaces
    ''' it.
    ''' </summary>
    Private copyObj As LineStudy
    ''' <summary>
    ''' True while a cache is being replayed; BarUpdate checks emptyingBarCache so a replayed bar
    ''' does not start a nested replay.
    ''' </summary>
    Private emptyingRTCache As Boolean = False
    Private emptyingBarCache As Boolean = False
    ''' <summary>
    ''' Click counter reset to zero whenever drawing mode turns on.
    ''' </summary>
    Private _mouseEditCliks As Integer
    ''' <summary>
    ''' Price under the cursor at the last right-button release on the chart; paste places copies at
    ''' this level and the limit-order commands use it as their price.
    ''' </summary>
    Private cursorPrice As Double

#End Region


#Region " DLL Declarations "
    ''' <summary>
    ''' Native pattern engine loaded from a relative path on first call. The code uses it in this
    ''' order: SetRecordsCount, AppendRecord for every bar, ScanForPatterns, the GetXml readers,
    ''' then StartPatternsIteration with ForEachPattern and, per pattern,
    ''' StartPatternValuesIteration with ForEachPatternValue. If the library cannot be loaded the
    ''' first call throws, which LoadPatternData turns into False.
    ''' </summary>
    Private Declare Function SetRecordsCount Lib "Res\Patterns\ModulusAPR.dll" (ByVal recordCount As Integer) As Integer
    ''' <summary>
    ''' DateS goes with its character count in DateLength; LoadPatternData sends the timestamp's
    ''' ToString text.
    ''' </summary>
    Private Declare Function AppendRecord Lib "Res\Patterns\ModulusAPR.dll" (ByVal DateS As String, _
        ByVal DateLength As Short, _
        ByVal OpenP As Double, _
        ByVal HighP As Double, _
        ByVal LowP As Double, _
        ByVal CloseP As Double, _
        ByVal Volume As Integer) As Integer

    ''' <summary>
    ''' Returns the number of patterns found; FindPatterns treats anything below 1 as none.
    ''' </summary>
    Private Declare Function ScanForPatterns Lib "Res\Patterns\ModulusAPR.dll" (ByVal XmlDefinition As String, _
          ByVal License As String) As Integer

    Private Declare Sub StartPatternsIteration Lib "Res\Patterns\ModulusAPR.dll" ()
    ''' <summary>
    ''' Fills the start and end record indices and the ranking of the next pattern and returns 1
    ''' while patterns remain.
    ''' </summary>
    Private Declare Function ForEachPattern Lib "Res\Patterns\ModulusAPR.dll" (ByRef StartIndex As Integer, ByRef endIndex As Integer, ByRef Ranking As Double) As Integer
    ''' <summary>
    ''' Selects a pattern by zero-based index for value iteration; -1 means it cannot.
    ''' </summary>
    Private Declare Function StartPatternValuesIteration Lib "Res\Patterns\ModulusAPR.dll" (ByVal PatternIndex As Integer) As Integer
    ''' <summary>
    ''' Returns 1 while another upper and lower bound pair exists for the selected pattern.
    ''' </summary>
    Private Declare Function ForEachPatternValue Lib "Res\Patterns\ModulusAPR.dll" (ByRef Ub As Double, ByRef Lb As Double) As Integer

    ''' <summary>
    ''' Writes a named definition setting into the caller's string buffer of ValueBufferLength
    ''' characters.
    ''' </summary>
    Private Declare Sub GetXmlStringValue Lib "Res\Patterns\ModulusAPR.dll" (ByVal ValueName As String, ByVal Value As String, ByVal ValueBufferLength As Integer)
    Private Declare Function GetXmlIntegerValue Lib "Res\Patterns\ModulusAPR.dll" (ByVal ValueName As String) As Integer
    Private Declare Function GetXmlDoubleValue Lib "Res\Patterns\ModulusAPR.dll" (ByVal ValueName As String) As Double
    '======================================



#End Region

    ''' <summary>
    ''' Drawing mode flag; turning it on disables the main form's chart commands and snapshots the
    ''' object count, turning it off enables them again. Setting the value it already has does
    ''' nothing.
    ''' </summary>
    Public Property DrawingLineStudy() As Boolean
        Get
            Return m_DrawingLineStudy
        End Get
        Set(ByVal value As Boolean)

            If m_DrawingLineStudy = value Then Exit Property

            If value Then
                _mouseEditCliks = 0
            End If

            ' Stored before EnableControls runs because EnableControls forces Enable to False
            ' while DrawingLineStudy is True; reversing the order would leave the commands
            ' disabled after drawing ends.
            m_DrawingLineStudy = value
            If value Then
                EnableControls(False)
                m_lastObjectCount = StockChartX1.GetObjectCount(CType(-1, JalvaDor.LineStudies.LineStudy.StudyTypeEnum))
            Else
                EnableControls(True)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Places the WPF chart into the WinForms ElementHost; InitializeComponent has to run first so
    ''' ElementHost1 exists.
    ''' </summary>
    Sub New()
        InitializeComponent()

        Me.ElementHost1.Child = StockChartX1
    End Sub

#Region " Chart Loading  & Updateing "

    ''' <summary>
    ''' Load chart data to chart form from excel sheet
    ''' </summary>
    ''' <param name="oMain">Pass the m_frmMain variable of ctlData class i.e ctlData.m_frmMain </param>
    ''' <param name="oData">Pass the ctlData shared Module </param>
    ''' <param name="ExcelSymbol">Pass the Excel Symbol ie what is the name of excel worksheet</param>
    ''' <param name="ErrorOnExcelFailure"></param>
    ''' <remarks></remarks>
    Public Sub LoadChart(ByRef oMain As frmMain, ByRef oData As ctlData, ByVal ExcelSymbol As String, ByVal ErrorOnExcelFailure As Boolean)
        ' Excel overload: stores the main form, data control and symbol, then imports from the
        ' running Excel only if Excel is registered on the machine; ErrorOnExcelFailure is passed
        ' through to ImportFromExcel.
        m_frmMain = oMain
        m_ctlData = oData
        m_Symbol = ExcelSymbol
        UpdateChartColors(oMain.m_Style)
        If IsEcxelInstalled() Then
            ImportFromExcel(ErrorOnExcelFailure)
        Else
            MessageBox.Show("Microsoft excel is not installed on the system", "Install Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="oMain">Pass the m_frmMain variable of ctlData class i.e ctlData.m_frmMain </param>
    ''' <param name="oData">Pass the ctlData shared Module </param>
    ''' <param name="chartPath">Pass the path of the .scx file eg \Documents\Seetings\Saved Charts\a.scx</param>
    ''' <remarks></remarks>
    Public Sub LoadChart(ByRef oMain As frmMain, ByRef oData As ctlData, ByVal chartPath As String)
        ' The path is kept for InitChartForm, which loads it after the form is prepared and only
        ' if the file exists.
        m_CmdArg = chartPath
        m_frmMain = oMain
        m_ctlData = oData

        InitChartForm()
    End Sub

    ''' <summary>
    ''' Loads realTime chart 
    ''' Pass the m_frmMain value from the ctlData class and pass chart data as a BarData() object from excel sheet. This eventually calls the InitChartForm function to make the interface look appropriate for a realtime chart.
    ''' </summary>
    ''' <param name="oMain"></param>
    ''' <param name="oData"></param>
    ''' <param name="bars"></param>
    ''' <remarks></remarks>
    Public Sub LoadChart(ByRef oMain As frmMain, ByRef oData As ctlData, ByVal bars() As GALNOTIA.DataServer.Interface.BarData)
        ' m_Bars is not changed here, so InitRTChart uses the passed bars unless they are Nothing
        ' or shorter than whatever m_Bars already holds.
        m_frmMain = oMain
        m_ctlData = oData

        InitChartForm()
        InitRTChart(bars)

    End Sub

    ''' <summary>
    ''' Loads realTime chart 
    ''' Pass the m_frmMain value from the ctlData class and pass chart data as a chartData object from excel sheet. This eventually calls the InitChartForm function to make the interface look appropriate for a realtime chart.
    ''' </summary>
    ''' <param name="oMain"></param>
    ''' <param name="oData"></param>
    ''' <param name="barsData"></param>
    ''' <remarks></remarks>
    Public Sub LoadChart(ByRef oMain As frmMain, ByRef oData As ctlData, ByVal barsData As DDFDataManager.ChartData)
        ' Symbol, periodicity, interval and bar count come from the ChartData before InitRTChart
        ' reads them; because m_Bars equals the list length, the passed bars are never replaced by
        ' fetched history, even when the list is empty.
        m_frmMain = oMain
        m_ctlData = oData
        m_Symbol = barsData.Symbol
        m_Periodicity = CInt(barsData.Periodicity)
        m_BarSize = barsData.Interval
        m_Bars = barsData.lstBarData.Count
        InitChartForm()
        InitRTChart(barsData.lstBarData.ToArray())

    End Sub

    ''' <summary>
    ''' Load a realtime chart from the servermanager object
    ''' Pass the m_frmMain value from the ctlData class and pass necessary chart information like symbol name etc, necessary- Symbol,BarPeriodicity, BarSize, BarCount. It can optionally pass the bardata from excel sheet. This eventually calls the InitChartForm function to make the interface look appropriate for a realtime chart.
    ''' </summary>
    ''' <param name="oMain"></param>
    ''' <param name="oData"></param>
    ''' <param name="Symbol"></param>
    ''' <param name="BarPeriodicity"></param>
    ''' <param name="BarSize"></param>
    ''' <param name="BarCount"></param>
    ''' <param name="bars"></param>
    ''' <remarks></remarks>
    Public Sub LoadChart(ByRef oMain As frmMain, ByRef oData As ctlData, ByVal Symbol As String, ByVal BarPeriodicity As Periodicity, ByVal BarSize As Integer, ByVal BarCount As Integer, Optional ByVal bars() As GALNOTIA.DataServer.Interface.BarData = Nothing)
        ' The fields are set after InitChartForm but before InitRTChart, which needs m_Symbol,
        ' m_Periodicity, m_BarSize and m_Bars to fetch history when bars is Nothing or shorter
        ' than BarCount.
        m_frmMain = oMain
        m_ctlData = oData

        InitChartForm()

        m_Symbol = Symbol
        m_Periodicity = BarPeriodicity
        m_BarSize = BarSize
        m_Bars = BarCount
        InitRTChart(bars)

    End Sub

    ''' <summary>
    ''' Just loads the chart
    ''' Pass the m_frmMain value from the ctlData class. This eventually calls the InitChartForm function to make the interface look appropriate for a realtime chart.
    ''' </summary>
    ''' <param name="oMain"></param>
    ''' <remarks></remarks>
    Public Sub LoadChart(ByRef oMain As frmMain)
        ' Only prepares the form; no data is loaded and m_ctlData keeps its previous value.
        m_frmMain = oMain

        InitChartForm()
    End Sub

    ''' <summary>
    ''' Make the form look appropriate to display the chart
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitChartForm()

        ' View menus start checked and chart commands disabled; they are enabled again once a file
        ' or data has been loaded.
        m_frmMain.mnuViewYGrid.Checked = True
        m_frmMain.mnuViewSeperators.Checked = True
        m_frmMain.mnuView3D.Checked = True
        EnableControls(False)

        ' Load and import are switched back on after EnableControls(False) so the user can bring
        ' in data while everything else stays off.
        m_frmMain.mnuFileLoadChart.Enabled = True
        m_frmMain.mnuFileImportExcel.Enabled = True
        m_frmMain.cmdImportExcel.Enabled = True
        m_mainFormNeedsIndicators = m_frmMain.NeedIndicators()
        LoadIndicator()

        ' Selects the first indicator in the main form's combo even when LoadIndicator did not.
        DirectCast(m_frmMain.cboIndicators.HostedControl, NComboBox).SelectedIndex = 0

        ReDim m_horzLines(0)
        ' Lets pending UI messages run before the main form restyles.
        System.Windows.Forms.Application.DoEvents()

        m_frmMain.UpdateStyle()

        ' Only the chartPath overload sets m_CmdArg; a missing file leaves the chart empty and the
        ' controls disabled.
        If m_CmdArg <> "" Then
            If IO.File.Exists(m_CmdArg) Then
                StockChartX1.LoadFile(m_CmdArg)
                EnableControls(True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Refills the main form's indicator combo from the library's indicator list, leaving out the
    ''' custom indicator, records each entry by real name in m_lstIndicators and sets the global
    ''' IsWPFIndicatorLoaded flag.
    ''' </summary>
    Public Sub LoadIndicator()
        m_frmMain.cboIndicators.Items.Clear()

        For Each IND As IndicatorParameters In JalvaDor.StockChartX_IndicatorsParameters.Indicators
            If IND.IndicatorRealName <> "Custom Indicator" Then
                m_frmMain.cboIndicators.Items.Add(IND)
                If Not m_lstIndicators.Contains(IND.IndicatorRealName) Then
                    m_lstIndicators.Add(IND.IndicatorRealName, IND)
                End If
            End If
        Next

        Constants.IsWPFIndicatorLoaded = True

        If (m_mainFormNeedsIndicators) Then
            DirectCast(m_frmMain.cboIndicators.HostedControl, NComboBox).SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the chart from Data: clears everything, resets the price-style combo, adds one
    ''' panel with open, high, low and close line series and, unless m_missingVolume, a second panel
    ''' with a blue volume series at 80% of the chart height. Dots are removed from the chart symbol
    ''' only, e.g. "EUR.USD" becomes "EURUSD" while the series keep "EUR.USD".
    ''' </summary>
    Private Sub LoadChart(ByVal Symbol As String)

        StockChartX1.ClearAll()
        DirectCast(m_frmMain.cboPriceStyles.HostedControl, NComboBox).SelectedIndex = 0
        StockChartX1.Symbol = Replace(Symbol, ".", "")
        StockChartX1.Visibility = System.Windows.Visibility.Visible
        StockChartX1.ChartType = JalvaDor.ChartTypeEnum.CandleStick
        Dim oPanel As ChartPanel = StockChartX1.AddChartPanel()
        Dim series As Series = StockChartX1.AddLineSeries(Symbol, oPanel.Index, SeriesTypeOHLC.OpenData)
        Dim series2 As Series = StockChartX1.AddLineSeries(Symbol, oPanel.Index, SeriesTypeOHLC.HighData)
        Dim series3 As Series = StockChartX1.AddLineSeries(Symbol, oPanel.Index, SeriesTypeOHLC.LowData)
        Dim series4 As Series = StockChartX1.AddLineSeries(Symbol, oPanel.Index, SeriesTypeOHLC.CloseData)

        StockChartX1.SeriesColor(series4.Name, CType(System.Windows.Media.ColorConverter.ConvertFromString(System.Drawing.Color.Black.Name), Windows.Media.Color))

        If Not m_missingVolume Then
            Dim seriesv As Series
            oPanel = StockChartX1.AddChartPanel()
            seriesv = StockChartX1.AddLineSeries(Symbol, oPanel.Index, SeriesTypeOHLC.Volume)
            StockChartX1.SeriesColor(seriesv.Name, CType(System.Windows.Media.ColorConverter.ConvertFromString(System.Drawing.Color.Blue.Name), Windows.Media.Color))
            seriesv.StrokeThickness = 3
            oPanel.Height = (StockChartX1.Height * 0.8)
        End If

        Dim cntr As Int16

        ' Starts at index 2, so Data(0) and Data(1) are not plotted; cntr is Int16, so the upper
        ' bound of Data has to stay within 32767.
        For cntr = 2 To UBound(Data)
            StockChartX1.AppendValue(Symbol, SeriesTypeOHLC.OpenData, DateTime.FromOADate(Data(cntr).jDate), Data(cntr).OpenPrice)
            StockChartX1.AppendValue(Symbol, SeriesTypeOHLC.HighData, DateTime.FromOADate(Data(cntr).jDate), (Data(cntr).HighPrice))
            StockChartX1.AppendValue(Symbol, SeriesTypeOHLC.LowData, DateTime.FromOADate(Data(cntr).jDate), Data(cntr).LowPrice)
            StockChartX1.AppendValue(Symbol, SeriesTypeOHLC.CloseData, DateTime.FromOADate(Data(cntr).jDate), Data(cntr).ClosePrice)

            If Not m_missingVolume Then
                StockChartX1.AppendValue(Symbol, SeriesTypeOHLC.Volume, DateTime.FromOADate(Data(cntr).jDate), Data(cntr).Volume)
            End If
        Next

        StockChartX1.ThreeDStyle = True
        StockChartX1.DisplayTitles = True
        UpdateChartColors(m_frmMain.m_Style)
        UpdateYScale()
        StockChartX1.Update()

        ' When the lowest low is below 1.0 the scale-type menu item is unchecked and disabled,
        ' otherwise it is enabled; a low of 0.85 disables it, a low of 1.30 enables it. The same
        ' check follows every load path in this form.
        Dim sglZoomLimit As Double = 1.0
        Dim currentLow = StockChartX1.GetMinValue(StockChartX1.Symbol + ".low")
        If currentLow < sglZoomLimit Then
            m_frmMain.mnuViewScaleType.Checked = False
            m_frmMain.mnuViewScaleType.Enabled = False
        Else
            m_frmMain.mnuViewScaleType.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Loads a binary .scx file, syncs the main form's view menus with the chart's saved settings,
    ''' hides panel 0's close, minimize and maximize boxes, and returns the series prefix found in
    ''' panel 0's title, or an empty string when there is none.
    ''' </summary>
    Public Function LoadChartFile(ByVal FileName As String) As String
        Dim fileLoading As Integer
        Dim indicatorPanelTitle As String = String.Empty

        fileLoading = StockChartX1.LoadFile(FileName, JalvaDor.StockChartX.SerializationTypeEnum.Binary)
        EnableControls(True)

        m_frmMain.mnuDarvasBoxes.Checked = StockChartX1.DarvasBoxes
        m_frmMain.mnuView3D.Checked = StockChartX1.ThreeDStyle
        m_frmMain.mnuViewShowXGrid.Checked = StockChartX1.XGrid
        StockChartX1.OptimizePainting = True
        m_frmMain.mnuViewYGrid.Checked = StockChartX1.YGrid
        StockChartX1.UseVolumeUpDownColors = True
        ' ElementAtOrDefault yields Nothing on an empty panel collection, so these lines need the
        ' loaded file to contain at least one panel.
        StockChartX1.PanelsCollection.ElementAtOrDefault(0).CloseBox = False
        StockChartX1.PanelsCollection.ElementAtOrDefault(0).MinimizeBox = False
        StockChartX1.PanelsCollection.ElementAtOrDefault(0).MaximizeBox = False
        StockChartX1.UseVolumeUpDownColors = True

        If StockChartX1.PanelsCount >= 1 Then  'scx created on one or two points got error here - Array out of bounds
            ' The prefix is the "^" plus the six characters after it, taken only when "^" is not
            ' the first character; a "^" at index 3 gives Substring(3, 7). Fewer than six
            ' characters after the "^" make Substring throw.
            If StockChartX1.PanelsCollection.ElementAtOrDefault(0).Title.IndexOf("^") > 0 Then
                indicatorPanelTitle = StockChartX1.PanelsCollection.ElementAtOrDefault(0).Title.Substring(
                                        StockChartX1.PanelsCollection.ElementAtOrDefault(0).Title.IndexOf("^"), 7)
            End If
        End If

        ' The scale-type check runs against the prefix's low series and is skipped when no prefix
        ' was found.
        If indicatorPanelTitle <> String.Empty Then
            Dim sglZoomLimit As Double = 1.0
            Dim currentLow = StockChartX1.GetMinValue(indicatorPanelTitle + ".low")
            If currentLow < sglZoomLimit Then
                m_frmMain.mnuViewScaleType.Checked = False
                m_frmMain.mnuViewScaleType.Enabled = False
            Else
                m_frmMain.mnuViewScaleType.Enabled = True
            End If
        End If
        Return indicatorPanelTitle
    End Function


    ''' <summary>
    ''' To load the opened charts for scenario analysis
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <param name="chartSymbol"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LoadOpenedChartsFromFile(ByVal FileName As String, ByVal interval As Integer, ByVal period As Integer, ByVal chartSymbol As String) As String
        ' Loads a saved chart for scenario analysis, forces its symbol to chartSymbol, applies
        ' green and red up/down colours and a gray grid, and records the date range, interval and
        ' periodicity in the form's fields. Returns chartSymbol.
        Dim fileLoading As Integer
        Dim indicatorPanelTitle As String = String.Empty

        fileLoading = StockChartX1.LoadFile(FileName, JalvaDor.StockChartX.SerializationTypeEnum.Binary)
        EnableControls(True)

        m_frmMain.mnuDarvasBoxes.Checked = StockChartX1.DarvasBoxes
        m_frmMain.mnuView3D.Checked = StockChartX1.ThreeDStyle
        m_frmMain.mnuViewShowXGrid.Checked = StockChartX1.XGrid
        StockChartX1.OptimizePainting = True
        m_frmMain.mnuViewYGrid.Checked = StockChartX1.YGrid
        StockChartX1.UseVolumeUpDownColors = True
        StockChartX1.PanelsCollection.ElementAtOrDefault(0).CloseBox = False
        StockChartX1.PanelsCollection.ElementAtOrDefault(0).MinimizeBox = False
        StockChartX1.PanelsCollection.ElementAtOrDefault(0).MaximizeBox = False
        StockChartX1.UseVolumeUpDownColors = True
        StockChartX1.Symbol = chartSymbol
        indicatorPanelTitle = chartSymbol

        Dim sglZoomLimit As Double = 1.0
        Dim currentLow = StockChartX1.GetMinValue(indicatorPanelTitle + ".low")
        If currentLow < sglZoomLimit Then
            m_frmMain.mnuViewScaleType.Checked = False
            m_frmMain.mnuViewScaleType.Enabled = False
        Else
            m_frmMain.mnuViewScaleType.Enabled = True
        End If

        ' Two decimals for symbols containing JPY, four otherwise: "USDJPY" shows 2, "EURUSD"
        ' shows 4.
        StockChartX1.ScalePrecision = IIf(indicatorPanelTitle.Contains("JPY"), 2, 4)


        StockChartX1.UpColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(System.Drawing.Color.Green.Name), Windows.Media.Color)
        StockChartX1.DownColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(System.Drawing.Color.Red.Name), Windows.Media.Color)

        StockChartX1.GridStroke = System.Windows.Media.Brushes.Gray

        ' The first and last record timestamps bound the loaded range.
        m_startdate = StockChartX1.GetTimestampByIndex(0)
        m_enddate = StockChartX1.GetTimestampByIndex(StockChartX1.RecordCount - 1)
        m_interval = interval
        m_Periodicity = period
        Return indicatorPanelTitle
    End Function


    ''' <summary>
    ''' Rewrites a saved chart file with the data now in StockChartX1: the file is loaded into
    ''' StockChartX2 to keep its layout, StockChartX2's series values are cleared, every
    ''' StockChartX1 record is appended under StockChartX2's own symbol, the file is saved and
    ''' StockChartX1 reloads it. Returns False when the file is missing or any step raises an error.
    ''' </summary>
    Public Function LoadAndUpdateChartFile(ByVal FileName As String) As Boolean

        If Not IO.File.Exists(FileName) Then Return False

        ' From here any runtime error jumps to L0 and the function returns False; if the error
        ' comes after SaveFile, the file has already been rewritten.
        On Error GoTo L0
        StockChartX2.LoadFile(FileName)


        StockChartX2.Width = StockChartX1.Width
        StockChartX2.Height = StockChartX1.Height
        StockChartX2.ClearAllSeries()

        Dim dtmdate As Date
        Dim dblLastLPV As Double
        Dim dblLastHPV As Double
        Dim dblLastLSV As Double
        Dim dblLastHSV As Double
        Dim intVolume As Long

        Dim intCounter As Integer

        ' Records are copied by index so dates and values stay aligned; CLng rounds a fractional
        ' volume to a whole number.
        For intCounter = 0 To StockChartX1.RecordCount - 1
            dtmdate = StockChartX1.GetTimestampByIndex(intCounter)
            dblLastLPV = StockChartX1.GetValue(StockChartX1.Symbol + ".open", intCounter)
            dblLastHPV = StockChartX1.GetValue(StockChartX1.Symbol + ".high", intCounter)
            dblLastLSV = StockChartX1.GetValue(StockChartX1.Symbol + ".low", intCounter)
            dblLastHSV = StockChartX1.GetValue(StockChartX1.Symbol + ".close", intCounter)
            intVolume = CLng(StockChartX1.GetValue(StockChartX1.Symbol + ".volume", intCounter))
            StockChartX2.AppendValue(StockChartX2.Symbol + ".open", dtmdate, dblLastLPV)
            StockChartX2.AppendValue(StockChartX2.Symbol + ".high", dtmdate, dblLastHPV)
            StockChartX2.AppendValue(StockChartX2.Symbol + ".low", dtmdate, dblLastLSV)
            StockChartX2.AppendValue(StockChartX2.Symbol + ".close", dtmdate, dblLastHSV)
            StockChartX2.AppendValue(StockChartX2.Symbol + ".volume", dtmdate, intVolume)

        Next
        StockChartX2.Update()
        StockChartX2.SaveFile(FileName)
        Dim sglZoomLimit As Double = 1.0
        Dim currentLow = StockChartX1.GetMinValue(StockChartX1.Symbol + ".low")
        If currentLow < sglZoomLimit Then
            ' Reaches the main form through m_ctlData, so m_ctlData has to be set before this
            ' runs.
            m_ctlData.m_frmMain.mnuViewScaleType.Checked = False
            m_ctlData.m_frmMain.mnuViewScaleType.Enabled = False
        Else
            m_ctlData.m_frmMain.mnuViewScaleType.Enabled = True
        End If
        StockChartX1.LoadFile(FileName)
        Return True
L0:     Return False

    End Function


#End Region

#Region " Events "
    ''' <summary>
    ''' Save chart to a location and name
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveChart(ByRef StockChrt As JalvaDor.StockChartX, Optional ByVal FileName As String = "")

        ' An empty name asks the user; a cancelled dialog gives an empty name and nothing is
        ' saved. Save errors are shown in a message box, not thrown.
        If FileName = "" Then
            FileName = SaveDialog("Stock Chart Files|*.scx")
        End If
        Try
            If FileName <> String.Empty Then StockChrt.SaveFile(FileName, JalvaDor.StockChartX.SerializationTypeEnum.Binary)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Save Chart", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the chart's data into a new workbook of a new Excel instance and leaves Excel visible
    ''' for the user. Needs at least three records. Row 1 holds headers and each later row one
    ''' record: date text in column 1, open to close in columns 2 to 5, and further series from
    ''' column 7 on.
    ''' </summary>
    Public Sub ExportToExcel()
        Dim Wb As Excel.Workbook
        Dim ws As Excel.Worksheet, xlObj As Excel.Application

        If StockChartX1.RecordCount < 3 Then
            MsgBox("A chart must be loaded before using this feature.", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If

        m_frmMain.ShowStatus("Exporting " & StockChartX1.Symbol & "...")
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Wb = Nothing
        ' CreateObject starts a separate Excel instance; if no object comes back the sub ends
        ' without touching the controls.
        xlObj = CreateObject("Excel.Application")

        If xlObj Is Nothing Then Exit Sub
        EnableControls(False)

        ' If no workbook can be added, controls are enabled again and nothing is written.
        Try
            Wb = xlObj.Workbooks.Add
        Catch ex As Exception

            EnableControls(True)

            Exit Sub
        End Try

        Dim z As Long, c As Integer
        Dim SeriesNam As String

        Dim tmpDate As Date?
        ws = Wb.Worksheets(1)
        ' The worksheet is named after ctlData's chart title for the current symbol, periodicity
        ' and bar size.
        ws.Name = m_ctlData.GetChartTitle(m_Symbol, CType(m_Periodicity, Periodicity), m_BarSize)

        m_SeriesNames.Clear()

        ' The first four names are the OHLC series; the loop then appends the full name of each
        ' collection entry from index 4 on, relying on the collection listing the OHLC series
        ' first.
        m_SeriesNames.Add(StockChartX1.Symbol + ".open")
        m_SeriesNames.Add(StockChartX1.Symbol + ".high")
        m_SeriesNames.Add(StockChartX1.Symbol + ".low")
        m_SeriesNames.Add(StockChartX1.Symbol + ".close")

        While m_SeriesNames.Count < StockChartX1.SeriesCollection.Count
            m_SeriesNames.Add(StockChartX1.SeriesCollection(m_SeriesNames.Count).FullName)
            System.Windows.Forms.Application.DoEvents()
        End While
        ws.Cells(1, 1) = "Date"
        ws.Cells(1, 2).Value = StockChartX1.Symbol & " O"
        ws.Cells(1, 3).Value = StockChartX1.Symbol & " H"
        ws.Cells(1, 4).Value = StockChartX1.Symbol & " L"
        ws.Cells(1, 5).Value = StockChartX1.Symbol & " C"

        ' The series at name index c goes to worksheet column c + 3; with seven series, indices 4
        ' and 5 fill columns 7 and 8.
        For c = 4 To m_SeriesNames.Count - 2 '' ********* Volume Missing!!!
            ws.Cells(1, c + 3).Value = m_SeriesNames(c)
        Next c

        For z = 0 To StockChartX1.RecordCount - 1
            tmpDate = StockChartX1.GetTimestampByIndex(z)
            SeriesNam = (tmpDate.ToString)
            ws.Cells(z + 2, 1).Value = (SeriesNam)
            ws.Cells(z + 2, 2).Value = StockChartX1.GetValue(StockChartX1.Symbol + ".open", z)
            ws.Cells(z + 2, 3).Value = StockChartX1.GetValue(StockChartX1.Symbol + ".high", z)
            ws.Cells(z + 2, 4).Value = StockChartX1.GetValue(StockChartX1.Symbol + ".low", z)
            ws.Cells(z + 2, 5).Value = StockChartX1.GetValue(StockChartX1.Symbol + ".close", z)
            For c = 4 To m_SeriesNames.Count - 2  '' ********* Volume Missing!!!
                Dim tmpValue As Double = StockChartX1.GetValue(m_SeriesNames(c).ToString, z)
                ' The chart's null marker, the same value NullDataValue returns, is written as 0.
                If tmpValue = -987654321.0 Then tmpValue = 0

                ws.Cells(z + 2, c + 3).Value = tmpValue

            Next c

        Next z
        ' References are dropped and Excel is made visible so the user takes over the workbook
        ' from here.
        ws = Nothing
        Wb = Nothing
        xlObj.Visible = True
        xlObj = Nothing

        EnableControls(True)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        m_frmMain.ShowStatus("")
    End Sub


    ''' <summary>
    ''' Same check as the Excel LoadChart overload: import runs only when Excel is registered.
    ''' </summary>
    Private Sub cmdImportExcel_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        If IsEcxelInstalled() Then
            ImportFromExcel(True)
        Else
            MessageBox.Show("Microsoft excel is not installed on the system", "Install Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
    End Sub

    ''' <summary>
    ''' Menu counterpart of the toolbar import command, with the same Excel check.
    ''' </summary>
    Private Sub mnuFileImportExcel_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        If IsEcxelInstalled() Then
            ImportFromExcel(True)
        Else
            MessageBox.Show("Microsoft excel is not installed on the system", "Install Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' This function is usefull when we want to chart excel sheet form excel which has the name format especific eg Symbol min periodicity
    ''' </summary>
    ''' <param name="ErrorOnExcelFailure"></param>
    ''' <remarks></remarks>
    Public Sub ImportFromExcel(Optional ByVal ErrorOnExcelFailure As Boolean = True)
        ' Imports bars from the active sheet of a running Excel. The sheet name must read "Symbol
        ' BarSize Periodicity", the user picks a range with Excel's InputBox, and its columns
        ' become date, open, high, low, close, optional volume and any number of extra series,
        ' each extra one on its own panel. Finally the symbol is registered with ctlData for live
        ' updates.
        Dim StartDate As Date, EndDate As Date
        Dim cellData(,) As Object
        Dim Radio As Integer, iAddSeries As Integer
        Dim iHour As Integer, iMinute As Integer, iSeconds As Integer
        Dim aobj As Excel.Application
        Dim oRg As Excel.Range
        Dim d As Double, dt As Date
        Dim cellTimeSource As String
        Dim s As Series

        ' Attaches to an Excel instance that is already running rather than starting one.
        aobj = GetObject(, "Excel.Application")


        If aobj Is Nothing Then
            MsgBox("Please ensure that Excel document is loaded " + vbCrLf + "before attempting to use this feature.", MsgBoxStyle.Information, "Can't import chart")
            Exit Sub
        End If

        Dim ws As Excel.Worksheet
        ws = aobj.ActiveSheet

        If ws Is Nothing Then
            MsgBox("Please ensure that Excel is open and a Sheet is" & vbCrLf & "loaded before attempting to using this feature.", MsgBoxStyle.Information, "Error:")
            Exit Sub
        End If

        Dim excelSheetName As String
        Dim nSheetName As String()

        excelSheetName = ws.Name

        ' Sheet "EURUSD 5 Min" gives symbol EURUSD, bar size 5 and Minute periodicity; Hour, Day
        ' and Wk map to hourly, daily and weekly, and any other third token leaves m_Periodicity
        ' unchanged. Matching is case-insensitive under Option Compare Text.
        nSheetName = excelSheetName.Split(CType(" ", Char))

        If nSheetName.Length < 3 Then

            MsgBox("Please ensure that work sheet is named in the format 'Symbol Barsize Periodicity'", MsgBoxStyle.Information, "Error:")
            Exit Sub
        Else
            StockChartX1.Symbol = nSheetName(0)
            StockChartX1.ScalePrecision = IIf(StockChartX1.Symbol.Contains("JPY"), 2, 4)
            m_Symbol = StockChartX1.Symbol
            Select Case nSheetName(2)
                Case "Min"
                    m_Periodicity = Periodicity.Minute

                Case "Hour"
                    m_Periodicity = Periodicity.hourly

                Case "Day"
                    m_Periodicity = Periodicity.Daily

                Case "Wk"
                    m_Periodicity = Periodicity.Weekly

            End Select
            ' The second token has to be numeric for CInt.
            m_BarSize = CInt(nSheetName(1))

        End If

        Dim xp As Integer

        ' Drops everything from the first "~", so "EURUSD~2" becomes "EURUSD"; m_Symbol is
        ' refreshed from the trimmed value at the end.
        xp = InStr(StockChartX1.Symbol, "~")
        If xp > 0 Then StockChartX1.Symbol = StockChartX1.Symbol.Substring(0, xp - 1)

        aobj.Visible = True

        Dim xMsg As String = "Select the range of data to include in the chart." & vbCrLf & "You can type the range in the box below or you can use the mouse to select data on your worksheet."



        ' From here any runtime error lands at OnFailure, which enables the controls again and
        ' reports an invalid selection.
        On Error GoTo OnFailure
        ' Type 8 makes Excel's InputBox return a Range; cancelling returns False, which cannot be
        ' assigned to a Range and so goes to OnFailure.
        oRg = aobj.InputBox(xMsg, "Data Source", , , , , , 8)

        ' Check that 1,1 is a datetime.... or convertable to datetime


        cellTimeSource = CStr(ws.Cells(oRg.Offset().Row, oRg.Offset().Column).Value)
        ' The top-left cell of the selection has to parse as a date.
        If Not IsDate(cellTimeSource) Then
            StockChartX1.Visibility = System.Windows.Visibility.Visible
            MsgBox("The first column must contain dates (date or date/time).", MsgBoxStyle.Exclamation, "Invalid Selection")
            Exit Sub
        End If

        ' At least four columns are required; the message lists the expected column order.
        If oRg.Columns.Count < 4 Then
            StockChartX1.Visibility = System.Windows.Visibility.Visible
            MsgBox("Selection must be DateTime, Open, High, Low, Close, and optional volume.", MsgBoxStyle.Exclamation, "Invalid Selection")
            Exit Sub
        End If

        EnableControls(False)

        StockChartX1.Visibility = System.Windows.Visibility.Visible
        StockChartX1.ClearAllSeries()

        StockChartX1.ChartType = JalvaDor.ChartTypeEnum.CandleStick
        ' Two black panels are created, the second at the top, and the OHLC series go into panel
        ' 0.
        Dim pnl1 As ChartPanel = StockChartX1.AddChartPanel
        pnl1.Background = System.Windows.Media.Brushes.Black
        pnl1 = StockChartX1.AddChartPanel(ChartPanel.PositionType.Top)
        pnl1.Background = System.Windows.Media.Brushes.Black

        StockChartX1.AddOHLCSeries(StockChartX1.Symbol, 0)

        ' Only a six-column selection gets the volume panel; wider selections still append column
        ' 6 as volume values.
        If oRg.Columns.Count = 6 Then
            'Volume Series available
            Dim vPanel As ChartPanel = StockChartX1.AddChartPanel
            Dim vSeries As Series = StockChartX1.AddSeries(StockChartX1.Symbol + ".volume", vPanel.Index)
            vSeries.SeriesType = JalvaDor.SeriesTypeEnum.ColumnBar
            StockChartX1.SeriesColor(StockChartX1.Symbol + ".volume", CType(System.Windows.Media.ColorConverter.ConvertFromString(System.Drawing.Color.Blue.Name), Windows.Media.Color))
            vSeries.StrokeThickness = 3
            vPanel.Height = (StockChartX1.Height * 0.8)
        End If

        ' One panel per extra column, named to match the append loop: with 8 columns Radio is 2
        ' and "Series 7" and "Series 8" are created, which then receive columns 7 and 8. Fewer
        ' than 7 columns make Radio zero or negative and the loop does not run.
        Radio = oRg.Columns.Count - 6

        For iAddSeries = 1 To Radio
            Dim oPanel As ChartPanel = StockChartX1.AddChartPanel()
            s = StockChartX1.AddSeries("Series " & iAddSeries + 6, oPanel.Index)
        Next


        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        m_frmMain.ShowStatus("Importing " & StockChartX1.Symbol & "...")

        System.Windows.Forms.Application.DoEvents()

        ReDim cellData(0, 0)
        ' Reads the whole selection in one call as a 1-based two-dimensional array.
        cellData = ws.Range(oRg.Rows, oRg.Columns).Value

        ' Comparing the first two rows gives the sort order: if row 2 is later, rows are read
        ' top-down, otherwise bottom-up, so the chart receives the oldest bar first either way. A
        ' single-row selection has no row 2 and ends at OnFailure.
        StartDate = CDate(cellData(1, 1))
        EndDate = CDate(cellData(2, 1))

        Dim jRow As Excel.Range
        Dim c As Integer, ir As Integer, rowcount As Int32, columncount As Int32

        jRow = ws.Cells
        rowcount = oRg.Offset.Rows.Count
        columncount = oRg.Offset.Columns.Count

        If (EndDate > StartDate) Then

            For ir = 1 To rowcount ' row
                For c = 1 To columncount 'column
                    ' Column 1 sets the timestamp used for every later column of the same row.
                    If c = 1 Then
                        cellTimeSource = CStr(cellData(ir, 1))
                        iHour = CType(Hour(CType(cellTimeSource, Date)), Integer)
                        iMinute = (Minute(CType(cellTimeSource, Date)))
                        iSeconds = (Second(CType(cellTimeSource, Date)))

                        If Hour(CType(cellTimeSource, Date)) = 0 Then
                            iHour = 12
                            iMinute = 0
                            iSeconds = 0
                        End If
                        dt = CType(cellTimeSource, Date)
                    Else
                        ' An empty cell converts to 0 here; for extra series the blank check below
                        ' replaces that with the chart's null marker, the value NullDataValue
                        ' returns.
                        d = CType(cellData(ir, c), Double)
                        Select Case c
                            Case 2
                                StockChartX1.AppendValue(StockChartX1.Symbol, SeriesTypeOHLC.OpenData, dt, d)
                            Case 3
                                StockChartX1.AppendValue(StockChartX1.Symbol, SeriesTypeOHLC.HighData, dt, d)
                            Case 4
                                StockChartX1.AppendValue(StockChartX1.Symbol, SeriesTypeOHLC.LowData, dt, d)
                            Case 5
                                StockChartX1.AppendValue(StockChartX1.Symbol, SeriesTypeOHLC.CloseData, dt, d)
                            Case 6
                                StockChartX1.AppendValue(StockChartX1.Symbol, SeriesTypeOHLC.Volume, dt, d)
                            Case Is > 6
                                If CType(cellData(ir, c), String) = "" Then
                                    d = -987654321.0
                                End If
                                StockChartX1.AppendValue("Series " & c, dt, d)
                        End Select
                    End If
                Next c
            Next ir
        Else
            ' Bottom-up pass for sheets that list newest first; same column mapping, with series
            ' addressed by full name instead of SeriesTypeOHLC.
            For ir = rowcount To 1 Step -1
                For c = 1 To columncount
                    If c = 1 Then
                        cellTimeSource = CStr(cellData(ir, 1))
                        iHour = CType(Hour(CType(cellTimeSource, Date)), Integer)
                        iMinute = (Minute(CType(cellTimeSource, Date)))
                        iSeconds = (Second(CType(cellTimeSource, Date)))
                        If Hour(CType(cellTimeSource, Date)) = 0 Then
                            iHour = 12
                            iMinute = 0
                            iSeconds = 0
                        End If
                        dt = CType(cellTimeSource, Date)
                    Else
                        d = CType(cellData(ir, c), Double)
                        Select Case c
                            Case 2
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".open", dt, d)
                            Case 3
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".high", dt, d)
                            Case 4
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".low", dt, d)
                            Case 5
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".close", dt, d)
                            Case 6
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".volume", dt, d)
                            Case Is > 6
                                If CType(cellData(ir, c), String) = "" Then
                                    d = -987654321.0
                                End If
                                StockChartX1.AppendValue("Series " & c, dt, d)
                        End Select
                    End If
                Next c
            Next ir
        End If

        m_frmMain.ShowStatus("")
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        EnableControls(True)

        StockChartX1.ThreeDStyle = True
        StockChartX1.RealTimeXLabels = True
        StockChartX1.DisplayTitles = True
        UpdateChartColors(m_frmMain.m_Style)
        UpdateYScale()
        StockChartX1.Update()

        If Err.Number > 0 Then
            StockChartX1.Visibility = System.Windows.Visibility.Visible
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Error:")
            Exit Sub
        End If

        Dim sglZoomLimit As Double = 1.0
        Dim currentLow = StockChartX1.GetMinValue(StockChartX1.Symbol + ".low")

        If currentLow < sglZoomLimit Then
            m_frmMain.mnuViewScaleType.Checked = False
            m_frmMain.mnuViewScaleType.Enabled = False
        Else
            m_frmMain.mnuViewScaleType.Enabled = True
        End If

        StockChartX1.Visibility = System.Windows.Visibility.Visible

        m_Symbol = StockChartX1.Symbol
        ' Registers this form as a subscriber for live bars of the imported symbol and
        ' periodicity, then starts the feed watch for it.
        m_ctlData.AddWatch(StockChartX1.Symbol, Me, CType(m_Periodicity, Periodicity), m_BarSize)
        m_ctlData.DDFWatch(StockChartX1.Symbol, True)

        m_frmMain.Activate()
        Exit Sub

OnFailure:
        EnableControls(True)
        StockChartX1.Visibility = System.Windows.Visibility.Visible
        MsgBox("Invalid data selection. Please try again!", MsgBoxStyle.Exclamation, "Invalid Data")
        Exit Sub
    End Sub

    ''' <summary>
    ''' This function simply changes the style of the chart
    ''' </summary>
    ''' <param name="BarStyle"></param>
    ''' <remarks></remarks>
    Private Sub ChangeStyle(ByVal BarStyle As Boolean)
        ' Modifications to open, high low, close
        Dim s As String = StockChartX1.Symbol
        ' Switches only the current symbol's four OHLC series between bar (StickLine) and candle
        ' drawing, then resets any special price style to Normal; m_Symbol is refreshed from the
        ' chart symbol on the way.
        m_Symbol = s
        For Each x As JalvaDor.Series In StockChartX1.SeriesCollection
            If x.FullName = s & ".open" Or _
               x.FullName = s & ".high" Or _
               x.FullName = s & ".low" Or _
               x.FullName = s & ".close" Then
                If BarStyle Then
                    x.SeriesType = JalvaDor.SeriesTypeEnum.StickLine

                Else
                    x.SeriesType = JalvaDor.SeriesTypeEnum.CandleStick
                End If
            End If
        Next


        StockChartX1.PriceStyle = JalvaDor.PriceStyleEnum.Normal
        StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Function to change price style of the chart
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ChangePriceStyle(ByVal HostedControlText As String)
        ' Maps the price-style combo text to a chart price style, case-insensitively under Option
        ' Compare Text; unknown text only triggers a redraw. Point and Figure, Renko, Kagi and
        ' Three Line Break open frmPriceStyle to collect their parameters, while the volume-based
        ' styles and Heikin Ashi set parameters 0 and 1 to zero.
        Dim PriceStyle As PriceStyleEnum = PriceStyleEnum.Normal

        Select Case HostedControlText
            Case "Bar Chart"
                ChangeStyle(True)

            Case "Candle Chart"
                ChangeStyle(False)

            Case "Point && Figure"

                StockChartX1.PriceStyle = PriceStyleEnum.PointAndFigure
                frmPriceStyle.GetInput(StockChartX1, DirectCast(m_frmMain.cboPriceStyles.HostedControl, NComboBox).Text)

            Case "Renko"
                StockChartX1.PriceStyle = PriceStyleEnum.Renko
                frmPriceStyle.GetInput(StockChartX1, DirectCast(m_frmMain.cboPriceStyles.HostedControl, NComboBox).Text)

            Case "Kagi"
                StockChartX1.PriceStyle = PriceStyleEnum.Kagi
                frmPriceStyle.GetInput(StockChartX1, DirectCast(m_frmMain.cboPriceStyles.HostedControl, NComboBox).Text)

            Case "Three Line Break"
                StockChartX1.PriceStyle = PriceStyleEnum.ThreeLineBreak
                frmPriceStyle.GetInput(StockChartX1, DirectCast(m_frmMain.cboPriceStyles.HostedControl, NComboBox).Text)

            Case "EquiVolume"
                StockChartX1.PriceStyle = PriceStyleEnum.EquiVolume
                StockChartX1.SetPriceStyleParam(0, 0.0)
                StockChartX1.SetPriceStyleParam(1, 0.0)

            Case "EquiVolume Shadow"
                StockChartX1.PriceStyle = PriceStyleEnum.EquiVolumeShadow
                StockChartX1.SetPriceStyleParam(0, 0.0)
                StockChartX1.SetPriceStyleParam(1, 0.0)

            Case "Candle Volume"
                StockChartX1.PriceStyle = PriceStyleEnum.CandleVolume
                StockChartX1.SetPriceStyleParam(0, 0.0)
                StockChartX1.SetPriceStyleParam(1, 0.0)

            Case "Heikin Ashi"
                StockChartX1.PriceStyle = PriceStyleEnum.HeikinAshi
                StockChartX1.SetPriceStyleParam(0, 0.0)
                StockChartX1.SetPriceStyleParam(1, 0.0)

        End Select

        StockChartX1.Update()

    End Sub

    Private Sub mnucHorzLine_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucHorzLine.Click

        ' A GUID suffix keeps each new horizontal line's key unique, so lines added one after
        ' another never collide and each can be found or removed by key.
        Dim key As String = "HL" & System.Guid.NewGuid().ToString()
        StockChartX1.AddLineStudy(JalvaDor.LineStudies.LineStudy.StudyTypeEnum.HorzLine, key, System.Windows.Media.Brushes.Red, 0, 0)
        StockChartX1.Update()
    End Sub

    Private Sub mnucEditIndicators_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucEditIndicators.Click
        If m_ctlFXDB IsNot Nothing Then
            m_ctlFXDB.DisplayIndicatorsList()
        End If
    End Sub

    ''' <summary>
    ''' Same keying as the horizontal line, with prefix "VL", drawn red on panel 0.
    ''' </summary>
    Private Sub mnucVertLine_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucVertLine.Click
        Dim key As String = "VL" & System.Guid.NewGuid().ToString()
        StockChartX1.AddLineStudy(JalvaDor.LineStudies.LineStudy.StudyTypeEnum.VertLine, key, System.Windows.Media.Brushes.Red, 0, 0)
    End Sub


    ''' <summary>
    ''' Adds the indicator chosen in the main form's combo; needs at least three records. The name
    ''' gets a count suffix when that type already exists: the first RSI is "RSI", the second
    ''' "RSI1", the third "RSI2".
    ''' </summary>
    Public Sub AddIndicator()
        If StockChartX1.RecordCount < 3 Then
            Exit Sub
        End If

        Dim ip As ChartPanel
        Dim Ind As Indicator

        Dim p As JalvaDor.StockChartX_IndicatorsParameters.IndicatorParameters = CType(DirectCast(m_frmMain.cboIndicators.HostedControl, NComboBox).SelectedItem, JalvaDor.StockChartX_IndicatorsParameters.IndicatorParameters)
        If p Is Nothing Then
            MessageBox.Show("Could not get indicator")
            Return
        End If
        Dim n As Integer = StockChartX1.GetIndicatorCountByType(p.IndicatorType)
        Dim IndicatorName = p.IndicatorRealName & (IIf(n > 0, n.ToString, ""))

        ' Overlay indicators share price panel 0; others get a new panel, and a Nothing panel
        ' means the chart had no room for it.
        If StockChartX1.IsOverlayIndicator(p.IndicatorType) Then
            ip = StockChartX1.GetPanelByIndex(0)
        Else
            ip = StockChartX1.AddChartPanel()
        End If

        If ip Is Nothing Then
            MessageBox.Show("Chart doesn't have enough place to a new panel. Please remove some or resize existing.", "Not enough space", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Ind = StockChartX1.AddIndicator(p.IndicatorType, IndicatorName, ip, False)

        End If
    End Sub


    ''' <summary>
    ''' Case-insensitive keyword test on an indicator name: "Exponential Moving Average" contains
    ''' MOVING AVERAGE and returns True, a name with none of the keywords returns False.
    ''' </summary>
    Private Function IsOverlay(ByVal indicatorName As String) As Boolean
        indicatorName = UCase(indicatorName)
        If InStr(indicatorName, "PARABOLIC") <> 0 Then Return True
        If InStr(indicatorName, "PSAR") <> 0 Then Return True
        If InStr(indicatorName, "FORECAST") <> 0 Then Return True
        If InStr(indicatorName, "INTERCEPT") <> 0 Then Return True
        If InStr(indicatorName, "WEIGHTED CLOSE") <> 0 Then Return True
        If InStr(indicatorName, "TYPICAL PRICE") <> 0 Then Return True
        If InStr(indicatorName, "WEIGHTED PRICE") <> 0 Then Return True
        If InStr(indicatorName, "MEDIAN PRICE") <> 0 Then Return True
        If InStr(indicatorName, "SMOOTHING") <> 0 Then Return True
        If InStr(indicatorName, "BOLLINGER") <> 0 Then Return True
        If InStr(indicatorName, "MOVING AVERAGE") <> 0 Then Return True
        If InStr(indicatorName, "BANDS") <> 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Turns the main form's chart menus and toolbar commands on or off together. Does nothing
    ''' before a main form is set, and while DrawingLineStudy is True it always disables, whatever
    ''' Enable says.
    ''' </summary>
    Public Sub EnableControls(ByVal Enable As Boolean)
        If m_frmMain Is Nothing Then Exit Sub
        If DrawingLineStudy Then Enable = False
        m_frmMain.mnuFileSaveChart.Enabled = Enable
        m_frmMain.cboPriceStyles.Enabled = Enable
        m_frmMain.cboIndicators.Enabled = Enable
        m_frmMain.cmdZoomIn.Enabled = Enable
        m_frmMain.cmdZoomOut.Enabled = Enable
        m_frmMain.cmdScrollLeft.Enabled = Enable
        m_frmMain.cmdScrollRight.Enabled = Enable
        m_frmMain.cmdDelete.Enabled = Enable
        m_frmMain.mnuExcel.Enabled = Enable
        m_frmMain.mnuPatternRecognition.Enabled = Enable
        m_frmMain.cmdPrintChart.Enabled = Enable

        'Main Menu
        m_frmMain.mnuFileLoadChart.Enabled = Enable
        m_frmMain.mnuFileSaveImage.Enabled = Enable
        m_frmMain.mnuFileSaveTemplate.Enabled = Enable
        m_frmMain.mnuFileExport.Enabled = Enable
        m_frmMain.mnuFilePrint.Enabled = Enable
        m_frmMain.mnuView3D.Enabled = Enable
        m_frmMain.mnuViewScaleType.Enabled = Enable
        m_frmMain.mnuViewSeperators.Enabled = Enable
        m_frmMain.mnuViewShowXGrid.Enabled = Enable
        m_frmMain.mnuViewYGrid.Enabled = Enable
        m_frmMain.mnuDarvasBoxes.Enabled = Enable
        m_frmMain.mnuColors.Enabled = Enable
        m_frmMain.mnuTools.Enabled = Enable

        'Toolbar
        m_frmMain.mnuZoomIn.Enabled = Enable
        m_frmMain.mnuZoomOut.Enabled = Enable
        m_frmMain.mnuApplyTemplate.Enabled = Enable
        m_frmMain.mnuScrollLeft.Enabled = Enable
        m_frmMain.mnuScrollRight.Enabled = Enable
        m_frmMain.cmdPtrnRecog.Enabled = Enable
        m_frmMain.cmdTrend.Enabled = Enable
        m_frmMain.cmdRect.Enabled = Enable
        m_frmMain.cmdFib.Enabled = Enable
        m_frmMain.cmdM1.Enabled = Enable
        m_frmMain.cmdM5.Enabled = Enable
        m_frmMain.cmdM15.Enabled = Enable
        m_frmMain.cmdM30.Enabled = Enable
        m_frmMain.cmdH1.Enabled = Enable
        m_frmMain.cmdH4.Enabled = Enable
        m_frmMain.cmdD1.Enabled = Enable
        m_frmMain.cmdW1.Enabled = Enable
        m_frmMain.cmdMN.Enabled = Enable
        m_frmMain.cmdTemplates.Enabled = Enable
    End Sub

    ''' <summary>
    ''' Opens the parameter dialog of every indicator whose name equals m_name; n tracks the
    ''' position because the dialog is reached through the collection by index.
    ''' </summary>
    Private Sub mnuEditSeries_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuEditSeries.Click
        Dim n As Integer = 0

        For Each ic As JalvaDor.Indicators.Indicator In StockChartX1.IndicatorsCollection
            If ic.Name = m_name Then
                StockChartX1.IndicatorsCollection.ElementAtOrDefault(n).ShowParametersDialog()
            End If
            n += 1
        Next

    End Sub

    Private Sub mnuEditColor_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuEditColor.Click
        ' Applies the colour only when the user picked a different one.
        Dim Color As Windows.Media.Color = StockChartX1.SeriesColor(m_name)

        Dim newColor = frmColor.GetColor(Color)
        If Color <> newColor Then
            StockChartX1.SeriesColor(m_name, newColor)
        End If
    End Sub

    Private Sub mnuEditWidth_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuEditWidth.Click
        Dim Width As Double
        Dim newWidth As Integer

        Dim ser As JalvaDor.Series

        ' The width is rounded to Integer for the dialog: a stroke of 2.5 shows as 2 under
        ' banker's rounding, and if the user keeps 2 it differs from 2.5 and is written back.
        ser = StockChartX1.GetSeriesByName(m_name)
        Width = ser.StrokeThickness
        newWidth = frmObjectProperty.GetNumericValue(CType(Width, Integer), "Edit width:")

        If Not (Width = newWidth) Then
            ser.StrokeThickness = newWidth
        End If

    End Sub

    Private Sub mnuCopyObject_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuCopyObject.Click
        ' Remembers the right-clicked line study for paste.
        copyObj = StockChartX1.GetLineStudy(m_name)
    End Sub

    Private Sub mnuPasteObject_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucPaste.Click
        If copyObj Is Nothing Then Exit Sub

        ' The key is empty for the first study of a type, otherwise the current count, e.g. "2"
        ' when two already exist.
        Dim key As String = ""
        Dim studyCount As Integer = StockChartX1.GetLineStudyCountByType(copyObj.StudyType)
        If studyCount > 0 Then key &= studyCount.ToString()

        Dim newStudy As LineStudy = StockChartX1.CreateLineStudy(copyObj.StudyType, key, copyObj.Stroke, 0, CType(copyObj.ExtraArgs, Object()))
        newStudy.Stroke = copyObj.Stroke
        newStudy.StrokeThickness = copyObj.StrokeThickness
        ' Keeps the X positions and the vertical size while moving the first point to cursorPrice:
        ' copying Y1 1.10 and Y2 1.15 with the cursor at 1.20 gives 1.20 to 1.25.
        newStudy.SetXYValues(copyObj.X1Value, cursorPrice, copyObj.X2Value, cursorPrice + copyObj.Y2Value - copyObj.Y1Value)
        StockChartX1.Update()
    End Sub

    Private Sub mnuDeleteObject_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuDeleteObject.Click
        StockChartX1.RemoveObject(m_name)
    End Sub

    Private Sub mnuObjText_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuObjText.Click
        Dim oldText As String
        Dim study As LineStudy = StockChartX1.GetLineStudy(m_name)
        ' The right-clicked object has to be a text study for this cast.
        oldText = CType(study, StaticText).Text
        Dim newText As String = frmObjectProperty.GetStringValue(oldText)
        If oldText <> newText Then StockChartX1.ObjectText(m_name, newText)
    End Sub

    Private Sub mnuDeleteSeries_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuDeleteSeries.Click
        ' The series is removed only when the user answers Yes.
        Dim r As MsgBoxResult = MsgBox("Remove series?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm")
        If r = MsgBoxResult.No Then Exit Sub
        StockChartX1.RemoveSeries(m_name)
    End Sub
#End Region

    ''' <summary>
    ''' After confirmation, lets m_ctlFXDB restore its sweet-spot lines first, then removes every
    ''' line study. Element 0 is removed Count times because each removal shifts the rest down; the
    ''' loop bound is fixed at the starting count.
    ''' </summary>
    Public Sub DeleteDrawings()
        Dim r As MsgBoxResult
        r = MsgBox("Remove all drawings?", vbYesNo + vbQuestion, "Confirm")
        If r = vbYes Then
            If m_ctlFXDB IsNot Nothing Then
                m_ctlFXDB.EnsureSweetSpotLines()
            End If

            Dim l As LineStudy

            For X As Integer = 1 To StockChartX1.LineStudiesCollection.Count
                l = StockChartX1.LineStudiesCollection.ElementAt(0)
                StockChartX1.RemoveObject(l)
            Next

            StockChartX1.Update()
        End If
    End Sub

    Private Sub ctlChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Asks before the chart closes: Cancel returns False to stop the close, No returns True
    ''' without saving, Yes saves through the save dialog and returns True. The prompt names the
    ''' chart through ctlData when it is available.
    ''' </summary>
    Public Function QuerySaveChanges() As Boolean
        If StockChartX1.Visibility = System.Windows.Visibility.Visible Or StockChartX1.Visibility Then
            Dim x As MsgBoxResult
            Dim Str As String
            If m_ctlData IsNot Nothing Then
                Str = "Save " & m_ctlData.GetChartTitle(m_Symbol, CType(m_Periodicity, Periodicity), m_BarSize) & " chart?"
            Else
                Str = "Save changes to chart?"
            End If
            x = MsgBox(Str, MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Confirm")
            If x = MsgBoxResult.Cancel Then
                Return False
            ElseIf x = MsgBoxResult.No Then
                Return True
            Else
                SaveChart(StockChartX1)
                Return True
            End If
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Sets panel 0's scale to the current symbol's highest high and lowest low.
    ''' </summary>
    Public Sub UpdateYScale()
        Dim Max, Min As Double
        Max = StockChartX1.GetMaxValue(StockChartX1.Symbol + ".high")
        Min = StockChartX1.GetMinValue(StockChartX1.Symbol + ".low")
        If Max - Min < 1 Then
            StockChartX1.SetYScale(0, Max, Min)
        Else
            StockChartX1.SetYScale(0, Max, Min)
        End If

    End Sub

    Public Sub UpdateChartColors(ByVal Style As String)

    End Sub

    ''' <summary>
    ''' Shows an open dialog starting on the desktop and returns the chosen path, or an empty string
    ''' when cancelled; the default filter is *.icx.
    ''' </summary>
    Public Function OpenDialog(Optional ByVal Filter As String = "") As String
        Dim openFileDialog1 As New System.Windows.Forms.OpenFileDialog()
        With openFileDialog1
            If (Filter <> "") Then
                .Filter = Filter
            Else
                .Filter = "Stock Chart Files|*.icx"
            End If
            .Title = "Open"
            .CheckFileExists = True
            .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            .ShowDialog()
            .Dispose()
            Return .FileName
        End With

    End Function

    ''' <summary>
    ''' Save counterpart of OpenDialog; default filter *.scx and the file need not exist yet.
    ''' </summary>
    Public Function SaveDialog(Optional ByVal Filter As String = "") As String
        Dim Dialog As New System.Windows.Forms.SaveFileDialog
        With Dialog
            If (Filter <> "") Then
                .Filter = Filter
            Else
                .Filter = "Stock Chart Files|*.scx"
            End If
            .Title = "Save"
            .CheckFileExists = False
            .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            .ShowDialog()
            .Dispose()
            Return .FileName
        End With

    End Function

    ''' <summary>
    ''' Returns the colour dialog's Color whether or not the user confirmed.
    ''' </summary>
    Public Function GetColor() As System.Drawing.Color
        Dim Dialog As New System.Windows.Forms.SaveFileDialog
        Dim cDlg As ColorDialog = New ColorDialog
        cDlg.ShowDialog()
        cDlg.Dispose()
        Return cDlg.Color
    End Function

    Private Sub mnuFilePrint_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
    End Sub

    ''' <summary>
    ''' The chart writes a bitmap beside the chosen name, which ConvertBMP turns into PNG and then
    ''' deletes: "chart.png" becomes "chart.bmp" and then "chart.png" again. The last four
    ''' characters of the name are taken as the extension.
    ''' </summary>
    Public Sub SaveChartImage()
        Dim FileName As String = SaveDialog("PNG Images|*.png")
        Dim PngFile As String = ""
        If FileName <> String.Empty Then
            FileName = FileName.Substring(0, FileName.Length - 4) & ".bmp"
            StockChartX1.SaveAsImage(FileName)
            PngFile = FileName.Substring(0, FileName.Length - 4) & ".png"
            ConvertBMP(FileName, PngFile)
        End If
    End Sub

    ''' <summary>
    ''' The Using block releases the bitmap's hold on the file before the BMP is deleted; any
    ''' failure is shown and returns False.
    ''' </summary>
    Private Function ConvertBMP(ByVal BMPName As String, ByVal PNGName As String) As Boolean
        Try
            Using nbmp As New System.Drawing.Bitmap(BMPName)
                nbmp.Save(PNGName, System.Drawing.Imaging.ImageFormat.Png)
            End Using
            System.IO.File.Delete(BMPName)
            Return True
        Catch ex As Exception
            Dim szErr As String = ex.Message
            MessageBox.Show(szErr, "Save Image", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function


#Region " Harmonic Zones "
    ''' <summary>
    ''' Copies chart records into DataManager bars. The array has RecordCount + 1 slots; slot 0
    ''' keeps default values and slot i is read from chart record i, for i from 1 to RecordCount.
    ''' </summary>
    Public Function GetDataFromChart() As DataManager.BarData()
        Dim Data(StockChartX1.RecordCount) As DataManager.BarData
        Dim Symbol As String = StockChartX1.Symbol

        For count As Integer = 1 To StockChartX1.RecordCount
            Data(count).TradeDate = StockChartX1.GetTimestampByIndex(count)
            Data(count).OpenPrice = StockChartX1.GetValue(Symbol + ".Open", count)
            Data(count).HighPrice = StockChartX1.GetValue(Symbol + ".High", count)
            Data(count).LowPrice = StockChartX1.GetValue(Symbol + ".Low", count)
            Data(count).ClosePrice = StockChartX1.GetValue(Symbol + ".Close", count)
            Data(count).Volume = StockChartX1.GetValue(Symbol + ".Volume", count)
        Next
        Return Data
    End Function

#End Region
#Region " Mouse Wheel "
    ''' <summary>
    ''' Zooms by a share of the visible span: with records 100 to 300 visible and percent 10, 200 ×
    ''' 0.10 = 20 records, never less than 1. A negative percent zooms out, and when fewer records
    ''' remain after the last visible one than that step, the zoom is reset instead. Zero does
    ''' nothing.
    ''' </summary>
    Private Sub ZoomByPercent(Optional ByVal percent As Integer = 10)
        If percent = 0 Then Exit Sub
        Dim inverse As Boolean = percent < 0

        Dim delta As Integer, records As Integer
        delta = IIf(inverse, -1 * percent, percent)
        records = (StockChartX1.LastVisibleRecord - StockChartX1.FirstVisibleRecord) * (delta / 100)
        If records < 1 Then records = 1
        If inverse Then
            If StockChartX1.RecordCount - StockChartX1.LastVisibleRecord < records Then
                StockChartX1.ResetZoom()
            Else
                StockChartX1.ZoomOut(records)
            End If
        Else
            StockChartX1.ZoomIn(records)
        End If
        StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Only redraws, and only for a non-zero percent.
    ''' </summary>
    Private Sub ScaleByPercent(Optional ByVal percent As Integer = 10)
        If percent = 0 Then Exit Sub
        StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Scrolls by the same share of the visible span as ZoomByPercent; negative scrolls left,
    ''' positive right, at least one record.
    ''' </summary>
    Private Sub ScrollByPercent(Optional ByVal percent As Integer = 10)
        If percent = 0 Then Exit Sub

        Dim inverse As Boolean = percent < 0

        Dim delta As Integer, records As Integer
        delta = IIf(inverse, -1 * percent, percent)
        records = (StockChartX1.LastVisibleRecord - StockChartX1.FirstVisibleRecord) * (delta / 100)
        If records < 1 Then records = 1

        If inverse Then
            StockChartX1.ScrollLeft(records)
        Else
            StockChartX1.ScrollRight(records)
        End If
        StockChartX1.Update()
    End Sub

#End Region

#Region " Realtime Chart "

    ' ***************************************************   
    Public Sub SetEditing(ByVal editing As Boolean)
        ' Ending an edit replays every bar and tick queued while it lasted.
        m_UserEditing = editing
        If m_UserEditing = False Then
            ' wrote code to handle cahe.
            EmptyCaches()
        End If
    End Sub

    ''' <summary>
    ''' Builds the realtime chart; nothing happens without ctlData. If the caller's bars are missing
    ''' or fewer than m_Bars, history is fetched through ctlData, so m_Bars 500 with 200 bars passed
    ''' fetches 500. Nothing is drawn if the fetch also returns Nothing.
    ''' </summary>
    Private Sub InitRTChart(Optional ByVal bars() As GALNOTIA.DataServer.Interface.BarData = Nothing)

        If m_ctlData Is Nothing Then Exit Sub

        If bars Is Nothing OrElse CInt(bars.Length) < m_Bars Then
            bars = m_ctlData.GetHistory(m_Symbol, Me, CType(m_Periodicity, Periodicity), m_BarSize, m_Bars)
        End If

        If bars Is Nothing Then
            Exit Sub
        End If

        LoadOhlcData(bars)
        'Configure chart styles. 
        StockChartX1.ScalePrecision = IIf(StockChartX1.Symbol.Contains("JPY"), 2, 4)
        StockChartX1.RealTimeXLabels = True
        StockChartX1.UpColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(System.Drawing.Color.Green.Name), Windows.Media.Color)
        StockChartX1.DownColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(System.Drawing.Color.Red.Name), Windows.Media.Color)
        StockChartX1.GridStroke = System.Windows.Media.Brushes.Gray
        'End chart styles.

        If bars.Length < 3 Then
            ' Charts of fewer than three bars stop here, before the volume check and the final
            ' styling.
            Exit Sub
        End If

        ' A zero volume on the first bar is taken as a feed without volume, and the volume series
        ' is removed.
        If bars(0).Volume = 0 Then
            StockChartX1.RemoveSeries(m_Symbol + ".volume")
        End If
        StockChartX1.RealTimeXLabels = True
        StockChartX1.ThreeDStyle = True
        StockChartX1.DisplayTitles = True
        UpdateChartColors(m_frmMain.m_Style)
        StockChartX1.Update()


        Dim sglZoomLimit As Double = 1.0
        Dim currentLow = StockChartX1.GetMinValue(StockChartX1.Symbol + ".low")

        If currentLow < sglZoomLimit Then
            m_frmMain.mnuViewScaleType.Checked = False
            m_frmMain.mnuViewScaleType.Enabled = False
        Else
            m_frmMain.mnuViewScaleType.Enabled = True
        End If

        EnableControls(True)
    End Sub

    ''' <summary>
    ''' Creates the realtime layout: two black panels, the OHLC and volume series in panel 0, then
    ''' every bar appended with its timestamp passed through ConvertDateTime. Panel 0 loses its
    ''' close, minimize and maximize boxes, and the controls are enabled.
    ''' </summary>
    Private Sub LoadOhlcData(ByVal bars() As GALNOTIA.DataServer.Interface.BarData)
        StockChartX1.Symbol = m_Symbol
        StockChartX1.ChartType = JalvaDor.ChartTypeEnum.CandleStick
        Dim pnl1 As ChartPanel = StockChartX1.AddChartPanel()
        pnl1.Background = System.Windows.Media.Brushes.Black
        pnl1 = StockChartX1.AddChartPanel(ChartPanel.PositionType.Top)
        pnl1.Background = System.Windows.Media.Brushes.Black
        mainSeries = StockChartX1.AddOHLCSeries(StockChartX1.Symbol, 0)

        Dim seriesVolume As Series = StockChartX1.AddVolumeSeries(StockChartX1.Symbol, 0)

        Dim tmpDate As DateTime

        Dim cntr As Integer
        For cntr = 0 To bars.Length - 1
            tmpDate = ConvertDateTime(bars(cntr).TradeDate)
            StockChartX1.AppendOHLCValues(StockChartX1.Symbol, tmpDate, bars(cntr).OpenPrice, bars(cntr).HighPrice, bars(cntr).LowPrice, bars(cntr).ClosePrice)
            StockChartX1.AppendVolumeValue(StockChartX1.Symbol, tmpDate, bars(cntr).Volume)

        Next

        'Remove all the close and min butons                        

        StockChartX1.PanelsCollection.ElementAtOrDefault(0).CloseBox = False
        StockChartX1.PanelsCollection.ElementAtOrDefault(0).MinimizeBox = False
        StockChartX1.PanelsCollection.ElementAtOrDefault(0).MaximizeBox = False

        seriesVolume.StrokeColor = Colors.Blue
        StockChartX1.OptimizePainting = True
        StockChartX1.UseVolumeUpDownColors = True
        StockChartX1.Update()
        EnableControls(True)
    End Sub

    '*******************************
    Public Function ConvertDateTime(ByVal currentDatetime As DateTime) As DateTime
        ' Adds the UTC offset, at that moment, of the zone named in the TimeZone setting (default
        ' Central Standard Time), then six more hours. With an offset of −6 h the result equals
        ' the input; with −5 h it is one hour later, so 10:00 becomes 11:00. An unknown zone id
        ' throws TimeZoneNotFoundException.
        Dim strCentralTimezone = frmMain.GetM4Setting("TimeZone", "Central Standard Time")
        Dim tz As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(strCentralTimezone)
        Dim offset As TimeSpan = tz.GetUtcOffset(currentDatetime)
        Dim result As Date = currentDatetime.Add(offset)
        Return result.AddHours(6)

    End Function
    '*******************************

    Public Sub ShowNewSessions()
        ' Adds a marker each time the calendar day differs between record r and record r − 1, from
        ' r = 2 on; any error ends the scan silently through OnFailure.
        On Error GoTo OnFailure
        Dim d1 As DateTime
        Dim d2 As DateTime
        Dim r As Integer

        For r = 2 To StockChartX1.RecordCount
            If r > 0 Then
                d1 = StockChartX1.GetTimestampByIndex(r)
                d2 = StockChartX1.GetTimestampByIndex(r - 1)
                If d1.Day <> d2.Day Then
                    StockChartX1.AddSymbolObject(JalvaDor.SymbolType.Ellipse, "New Session", 0)
                    StockChartX1.ObjectSelectable(CStr(d1.Day), False)
                End If
            End If
        Next
        Exit Sub
OnFailure:
    End Sub


    ''' <summary>
    ''' Describes the chart's symbol, periodicity, bar size and date range; if reading the first or
    ''' last timestamp fails, the dates keep their default values.
    ''' </summary>
    Public Function GetChartSelection() As ChartSelection
        Dim src As New ChartSelection
        src.Symbol = m_Symbol
        src.Periodicity = CType(m_Periodicity, Periodicity)
        src.Interval = m_BarSize
        Try
            src.startDate = CType(StockChartX1.GetTimestampByIndex(0), Date)
            src.endDate = CType(StockChartX1.GetTimestampByIndex(StockChartX1.RecordCount - 1), Date)
        Catch
        End Try
        Return src
    End Function

    ''' <summary>
    ''' Replays cached ticks through PriceUpdate in arrival order, then clears the list;
    ''' emptyingRTCache is True for the whole replay.
    ''' </summary>
    Public Sub EmptyRTPriceCache()
        If m_RTCache.Count > 0 Then
            Debug.WriteLine("Emptying cache. Total " & m_RTCache.Count & " values.")
        End If
        emptyingRTCache = True
        For cnt As Integer = 0 To m_RTCache.Count - 1
            PriceUpdate(m_RTCache(cnt).Symbol, _
                m_RTCache(cnt).TradeDate, _
                m_RTCache(cnt).LastPrice, _
                m_RTCache(cnt).Volume)
        Next
        m_RTCache.Clear()
        emptyingRTCache = False
    End Sub

    ''' <summary>
    ''' Replays cached bars through BarUpdate; because emptyingBarCache is True, those calls draw
    ''' their own bar without starting another replay. The loop bound is read once at the start.
    ''' </summary>
    Public Sub EmptyBarCache()
        emptyingBarCache = True

        For cnt As Integer = 0 To m_BarCache.Count - 1
            BarUpdate(m_BarCache(cnt).Symbol, m_BarCache(cnt).BarType, m_BarCache(cnt).Bar)

        Next
        m_BarCache.Clear()
        emptyingBarCache = False
    End Sub

    ''' <summary>
    ''' Ticks are replayed before bars.
    ''' </summary>
    Public Sub EmptyCaches()
        EmptyRTPriceCache()
        EmptyBarCache()
    End Sub

#End Region

    ''' <summary>
    ''' Subscriber callback for a new or changed bar. While the user edits, the bar is queued and
    ''' nothing is drawn. Otherwise its values are written over the record at Bar.TradeDate and
    ''' appended as OHLC, m_ctlFXDB recalculates its indicators, the chart redraws and harmonic
    ''' zones refresh. Series names come from m_Symbol; the Symbol and BarType arguments are only
    ''' kept in the cache.
    ''' </summary>
    Public Sub BarUpdate(ByVal Symbol As String, ByVal BarType As Periodicity, ByVal Bar As DataManager.BarData) Implements IDataSubscriber.BarUpdate

        If m_UserEditing Then
            Dim objNewCacheItem As New BarCache
            objNewCacheItem.Symbol = Symbol
            objNewCacheItem.BarType = BarType
            objNewCacheItem.Bar = Bar
            m_BarCache.Add(objNewCacheItem)
            Debug.WriteLine("[Chart-BarUpdate] Need Bar update but busy. Cache value!")
            Exit Sub
        End If

        ' A call that finds queued bars replays them first, so bars reach the chart in arrival
        ' order. If a replay is already running, this call draws its own bar and does not start
        ' a nested one.
        If m_BarCache.Count > 0 Then
            If Not emptyingBarCache Then
                EmptyBarCache()
            End If
        End If

        ' The data object in chart has changed by time by the datetime object, that is why we are using datadatetime here.
        StockChartX1.EditValue(m_Symbol + ".open", Bar.TradeDate, Bar.OpenPrice)
        StockChartX1.EditValue(m_Symbol + ".high", Bar.TradeDate, Bar.HighPrice)
        StockChartX1.EditValue(m_Symbol + ".low", Bar.TradeDate, Bar.LowPrice)
        StockChartX1.EditValue(m_Symbol + ".close", Bar.TradeDate, Bar.ClosePrice)
        StockChartX1.EditValue(m_Symbol + ".volume", Bar.TradeDate, Bar.Volume)
        StockChartX1.AppendOHLCValues(m_Symbol, Bar.TradeDate, Bar.OpenPrice, Bar.HighPrice, Bar.LowPrice, Bar.ClosePrice)

        If m_ctlFXDB IsNot Nothing Then
            m_ctlFXDB.UpdateIndicators(True)
        End If

        StockChartX1.Update()

        RefreshHarmonicZones()

    End Sub

    ''' <summary>
    ''' Returns the window handle once it exists, otherwise IntPtr.Zero, which is what Nothing
    ''' converts to.
    ''' </summary>
    Public Function GetHandle() As IntPtr Implements IDataSubscriber.GetHandle
        If Me.IsHandleCreated Then
            Return Me.Handle
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Walks the dock manager's documents and resets the background of each hosted ctlChart to the
    ''' main form's colour, counting the visible ones in x.
    ''' </summary>
    Public Sub DrawSelection()
        Dim x As Integer = 0
        ' Turn off borders on all other open charts.
        For Each DOC As Nevron.UI.WinForm.Controls.NUIDocument In m_frmMain.m_DockManager.DocumentManager.Documents
            If DOC.Client.Name = "ctlChart" Then
                Dim ctlChart As ctlChart
                ctlChart = CType(DOC.Client, ctlChart)
                ctlChart.BackColor = m_frmMain.BackColor

                If ctlChart.Visible Then
                    x += 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Syncs the main form's view check marks with the chart's grid, 3D and Darvas settings.
    ''' </summary>
    Public Sub UpdateMenus()
        If m_frmMain Is Nothing Then Exit Sub
        m_frmMain.mnuViewShowXGrid.Checked = StockChartX1.XGrid
        m_frmMain.mnuViewYGrid.Checked = StockChartX1.YGrid
        m_frmMain.mnuView3D.Checked = StockChartX1.ThreeDStyle
        m_frmMain.mnuDarvasBoxes.Checked = StockChartX1.DarvasBoxes

    End Sub
    ''' <summary>
    ''' Run pattern recognizition on chart using savedFileName
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <remarks></remarks>
    Public Sub RunPatternRecognition(Optional ByVal fileName As String = "")
        ' With no file name, asks frmPatternRecognition for a definition file, and an empty answer
        ' stops. The pattern name is the file name without folder and ".apr.xml", so "...\Double
        ' Top.apr.xml" gives "Double Top". Data is loaded into the native engine before scanning,
        ' and matches are drawn in blue.
        Dim frmPatt As frmPatternRecognition
        Select Case fileName
            Case ""
                frmPatt = New frmPatternRecognition
                fileName = frmPatt.GetPatternDefinitionFile()

        End Select

        If fileName = "" Then
            Exit Sub
        End If

        Dim PatternName As String = fileName
        Dim index As Int16 = CInt(fileName.LastIndexOf("\"))
        PatternName = PatternName.Substring(index + 1)
        PatternName = PatternName.Replace(".apr.xml", "")

        If Not LoadPatternData() Then
            MsgBox("The Pattern Recognition plug-in is not installed!", MsgBoxStyle.Exclamation, "Error:")
            Exit Sub
        End If

        FindPatterns(fileName, PatternName, CType(System.Windows.Media.ColorConverter.ConvertFromString(System.Drawing.Color.Blue.Name), Windows.Media.Color))

        frmPatt = Nothing

    End Sub

    ''' <summary>
    ''' Sends every chart record to the native engine with its timestamp text, OHLC values and
    ''' volume rounded to Integer. Returns False only when SetRecordsCount throws, as it does when
    ''' the library cannot be loaded.
    ''' </summary>
    Public Function LoadPatternData() As Boolean
        ' Load chart data into APR


        Dim rc As Int64 = 0
        Dim c As Int64


        Try
            SetRecordsCount(StockChartX1.RecordCount)
        Catch
            Return False
        End Try

        For rc = 0 To StockChartX1.RecordCount - 1
            Dim TradeDateData = StockChartX1.GetTimestampByIndex(rc).ToString
            Dim LastLPV = StockChartX1.GetValue(StockChartX1.Symbol + ".open", rc)
            Dim LastHPV = StockChartX1.GetValue(StockChartX1.Symbol + ".high", rc)
            Dim LastLSV = StockChartX1.GetValue(StockChartX1.Symbol + ".low", rc)
            Dim LastHSV = StockChartX1.GetValue(StockChartX1.Symbol + ".close", rc)
            Dim Volume As Integer = CInt(StockChartX1.GetValue(StockChartX1.Symbol + ".volume", rc))

            c = AppendRecord(TradeDateData, CShort(Len(TradeDateData)), LastLPV, LastHPV, LastLSV, LastHSV, Volume)
        Next

        Return True

    End Function


    ''' <summary>
    ''' Scans the loaded data with a definition file, then draws each match: Top and Bottom line
    ''' series carry its upper and lower bounds, an ellipse marks its start at the close price, and
    ''' a text label shows the name, number and ranking.
    ''' </summary>
    Public Sub FindPatterns(ByVal DefinitionFileName As String, ByVal PatternName As String, ByVal PatternColor As Windows.Media.Color)
        Dim cnt As Long, hcnt As Long, c As Long, ldate As Date, upperBound, lowerBound, rank As Double
        Dim StartI As Long, EndI As Long, LicenseKey As String
        Dim s As Series, l As LineStudy, symbolObject As LineStudy

        System.Windows.Forms.Application.DoEvents()

        m_frmMain.ShowStatus("Scanning for " & PatternName & " patterns...")

        LicenseKey = "{APR-LICENSE-KEY}"

#Region "ScanForPatterns ERROR CODES"
        '0 Failed to set Chart data record count
        '1 Unable To Open License Key
        '2 Failed to initialize Chart Style
        '3 Failed To add Candlestick Serie
        '4 Failed To Initialize APR Engine
        '5 Failed To Set Chart Widget
        '6 Failed To Create Graph Layout
        '7 Failed To Activate Pattern Recognition
        '8 Failed To Get Patterns information
#End Region


        ' The name is dropped from m_Patterns before the result is checked, so a rerun with no
        ' matches leaves it unlisted.
        hcnt = ScanForPatterns(DefinitionFileName, LicenseKey)
        RemovePatterns(PatternName)
        If hcnt < 1 Then
            MsgBox(PatternName & " not found!", MsgBoxStyle.Information, "APR")
            m_frmMain.ShowStatus("")

            Exit Sub
        Else
            m_frmMain.ShowStatus(hcnt & " patterns detected")
        End If

        m_frmMain.ShowStatus("Getting pattern definition settings...")

        ' A buffer of 1024 spaces is handed to the library to fill and is reused for Notes.
        Dim xmlValue As String = Space(1024)
        GetXmlStringValue("Title", xmlValue, 1024)
        m_frmMain.ShowStatus("Title = " & xmlValue)

        GetXmlStringValue("Notes", xmlValue, 1024)
        m_frmMain.ShowStatus("Notes = " & xmlValue)

        m_frmMain.ShowStatus("MaxBars = " & GetXmlIntegerValue("MaxBars"))
        m_frmMain.ShowStatus("MinBars = " & GetXmlIntegerValue("MinBars"))
        m_frmMain.ShowStatus("FitnessThreshold = " & GetXmlDoubleValue("FitnessThreshold"))
        m_frmMain.ShowStatus("BreakoutErrorThreshold = " & GetXmlDoubleValue("BreakoutErrorThreshold"))
        m_frmMain.ShowStatus("PointBreakoutErrorThreshold = " & GetXmlDoubleValue("PointBreakoutErrorThreshold"))
        m_frmMain.ShowStatus("ChannelError = " & GetXmlDoubleValue("ChannelError"))
        m_frmMain.ShowStatus("PointError = " & GetXmlDoubleValue("PointError"))

        System.Windows.Forms.Application.DoEvents()

        ' Top and Bottom series need a slot for every record before EditValueByRecord writes into
        ' them.
        InitializePattern(PatternName, PatternColor)
        cnt = 0
        StartPatternsIteration()
        ' cnt counts patterns from 1, while the value iteration takes the zero-based index cnt −
        ' 1.
        While ForEachPattern(StartI, EndI, rank) = 1
            cnt += 1
            If StartPatternValuesIteration(cnt - 1) <> -1 Then
                ' c starts at StartI and is incremented before each write, so values land from
                ' record StartI + 1 on: StartI 40 with three bound pairs fills records 41, 42 and
                ' 43.
                c = StartI
                While ForEachPatternValue(upperBound, lowerBound) = 1
                    c += 1
                    ldate = StockChartX1.GetTimestampByIndex(c)

                    StockChartX1.EditValueByRecord(PatternName & " Top", c, upperBound)
                    StockChartX1.EditValueByRecord(PatternName & " Bottom", c, lowerBound)
                End While

                StockChartX1.Update()
                StockChartX1.RemoveObject(PatternName & cnt)
                symbolObject = StockChartX1.CreateSymbolObject(JalvaDor.SymbolType.Ellipse, Guid.NewGuid.ToString, 0, New System.Windows.Size(10, 10))
                s = StockChartX1.GetSeriesByName(StockChartX1.Symbol + ".close")
                symbolObject.SetXYValues(0, 0, CType(StartI + 1, Double), CType(s(StartI + 1).Value, Double))

                StockChartX1.RemoveObject(PatternName & cnt & " Text")
                l = StockChartX1.CreateLineStudy(JalvaDor.LineStudies.LineStudy.StudyTypeEnum.Text, Guid.NewGuid.ToString, System.Windows.Media.Brushes.Blue, 0)
                l.SetXYValues(0, 0, CType(StartI + 1, Double), CType(s(StartI + 1).Value, Double))
                ' The ranking becomes a rounded percentage, so 0.873 shows as 87%.
                CType(l, StaticText).Text = PatternName & " " & cnt & " ranking: " & Math.Round(rank * 100, 0) & "%"

                l.StrokeThickness = 10
                Dim bc As New BrushConverter
                ' The colour's string form is turned back into a brush for the label.
                l.Stroke = bc.ConvertFrom(PatternColor.ToString)
            End If

        End While
        StockChartX1.Update()
        ' Remembers the definition file applied to this chart.
        m_lstPresentPatterns.Add(DefinitionFileName)
        m_frmMain.ShowStatus(hcnt & " " & PatternName & " patterns added to chart")
    End Sub

    ''' <summary>
    ''' Removes only the first matching entry.
    ''' </summary>
    Private Sub RemovePatterns(ByVal PatternName As String)
        Dim c As Integer
        For c = 0 To m_Patterns.Count - 1
            If m_Patterns(c) = PatternName Then
                m_Patterns.RemoveAt(c)
                Exit Sub
            End If
        Next c
    End Sub

    ''' <summary>
    ''' Records the name, replaces any existing Top and Bottom series with fresh line series in
    ''' panel 0 in the pattern colour, and appends one entry per chart record at its timestamp.
    ''' value is never assigned, so every slot starts empty until FindPatterns fills it.
    ''' </summary>
    Private Sub InitializePattern(ByVal PatternName As String, ByVal PatternColor As Windows.Media.Color)
        Dim stop_date As DateTime, value As Double?

        m_Patterns.Add(PatternName)

        StockChartX1.RemoveSeries(PatternName & " Top")
        StockChartX1.RemoveSeries(PatternName & " Bottom")

        Dim highLine As Series = CType(StockChartX1.AddSeries(PatternName & " Top", 0), Series)
        highLine.SeriesType = SeriesTypeEnum.LineChart
        highLine.StrokeColor = PatternColor

        Dim lowLine As Series = CType(StockChartX1.AddSeries(PatternName & " Bottom", 0), Series)
        lowLine.SeriesType = SeriesTypeEnum.LineChart
        lowLine.StrokeColor = PatternColor

        Dim X As Integer

        For X = 0 To StockChartX1.RecordCount - 1
            stop_date = StockChartX1.GetTimestampByIndex(X)
            StockChartX1.AppendValue(highLine.Name, stop_date, value)
            StockChartX1.AppendValue(lowLine.Name, stop_date, value)
        Next

        StockChartX1.Update()

    End Sub


#Region " Harmonic Zones Wrapper for Welvarix Library "

    ''' <summary>
    ''' Current harmonic-zones object and its frame size; a size of 0 or a null object means no
    ''' zones are shown.
    ''' </summary>
    Private _harmZones As Welvarix.Analysis.HarmonicZones
    Private _currentFrameSize As Integer

    Public ReadOnly Property HarmonicZonesFrameSize() As Integer
        Get
            Return _currentFrameSize
        End Get
    End Property

    ''' <summary>
    ''' Reuses the zones when the frame size is unchanged and only refreshes them; otherwise deletes
    ''' the old frame and builds a new one with WPFChart as both data provider and plotter and this
    ''' form's key. Calls with 50 then 50 refresh; 50 then 100 rebuild.
    ''' </summary>
    Public Sub CreateHarmonicZones(ByVal frameSize As Integer, ByRef WPFChart As frmWPFChart)
        If _currentFrameSize = frameSize _
            AndAlso _harmZones IsNot Nothing Then
            _harmZones.Refresh()
        Else
            If _harmZones IsNot Nothing Then
                _harmZones.DeleteFrame()
            End If
            _currentFrameSize = frameSize
            _harmZones = New HarmonicZones(WPFChart, WPFChart, Me.HarmonicZonesKey)
            _harmZones.CreateFrame(_currentFrameSize)
            _harmZones.Refresh()
            StockChartX1.Update()
        End If
    End Sub

    ''' <summary>
    ''' Runs after each bar update; a no-op until zones exist.
    ''' </summary>
    Public Sub RefreshHarmonicZones()
        If _currentFrameSize = 0 OrElse _harmZones Is Nothing Then
            Exit Sub
        End If

        _harmZones.Refresh()

    End Sub

    ''' <summary>
    ''' Same refresh, applied to the zones of another chart form.
    ''' </summary>
    Public Sub RefreshWPFHarmonicZones(ByRef wpfChart As frmWPFChart)
        If wpfChart._currentFrameSize = 0 OrElse wpfChart._harmZones Is Nothing Then
            Exit Sub
        End If
        wpfChart._harmZones.Refresh()
    End Sub

    ''' <summary>
    ''' Per-instance key passed to HarmonicZones; field initializers run before the constructor
    ''' body, so it is set before any zones are created.
    ''' </summary>
    Private HarmonicZonesKey As String = Guid.NewGuid.ToString()

    ''' <summary>
    ''' DeleteFrame removes the drawn frame, and resetting the size to 0 turns later refreshes into
    ''' no-ops.
    ''' </summary>
    Public Sub DeleteHarmonicZones()
        If _harmZones Is Nothing Then
            Exit Sub
        End If

        _harmZones.DeleteFrame()
        _harmZones = Nothing
        _currentFrameSize = 0

    End Sub


    Public ReadOnly Property RecordCount() As Integer Implements Welvarix.Analysis.IChartDataProvider.RecordCount
        Get
            Return StockChartX1.RecordCount
        End Get
    End Property

    ''' <summary>
    ''' Same marker used for blank imported cells and written as 0 on export.
    ''' </summary>
    Public ReadOnly Property NullDataValue() As Double Implements Welvarix.Analysis.IChartDataProvider.NullDataValue
        Get
            Return -987654321.0
        End Get
    End Property

    Public ReadOnly Property Symbol() As String Implements Welvarix.Analysis.IChartDataProvider.Symbol
        Get
            Return StockChartX1.Symbol
        End Get
    End Property

    Public Function MinPrice(ByVal panelIndex As Integer) As Double Implements Welvarix.Analysis.IChartDataProvider.MinPrice

    End Function

    Public Function MaxPrice(ByVal panelIndex As Integer) As Double Implements Welvarix.Analysis.IChartDataProvider.MaxPrice

    End Function

    ''' <summary>
    ''' Argument order flips here because SetYScale takes the maximum before the minimum.
    ''' </summary>
    Public Sub EnforeceMinMaxPrice(ByVal panelIndex As Integer, ByVal min As Double, ByVal max As Double) Implements Welvarix.Analysis.IChartDataProvider.EnforeceMinMaxPrice
        StockChartX1.SetYScale(panelIndex, max, min)
    End Sub

    Public Function GetValue(ByVal seriesName As String, ByVal recordIndex As Integer) As Double Implements Welvarix.Analysis.IChartDataProvider.GetValue
        Return StockChartX1.GetValue(seriesName, recordIndex)
    End Function

    ''' <summary>
    ''' Returns 1 after moving the line with that key, 0 when no line has that key.
    ''' </summary>
    Public Function UpdateTrendLine(ByVal key As String, ByVal y1 As Double, ByVal x1 As Integer, ByVal y2 As Double, ByVal x2 As Integer) As Integer Implements Welvarix.Analysis.IChartPlotter.UpdateTrendLine

        Dim line As LineStudy

        line = StockChartX1.GetLineStudy(key)
        If line Is Nothing Then
            Return 0
        End If
        line.SetXYValues(x1, y1, x2, y2)

        Return 1

    End Function

    ''' <summary>
    ''' Draws a green trend line on the given panel under the caller's key.
    ''' </summary>
    Public Sub DrawTrendLine(ByVal panelIndex As Integer, ByVal key As String, ByVal y1 As Double, ByVal x1 As Integer, ByVal y2 As Double, ByVal x2 As Integer) Implements Welvarix.Analysis.IChartPlotter.DrawTrendLine
        Dim newTrendLine As TrendLine
        newTrendLine = StockChartX1.CreateLineStudy(LineStudy.StudyTypeEnum.TL, key, System.Windows.Media.Brushes.Green, panelIndex)
        newTrendLine.SetXYValues(x1, y1, x2, y2)
    End Sub

    ''' <summary>
    ''' The System.Drawing colour reaches WPF through its Name string.
    ''' </summary>
    Public Sub SetTrendLineColor(ByVal key As String, ByVal newcolor As System.Drawing.Color) Implements Welvarix.Analysis.IChartPlotter.SetTrendLineColor
        StockChartX1.ObjectColor(key, CType(System.Windows.Media.ColorConverter.ConvertFromString(newcolor.Name), Windows.Media.Color))
    End Sub

    Public Sub RefreshVisual() Implements Welvarix.Analysis.IChartPlotter.RefreshVisual
        StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Blue static text of size 10 anchored at (x, y) on the given panel.
    ''' </summary>
    Public Sub DrawText(ByVal panelIndex As Integer, ByVal key As String, ByVal x As Double, ByVal y As Double, ByVal textValue As String) Implements Welvarix.Analysis.IChartPlotter.DrawText
        Dim s As StaticText = StockChartX1.AddStaticText(textValue, key, System.Windows.Media.Brushes.Blue, 10, panelIndex)
        s.SetXYValues(x, y, x, y)
    End Sub

    ''' <summary>
    ''' Replaces the text by removing the object with this key and creating it again at the new
    ''' position.
    ''' </summary>
    Public Sub UpdateText(ByVal panelIndex As Integer, ByVal key As String, ByVal x As Double, ByVal y As Double, ByVal textValue As String) Implements Welvarix.Analysis.IChartPlotter.UpdateText
        StockChartX1.RemoveObject(key)
        Dim xPixel As Long = CType(StockChartX1.GetXPixel(CType(StockChartX1.FirstVisibleRecord, Double)), Long)
        Dim yPixel As Long = CType(StockChartX1.GetYPixel(y, panelIndex), Long)

        Dim s As StaticText = StockChartX1.AddStaticText(textValue, key, System.Windows.Media.Brushes.Blue, 10, panelIndex)
        s.SetXYValues(x, y, x, y)

    End Sub

    Public Sub SetTextColor(ByVal key As String, ByVal textColor As System.Drawing.Color) Implements Welvarix.Analysis.IChartPlotter.SetTextColor
        StockChartX1.ObjectColor(key, CType(System.Windows.Media.ColorConverter.ConvertFromString(textColor.Name), Windows.Media.Color))
    End Sub

    Public Sub DeleteTrendLine(ByVal key As String) Implements Welvarix.Analysis.IChartPlotter.DeleteTrendLine
        StockChartX1.RemoveObject(key)
    End Sub

    Public Sub DeleteText(ByVal key As String) Implements Welvarix.Analysis.IChartPlotter.DeleteText
        StockChartX1.RemoveObject(key)
    End Sub

#End Region


    ''' <summary>
    ''' Excel counts as installed when the Excel.Application class is registered under
    ''' HKEY_CLASSES_ROOT.
    ''' </summary>
    Private Function IsEcxelInstalled() As Boolean
        Dim R As RegistryKey = Registry.ClassesRoot
        Dim K As RegistryKey = R.OpenSubKey("Excel.Application")
        Dim n As Boolean = K IsNot Nothing
        R.Close()
        Return n

    End Function

    ''' <summary>
    ''' Collects names and stroke colours of all series, then all indicators, then the up and down
    ''' bar colours last, as two parallel lists for frmChartColors; matching positions are what pair
    ''' each name with its colour.
    ''' </summary>
    Private Sub mnucChartColors_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucChartColors.Click
        Dim names As New ArrayList
        Dim colorList As New ArrayList
        Dim count As Integer = StockChartX1.SeriesCollection.Count
        Dim x, p As Integer

        For x = 0 To count - 1
            names.Add(StockChartX1.SeriesCollection(x).FullName)
            colorList.Add(StockChartX1.SeriesCollection(x).StrokeColor)
        Next

        For p = 0 To StockChartX1.IndicatorsCollection.Count - 1
            names.Add(StockChartX1.IndicatorsCollection(p).FullName)
            colorList.Add(StockChartX1.IndicatorsCollection(p).StrokeColor)
        Next

        names.Add("Up bars color")
        names.Add("Down bars color")
        colorList.Add(StockChartX1.UpColor)
        colorList.Add(StockChartX1.DownColor)

        Dim dlg As New frmChartColors(names, colorList, Me)
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' The colour and width handlers all act on the line study named by m_name, set by the last
    ''' line-study right-click.
    ''' </summary>
    Private Sub mnuCyan_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuCyan.Click
        StockChartX1.GetLineStudy(m_name).Stroke = System.Windows.Media.Brushes.Cyan
    End Sub

    Private Sub mnuGreen_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuGreen.Click
        StockChartX1.GetLineStudy(m_name).Stroke = System.Windows.Media.Brushes.Green
    End Sub

    Private Sub mnuNavyBlue_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuNavyBlue.Click
        StockChartX1.GetLineStudy(m_name).Stroke = System.Windows.Media.Brushes.Blue
    End Sub

    Private Sub mnuRed_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuRed.Click
        StockChartX1.GetLineStudy(m_name).Stroke = System.Windows.Media.Brushes.Red
    End Sub

    Private Sub mnuYellow_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuYellow.Click
        StockChartX1.GetLineStudy(m_name).Stroke = System.Windows.Media.Brushes.Yellow
    End Sub

    Private Sub mnuFive_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuFive.Click
        StockChartX1.GetLineStudy(m_name).StrokeThickness = 5
    End Sub

    Private Sub mnuFour_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuFour.Click
        StockChartX1.GetLineStudy(m_name).StrokeThickness = 4
    End Sub

    Private Sub mnuOne_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuOne.Click
        StockChartX1.GetLineStudy(m_name).StrokeThickness = 1
    End Sub

    Private Sub mnuThree_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuThree.Click
        StockChartX1.GetLineStudy(m_name).StrokeThickness = 3
    End Sub

    Private Sub mnuTwo_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuTwo.Click
        StockChartX1.GetLineStudy(m_name).StrokeThickness = 2
    End Sub

    Private Sub mnuMoreColors_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuMoreColors.Click
    End Sub

    ''' <summary>
    ''' Left-clicking a line study selects it.
    ''' </summary>
    Private Sub StockChartX1_LineStudyLeftClick(ByVal sender As Object, ByVal e As JalvaDor.StockChartX.LineStudyMouseEventArgs) Handles StockChartX1.LineStudyLeftClick
        e.LineStudy.Selected = True

    End Sub

    ''' <summary>
    ''' The menu opens at the cursor's screen position shifted by ElementHost1's offset; the study
    ''' key and type are recorded so the menu handlers know their target.
    ''' </summary>
    Private Sub StockChartX1_LineStudyRightClick(ByVal sender As Object, ByVal e As JalvaDor.StockChartX.LineStudiesRightClickEventArgs) Handles StockChartX1.LineStudyRightClick
        Dim p As System.Drawing.Point
        p.X = CType(System.Windows.Forms.Cursor.Position.X + ElementHost1.Left, System.Int32)
        p.Y = CType(System.Windows.Forms.Cursor.Position.Y + ElementHost1.Top, System.Int32)
        m_name = e.LineStudy.Key
        m_objectType = e.LineStudy.StudyType
        ' A study type of 17 enables the fifth command; any other type disables it.
        If m_objectType = 17 Then
            ctmEditObject.Commands(4).Enabled = True
        Else
            ctmEditObject.Commands(4).Enabled = False
        End If
        ' Type 7 adds the Fibonacci edit command as sixth entry, once; other types remove it, so
        ' their menu keeps five commands.
        If m_objectType = 7 Then
            mnuEditObject.Properties.Text = "Edit Fibonacci Retracements"
            If ctmEditObject.Commands.Count <= 5 Then
                ctmEditObject.Commands.Add(mnuEditObject)
            End If
        Else
            If ctmEditObject.Commands.Count > 5 Then
                ctmEditObject.Commands.RemoveAt(5)
            End If
        End If

        ctmEditObject.Show(Me, p)
    End Sub

    ''' <summary>
    ''' Clears the flag that SeriesRightClick sets, so each right-click starts fresh.
    ''' </summary>
    Private Sub StockChartX1_MouseRightButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles StockChartX1.MouseRightButtonDown
        m_Menu = False
    End Sub

    ''' <summary>
    ''' Shows the general chart menu unless a series menu was just opened (m_Menu) or objects are
    ''' selected.
    ''' </summary>
    Private Sub StockChartX1_MouseRightButtonUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles StockChartX1.MouseRightButtonUp

        If m_Menu Then Exit Sub
        If StockChartX1.SelectedObjectsCollection.Count > 0 Then Exit Sub

        Dim p As System.Drawing.Point
        p.X = CType(System.Windows.Forms.Cursor.Position.X + ElementHost1.Left, System.Int32)
        p.Y = CType(System.Windows.Forms.Cursor.Position.Y + ElementHost1.Top, System.Int32)
        mnucEditIndicators.Properties.Visible = m_ctlFXDB IsNot Nothing
        ' Compares the cursor's price with the last close to show only one of the commands at
        ' positions 5 and 6: cursor 1.0950 below close 1.1000 shows command 5. cursorPrice is kept
        ' for paste and limit orders.
        Dim currentClose As Double = StockChartX1.GetValue(m_Symbol & ".close", StockChartX1.RecordCount - 1)
        cursorPrice = StockChartX1.CurrentPanel.CurrentPrice

        If cursorPrice < currentClose Then
            ctmLines.Commands(5).Properties.Visible = True
            ctmLines.Commands(6).Properties.Visible = False
        Else

            ctmLines.Commands(6).Properties.Visible = True
            ctmLines.Commands(5).Properties.Visible = False
        End If
        ctmLines.Show(Me, p)


    End Sub

    ''' <summary>
    ''' Opens the series menu for line-like series only. Delete and edit are visible only without
    ''' m_ctlFXDB, and editing is disabled for series whose name contains the symbol plus a dot,
    ''' compared case-insensitively. m_Menu stops MouseRightButtonUp from opening the chart menu as
    ''' well.
    ''' </summary>
    Private Sub StockChartX1_SeriesRightClick(ByVal sender As Object, ByVal e As JalvaDor.StockChartX.SeriesRightClickEventArgs) Handles StockChartX1.SeriesRightClick
        e.Series.Selectable = True
        Dim p As System.Drawing.Point
        p.X = CType(System.Windows.Forms.Cursor.Position.X + ElementHost1.Left, System.Int32)
        p.Y = CType(System.Windows.Forms.Cursor.Position.Y + ElementHost1.Top, System.Int32)

        m_name = e.Series.Name
        m_index = e.Series.SeriesIndex
        m_objectType = e.Series.OHLCType

        If e.Series.SeriesType = SeriesTypeEnum.StickLine Or _
            e.Series.SeriesType = SeriesTypeEnum.CandleStick Or _
            e.Series.SeriesType = SeriesTypeEnum.LineChart Or _
            e.Series.SeriesType = SeriesTypeEnum.Scatter Or _
            e.Series.SeriesType = SeriesTypeEnum.StepLine Then

            Dim b As Boolean = m_ctlFXDB Is Nothing
            mnuDeleteSeries.Properties.Visible = b
            mnuEditSeries.Properties.Visible = b
            If InStr(m_name, StockChartX1.Symbol & ".", CompareMethod.Text) Then
                mnuEditSeries.Enabled = False

            Else
                mnuEditSeries.Enabled = True

            End If
            m_Menu = True

            ctmEditSeries.Commands(0).Properties.Text = "Edit " & m_name
            ctmEditSeries.Commands(1).Properties.Text = "Delete " & m_name
            ctmEditSeries.Show(Me, p)
            StockChartX1.Update()

        End If
    End Sub

    Private Sub mnuNewOrder_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        Dim newTrade As New frmMT4NewOrder(StockChartX1.Symbol, "All", 0, Me, frmMain)
        newTrade.ShowDialog()
    End Sub

    ''' <summary>
    ''' Market orders pass price 0, the limit handlers pass cursorPrice; each opens the order dialog
    ''' only when the trading API is installed.
    ''' </summary>
    Private Sub mnucBuyMarket_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucBuyMarket.Click
        If m_frmMain.IsMT4ApiInstalled Then
            Dim newTrade As New frmMT4NewOrder(StockChartX1.Symbol, "Buy", 0, Me, frmMain)
            newTrade.ShowDialog()
        Else
            ShowMt4Msg()
        End If
    End Sub

    ''' <summary>
    ''' Limit order at the price under the cursor at the last right-click.
    ''' </summary>
    Private Sub mnucSellLimit_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucSellLimit.Click
        If m_frmMain.IsMT4ApiInstalled Then
            Dim newTrade As New frmMT4NewOrder(StockChartX1.Symbol, "Sell Limit", cursorPrice, Me, frmMain)
            newTrade.ShowDialog()
        Else
            ShowMt4Msg()
        End If
    End Sub

    Private Sub mnucSellmarket_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucSellmarket.Click
        If m_frmMain.IsMT4ApiInstalled Then
            Dim newTrade As New frmMT4NewOrder(StockChartX1.Symbol, "Sell", 0, Me, frmMain)
            newTrade.ShowDialog()
        Else
            ShowMt4Msg()
        End If

    End Sub

    Private Sub mnucBuyLimit_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucBuyLimit.Click
        If m_frmMain.IsMT4ApiInstalled Then
            Dim newTrade As New frmMT4NewOrder(StockChartX1.Symbol, "Buy Limit", cursorPrice, Me, frmMain)
            newTrade.ShowDialog()
        Else
            ShowMt4Msg()
        End If
    End Sub

    ''' <summary>
    ''' Offers to install the trading API; Yes hands over to the main form.
    ''' </summary>
    Private Sub ShowMt4Msg()
        Dim msg = "Needs to install MetaTrader4 Api to place new order in Metatrader4. Press YES to install."
        Dim res = MessageBox.Show(msg, "Install MT4 Api", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If res = Windows.Forms.DialogResult.Yes Then
            m_frmMain.MT4RunningMsg()
        End If
    End Sub

    Private Sub StockChartX_UserDrawingComplete(ByVal sender As Object, ByVal args As JalvaDor.StockChartX.UserDrawingCompleteEventArgs) Handles StockChartX1.UserDrawingComplete

    End Sub

    ''' <summary>
    ''' Valid only for Fibonacci retracement studies, the one type for which the right-click handler
    ''' adds this command; redraws after the edit dialog closes.
    ''' </summary>
    Private Sub mnuEditObject_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuEditObject.Click
        Dim fibStudy As FibonacciRetracements
        fibStudy = DirectCast(StockChartX1.GetLineStudy(m_name), FibonacciRetracements)

        Dim frm As New frmEditLineStudy(fibStudy)
        frm.ShowDialog()
        StockChartX1.Update()
    End Sub
End Class
End Namespace
