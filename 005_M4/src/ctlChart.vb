' Hosts one price chart in a StockChartX ActiveX control and keeps it in step with the main form.
' The constructors fill the chart in one of three ways: from a range picked in Excel, from a saved
' chart file, or through InitRTChart from bar history that is either supplied or fetched from
' m_ctlData. After that, ticks arrive through PriceUpdate and finished bars through BarUpdate.
' While the user is editing, both are queued in m_RTCache and m_BarCache, and they are replayed by
' EmptyCaches or by the next update that arrives. The price series are named as the symbol plus
' ".open", ".high", ".low", ".close" or ".volume", so StockChartX1.Symbol and m_Symbol must agree
' before data is appended or edited. Right-click handlers record the clicked item in m_name and
' m_objectType for the context-menu actions, and the pattern-recognition DLL and the harmonic-zone
' analysis both read bars from, and draw on, the same control.
Option Compare Text

Imports System.Runtime.InteropServices
Imports DDFDataManager
Imports Microsoft.Win32
Imports MetaTraderApi
Imports System.Collections.Generic

''' <summary>
''' Implements IDataSubscriber so the data manager can push ticks and bars into this chart. It also
''' implements the two analysis interfaces, so that HarmonicZones can read prices and draw trend
''' lines and text through this control without knowing it.
''' </summary>
Public Class ctlChart
    Implements IDataSubscriber, Welvarix.Analysis.IChartDataProvider, Welvarix.Analysis.IChartPlotter

#Region " Module declarations calls to API, public variables "

    Dim usCulture As New System.Globalization.CultureInfo("en-US")

    ''' <summary>
    ''' Data source set by the data constructors. InitRTChart returns at once when it is Nothing,
    ''' and casts it to DDFDataManager to request history when too few bars were given.
    ''' </summary>
    Private m_ctlData As ctlData
    ''' <summary>
    ''' Optional companion that owns indicators. When it is set, each tick and bar also refreshes
    ''' its indicators, the series context menu hides its delete and edit entries, and the lines
    ''' menu shows the edit-indicators entry.
    ''' </summary>
    Public m_ctlFXDB As ctlFXDB
    Public Subscribers As Integer
    ''' <summary>
    ''' Shared by every instance. Each constructor that takes the main form assigns it, and
    ''' EnableControls and UpdateMenus do nothing while it is still Nothing.
    ''' </summary>
    Public Shared m_frmMain As frmMain
    ''' <summary>
    ''' Frame size of the current harmonic-zone frame. Zero means no frame exists, and
    ''' RefreshHarmonicZones then returns without doing anything.
    ''' </summary>
    Private _currentFrameSize As Integer
    Private _harmZones As Welvarix.Analysis.HarmonicZones
    ''' <summary>
    ''' A new GUID per chart instance, passed to HarmonicZones as its key. Two charts therefore
    ''' never share it.
    ''' </summary>
    Private HarmonicZonesKey As String = System.Guid.NewGuid().ToString()
    ''' <summary>
    ''' Set by UpdateChartColors for each style. DrawSelection uses it as this control's back colour
    ''' when more than one chart is visible.
    ''' </summary>
    Public m_SelectionBorderColor As Drawing.Color
    Public m_Symbol As String
    ''' <summary>
    ''' True while the user works on the chart: after a mouse press, or while a dialog is shown.
    ''' PriceUpdate and BarUpdate queue data instead of drawing while it is set. tmrEdit, dialog
    ''' hide or cancel, and SetEditing(False) clear it.
    ''' </summary>
    Public m_UserEditing As Boolean
    ''' <summary>
    ''' Names collected by the EnumSeriesEvent handler. ExportToExcel clears the list and waits
    ''' until it holds SeriesCount entries.
    ''' </summary>
    Private m_SeriesNames As New ArrayList
    ''' <summary>
    ''' When True, LoadChart builds neither the volume panel nor the volume series, and appends no
    ''' volume values.
    ''' </summary>
    Private m_missingVolume As Boolean
    Private m_DialogShown As Boolean
    ''' <summary>
    ''' Set once ItemRightClick has shown an object or series menu, so that OnRButtonUp does not
    ''' also show the lines menu. Each right-button press clears it.
    ''' </summary>
    Private m_Menu As Boolean = False
    ''' <summary>
    ''' Horizontal lines added from the context menu. ReDim m_horzLines(0) leaves element 0 as a
    ''' placeholder, and new lines are stored after it. DeleteDrawings walks every element to remove
    ''' the lines by panel and value.
    ''' </summary>
    Private m_horzLines() As HorzLine
    ''' <summary>
    ''' Price under the mouse pointer, updated by MouseMoveEvent. The horizontal and vertical line
    ''' menu commands place their line at this value.
    ''' </summary>
    Private m_Value As Double
    Private m_Record As Integer
    Private m_RTCache As New List(Of RTCache)
    Private m_BarCache As New List(Of BarCache)
    ''' <summary>
    ''' Bar array read by LoadChart from index 2 upward. jDate holds a chart Julian date as passed
    ''' to AppendValue.
    ''' </summary>
    Private Data() As BarData
    ''' <summary>
    ''' Key of the item last right-clicked, set by ItemRightClick and used by the edit, delete,
    ''' colour and weight menu handlers.
    ''' </summary>
    Private m_name As String
    ''' <summary>
    ''' Chart object type of the item last right-clicked. It is paired with m_name in the
    ''' ObjectColor, ObjectWeight, ObjectText and RemoveObject calls.
    ''' </summary>
    Private m_objectType As Integer
    ''' <summary>
    ''' Chart file name given to the load-chart constructor. InitChartForm loads it when it is not
    ''' empty.
    ''' </summary>
    Private m_CmdArg As String
    ''' <summary>
    ''' Periodicity, bar size and bar count of the chart. They are used for the chart title, for
    ''' history requests in InitRTChart and for the watch registration after an Excel import.
    ''' </summary>
    Public m_Periodicity As M4.DataServer.Interface.Periodicity
    Public m_BarSize As Integer
    Public m_Bars As Integer
    ''' <summary>
    ''' Distinct indicator names gathered from EnumIndicator events. A name already present is
    ''' skipped, so repeated enumeration adds nothing.
    ''' </summary>
    Public m_lstIndicators As New List(Of String)
    ''' <summary>
    ''' Definition file of each FindPatterns run that got past the not-found check. The same file is
    ''' appended again if it is rescanned.
    ''' </summary>
    Public m_lstPresentPatterns As New List(Of String)
    ''' <summary>
    ''' Names of the patterns currently drawn. RemovePatterns takes out the first match before
    ''' InitializePattern adds the name back, which keeps one entry per name.
    ''' </summary>
    Private m_Patterns As New List(Of String)
    ''' <summary>
    ''' User has selected drawing a single indicator line
    ''' </summary>
    Private m_DrawingLineStudy As Boolean
    ''' <summary>
    ''' Index of last drawing count.
    ''' </summary>
    Private m_lastObjectCount As Integer
    ''' <summary>
    ''' indicator menus vary based on security type, but actual list is needed only 
    ''' once per session
    ''' </summary>
    Private m_mainFormNeedsIndicators As Boolean
    ''' <summary>
    ''' Set while EmptyRTPriceCache replays queued ticks. PriceUpdate then does not start a second
    ''' flush from inside the first.
    ''' </summary>
    Private emptyingRTCache As Boolean = False
    ''' <summary>
    ''' Same guard as emptyingRTCache, for EmptyBarCache and BarUpdate.
    ''' </summary>
    Private emptyingBarCache As Boolean = False
    ''' <summary>
    ''' Counts left-button releases. Turning DrawingLineStudy on resets it to 0, and the second
    ''' release after that turns drawing mode off.
    ''' </summary>
    Private _mouseEditCliks As Integer

#End Region

#Region "Calls to Api"
    ''' <summary>
    ''' Bar layout read by LoadChart. It mirrors the five price series plus a Julian date.
    ''' </summary>
    Private Structure BarData
        Dim jDate As Double
        Dim OpenPrice As Double
        Dim HighPrice As Double
        Dim LowPrice As Double
        Dim ClosePrice As Double
        Dim Volume As Double
    End Structure

    ''' <summary>
    ''' The panel and value are stored because DeleteDrawings removes horizontal lines by panel and
    ''' value rather than by key.
    ''' </summary>
    Private Structure HorzLine
        Dim Panel As Integer
        Dim Key As String
        Dim Value As Double
    End Structure

    ''' <summary>
    ''' A tick received while the user was editing. EmptyRTPriceCache replays these in arrival
    ''' order.
    ''' </summary>
    Private Class RTCache
        Public Symbol As String
        Public TradeDate As DateTime
        Public LastPrice As Double
        Public Volume As Long
    End Class

    ''' <summary>
    ''' A finished bar received while the user was editing. EmptyBarCache replays these in arrival
    ''' order through BarUpdate.
    ''' </summary>
    Private Class BarCache
        Public Symbol As String
        Public BarType As M4.DataServer.Interface.Periodicity
        Public Bar As DataManager.BarData
    End Class

#Region " API Calls for pattern recognition "
    'Functions For PR (Architect Pattern Recognition Api, API.dll)
    Private Declare Function SetRecordsCount Lib "Res\Patterns\ModulusAPR.dll" (ByVal recordCount As Integer) As Integer
    ''' <summary>
    ''' The native calls must follow a fixed order. LoadPatternData calls SetRecordsCount and then
    ''' AppendRecord once per bar. FindPatterns then calls ScanForPatterns, StartPatternsIteration
    ''' with a ForEachPattern loop, and, for each pattern, StartPatternValuesIteration with a
    ''' ForEachPatternValue loop.
    ''' </summary>
    Private Declare Function AppendRecord Lib "Res\Patterns\ModulusAPR.dll" (ByVal DateS As String, ByVal DateLength As Short, ByVal OpenP As Double, ByVal HighP As Double, ByVal LowP As Double, ByVal CloseP As Double, ByVal Volume As Integer) As Integer
    Private Declare Function ScanForPatterns Lib "Res\Patterns\ModulusAPR.dll" (ByVal XmlDefinition As String, ByVal License As String) As Integer
    Private Declare Sub StartPatternsIteration Lib "Res\Patterns\ModulusAPR.dll" ()
    Private Declare Function ForEachPattern Lib "Res\Patterns\ModulusAPR.dll" (ByRef StartIndex As Integer, ByRef endIndex As Integer, ByRef Ranking As Double) As Integer
    Private Declare Function StartPatternValuesIteration Lib "Res\Patterns\ModulusAPR.dll" (ByVal PatternIndex As Integer) As Integer
    Private Declare Function ForEachPatternValue Lib "Res\Patterns\ModulusAPR.dll" (ByRef Ub As Double, ByRef Lb As Double) As Integer
    ''' <summary>
    ''' Writes into a string buffer allocated by the caller, whose length is passed in
    ''' ValueBufferLength. FindPatterns passes Space(1024) with 1024. The integer and double getters
    ''' return settings of the definition loaded by the last scan.
    ''' </summary>
    Private Declare Sub GetXmlStringValue Lib "Res\Patterns\ModulusAPR.dll" (ByVal ValueName As String, ByVal Value As String, ByVal ValueBufferLength As Integer)
    Private Declare Function GetXmlIntegerValue Lib "Res\Patterns\ModulusAPR.dll" (ByVal ValueName As String) As Integer
    Private Declare Function GetXmlDoubleValue Lib "Res\Patterns\ModulusAPR.dll" (ByVal ValueName As String) As Double
#End Region

#End Region

#Region "Member Code"
    ''' <summary>
    ''' Drawing mode for a single line study. Turning it on resets the click counter, disables the
    ''' main-form commands and records the current object count. Turning it off enables them again.
    ''' Setting the current value returns at once, so the counter is not reset in the middle of a
    ''' drawing.
    ''' </summary>
    Public Property DrawingLineStudy() As Boolean
        Get
            Return m_DrawingLineStudy
        End Get
        Set(ByVal value As Boolean)
            If (m_DrawingLineStudy = value) Then Return
            If (value) Then
                _mouseEditCliks = 0
            End If

            ' The field is assigned before EnableControls runs because EnableControls reads
            ' DrawingLineStudy and forces Enable to False while it is set. In the other order, the
            ' commands would stay disabled after drawing ends.
            m_DrawingLineStudy = value
            If (value) Then
                EnableControls(False)
                m_lastObjectCount = Me.StockChartX1.GetObjectCount(-1)
            Else
                EnableControls(True)
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Designer path. No main form or data source is set and InitChartForm is not run, so the chart
    ''' stays uninitialised.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Builds the chart from the active Excel sheet instead of from history, and does not run
    ''' InitChartForm. m_Symbol is replaced by the first word of the sheet name if the import
    ''' reaches that point.
    ''' </summary>
    Public Sub New(ByRef oMain As frmMain, ByRef oData As ctlData, ByVal ExcelSymbol As String, ByVal ErrorOnExcelFailure As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_frmMain = oMain

        m_ctlData = oData
        m_Symbol = ExcelSymbol
        UpdateChartColors(oMain.m_Style)
        If (IsEcxelInstalled()) Then
            Me.ImportFromExcel(ErrorOnExcelFailure)
        Else
            MessageBox.Show("Microsoft excel is not installed on the system", "Install Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub
    ''' <summary>
    ''' m_CmdArg is set before InitializeComponent and InitChartForm because InitChartForm loads
    ''' that file when it is not empty.
    ''' </summary>
    Public Sub New(ByRef oMain As frmMain, ByRef oData As ctlData, ByVal LoadChart As String)

        m_CmdArg = LoadChart
        m_frmMain = oMain
        m_ctlData = oData

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitChartForm()
    End Sub

    ''' <summary>
    ''' m_Bars is still 0 here, so InitRTChart uses any bars array that is not Nothing as it stands
    ''' and requests no history.
    ''' </summary>
    Public Sub New(ByRef oMain As frmMain, ByRef oData As ctlData, ByVal bars() As M4.DataServer.Interface.BarData)

        m_frmMain = oMain
        m_ctlData = oData

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitChartForm()
        InitRTChart(bars)

    End Sub


    ''' <summary>
    ''' created when the chart is hidden as part of the portfolio.
    ''' </summary>
    ''' <param name="barsData">history and chart metadata</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef oMain As frmMain, ByRef oData As ctlData, ByVal barsData As ChartData)
        ' The metadata is copied before InitializeComponent. Because m_Bars equals the list count,
        ' InitRTChart uses these bars without fetching history.
        m_frmMain = oMain
        m_ctlData = oData
        Me.m_Symbol = barsData.Symbol
        Me.m_Periodicity = barsData.Periodicity
        Me.m_BarSize = barsData.Interval
        Me.m_Bars = barsData.lstBarData.Count

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        InitChartForm()
        InitRTChart(barsData.lstBarData.ToArray())
    End Sub


    ''' <summary>
    ''' The fields are set after InitChartForm and before InitRTChart. InitRTChart reads them to
    ''' name the series and, when bars is Nothing or shorter than BarCount, to request that many
    ''' bars of history.
    ''' </summary>
    Public Sub New(ByRef oMain As frmMain, ByRef oData As ctlData, ByVal Symbol As String, ByVal BarPeriodicity As M4.DataServer.Interface.Periodicity, ByVal BarSize As Integer, ByVal BarCount As Integer, Optional ByVal bars() As M4.DataServer.Interface.BarData = Nothing)

        m_frmMain = oMain
        m_ctlData = oData

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitChartForm()
        m_Symbol = Symbol
        m_Periodicity = BarPeriodicity
        m_BarSize = BarSize
        m_Bars = BarCount
        InitRTChart(bars)

    End Sub

    ''' <summary>
    ''' Only the main form is set, so the chart stays hidden until a file is loaded or data is
    ''' imported.
    ''' </summary>
    Public Sub New(ByRef oMain As frmMain)

        m_frmMain = oMain

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitChartForm()

    End Sub
    ''' <summary>
    ''' Prepares an empty, hidden chart. It resets the main form's style and view menus, fills the
    ''' indicator list once per session, and loads the command-line chart file if one was given.
    ''' </summary>
    Private Sub InitChartForm()
        ' The initial chart style (bar chart) is taken from the list 
        ' Perhaps the form should have index in initialization or history to get
        ' the most recent style.
        CType(m_frmMain.cboPriceStyles.HostedControl, Nevron.UI.WinForm.Controls.NComboBox).SelectedIndex = 0
        m_frmMain.mnuViewYGrid.Checked = True
        m_frmMain.mnuViewSeperators.Checked = True
        m_frmMain.mnuView3D.Checked = True

        ' The chart is hidden and the commands are disabled until data arrives. Only file load and
        ' the Excel import commands are re-enabled, so the user can fill an empty chart.
        StockChartX1.Visible = False
        ' Enable menu/buttons appropriate to any opened child form
        ' Delegate close/surpress close of all to frmMain method
        EnableControls(False)
        m_frmMain.mnuFileLoadChart.Enabled = True
        m_frmMain.mnuFileImportExcel.Enabled = True
        m_frmMain.cmdImportExcel.Enabled = True

        ' Initialize the list of available studies
        ' for the main form indicator selection list
        ' Size the list as needed
        m_mainFormNeedsIndicators = m_frmMain.NeedIndicators()
        ' This loop enumerates chart indicators.  EnumIndicator() in the form
        ' StockChartX1_EnumIndicator() handles 
        Me.StockChartX1.EnumIndicators()
        ' Chart is totally inert, default to first (Aroon Oscillator)
        If m_mainFormNeedsIndicators Then CType(m_frmMain.cboIndicators.HostedControl, Nevron.UI.WinForm.Controls.NComboBox).SelectedIndex = 0

        ' Resets the list to the single placeholder element described at m_horzLines.
        ReDim m_horzLines(0)
        ' Processes pending window messages before the main form restyles.
        System.Windows.Forms.Application.DoEvents()
        m_frmMain.UpdateStyle()
        ' Load chart file passed on command line
        If Not m_CmdArg = "" Then
            StockChartX1.Visible = True
            ' A missing file leaves the chart visible but empty, with the commands still disabled.
            If (IO.File.Exists(m_CmdArg)) Then
                StockChartX1.LoadFile(m_CmdArg)
                EnableControls(True)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the chart from the Data array: one candle panel with the four price series and,
    ''' unless m_missingVolume is set, a volume panel below it. Records start at Data(2), so entries
    ''' 0 and 1 are never charted.
    ''' </summary>
    Private Sub LoadChart(ByVal Symbol As String)
        Dim w As Short
        Dim q As Double
        Dim v As Double
        Dim u As Double
        Dim t As Double
        Dim x As Decimal
        Dim p As Short

        StockChartX1.RemoveAllSeries()
        CType(m_frmMain.cboPriceStyles.HostedControl, Nevron.UI.WinForm.Controls.NComboBox).SelectedIndex = 0
        ' The chart symbol drops dots, while the series below are named from Symbol as given. Code
        ' that builds names from StockChartX1.Symbol, such as the minimum-low check at the end,
        ' matches these series only when Symbol contains no dots.
        StockChartX1.Symbol = Replace(Symbol, ".", "")
        StockChartX1.Visible = True
        w = StockChartX1.AddChartPanel
        StockChartX1.AddSeries(Symbol & ".open", STOCKCHARTXLib.SeriesType.stCandleChart, w)
        StockChartX1.AddSeries(Symbol & ".high", STOCKCHARTXLib.SeriesType.stCandleChart, w)
        StockChartX1.AddSeries(Symbol & ".low", STOCKCHARTXLib.SeriesType.stCandleChart, w)
        StockChartX1.AddSeries(Symbol & ".close", STOCKCHARTXLib.SeriesType.stCandleChart, w)
        StockChartX1.SeriesColor(Symbol & ".close") = ColorTranslator.ToOle(Drawing.Color.Black)
        If Not m_missingVolume Then
            w = StockChartX1.AddChartPanel
            StockChartX1.AddSeries(Symbol & ".volume", STOCKCHARTXLib.SeriesType.stVolumeChart, w)
            StockChartX1.SeriesColor(Symbol & ".volume") = ColorTranslator.ToOle(Drawing.Color.Blue)
            StockChartX1.SeriesWeight(Symbol & ".volume") = 3
            ' Puts the top of panel 1, the volume panel, at 80% of the control height. For a
            ' control 500 pixels high, the volume panel starts at pixel 400 and the price panel
            ' keeps the space above it.
            StockChartX1.PanelY1(1) = StockChartX1.Height * 0.8
        End If
        For p = 2 To UBound(Data)
            StockChartX1.AppendValue(Symbol & ".open", Data(p).jDate, Data(p).OpenPrice)
            StockChartX1.AppendValue(Symbol & ".high", Data(p).jDate, Data(p).HighPrice)
            StockChartX1.AppendValue(Symbol & ".low", Data(p).jDate, Data(p).LowPrice)
            StockChartX1.AppendValue(Symbol & ".close", Data(p).jDate, Data(p).ClosePrice)
            If Not m_missingVolume Then
                StockChartX1.AppendValue(Symbol & ".volume", Data(p).jDate, Data(p).Volume)
            End If
        Next p
        StockChartX1.ThreeDStyle = True
        StockChartX1.HorizontalSeparators = True
        StockChartX1.DisplayTitles = True
        UpdateChartColors(m_frmMain.m_Style)
        UpdateYScale()
        StockChartX1.Update()
        ' When any low is below 1, as for a pair trading near 0.65, the scale-type menu is
        ' unchecked and disabled. Otherwise the user may toggle it.
        If StockChartX1.GetMinValue(StockChartX1.Symbol & ".low") < 1 Then
            m_frmMain.mnuViewScaleType.Checked = False
            m_frmMain.mnuViewScaleType.Enabled = False
        Else
            m_frmMain.mnuViewScaleType.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Loads a saved chart and copies its display flags onto the main form's View menu, so the menu
    ''' checks match the file.
    ''' </summary>
    Public Sub LoadChartFile(ByVal FileName As String)
        StockChartX1.LoadFile(FileName)
        EnableControls(True)
        m_frmMain.mnuDarvasBoxes.Checked = StockChartX1.DarvasBoxes
        m_frmMain.mnuViewSeperators.Checked = StockChartX1.HorizontalSeparators
        m_frmMain.mnuView3D.Checked = StockChartX1.ThreeDStyle
        m_frmMain.mnuViewScaleType.Checked = (StockChartX1.ScaleType = 1)
        m_frmMain.mnuViewShowXGrid.Checked = StockChartX1.XGrid
        m_frmMain.mnuViewYGrid.Checked = StockChartX1.YGrid

        StockChartX1.Visible = True
        EnableControls(True)
        If StockChartX1.GetMinValue(StockChartX1.Symbol & ".low") < 1 Then
            m_frmMain.mnuViewScaleType.Checked = False
            m_frmMain.mnuViewScaleType.Enabled = False
        Else
            m_frmMain.mnuViewScaleType.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Merges the current chart's data into the layout of a saved file. The file is loaded into the
    ''' hidden StockChartX2 and its series are emptied. Each record of StockChartX1 is then copied
    ''' in, the result is saved over the file, and the file is loaded back into StockChartX1.
    ''' Returns False when the file is missing or any step raises an error.
    ''' </summary>
    Public Function LoadAndUpdateChartFile(ByVal FileName As String) As Boolean
        Dim p As Double
        Dim u As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim v As Double
        Dim lngVolume As Long
        Dim i As Integer
        Dim lngNewSeriesColor As Integer
        Dim lngNewVolumeColor As Integer
        Dim x1 As STOCKCHARTXLib.SeriesType

        If (Not IO.File.Exists(FileName)) Then Return False

        ' Any runtime error from here on jumps to Merr_Handler and returns False. If the error
        ' comes after SaveFile, the file on disk already holds the merged data.
        On Error GoTo Merr_Handler
        StockChartX2.LoadFile(FileName)
        StockChartX2.Top = StockChartX1.Top
        StockChartX2.Left = StockChartX1.Left
        StockChartX2.Width = StockChartX1.Width
        StockChartX2.Height = StockChartX1.Height

        ' Using the KeyPressUp process for the XScaleChanged event, the existing
        ' chart object persists, including existing data series.  The following 
        ' code to rebuild the data series should not be required.
        x1 = StockChartX2.SeriesType(StockChartX2.Symbol & ".close")
        lngNewSeriesColor = StockChartX2.SeriesColor(StockChartX2.Symbol & ".close")

        lngNewVolumeColor = StockChartX2.SeriesColor(StockChartX2.Symbol & ".volume")

        ' The appends below add no series, so they rely on the file's series surviving
        ' ClearAllSeries. The values are written under names built from StockChartX2.Symbol.
        StockChartX2.ClearAllSeries()
        ' Records in the control are numbered from 1. Volume is read into a Long, which rounds the
        ' value to a whole number.
        For i = 1 To StockChartX1.RecordCount
            y1 = StockChartX1.GetJDate(StockChartX1.Symbol & ".close", i)

            p = StockChartX1.GetValue(StockChartX1.Symbol & ".open", i)
            u = StockChartX1.GetValue(StockChartX1.Symbol & ".high", i)
            v = StockChartX1.GetValue(StockChartX1.Symbol & ".low", i)
            x2 = StockChartX1.GetValue(StockChartX1.Symbol & ".close", i)
            lngVolume = StockChartX1.GetValue(StockChartX1.Symbol & ".volume", i)

            StockChartX2.AppendValue(StockChartX2.Symbol & ".open", y1, p)
            StockChartX2.AppendValue(StockChartX2.Symbol & ".high", y1, u)
            StockChartX2.AppendValue(StockChartX2.Symbol & ".low", y1, v)
            StockChartX2.AppendValue(StockChartX2.Symbol & ".close", y1, x2)
            StockChartX2.AppendValue(StockChartX2.Symbol & ".volume", y1, lngVolume)

        Next i

        StockChartX2.Update()
        StockChartX2.SaveFile(FileName)
        If StockChartX1.GetMinValue(StockChartX1.Symbol & ".low") < 1 Then
            m_ctlData.m_frmMain.mnuViewScaleType.Checked = False
            m_ctlData.m_frmMain.mnuViewScaleType.Enabled = False
        Else
            m_ctlData.m_frmMain.mnuViewScaleType.Enabled = True
        End If

        StockChartX1.LoadFile(FileName)

        Return True
Merr_Handler:
        Return False
    End Function

    ''' <summary>
    ''' Without a name, SaveDialog asks for one. A cancelled dialog returns an empty name, and
    ''' nothing is saved.
    ''' </summary>
    Public Sub SaveChart(Optional ByVal FileName As String = "")

        If FileName = "" Then
            FileName = SaveDialog("")
        End If
        If FileName.ToString <> String.Empty Then StockChartX1.SaveFile(FileName)
    End Sub

    ''' <summary>
    ''' Writes the chart to a new Excel workbook. Row 1 is a header, and each later row holds a
    ''' record's date, its OHLC values and the extra series. Charts with fewer than 3 records are
    ''' refused with a message.
    ''' </summary>
    Public Sub ExportToExcel()
        Dim myRange As Microsoft.Office.Interop.Excel.Range
        Dim myExcel As Microsoft.Office.Interop.Excel.Application
        Dim myWorkBook As Microsoft.Office.Interop.Excel.Workbook
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet
        Dim x As Integer
        Dim newIndex As Integer
        Dim record As Long
        Dim RecordS As String
        Dim value As Double

        If StockChartX1.RecordCount < 3 Then
            MsgBox("A chart must be loaded before using this feature.", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If

        m_frmMain.ShowStatus("Exporting " & StockChartX1.Symbol & "...")
        Cursor = Cursors.WaitCursor

        ' Create workbook, worksheet, and range object
        myWorkBook = Nothing

        ' Late-bound creation of a new Excel instance. It does not attach to one that is already
        ' running.
        myExcel = CreateObject("Excel.Application")

        If myExcel Is Nothing Then
            Exit Sub
        End If
        EnableControls(False)
        Try
            myWorkBook = myExcel.Workbooks.Add()
        Catch ex As Exception
            EnableControls(True)
            Exit Sub
        End Try
        ws = myWorkBook.Worksheets(1)
        ' The sheet is named with the chart title. ImportFromExcel later splits the sheet name on
        ' spaces into symbol, bar size and periodicity, so a title with that three-word layout can
        ' be imported back.
        ws.Name = m_ctlData.GetChartTitle(m_Symbol, m_Periodicity, m_BarSize)
        m_SeriesNames.Clear()
        ' EnumSeries raises EnumSeriesEvent once per series. The loop processes messages until the
        ' handler has collected as many names as SeriesCount.
        Me.StockChartX1.EnumSeries()
        While m_SeriesNames.Count < StockChartX1.SeriesCount()
            System.Windows.Forms.Application.DoEvents()
        End While

        ws.Cells(1, 1) = "Date"
        ws.Cells(1, 2).Value = StockChartX1.Symbol & " O"
        ws.Cells(1, 3).Value = StockChartX1.Symbol & " H"
        ws.Cells(1, 4).Value = StockChartX1.Symbol & " L"
        ws.Cells(1, 5).Value = StockChartX1.Symbol & " C"
        ' Takes indices 0 to 3 as the four price series and leaves out the last two names. With 8
        ' series, indices 4 and 5 go to columns 7 and 8, and column 6 stays empty.
        For newIndex = 4 To m_SeriesNames.Count - 2
            ws.Cells(1, newIndex + 3).Value = m_SeriesNames(newIndex)
        Next

        ' Loop to load data, watching for nulls
        For record = 1 To StockChartX1.RecordCount
            RecordS = StockChartX1.FromJulianDate(StockChartX1.GetJDate(StockChartX1.Symbol & ".close", record))
            ws.Cells(record + 1, 1).Value = RecordS
            ws.Cells(record + 1, 2).Value = StockChartX1.GetValue(StockChartX1.Symbol & ".open", record)
            ws.Cells(record + 1, 3).Value = StockChartX1.GetValue(StockChartX1.Symbol & ".high", record)
            ws.Cells(record + 1, 4).Value = StockChartX1.GetValue(StockChartX1.Symbol & ".low", record)
            ws.Cells(record + 1, 5).Value = StockChartX1.GetValue(StockChartX1.Symbol & ".close", record)
            For newIndex = 4 To m_SeriesNames.Count - 2
                value = StockChartX1.GetValue(CStr(m_SeriesNames(newIndex)), record)
                ' The chart's null value, the same constant NullDataValue returns, is written as 0
                ' so the sheet holds plain numbers.
                If value = -9.87654321E+08 Then value = 0
                ws.Cells(record + 1, newIndex + 3).Value = value
            Next
        Next record
        ws = Nothing
        myWorkBook = Nothing
        ' Excel is left open and visible for the user. The references are only released.
        myExcel.Visible = True
        myExcel = Nothing
        EnableControls(True)
        Cursor = Cursors.Arrow
        m_frmMain.ShowStatus("")
    End Sub

    ''' <summary>
    ''' Imports only when the Excel.Application class is registered. Otherwise it shows an install
    ''' message.
    ''' </summary>
    Private Sub cmdImportExcel_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        If (IsEcxelInstalled()) Then
            ImportFromExcel(True)
        Else
            MessageBox.Show("Microsoft excel is not installed on the system", "Install Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Same check and import as cmdImportExcel_Click.
    ''' </summary>
    Private Sub mnuFileImportExcel_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        If (IsEcxelInstalled()) Then
            ImportFromExcel(True)
        Else
            MessageBox.Show("Microsoft excel is not installed on the system", "Install Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Builds the chart from a range selected in the running Excel instance. The active sheet must
    ''' be named 'Symbol BarSize Periodicity' with spaces between the words. The range must begin
    ''' with a date column followed by open, high, low and close. A sixth column becomes volume, and
    ''' columns from the seventh on become line series. Rows are appended oldest first whatever the
    ''' sheet order, and the chart is then registered with m_ctlData.
    ''' </summary>
    Public Sub ImportFromExcel(Optional ByVal ErrorOnExcelFailure As Boolean = True)
        Dim d As Integer
        Dim t As Integer
        Dim p As Integer
        Dim s As Integer
        Dim Datey As DateTime
        Dim Datex As DateTime

        Dim v As Object(,)
        Dim u As Integer
        Dim r As Integer
        Dim q As Integer

        Dim w As Double


        Dim y As Integer

        Dim YearX As Integer
        Dim MonthX As Integer
        Dim DayX As Integer
        Dim HourX As Integer
        Dim MinuteX As Integer
        Dim SecondX As Integer
        Dim x As Integer
        Dim SeriesValue As Double

        ' define object variables as Excel objects
        Dim myExcel As Microsoft.Office.Interop.Excel.Application
        Dim myWorkBk As Microsoft.Office.Interop.Excel.Workbook
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet
        Dim Sheet As String
        Dim SelectCancel As Microsoft.Office.Interop.Excel.Range
        Dim myRange As Microsoft.Office.Interop.Excel.Range
        Dim myRows As Microsoft.Office.Interop.Excel.Range

        Dim strDateSelected As String

        ' set references to Excel objects
        myExcel = GetObject(, "Excel.Application")
        ' If chart is no longer active then no action taken
        If myExcel Is Nothing Then
            MsgBox("Please ensure that Excel document is loaded " & vbCrLf & _
                   "before attempting to use this feature.", MsgBoxStyle.Information, _
                   "Can't import chart")
            Exit Sub
        End If
        ws = DirectCast(myExcel.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)
        If ws Is Nothing Then
            MsgBox("Please ensure that Excel is open and a Sheet is" & vbCrLf & _
                   "loaded before attempting to using this feature.", MsgBoxStyle.Information, _
                   "Error:")
            Exit Sub
        End If
        Sheet = ws.Name
        ' For example, a sheet named 'EURUSD 5 Min' gives symbol EURUSD, bar size 5 and minute
        ' periodicity. With fewer than three words the import stops before anything on the chart
        ' changes.
        Dim ContentArray() As String = Sheet.Split(New [Char]() {" "c})
        If ContentArray.Length < 3 Then
            MsgBox("Please ensure that work sheet is named in the format 'Symbol Barsize Periodicity'", MsgBoxStyle.Information, _
                   "Error:")
            Exit Sub
        End If
        StockChartX1.Symbol = ContentArray(0)
        ' Symbols containing JPY are shown with 2 decimals and all others with 4.
        StockChartX1.ScalePrecision = IIf(StockChartX1.Symbol.Contains("JPY"), 2, 4)
        m_Symbol = StockChartX1.Symbol
        Dim strPeriodicity As String = ContentArray(2)
        ' Only Min, Hour, Day and Wk are recognised, case-insensitively under Option Compare Text.
        ' Any other word leaves m_Periodicity as it was.
        If strPeriodicity = "Min" Then
            Me.m_Periodicity = M4.DataServer.Interface.Periodicity.Minute
        Else
            If strPeriodicity = "Hour" Then
                Me.m_Periodicity = M4.DataServer.Interface.Periodicity.Hourly
            Else
                If strPeriodicity = "Day" Then
                    Me.m_Periodicity = M4.DataServer.Interface.Periodicity.Daily
                Else
                    If strPeriodicity = "Wk" Then
                        Me.m_Periodicity = M4.DataServer.Interface.Periodicity.Weekly
                    End If
                End If
            End If

        End If

        ' The second word of the sheet name must be numeric for CInt to succeed.
        Me.m_BarSize = CInt(ContentArray(1))
        ' A '~' in the symbol cuts the symbol there: in 'EURUSD~X' InStr gives 7, and Substring(0,
        ' 6) keeps 'EURUSD'. m_Symbol keeps the uncut name until it is reassigned at the end.
        x = InStr(StockChartX1.Symbol, "~")

        If (x > 0) Then StockChartX1.Symbol = StockChartX1.Symbol.Substring(0, x - 1)

        myExcel.Visible = True
        strDateSelected = "Select the range of data to include in the chart." & vbCrLf & _
         "You can type the range in the box below or you can use the mouse to select data on your worksheet."
        ' Any error from here on jumps to InvalidDataSource, which hides the chart and leaves the
        ' commands disabled.
        On Error GoTo InvalidDataSource


        ' Type 8 makes Excel's InputBox return a Range. Cancelling returns False, which cannot be
        ' assigned to a Range, so control passes to the error handler.
        SelectCancel = myExcel.InputBox(strDateSelected, "Data Source", , , , , , 8)

        ' Get data into big multidimensional variant array
        Dim TempDate As String = ws.Cells(SelectCancel.Offset().Row, SelectCancel.Offset().Column).Value
        'Check whether the date of first column was selected.
        If Not IsDate(TempDate) Then
            StockChartX1.Visible = False
            MsgBox("The first column must contain dates (date or date/time).", MsgBoxStyle.Exclamation, "Invalid Selection")
            Exit Sub
        End If
        ' At least four columns are required. Columns past the fifth are handled below: the sixth
        ' as volume and the seventh and later as line series.
        If SelectCancel.Columns.Count < 4 Then
            StockChartX1.Visible = False
            MsgBox("Selection must be DateTime, Open, High, Low, Close, and optional volume.", MsgBoxStyle.Exclamation, "Invalid Selection")
            Exit Sub
        End If
        EnableControls(False)
        StockChartX1.Visible = False
        StockChartX1.RemoveAllSeries()

        x = StockChartX1.AddChartPanel
        StockChartX1.AddSeries(StockChartX1.Symbol & ".open", STOCKCHARTXLib.SeriesType.stCandleChart, x)
        StockChartX1.AddSeries(StockChartX1.Symbol & ".high", STOCKCHARTXLib.SeriesType.stCandleChart, x)
        StockChartX1.AddSeries(StockChartX1.Symbol & ".low", STOCKCHARTXLib.SeriesType.stCandleChart, x)
        StockChartX1.AddSeries(StockChartX1.Symbol & ".close", STOCKCHARTXLib.SeriesType.stCandleChart, x)
        StockChartX1.SeriesColor(StockChartX1.Symbol & ".close") = ColorTranslator.ToOle(Drawing.Color.Green)
        ' A volume panel is created only when the selection is exactly six columns wide.
        If SelectCancel.Columns.Count = 6 Then
            x = StockChartX1.AddChartPanel
            StockChartX1.AddSeries(StockChartX1.Symbol & ".volume", STOCKCHARTXLib.SeriesType.stVolumeChart, x)
            StockChartX1.SeriesColor(StockChartX1.Symbol & ".volume") = ColorTranslator.ToOle(Drawing.Color.Blue)
            StockChartX1.SeriesWeight(StockChartX1.Symbol & ".volume") = 3
            StockChartX1.PanelY1(1) = StockChartX1.Height * 0.8
        End If
        'Code supports only one volume column, 7, 8 or column fails data loading code.
        '6 chart columns should be allowed Date, Open, High, Low Close and Volume
        q = SelectCancel.Columns.Count - 6
        ' q counts the columns beyond the sixth. Each one gets its own panel and a line series
        ' named by its column number, so column 7 becomes 'Series 7', the name the append loop
        ' uses.
        For p = 1 To q
            d = StockChartX1.AddChartPanel
            StockChartX1.AddSeries("Series " & CStr(p + 6), STOCKCHARTXLib.SeriesType.stLineChart, d)
        Next
        Cursor = Cursors.WaitCursor
        m_frmMain.ShowStatus("Importing " & StockChartX1.Symbol & "...")
        System.Windows.Forms.Application.DoEvents()
        ' Bulk load data into array
        ReDim v(0, 0)
        ' Reads the whole selection at once into a two-dimensional array indexed v(row, column),
        ' both from 1.
        v = DirectCast(ws.Range(SelectCancel.Rows, SelectCancel.Columns).Value(), Object(,))
        Datey = CType(v(1, 1), Date)   ' Peek ahead at first date
        Datex = CType(v(2, 1), Date)   ' Peek at most recent date
        myRange = ws.Cells
        r = SelectCancel.Offset.Rows.Count
        q = SelectCancel.Offset.Columns.Count
        ' The first two dates decide the direction. Ascending sheets are read from top to bottom
        ' and descending sheets from bottom to top, so the chart receives the oldest row first in
        ' both cases.
        If Datex > Datey Then
            For u = 1 To r
                For y = 1 To q
                    If y = 1 Then
                        strDateSelected = v(u, 1)
                        ' A date-only cell has hour 0 and is stamped 12:00:00 instead. Any time in
                        ' the midnight hour, such as 00:45, is also set to 12:00:00.
                        HourX = Hour(CDate(strDateSelected))
                        MinuteX = Minute(CDate(strDateSelected))
                        SecondX = Second(CDate(strDateSelected))
                        If Hour(CDate(strDateSelected)) = 0 Then
                            HourX = 12
                            MinuteX = 0
                            SecondX = 0
                        End If
                        Datey = DateTime.Parse(strDateSelected)
                        ' The Julian date w is computed when the loop reaches the date column and
                        ' is reused for the other columns of the same row. The date column
                        ' therefore has to be the first column handled in each row.
                        w = StockChartX1.ToJulianDate(Year(CDate(strDateSelected)), Month(CDate(strDateSelected)), Datey.Day, HourX, MinuteX, SecondX)
                    Else
                        SeriesValue = v(u, y)
                        Select Case y

                            Case 2
                                ' Open
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".open", w, SeriesValue)
                            Case 3
                                ' High
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".high", w, SeriesValue)
                            Case 4
                                ' Low
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".low", w, SeriesValue)
                            Case 5
                                ' Close
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".close", w, SeriesValue)
                            Case 6
                                ' Volume
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".volume", w, SeriesValue)
                            Case Is > 6
                                ' An empty extra cell is appended as the chart's null value, the
                                ' constant NullDataValue returns, instead of a number.
                                If CStr(v(u, y)) = "" Then SeriesValue = -9.87654321E+08
                                StockChartX1.AppendValue("Series " & CStr(y), w, SeriesValue)
                        End Select

                    End If
                Next
            Next
        Else
            ' Descending sheets: the same per-row handling as above, walking rows from the last to
            ' the first.
            For u = r To 1 Step -1
                For y = 1 To q
                    If y = 1 Then
                        strDateSelected = v(u, 1)
                        HourX = Hour(CDate(strDateSelected))
                        MinuteX = Minute(CDate(strDateSelected))
                        SecondX = Second(CDate(strDateSelected))
                        If Hour(CDate(strDateSelected)) = 0 Then
                            HourX = 12
                            MinuteX = 0
                            SecondX = 0
                        End If
                        Datey = DateTime.Parse(strDateSelected)
                        w = StockChartX1.ToJulianDate(Year(CDate(strDateSelected)), Month(CDate(strDateSelected)), Datey.Day, HourX, MinuteX, SecondX)
                    Else
                        SeriesValue = v(u, y)
                        Select Case y
                            Case 2
                                ' Open
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".open", w, SeriesValue)
                            Case 3
                                ' High
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".high", w, SeriesValue)
                            Case 4
                                ' Low
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".low", w, SeriesValue)
                            Case 5
                                ' Close
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".close", w, SeriesValue)
                            Case 6
                                ' Volume
                                StockChartX1.AppendValue(StockChartX1.Symbol & ".volume", w, SeriesValue)
                            Case Is > 6
                                If CStr(v(u, y)) = "" Then SeriesValue = -9.87654321E+08
                                StockChartX1.AppendValue("Series " & CStr(y), w, SeriesValue)
                        End Select

                    End If
                Next
            Next u
        End If

        m_frmMain.ShowStatus("")
        Cursor = Cursors.Arrow
        EnableControls(True)
        StockChartX1.ThreeDStyle = True
        StockChartX1.RealTimeXLabels = True
        StockChartX1.ThreeDStyle = True
        StockChartX1.HorizontalSeparators = True
        StockChartX1.DisplayTitles = True
        UpdateChartColors(m_frmMain.m_Style)
        UpdateYScale()
        StockChartX1.Update()
        If Err.Number > 0 Then
            ' Issue was losing append/update of this data remains problem as of 2.18
            StockChartX1.Visible = False
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Error:")
            Exit Sub
        End If
        If StockChartX1.GetMinValue(StockChartX1.Symbol & ".low") < 1 Then
            m_frmMain.mnuViewScaleType.Checked = False
            m_frmMain.mnuViewScaleType.Enabled = False
        Else
            m_frmMain.mnuViewScaleType.Enabled = True
        End If
        StockChartX1.Visible = True
        m_Symbol = StockChartX1.Symbol
        ' Hands this chart to m_ctlData with the symbol, periodicity and bar size taken from the
        ' sheet name. DDFWatch is then called for the same symbol.
        m_ctlData.AddWatch(StockChartX1.Symbol, Me, m_Periodicity, m_BarSize)
        m_ctlData.DDFWatch(StockChartX1.Symbol, True)
        m_frmMain.Activate()
        Exit Sub
' Reached on any runtime error after the On Error line. The chart stays hidden and the commands
' stay disabled.
InvalidDataSource:
        EnableControls(False)
        StockChartX1.Visible = False
        MsgBox("Invalid data selection. Please try again!", MsgBoxStyle.Exclamation, "Invalid Data")
    End Sub

    ''' <summary>
    ''' Resets the price style to standard first, so that switching back from a style such as Renko
    ''' also restores ordinary bars. All four price series get the same series type.
    ''' </summary>
    Private Sub ChangeStyle(ByVal BarStyle As Boolean)
        ' Note BarStyle == False for candlestick
        ' Summary Change to a style - bar/candle
        Dim T As String
        Dim J As STOCKCHARTXLib.SeriesType
        T = StockChartX1.Symbol
        StockChartX1.PriceStyle = STOCKCHARTXLib.PriceStyle.psStandard
        If BarStyle Then
            J = STOCKCHARTXLib.SeriesType.stStockBarChart
        Else
            J = STOCKCHARTXLib.SeriesType.stCandleChart
        End If
        StockChartX1.SeriesType(T & ".open") = J
        StockChartX1.SeriesType(T & ".high") = J
        StockChartX1.SeriesType(T & ".low") = J
        StockChartX1.SeriesType(T & ".close") = J
        StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' The combo text is matched exactly, case-insensitively under Option Compare Text, and unknown
    ''' text changes nothing. 'Point &amp;&amp; Figure' is matched with the doubled ampersand as
    ''' written. Point and figure, Renko, Kagi and three line break also open frmPriceStyle to ask
    ''' for their parameters.
    ''' </summary>
    Public Sub ChangePriceStyle(ByVal HostedControlText As String)
        ' There was no code per chart form until changing the the price style code occured
        ' Because this program finally became multiple chart with separate symbol,barsize,periodity
        ' tuples
        ' The price style is applied per chart. See note above prior to defining the price style.  

        Select Case HostedControlText
            Case "Bar Chart"
                ChangeStyle(True)


            Case "Candle Chart"
                ChangeStyle(False)


            Case "Point && Figure"
                StockChartX1.PriceStyle = STOCKCHARTXLib.PriceStyle.psPointAndFigure
                frmPriceStyle.GetInput(StockChartX1, CType(m_frmMain.cboPriceStyles.HostedControl, Nevron.UI.WinForm.Controls.NComboBox).Text)

            Case "Renko"
                StockChartX1.PriceStyle = STOCKCHARTXLib.PriceStyle.psRenko
                frmPriceStyle.GetInput(StockChartX1, CType(m_frmMain.cboPriceStyles.HostedControl, Nevron.UI.WinForm.Controls.NComboBox).Text)

            Case "Kagi"
                StockChartX1.PriceStyle = STOCKCHARTXLib.PriceStyle.psKagi
                frmPriceStyle.GetInput(StockChartX1, CType(m_frmMain.cboPriceStyles.HostedControl, Nevron.UI.WinForm.Controls.NComboBox).Text)

            Case "Three Line Break"
                StockChartX1.PriceStyle = STOCKCHARTXLib.PriceStyle.psThreeLineBreak
                frmPriceStyle.GetInput(StockChartX1, CType(m_frmMain.cboPriceStyles.HostedControl, Nevron.UI.WinForm.Controls.NComboBox).Text)

            Case "EquiVolume"
                StockChartX1.PriceStyle = STOCKCHARTXLib.PriceStyle.psEquiVolume

            Case "EquiVolume Shadow"
                StockChartX1.PriceStyle = STOCKCHARTXLib.PriceStyle.psEquiVolumeShadow

            Case "Candle Volume"
                StockChartX1.PriceStyle = STOCKCHARTXLib.PriceStyle.psCandleVolume

            Case "Heikin Ashi"
                StockChartX1.PriceStyle = STOCKCHARTXLib.PriceStyle.psHeikinAshi
        End Select
    End Sub

    ''' <summary>
    ''' Adds a horizontal line at the price under the mouse (m_Value) in the current panel. A fresh
    ''' GUID key keeps repeated lines apart. The line is recorded in m_horzLines so DeleteDrawings
    ''' can remove it.
    ''' </summary>
    Private Sub mnucHorzLine_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucHorzLine.Click
        Dim myKey As String
        myKey = "HL" & System.Guid.NewGuid.ToString
        StockChartX1.AddHorizontalLine(StockChartX1.CurrentPanel, m_Value, myKey, 2)
        StockChartX1.ObjectColor(STOCKCHARTXLib.ObjectType.objLine, myKey) = ColorTranslator.ToOle(StockChartX1.ChartForeColor)
        StockChartX1.ObjectSelectable(STOCKCHARTXLib.ObjectType.objLine, myKey) = False
        ' Grows the array by one: with a length of 3, indices 0 to 3 now exist, and the new last
        ' slot is filled below.
        ReDim Preserve m_horzLines(m_horzLines.Length)
        m_horzLines(m_horzLines.Length - 1).Panel = StockChartX1.CurrentPanel
        m_horzLines(m_horzLines.Length - 1).Key = myKey
        m_horzLines(m_horzLines.Length - 1).Value = m_Value

        StockChartX1.Update()
    End Sub

    Private Sub mnucEditIndicators_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucEditIndicators.Click
        If Not (m_ctlFXDB Is Nothing) Then m_ctlFXDB.DisplayIndicatorsList()
    End Sub

    ''' <summary>
    ''' Uses the same AddHorizontalLine call with 1 as the last argument instead of 2. The line is
    ''' not added to m_horzLines.
    ''' </summary>
    Private Sub mnucVertLine_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucVertLine.Click
        Dim myKey As String = "VL" & System.Guid.NewGuid.ToString
        StockChartX1.AddHorizontalLine(StockChartX1.CurrentPanel, m_Value, myKey, 1)
        StockChartX1.ObjectColor(STOCKCHARTXLib.ObjectType.objLine, myKey) = ColorTranslator.ToOle(StockChartX1.ChartForeColor)
        StockChartX1.ObjectSelectable(STOCKCHARTXLib.ObjectType.objLine, myKey) = False
    End Sub

    ''' <summary>
    ''' Adds the indicator selected on the main form. The combo index is passed as the indicator
    ''' type number. A repeated type gets a numbered name: with two already on the chart,
    ''' GetIndicatorCountByType gives 2 and the new one is named with ' 3' appended.
    ''' </summary>
    Public Sub AddIndicator()
        Dim strName As String
        Dim lngIndicator As Integer
        Dim n As Integer
        Dim x As Integer
        If StockChartX1.RecordCount < 3 Then Exit Sub
        strName = ""
        n = StockChartX1.GetIndicatorCountByType(CType(m_frmMain.cboIndicators.HostedControl, Nevron.UI.WinForm.Controls.NComboBox).SelectedIndex)
        If n > 0 Then strName = " " & (n + 1)
        ' Overlay indicators are drawn on panel 0 over the prices. All others get a new panel.
        If IsOverlay(CType(m_frmMain.cboIndicators.HostedControl, Nevron.UI.WinForm.Controls.NComboBox).Text) Then
            x = 0
        Else
            x = StockChartX1.AddChartPanel
        End If
        lngIndicator = CType(m_frmMain.cboIndicators.HostedControl, Nevron.UI.WinForm.Controls.NComboBox).SelectedIndex
        StockChartX1.AddIndicatorSeries(lngIndicator, CType(m_frmMain.cboIndicators.HostedControl, Nevron.UI.WinForm.Controls.NComboBox).Text & strName, x, True)
        StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' A substring test on the uppercased name. The position InStr returns serves as the Boolean: 0
    ''' means no match and any position means a match. For example, 'Simple Moving Average 2'
    ''' contains MOVING AVERAGE and is drawn over prices.
    ''' </summary>
    Private Function IsOverlay(ByVal name As String) As Boolean
        ' Updated to latest convention on codign rules - upper case is UCASE(). Most places this code used 'Ucase()'
        ' It is odd that the majority of the code defines indicators.
        ' I would prefer to denormalize the code and define this per indicator.
        ' However the default is typically ok - except PCNT ( price cahnge from few days ago )
        name = UCase(name)
        If InStr(name, "PARABOLIC", CompareMethod.Text) Then
            Return True
        ElseIf InStr(name, "PSAR", CompareMethod.Text) Then
            Return True
        ElseIf InStr(name, "FORECAST", CompareMethod.Text) Then
            Return True
        ElseIf InStr(name, "INTERCEPT", CompareMethod.Text) Then
            Return True
        ElseIf InStr(name, "WEIGHTED CLOSE", CompareMethod.Text) Then
            Return True
        ElseIf InStr(name, "TYPICAL PRICE", CompareMethod.Text) Then
            Return True
        ElseIf InStr(name, "WEIGHTED PRICE", CompareMethod.Text) Then
            Return True
        ElseIf InStr(name, "MEDIAN PRICE", CompareMethod.Text) Then
            Return True
        ElseIf InStr(name, "SMOOTHING", CompareMethod.Text) Then
            Return True
        ElseIf InStr(name, "BOLLINGER", CompareMethod.Text) Then
            Return True
        ElseIf InStr(name, "MOVING AVERAGE", CompareMethod.Text) Then
            Return True
        ElseIf InStr(name, "BANDS", CompareMethod.Text) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Enable or disable window menu/toolbar items- not the responsibility of the
    ''' child to do this.  May be reconsidered.  Leaving the design for now.
    ''' </summary>
    Public Sub EnableControls(ByVal Enable As Boolean)

        ' Does nothing before the main form is known, as happens with the designer constructor.
        If m_frmMain Is Nothing Then Exit Sub

        ' While a line study is being drawn, everything stays disabled whatever the caller asked
        ' for.
        If DrawingLineStudy Then Enable = False

        m_frmMain.mnuFileSaveChart.Enabled = Enable

        CType(m_frmMain.cboPriceStyles, Nevron.UI.WinForm.Controls.NControlHostCommand).Enabled = Enable
        CType(m_frmMain.cboIndicators, Nevron.UI.WinForm.Controls.NControlHostCommand).Enabled = Enable
        m_frmMain.cmdZoomIn.Enabled = Enable
        m_frmMain.cmdZoomOut.Enabled = Enable
        m_frmMain.cmdScrollLeft.Enabled = Enable
        m_frmMain.cmdScrollRight.Enabled = Enable
        m_frmMain.cmdDelete.Enabled = Enable
        m_frmMain.mnuExcel.Enabled = Enable
        m_frmMain.mnuPatternRecognition.Enabled = Enable
        m_frmMain.cmdPrintChart.Enabled = Enable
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
    ''' Opens the control's own settings dialog for the key of the currently selected series.
    ''' </summary>
    Private Sub mnuEditSeries_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuEditSeries.Click
        StockChartX1.ShowIndicatorDialog(StockChartX1.SelectedKey)
    End Sub

    Private Sub mnuEditColor_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuEditColor.Click
        Dim existingColor As Color
        Dim newColor As Color
        ' m_name is the series recorded by the last ItemRightClick. The colour is written back
        ' only if the user picked a different one.
        existingColor = ColorTranslator.FromOle(StockChartX1.SeriesColor(m_name))
        newColor = frmColor.GetColor(existingColor)
        If existingColor <> newColor Then
            StockChartX1.SeriesColor(m_name) = ColorTranslator.ToOle(newColor)
        End If
    End Sub

    Private Sub mnuEditWidth_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuEditWidth.Click
        Dim existingWidth As Integer
        Dim newWidth As Integer
        ' Same pattern as the colour edit: read the weight, ask for a number, and write it back
        ' only if it changed.
        existingWidth = StockChartX1.SeriesWeight(m_name)
        newWidth = frmObjectProperty.GetNumericValue(existingWidth, "Edit width:")
        If existingWidth <> newWidth Then
            StockChartX1.SeriesWeight(m_name) = newWidth
        End If
    End Sub

    Private Sub mnuCopyObject_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuCopyObject.Click
        StockChartX1.Copy()
    End Sub

    Private Sub mnuPasteObject_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucPaste.Click
        ' Pastes the copied object under a new GUID key, so the copy does not clash with the
        ' original.
        StockChartX1.Paste(System.Guid.NewGuid().ToString())
    End Sub

    Private Sub mnuDeleteObject_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuDeleteObject.Click
        ' Removes the object recorded by the last ItemRightClick, using both its type and its key.
        StockChartX1.RemoveObject(m_objectType, m_name)
    End Sub

    Private Sub mnuObjText_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuObjText.Click
        Dim existingText As String
        Dim newText As String
        ' Edits the text of the right-clicked object. Unchanged text is not written back.
        existingText = StockChartX1.ObjectText(m_objectType, m_name)
        newText = frmObjectProperty.GetStringValue(existingText)
        If existingText <> newText Then
            StockChartX1.ObjectText(m_objectType, m_name) = newText
        End If
    End Sub

    ''' <summary>
    ''' Removes the right-clicked series after a Yes/No confirmation.
    ''' </summary>
    Private Sub mnuDeleteSeries_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuDeleteSeries.Click
        Dim strMsg As MsgBoxResult
        strMsg = MsgBox("Remove series?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Confirm")
        If strMsg = MsgBoxResult.No Then Exit Sub
        StockChartX1.RemoveSeries(m_name)
    End Sub

    ''' <summary>
    ''' After ClearDrawings, the companion's sweet-spot lines are restored. Each recorded horizontal
    ''' line is then removed by panel and value, including element 0, the placeholder with panel 0
    ''' and value 0. The list is finally reset to a single placeholder.
    ''' </summary>
    Public Sub DeleteDrawings()
        Dim strMsg As MsgBoxResult
        Dim v As Integer
        Dim w As Integer

        strMsg = MsgBox("Remove all drawings?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Confirm")
        If strMsg = MsgBoxResult.Yes Then
            StockChartX1.ClearDrawings()
            If Not m_ctlFXDB Is Nothing Then m_ctlFXDB.EnsureSweetSpotLines()
            For w = 0 To m_horzLines.Length - 1
                StockChartX1.RemoveHorizontalLine(m_horzLines(w).Panel, m_horzLines(w).Value)
            Next
            ReDim m_horzLines(0)

        End If
    End Sub

    ''' <summary>
    ''' The chart sits 2 pixels inside the control on each side, so the control's own BackColor
    ''' shows as a frame, which DrawSelection colours.
    ''' </summary>
    Private Sub ctlChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        StockChartX1.Top = 2
        StockChartX1.Left = 2
        StockChartX1.Width = Me.Width - 4
        StockChartX1.Height = Me.Height - 4
    End Sub

    ''' <summary>
    ''' Raised once per indicator by EnumIndicators. The names are kept once per chart and passed to
    ''' the main form only when it still needs its list.
    ''' </summary>
    Private Sub StockChartX1_EnumIndicator(ByVal sender As System.Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_EnumIndicatorEvent) Handles StockChartX1.EnumIndicator
        If m_lstIndicators.IndexOf(e.indicatorName) <> -1 Then Exit Sub
        m_lstIndicators.Add(e.indicatorName)
        If (m_mainFormNeedsIndicators) Then
            m_frmMain.AddIndicatorInfo(e.indicatorName)
        End If
    End Sub

    Private Sub StockChartX1_EnumSeriesEvent(ByVal sender As System.Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_EnumSeriesEvent) Handles StockChartX1.EnumSeriesEvent
        m_SeriesNames.Add(e.name)
    End Sub

    ''' <summary>
    ''' Records the clicked item for the menu handlers and chooses a menu. Price and base series get
    ''' the series menu, and text, rectangles, lines and ellipses get the object menu. Any other
    ''' type shows nothing here, and OnRButtonUp decides instead.
    ''' </summary>
    Private Sub StockChartX1_ItemRightClick(ByVal sender As System.Object, ByVal EventArgs As AxSTOCKCHARTXLib._DStockChartXEvents_ItemRightClickEvent) Handles StockChartX1.ItemRightClick
        Dim pnt As New Point
        pnt.X = System.Windows.Forms.Cursor.Position.X + Me.Left
        pnt.Y = System.Windows.Forms.Cursor.Position.Y + Me.Top

        m_name = EventArgs.name
        m_objectType = EventArgs.objectType
        If (EventArgs.objectType = STOCKCHARTXLib.ObjectType.objOpenSeries) Or (EventArgs.objectType = STOCKCHARTXLib.ObjectType.objLowSeries) Or (EventArgs.objectType = STOCKCHARTXLib.ObjectType.objHighSeries) Or (EventArgs.objectType = STOCKCHARTXLib.ObjectType.objCloseSeries) Or (EventArgs.objectType = STOCKCHARTXLib.ObjectType.objBaseSeries) Then
            ' The series delete and edit entries are hidden whenever the companion m_ctlFXDB is
            ' set.
            mnuDeleteSeries.Properties.Visible = (m_ctlFXDB Is Nothing)
            mnuEditSeries.Properties.Visible = (m_ctlFXDB Is Nothing)
            ' Series whose names contain the chart symbol followed by a dot, such as the price
            ' series, cannot be opened in the indicator dialog. Other series can.
            If InStr(m_name, StockChartX1.Symbol & ".", CompareMethod.Text) Then
                mnuEditSeries.Enabled = False
            Else
                mnuEditSeries.Enabled = True
            End If
            ' Set so that the OnRButtonUp that follows does not show the lines menu as well.
            m_Menu = True
            ctmEditSeries.Show(Me, pnt)
            StockChartX1.Update()
        ElseIf (EventArgs.objectType = STOCKCHARTXLib.ObjectType.objText) Or (EventArgs.objectType = STOCKCHARTXLib.ObjectType.objRectangle) Or (EventArgs.objectType = STOCKCHARTXLib.ObjectType.objLine) Or (EventArgs.objectType = STOCKCHARTXLib.ObjectType.objEllipse) Then
            m_Menu = True
            ctmEditObject.Show(Me, pnt)
        End If
    End Sub

    ''' <summary>
    ''' Tracks the price and record under the pointer, so the line commands place lines where the
    ''' user right-clicked.
    ''' </summary>
    Private Sub StockChartX1_MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxSTOCKCHARTXLib._DStockChartXEvents_MouseMoveEvent) Handles StockChartX1.MouseMoveEvent
        m_Value = StockChartX1.GetYValueByPixel(e.y)
        m_Record = e.record
        Dim x As Date
        x = StockChartX1.FromJulianDate(StockChartX1.GetJDate(m_Symbol & ".open", m_Record))
    End Sub

    ''' <summary>
    ''' A right-button press counts as editing, so live updates are queued until tmrEdit or a menu
    ''' path clears the flag.
    ''' </summary>
    Private Sub StockChartX1_OnRButtonDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles StockChartX1.OnRButtonDown
        m_Menu = False
        m_UserEditing = True
    End Sub

    Private Sub StockChartX1_OnRButtonUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles StockChartX1.OnRButtonUp
        ' Description: Deals with displaying popup menu. Also used to determine 
        ' whether the user has clicked on a specific item on chart
        ' and that it ispassed by AxStockChartX_ItemRightClick
        Dim pnt As New Point
        ' Returns when ItemRightClick already showed a menu or an object is selected. Otherwise it
        ' shows the lines menu and starts tmrEdit, whose tick ends the editing state begun on
        ' button down.
        If m_Menu Then Exit Sub
        If StockChartX1.SelectedKey <> "" Then Exit Sub
        pnt.X = System.Windows.Forms.Cursor.Position.X + Me.Left
        pnt.Y = System.Windows.Forms.Cursor.Position.Y + Me.Top
        Me.mnucEditIndicators.Properties.Visible = (Not m_ctlFXDB Is Nothing)
        ctmLines.Show(Me, pnt)
        tmrEdit.Enabled = True
    End Sub

    Private Sub StockChartX1_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles StockChartX1.ClickEvent

    End Sub

    ''' <summary>
    ''' The left and right arrows scroll by 5% of the visible records. Up and down narrow or widen
    ''' the price range by 5%, and plus and minus zoom in or out by 5%.
    ''' </summary>
    Private Sub StockChartX1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles StockChartX1.PreviewKeyDown

        Select Case e.KeyCode
            Case Keys.Left
                ScrollByPercent(-5)
            Case Keys.Right
                ScrollByPercent(5)
            Case Keys.Down
                ScaleByPercent(-5)
            Case Keys.Up
                ScaleByPercent(5)
            Case Keys.Oemplus, Keys.Add
                ZoomByPercent(5)
            Case Keys.OemMinus, Keys.Subtract
                ZoomByPercent(-5)
            Case Else
                Return
        End Select

    End Sub

    ''' <summary>
    ''' Returns False only when the user cancels. A chart that is unchanged or hidden returns True
    ''' without asking, and saving goes through SaveChart's file dialog.
    ''' </summary>
    Public Function QuerySaveChanges() As Boolean
        Dim X As MsgBoxResult
        Dim stTitle2 As String
        If StockChartX1.Changed And StockChartX1.Visible Then
            If m_ctlData IsNot Nothing Then
                stTitle2 = "Save " & m_ctlData.GetChartTitle(m_Symbol, m_Periodicity, m_BarSize) & " chart?"
            Else
                stTitle2 = "Save changes to chart?"
            End If
            X = MsgBox(stTitle2, MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, "Confirm")
            If X = MsgBoxResult.Cancel Then Return False
            If X = MsgBoxResult.No Then Return True

            SaveChart()
            Return True
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A high-to-low range under 1 gets a minimum tick of 0.05, for example a high of 1.3650 and a
    ''' low of 1.3420, a range of 0.023. Wider ranges, such as 112.5 down to 110.0, get 0.25.
    ''' </summary>
    Public Sub UpdateYScale()
        Dim J As Double
        Dim k As Double
        J = StockChartX1.GetMaxValue(StockChartX1.Symbol & ".high")
        k = StockChartX1.GetMinValue(StockChartX1.Symbol & ".low")
        ' Updated min ticks per experience moving charts with volume scales - bad scales created black bars
        If (J - k) < 1 Then
            StockChartX1.YScaleMinTick = 0.05
        Else
            StockChartX1.YScaleMinTick = 0.25
        End If
    End Sub

    ''' <summary>
    ''' Unknown style names fall through to the plain white scheme. Only WindowsVista turns the
    ''' close series white. Every other style leaves it black from the first line.
    ''' </summary>
    Public Sub UpdateChartColors(ByVal Style As String)
        ' Summary: Changes the colors of variables Close, UpColor, DownColor
        StockChartX1.SeriesColor(StockChartX1.Symbol & ".close") = ColorTranslator.ToOle(Drawing.Color.Black)
        If Style = "Office2007Blue" Then
            StockChartX1.BackGradientTop = Color.White
            StockChartX1.BackGradientBottom = Color.FromArgb(213, 231, 255)
            StockChartX1.ChartBackColor = Color.FromArgb(213, 231, 255)
            StockChartX1.Gridcolor = Color.SkyBlue
            StockChartX1.ChartForeColor = Color.Black
            StockChartX1.UpColor = Color.Lime
            StockChartX1.DownColor = Color.Red
            StockChartX1.HorizontalSeparatorColor = Color.SkyBlue
            m_SelectionBorderColor = Drawing.Color.Blue

        ElseIf Style = "Office2007Silver" Then
            StockChartX1.BackGradientTop = Color.White
            StockChartX1.BackGradientBottom = Color.Silver
            StockChartX1.ChartBackColor = Color.White
            StockChartX1.Gridcolor = Color.DarkGray
            StockChartX1.ChartForeColor = Color.Black
            StockChartX1.UpColor = Color.Lime
            StockChartX1.DownColor = Color.Red
            StockChartX1.HorizontalSeparatorColor = Color.White
            m_SelectionBorderColor = Drawing.Color.Red

        ElseIf Style = "WindowsVista" Then
            StockChartX1.BackGradientTop = Color.DarkGray
            StockChartX1.BackGradientBottom = Color.Black
            StockChartX1.ChartBackColor = Color.Black
            StockChartX1.Gridcolor = Color.Gray
            StockChartX1.ChartForeColor = Color.White
            StockChartX1.UpColor = Color.Blue
            StockChartX1.DownColor = Color.Red
            StockChartX1.HorizontalSeparatorColor = Color.Gray
            m_SelectionBorderColor = Drawing.Color.White
            StockChartX1.SeriesColor(StockChartX1.Symbol & ".close") = RGB(255, 255, 255)

        Else
            StockChartX1.BackGradientTop = Color.White
            StockChartX1.BackGradientBottom = Color.White
            StockChartX1.ChartBackColor = Color.White
            StockChartX1.Gridcolor = Color.Silver
            StockChartX1.ChartForeColor = Color.Black
            StockChartX1.UpColor = Color.Lime
            StockChartX1.DownColor = Color.Red
            StockChartX1.HorizontalSeparatorColor = Color.Silver
            m_SelectionBorderColor = Drawing.Color.Blue

        End If

        StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or an empty string when the dialog is cancelled. It starts on the
    ''' desktop with the .icx filter unless a filter is passed.
    ''' </summary>
    Public Function OpenDialog(Optional ByVal Filter As String = "") As String
        Dim dlg As New OpenFileDialog
        With dlg
            If Filter <> "" Then
                .Filter = Filter
            Else
                .Filter = "Stock Chart Files|*.icx"
            End If
            .Title = "Open"
            .CheckFileExists = True
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            .ShowDialog()
            .Dispose()
            Return .FileName
        End With
    End Function

    ''' <summary>
    ''' Returns an empty string when cancelled, which SaveChart and SaveChartImage treat as 'do
    ''' nothing'.
    ''' </summary>
    Public Function SaveDialog(Optional ByVal Filter As String = "") As String
        Dim dlg As New SaveFileDialog
        With dlg
            If Filter <> "" Then
                .Filter = Filter
            Else
                .Filter = "Stock Chart Files|*.icx"
            End If
            .Title = "Save"
            .CheckFileExists = False
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            .ShowDialog()
            .Dispose()
            Return .FileName
        End With
    End Function
    ''' <summary>
    ''' Returns the dialog colour even when the dialog is cancelled, so a cancel yields
    ''' ColorDialog's default colour, black.
    ''' </summary>
    Public Function GetColor() As System.Drawing.Color
        Dim d As New SaveFileDialog
        With New ColorDialog
            .ShowDialog()
            .Dispose()
            Return .Color
        End With
    End Function

    Private Sub mnuFilePrint_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
        StockChartX1.PrintChart()
    End Sub
    ''' <summary>
    ''' The control writes only bitmaps, so the last four characters of the chosen name are
    ''' replaced. 'chart.png' is saved as 'chart.bmp', which ConvertBMP turns into 'chart.png' and
    ''' then deletes. A name without a four-character extension loses its last four characters.
    ''' </summary>
    Public Sub SaveChartImage()
        Dim strFileName As String
        Dim strPngFile As String
        strFileName = SaveDialog("PNG Images|*.png")
        strPngFile = ""

        If strFileName <> String.Empty Then
            strFileName = strFileName.Substring(0, strFileName.Length - 4) & ".bmp"
            StockChartX1.SaveChartBitmap(strFileName)
            strPngFile = strFileName.Substring(0, strFileName.Length - 4) & ".png"
            ConvertBMP(strFileName, strPngFile)
        End If

    End Sub
    ''' <summary>
    ''' User can only save PNG formats, not BMP.  The small file size of PNG
    ''' makes it very attractive for export. 
    ''' The BMPName variable points to a temp file
    ''' used to create the PNG.  The temp file is deleted once the
    ''' PNG has been created (SCX has no PNG support directly).
    ''' </summary>
    ''' <param name="BMPName">
    ''' Temp file to be created and then deleted
    ''' once the conversion succeeds. </param>
    ''' <param name="PNGName">Name of PNG file to create, overwriting if needed.</param>
    ''' <returns>True if "Save as PNG succeeded, return false on error.</returns>
    ''' <remarks></remarks>
    Private Function ConvertBMP(ByVal BMPName As String, ByVal PNGName As String) As Boolean
        ' The bitmap is deleted only after the PNG is saved. On any error it stays on disk, the
        ' error is shown and False is returned.
        Try

            ' The Using block disposes the bitmap and releases its hold on the file before the
            ' delete below.
            Using bmp As New Bitmap(BMPName)
                bmp.Save(PNGName, System.Drawing.Imaging.ImageFormat.Png)
            End Using
            IO.File.Delete(BMPName)
            Return True
        Catch ex As Exception
            Dim ms As String = ex.Message
            MessageBox.Show(ms, "Save Image", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' The array holds RecordCount + 1 elements with index 0 left at its defaults. Elements 1 to
    ''' RecordCount mirror chart records 1 to RecordCount.
    ''' </summary>
    Public Function GetDataFromChart() As DataManager.BarData()
        Dim p As Integer
        Dim SChart() As DataManager.BarData
        ReDim SChart(StockChartX1.RecordCount)
        Dim Symbol As String = StockChartX1.Symbol
        For p = 1 To StockChartX1.RecordCount
            SChart(p).TradeDate = StockChartX1.FromJulianDate(StockChartX1.GetJDate(Symbol & ".Close", p))
            SChart(p).OpenPrice = StockChartX1.GetValue(Symbol & ".Open", p)
            SChart(p).HighPrice = StockChartX1.GetValue(Symbol & ".High", p)
            SChart(p).LowPrice = StockChartX1.GetValue(Symbol & ".Low", p)
            SChart(p).ClosePrice = StockChartX1.GetValue(Symbol & ".Close", p)
            SChart(p).Volume = StockChartX1.GetValue(Symbol & ".Volume", p)
        Next
        Return SChart
    End Function


#Region " StockCharts (keyboard actions) "

    ''' <summary>
    ''' Turns a percentage of the visible record span into a record count of at least 1. With first
    ''' visible 100 and last 180, 5% gives 80 * 0.05 = 4 records. Negative values zoom out.
    ''' </summary>
    Friend Sub ZoomByPercent(Optional ByVal percent As Integer = 10)
        Dim isOut As Boolean
        Dim change As Integer
        Dim numberOfRecords2 As Integer

        If percent = 0 Then Return

        isOut = percent < 0
        change = CType(IIf(isOut, -1 * percent, percent), Integer)

        numberOfRecords2 = CInt((StockChartX1.LastVisibleRecord() - StockChartX1.FirstVisibleRecord()) * (change / 100))
        If numberOfRecords2 < 1 Then
            numberOfRecords2 = 1
        End If

        If isOut Then
            ' When fewer records lie after the last visible one than would be added, for example 2
            ' left against 4, the zoom is reset instead of zooming out.
            If (StockChartX1.RecordCount() - StockChartX1.LastVisibleRecord() < numberOfRecords2) Then
                StockChartX1.ResetZoom()
            Else
                StockChartX1.ZoomOut((numberOfRecords2))
            End If
        Else
            StockChartX1.ZoomIn((numberOfRecords2))
        End If

        StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Reads the prices one pixel inside the top and bottom of the close series' panel. A negative
    ''' percent widens that range on both sides and a positive one narrows it. For 1.30 to 1.40 at
    ''' 5%, i = 0.1 * 0.05 = 0.005, which narrows the scale to 1.305 to 1.395.
    ''' </summary>
    Private Sub ScaleByPercent(Optional ByVal percent As Integer = 10)
        Dim max As Double
        Dim min As Double
        Dim change As Integer
        Dim i As Double
        Dim panelIndex As Integer

        If percent = 0 Then Return

        change = CType(IIf(percent < 0, -1 * percent, percent), Integer)
        max = StockChartX1.GetYValueByPixel(StockChartX1.PanelY1(StockChartX1.GetPanelBySeriesName(StockChartX1.Symbol & ".close")) + 1)
        min = StockChartX1.GetYValueByPixel(StockChartX1.PanelY2(StockChartX1.GetPanelBySeriesName(StockChartX1.Symbol & ".close")) - 1)

        i = (max - min) * (change / 100)
        panelIndex = StockChartX1.GetPanelBySeriesName(StockChartX1.Symbol & ".close")
        If percent < 0 Then
            StockChartX1.SetYScale(panelIndex, max + i, min - i)
        Else
            StockChartX1.SetYScale(panelIndex, max - i, min + i)
        End If

        StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Uses the same span-to-count rule as ZoomByPercent, with at least one record. Negative values
    ''' scroll left.
    ''' </summary>
    Friend Sub ScrollByPercent(Optional ByVal percent As Integer = 10)
        Dim isLeft As Boolean
        Dim change As Integer
        Dim numberOfRecords2 As Integer

        If percent = 0 Then Return

        isLeft = percent < 0
        change = CType(IIf(isLeft, -1 * percent, percent), Integer)

        numberOfRecords2 = CInt((StockChartX1.LastVisibleRecord() - StockChartX1.FirstVisibleRecord()) * (change / 100))
        If numberOfRecords2 < 1 Then
            numberOfRecords2 = 1
        End If

        If isLeft Then
            StockChartX1.ScrollLeft(numberOfRecords2)
        Else
            StockChartX1.ScrollRight(numberOfRecords2)
        End If

        StockChartX1.Update()
    End Sub

#End Region

    ''' <summary>
    ''' Turning editing off replays every tick and bar queued while editing was on.
    ''' </summary>
    Public Sub SetEditing(ByVal editing As Boolean)
        m_UserEditing = editing
        If (Not m_UserEditing) Then
            Me.EmptyCaches()
        End If
    End Sub

    ''' <summary>
    ''' Builds the live chart: a candle panel, a volume panel, history from the argument or from
    ''' m_ctlData, and then the styling and menu state. On success the chart becomes visible and the
    ''' commands are enabled.
    ''' </summary>
    Private Sub InitRTChart(Optional ByVal bars() As M4.DataServer.Interface.BarData = Nothing)
        ' Can be called multiple times having previously unloading chart from memory.
        ' This means clearing data series collection that was saved, and restoring
        ' from source code with user current date.
        Dim jDate As Double
        Dim lngnewpanel As Long
        Dim lastJDate As Double
        Dim intIndex As Integer
        Dim dateKey As DateTime
        Dim dcDate As DateTime

        ' Without a data source nothing can be fetched, so the chart stays hidden.
        If (m_ctlData Is Nothing) Then Return

        StockChartX1.Symbol = m_Symbol
        StockChartX1.ScalePrecision = IIf(StockChartX1.Symbol.Contains("JPY"), 2, 4)
        StockChartX1.RemoveAllSeries()
        StockChartX1.RealTimeXLabels = True

        lngnewpanel = StockChartX1.AddChartPanel

        StockChartX1.AddSeries(Me.m_Symbol & ".open", STOCKCHARTXLib.SeriesType.stCandleChart, lngnewpanel)
        StockChartX1.AddSeries(Me.m_Symbol & ".high", STOCKCHARTXLib.SeriesType.stCandleChart, lngnewpanel)
        StockChartX1.AddSeries(Me.m_Symbol & ".low", STOCKCHARTXLib.SeriesType.stCandleChart, lngnewpanel)
        StockChartX1.AddSeries(Me.m_Symbol & ".close", STOCKCHARTXLib.SeriesType.stCandleChart, lngnewpanel)
        StockChartX1.SeriesColor(Me.m_Symbol & ".close") = ColorTranslator.ToOle(Drawing.Color.White)

        lngnewpanel = StockChartX1.AddChartPanel
        StockChartX1.AddSeries(Me.m_Symbol & ".volume", STOCKCHARTXLib.SeriesType.stVolumeChart, lngnewpanel)
        StockChartX1.SeriesColor(Me.m_Symbol & ".volume") = ColorTranslator.ToOle(Drawing.Color.Blue)
        StockChartX1.SeriesWeight(Me.m_Symbol & ".volume") = 3
        ' Puts the top of the volume panel at 80% of the control height, as in LoadChart.
        StockChartX1.PanelY1(1) = Me.StockChartX1.Height * 0.8

        StockChartX1.UpColor = Drawing.Color.Green
        StockChartX1.DownColor = Drawing.Color.Red

        ' History is fetched when no bars were given or when fewer than m_Bars were given.
        ' Otherwise the supplied bars are used as they are.
        If (bars Is Nothing) OrElse (bars.Length < Me.m_Bars) Then
            bars = CType(m_ctlData, DDFDataManager).GetHistory(m_Symbol, Me, m_Periodicity, m_BarSize, m_Bars)
        End If

        If (bars Is Nothing) Then Return

        ' With fewer than 3 bars, the empty series stay in place and the chart stays hidden.
        If (bars.Length < 3) Then Return

        Dim Key As String = ""

        For intIndex = 0 To bars.Length - 1
            ' Rebuilds the bar time without its sub-second part before the time-zone shift.
            dateKey = New DateTime(bars(intIndex).TradeDate.Year, bars(intIndex).TradeDate.Month, bars(intIndex).TradeDate.Day, bars(intIndex).TradeDate.Hour, bars(intIndex).TradeDate.Minute, bars(intIndex).TradeDate.Second)
            dcDate = ConvertDateTime(dateKey)
            jDate = Me.StockChartX1.ToJulianDate(dcDate.Year, dcDate.Month, dcDate.Day, dcDate.Hour, dcDate.Minute, dcDate.Second)

            ' A bar whose converted Julian date equals the previous bar's is skipped, so of any
            ' duplicate timestamps only the first bar is kept. lastJDate starts at 0.
            If Not (jDate = lastJDate) Then
                lastJDate = jDate
                StockChartX1.AppendValue(Me.m_Symbol & ".open", jDate, bars(intIndex).OpenPrice)
                StockChartX1.AppendValue(Me.m_Symbol & ".high", jDate, bars(intIndex).HighPrice)
                StockChartX1.AppendValue(Me.m_Symbol & ".low", jDate, bars(intIndex).LowPrice)
                StockChartX1.AppendValue(Me.m_Symbol & ".close", jDate, bars(intIndex).ClosePrice)
                StockChartX1.AppendValue(Me.m_Symbol & ".volume", jDate, bars(intIndex).Volume)
            End If

        Next

        ' A zero volume on the first bar removes the whole volume series, even if later bars carry
        ' volume.
        If bars(0).Volume = 0 Then
            StockChartX1.RemoveSeries(Me.m_Symbol & ".volume")
        End If
        StockChartX1.RealTimeXLabels = True
        StockChartX1.ThreeDStyle = True
        StockChartX1.HorizontalSeparators = True
        StockChartX1.DisplayTitles = True

        UpdateChartColors(m_frmMain.m_Style)
        UpdateYScale()

        StockChartX1.Update()

        If (StockChartX1.GetMinValue(StockChartX1.Symbol & ".low") < 1) Then
            m_frmMain.mnuViewScaleType.Checked = False
            m_frmMain.mnuViewScaleType.Enabled = False
        Else
            m_frmMain.mnuViewScaleType.Enabled = True
        End If

        Me.StockChartX1.Visible = True
        Me.EnableControls(True)

    End Sub

    ''' <summary>
    ''' Reads the time-zone id from the settings, with Central Standard Time as the default. It adds
    ''' that zone's UTC offset at the given time and then 6 more hours. With the default in winter
    ''' the offset is -6 h, so 14:00 ends at 14:00; in summer it is -5 h, so 14:00 becomes 15:00. An
    ''' unknown id makes FindSystemTimeZoneById throw.
    ''' </summary>
    Private Function ConvertDateTime(ByVal currentDatetime As DateTime) As DateTime
        Dim ConvertedDateTime As DateTime
        Dim TimeZoneString As String = frmMain.GetM4Setting("TimeZone", "Central Standard Time")
        Dim fromZone As TimeZoneInfo = TimeZoneInfo.FindSystemTimeZoneById(TimeZoneString)

        Dim off = fromZone.GetUtcOffset(currentDatetime)
        ConvertedDateTime = currentDatetime.Add(off)
        ConvertedDateTime = ConvertedDateTime.AddHours(6)
        Return ConvertedDateTime
    End Function

    ''' <summary>
    ''' Marks each record whose day differs from the previous record's day with a vertical symbol
    ''' keyed by the day of the month. Two sessions on the 5th of different months therefore share
    ''' the key '5'. Any error ends the loop silently through the handler.
    ''' </summary>
    Public Sub ShowNewSessions()
        On Error GoTo merr_Handler

        For x As Integer = 2 To StockChartX1.RecordCount
            If x > 0 Then
                Dim d1 As Date = JulianToDateTime.FromJDate(StockChartX1.GetJDate(m_Symbol & ".close", x))
                Dim d2 As Date = JulianToDateTime.FromJDate(StockChartX1.GetJDate(m_Symbol & ".close", x - 1))
                If d1.Day <> d2.Day Then
                    StockChartX1.AddSymbolObject(0, 0, x, STOCKCHARTXLib.SymbolType.stVertical, CStr(d1.Day), "New Session")
                    StockChartX1.ObjectSelectable(STOCKCHARTXLib.ObjectType.objSymbol, CStr(d1.Day)) = False
                End If
            End If
        Next
        Exit Sub
merr_Handler:
    End Sub

    ''' <summary>
    ''' The start and end dates come from the first and last records. On an empty chart the lookup
    ''' error is swallowed and both dates keep their defaults.
    ''' </summary>
    Public Function GetChartSelection() As ChartSelection
        Dim selection As New ChartSelection
        selection.Symbol = m_Symbol
        selection.Periodicity = m_Periodicity
        selection.Interval = Me.m_BarSize
        Try
            selection.startDate = JulianToDateTime.FromJDate(StockChartX1.GetJDate(m_Symbol & ".close", 1))
            selection.endDate = JulianToDateTime.FromJDate(StockChartX1.GetJDate(m_Symbol & ".close", StockChartX1.RecordCount))
        Catch ex As Exception

        End Try
        Return selection
    End Function

    ''' <summary>
    ''' Replays the queued ticks in arrival order through PriceUpdate with emptyingRTCache set, so
    ''' those calls do not start another flush. The queue is then cleared.
    ''' </summary>
    Public Sub EmptyRTPriceCache()
        If m_RTCache.Count > 0 Then
            Debug.WriteLine("Emptying cache. Total " & CStr(m_RTCache.Count) & " values.")
        End If
        emptyingRTCache = True
        For intIndex As Integer = 0 To m_RTCache.Count - 1
            PriceUpdate(m_RTCache(intIndex).Symbol, m_RTCache(intIndex).TradeDate, m_RTCache(intIndex).LastPrice, m_RTCache(intIndex).Volume)
        Next
        m_RTCache.Clear()
        emptyingRTCache = False
    End Sub

    ''' <summary>
    ''' Applies a tick to the last record. It fills the open if it still holds the null value,
    ''' widens the high and low, sets the close and writes the volume. A tick at the same price as
    ''' the previous drawn tick is ignored entirely, volume included.
    ''' </summary>
    Public Sub PriceUpdate(ByVal Symbol As String, ByVal TradeDate As DateTime, ByVal LastPrice As Double, ByVal Volume As Long) _
        Implements IDataSubscriber.PriceUpdate

        ' Static locals keep their values between calls on this chart instance. lastValue starts
        ' at 0, so a first tick at price 0 is ignored.
        Static lastValue As Double
        Static newLast As Boolean = False

        If StockChartX1.UserEditing Or m_UserEditing Then
            Dim cache As New RTCache
            cache.Symbol = Symbol
            cache.TradeDate = TradeDate
            cache.LastPrice = LastPrice
            cache.Volume = Volume
            m_RTCache.Add(cache)
            Debug.WriteLine("[Chart-PriceUpdate] Need Price update but busy. Cache value!")
            Return
        End If

        ' During a flush emptyingRTCache is True, so a tick that arrives while the cache is still
        ' non-empty draws itself and does not start a second flush.
        If (m_RTCache.Count > 0) Then
            If (Not emptyingRTCache) Then
                Me.EmptyRTPriceCache()
            End If
        End If

        ' Example: last record high 1.3050, low 1.3000, tick 1.3060. The high becomes 1.3060, the
        ' low stays 1.3000 and the close becomes 1.3060.
        If Not (LastPrice = lastValue) Then
            Dim lowPrice As Double
            Dim hiPrice As Double

            If (StockChartX1.GetValue(m_Symbol & ".open", StockChartX1.RecordCount) = -9.87654321E+08) Then
                StockChartX1.EditValueByRecord(m_Symbol & ".open", StockChartX1.RecordCount, LastPrice)
            End If
            hiPrice = StockChartX1.GetValue(m_Symbol & ".high", StockChartX1.RecordCount)
            If (LastPrice > hiPrice) Then
                hiPrice = LastPrice
            End If
            lowPrice = StockChartX1.GetValue(m_Symbol & ".low", StockChartX1.RecordCount)
            If (LastPrice < lowPrice) Then
                lowPrice = LastPrice
            End If
            StockChartX1.EditValueByRecord(m_Symbol & ".high", StockChartX1.RecordCount, hiPrice)
            StockChartX1.EditValueByRecord(m_Symbol & ".low", StockChartX1.RecordCount, lowPrice)
            StockChartX1.EditValueByRecord(m_Symbol & ".close", StockChartX1.RecordCount, LastPrice)

            ' newLast is never reset, so only the first drawn tick on this chart writes its volume
            ' as it is. Each later tick adds to the stored value: 120 stored plus 15 gives 135.
            If newLast Then
                Volume = Volume + StockChartX1.GetValue(m_Symbol & ".volume", StockChartX1.RecordCount)
            End If
            StockChartX1.EditValueByRecord(m_Symbol & ".volume", StockChartX1.RecordCount, Volume)

            ' Indicators are refreshed with False here, while BarUpdate passes True.
            If m_ctlFXDB IsNot Nothing Then m_ctlFXDB.UpdateIndicators(False)

            StockChartX1.Update()
            lastValue = LastPrice
            newLast = True
            ' Harmonic zones are redrawn after each tick that is drawn, and only when a frame
            ' exists.
            Me.RefreshHarmonicZones()
        End If


    End Sub

    ''' <summary>
    ''' Replays the queued bars in arrival order with emptyingBarCache set, so the nested BarUpdate
    ''' calls do not flush again. The queue is then cleared.
    ''' </summary>
    Public Sub EmptyBarCache()
        Dim intIndex As Integer

        emptyingBarCache = True

        For intIndex = 0 To m_BarCache.Count - 1
            BarUpdate(m_BarCache(intIndex).Symbol, m_BarCache(intIndex).BarType, m_BarCache(intIndex).Bar)
        Next
        m_BarCache.Clear()
        emptyingBarCache = False
    End Sub

    ''' <summary>
    ''' Ticks are replayed before bars, so queued ticks land on the record that was last before any
    ''' queued bar appends a new one.
    ''' </summary>
    Public Sub EmptyCaches()
        Me.EmptyRTPriceCache()
        Me.EmptyBarCache()
    End Sub

#Region " Chart Bar Updates from M4.Hub "
    ''' <summary>
    ''' Treats the incoming bar as the finished last record. The last record is moved to the bar's
    ''' time and overwritten with its values. Then a new record is appended at the same time, seeded
    ''' with the bar's close, to receive the ticks that follow.
    ''' </summary>
    Public Sub BarUpdate(ByVal Symbol As String, ByVal BarType As M4.DataServer.Interface.Periodicity, ByVal Bar As DataManager.BarData) _
        Implements IDataSubscriber.BarUpdate

        ' Add Bar updates to chart
        ' Summary: Handles incoming price updates from data and updates the chart accordingly depending on the current periodicity

        If StockChartX1.UserEditing Or m_UserEditing Then
            Dim barCache As New BarCache
            barCache.Symbol = Symbol
            barCache.BarType = BarType
            barCache.Bar = Bar
            m_BarCache.Add(barCache)
            Debug.WriteLine("[Chart-BarUpdate] Need Bar update but busy. Cache value!")
            Return
        End If
        ' emptyingBarCache stops a bar that arrives mid-flush from starting another flush; that
        ' bar is drawn on its own.
        If m_BarCache.Count > 0 Then
            If (Not emptyingBarCache) Then
                Me.EmptyBarCache()
            End If
        End If

        Dim jDate As Double = StockChartX1.ToJulianDate(Bar.TradeDate.Year, Bar.TradeDate.Month, Bar.TradeDate.Day, Bar.TradeDate.Hour, Bar.TradeDate.Minute, Bar.TradeDate.Second)

        ' EditJDate runs first because the EditValue calls that follow look the record up by this
        ' Julian date.
        StockChartX1.EditJDate(StockChartX1.RecordCount, jDate)
        StockChartX1.EditValue(Me.m_Symbol & ".open", jDate, Bar.OpenPrice)
        StockChartX1.EditValue(Me.m_Symbol & ".high", jDate, Bar.HighPrice)
        StockChartX1.EditValue(Me.m_Symbol & ".low", jDate, Bar.LowPrice)
        StockChartX1.EditValue(Me.m_Symbol & ".close", jDate, Bar.ClosePrice)
        StockChartX1.EditValue(Me.m_Symbol & ".volume", jDate, Bar.Volume)

        ' Add new record to chart, populate with the current price
        StockChartX1.AppendValue(Me.m_Symbol & ".open", jDate, Bar.ClosePrice)
        ' The new record's open is already set to the bar's close, so the null-open branch in
        ' PriceUpdate does not apply to it.
        StockChartX1.AppendValue(Me.m_Symbol & ".high", jDate, Bar.ClosePrice)
        StockChartX1.AppendValue(Me.m_Symbol & ".low", jDate, Bar.ClosePrice)
        StockChartX1.AppendValue(Me.m_Symbol & ".close", jDate, Bar.ClosePrice)
        StockChartX1.AppendValue(Me.m_Symbol & ".volume", jDate, Bar.Volume)

        If Not (m_ctlFXDB Is Nothing) Then m_ctlFXDB.UpdateIndicators(True)
        StockChartX1.Update()
        Me.RefreshHarmonicZones()
    End Sub

    ''' <summary>
    ''' Until the control's window handle exists this returns Nothing, which becomes IntPtr.Zero.
    ''' </summary>
    Public Function GetHandle() As IntPtr Implements IDataSubscriber.GetHandle
        If Me.IsHandleCreated Then Return Me.Handle
        Return Nothing
    End Function

#End Region

    Private Sub StockChartX1_OnLButtonDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles StockChartX1.OnLButtonDown
        ' If editing or drawing an object, user is no DDE updates until
        ' escape key or double click.  Rather strange work in this underlying control
        ' Setting defaults replicate the STC method
        m_UserEditing = True


    End Sub

    ''' <summary>
    ''' Starts tmrEdit to end the editing state begun on button down. It also counts releases, so
    ''' the second release after DrawingLineStudy was turned on ends drawing mode. The counter keeps
    ''' growing outside drawing mode and is reset only when drawing starts.
    ''' </summary>
    Private Sub StockChartX1_OnLButtonUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles StockChartX1.OnLButtonUp
        tmrEdit.Enabled = True
        _mouseEditCliks += 1
        If (_mouseEditCliks = 2) Then DrawingLineStudy = False
    End Sub

    ''' <summary>
    ''' Ends the editing state. Queued ticks and bars are not flushed here but are replayed by the
    ''' next PriceUpdate or BarUpdate.
    ''' </summary>
    Private Sub StockChartX1_HideDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles StockChartX1.HideDialog
        m_UserEditing = False
        m_DialogShown = False
    End Sub

    ''' <summary>
    ''' While the control shows one of its dialogs, live updates are queued.
    ''' </summary>
    Private Sub StockChartX1_ShowDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles StockChartX1.ShowDialog
        m_UserEditing = True
        m_DialogShown = True
    End Sub

    ''' <summary>
    ''' Same as HideDialog: editing ends without flushing the queues.
    ''' </summary>
    Private Sub StockChartX1_DialogCancel(ByVal sender As Object, ByVal e As System.EventArgs) Handles StockChartX1.DialogCancel
        m_UserEditing = False
        m_DialogShown = False
    End Sub

    ''' <summary>
    ''' One-shot timer: it clears the editing state and disables itself. While a line study is being
    ''' drawn, it also writes the current and recorded object counts to the debug output.
    ''' </summary>
    Private Sub tmrEdit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrEdit.Tick
        If Me.DrawingLineStudy Then
            Dim currentObjectCount As Integer = Me.StockChartX1.GetObjectCount(-1)
            Debug.WriteLine(CStr(currentObjectCount) & " : " & CStr(m_lastObjectCount) & " : " & CStr(StockChartX1.UserEditing))
        End If
        m_UserEditing = False
        tmrEdit.Enabled = False
    End Sub

    ''' <summary>
    ''' Resets the back colour of each chart document to the main form's colour and counts the
    ''' visible charts. When more than one is visible, it paints this chart's 2-pixel frame in the
    ''' style's selection colour. A lone chart gets no frame. Chart documents are recognised by the
    ''' client control's Name.
    ''' </summary>
    Public Sub DrawSelection()
        Dim selected As Integer = 0
        Dim ctl As ctlChart
        ' The Nevron DockManager is a C++ implementation with an event registration pool
        ' The active document count is not easily extractable as well as identifying chart windows.
        For Each doc As Nevron.UI.WinForm.Controls.NUIDocument In m_frmMain.m_DockManager.DocumentManager.Documents
            If doc.Client.Name = "ctlChart" Then
                ctl = CType(doc.Client, ctlChart)
                ctl.BackColor = m_frmMain.BackColor
                If ctl.Visible Then selected += 1 ' NOTE: Cannot trust doc.selected
            End If
        Next
        If (selected > 1) Then Me.BackColor = m_SelectionBorderColor
    End Sub

    ''' <summary>
    ''' Updates main form based view menu options.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateMenus()
        If m_frmMain Is Nothing Then Return
        m_frmMain.mnuViewShowXGrid.Checked = StockChartX1.XGrid
        m_frmMain.mnuViewYGrid.Checked = StockChartX1.YGrid
        m_frmMain.mnuViewSeperators.Checked = StockChartX1.HorizontalSeparators
        m_frmMain.mnuView3D.Checked = StockChartX1.ThreeDStyle
        m_frmMain.mnuDarvasBoxes.Checked = StockChartX1.DarvasBoxes
        m_frmMain.mnuViewScaleType.Checked = StockChartX1.ScaleType = 1
    End Sub

#Region " Per chart pattern recognition "

    ''' <summary>
    ''' Takes the pattern name from the file name after the last backslash, minus '.apr.xml'.
    ''' 'C:\Patterns\Head and Shoulders.apr.xml' gives 'Head and Shoulders', and a path without a
    ''' backslash keeps the whole name. The bars are sent to the DLL again before each scan.
    ''' </summary>
    Public Sub RunPatternRecognition(Optional ByVal fileName As String = "")
        ' User has selected chart and clicked Pattern menu/toolbar button.
        ' This does not activate the chart being analysed.

        Dim PRFile As String = fileName
        If PRFile = "" Then
            Dim PatternSelect As New frmPatternRecognition
            PRFile = PatternSelect.GetPatternDefinitionFile()
        End If
        If (PRFile = "") Then Return

        ' Get the friendly name of the selected pattern
        Dim PatternName As String
        Dim nPos As Int16
        PatternName = PRFile
        nPos = PRFile.LastIndexOf("\")
        PatternName = PatternName.Substring(nPos + 1)
        PatternName = PatternName.Replace(".apr.xml", "")

        ' A False result from LoadPatternData is reported as the plug-in not being installed.
        If Not LoadPatternData() Then
            MsgBox("The Pattern Recognition plug-in is not installed!", MsgBoxStyle.Exclamation, "Error:")
            Exit Sub
        End If

        FindPatterns(PRFile, PatternName, Color.Blue)

    End Sub


#Region "PR Module"


    ''' <summary>
    ''' 1.4.1: Get price data from current chart and forward to pattern recognition module
    ''' for processing.  Source of data feed has been changed since this was originally coded for the first 
    ''' versions of Architect Pattern Recognition; the base logic should remain unchanged.
    ''' </summary>
    ''' <returns>True on success and false when the module cannot be loaded.</returns>
    ''' <remarks></remarks>
    Public Function LoadPatternData() As Boolean
        Dim Close As Double
        Dim High As Double
        Dim Low As Double
        Dim Open As Double
        Dim Record As Long
        Dim RecordDate As String

        Dim LongVolume As Long
        Dim q As Long = 0

        Try
            ' Only this first native call is guarded. A DLL that cannot be loaded raises the
            ' exception here, which becomes False. The calls in the loop run without a guard.
            SetRecordsCount(StockChartX1.RecordCount)
        Catch ex As Exception
            Return False
        End Try
        For Record = 1 To StockChartX1.RecordCount
            ' Each record goes to the DLL as a date string with its length, followed by OHLC and
            ' the volume rounded to a whole number.
            RecordDate = StockChartX1.FromJulianDate(StockChartX1.GetJDate(StockChartX1.Symbol & ".close", Record))
            Open = StockChartX1.GetValue(StockChartX1.Symbol & ".open", Record)
            High = StockChartX1.GetValue(StockChartX1.Symbol & ".high", Record)
            Low = StockChartX1.GetValue(StockChartX1.Symbol & ".low", Record)
            Close = StockChartX1.GetValue(StockChartX1.Symbol & ".close", Record)
            LongVolume = CLng(StockChartX1.GetValue(StockChartX1.Symbol & ".volume", Record))
            q = AppendRecord(RecordDate, Len(RecordDate), Open, High, Low, Close, LongVolume)
        Next Record
        Return True
    End Function
    ''' <summary>
    ''' Scans the bars already loaded into the DLL with one definition file. It shows the definition
    ''' settings in the status bar, then draws each match as Top and Bottom line values on panel 0,
    ''' with a vertical marker and a ranking label at the record after the pattern start.
    ''' </summary>
    Public Sub FindPatterns(ByVal DefinitionFileName As String, ByVal PatternName As String, ByVal PatternColor As System.Drawing.Color)
        Dim endIndex As Long
        Dim startDate As Double
        Dim topPrice As Double
        Dim bottomPrice As Double
        Dim i As Long
        Dim Upper As Double
        Dim Lower As Double
        Dim nPatternStartIndex As Long
        Dim nPatternEndIndex As Long
        Dim Ranking As Double
        Dim text As String
        Dim intCount As Integer
        Dim FriendlyPatternName As String

        Application.DoEvents()
        m_frmMain.ShowStatus("Scanning for " & PatternName & " patterns...")
        Dim len As String = "{APR-LICENSE-KEY}"
        ' ScanForPatterns returns the number of matches. Below 1, only a message is shown, and the
        ' chart keeps any series drawn by an earlier scan.
        intCount = ScanForPatterns(DefinitionFileName, len)

        ' The name is dropped from m_Patterns before InitializePattern adds it again, so a rescan
        ' keeps one entry per pattern name.
        Call RemovePatterns(PatternName)

        If intCount < 1 Then
            MsgBox(PatternName & " not found!", MsgBoxStyle.Information, "APR")
            m_frmMain.ShowStatus("")
            Exit Sub
        End If

        m_frmMain.ShowStatus(CStr(intCount) & " patterns detected")
        m_frmMain.ShowStatus("Getting pattern definition settings...")
        ' Allocates a 1024-character buffer for the DLL to write Title and then Notes into.
        text = Space(1024)

        len = "Title"
        GetXmlStringValue(len, text, 1024)
        m_frmMain.ShowStatus("Title = " & text)
        len = "Notes"
        GetXmlStringValue(len, text, 1024)
        m_frmMain.ShowStatus("Notes = " & text)
        m_frmMain.ShowStatus("MaxBars = " & CStr(GetXmlIntegerValue("MaxBars")))
        m_frmMain.ShowStatus("MinBars = " & CStr(GetXmlIntegerValue("MinBars")))
        m_frmMain.ShowStatus("FitnessThreshold = " & CStr(GetXmlDoubleValue("FitnessThreshold")))
        m_frmMain.ShowStatus("BreakoutErrorThreshold = " & CStr(GetXmlDoubleValue("BreakoutErrorThreshold")))
        m_frmMain.ShowStatus("PointBreakoutErrorThreshold = " & CStr(GetXmlDoubleValue("PointBreakoutErrorThreshold")))
        m_frmMain.ShowStatus("ChannelError = " & CStr(GetXmlDoubleValue("ChannelError")))
        m_frmMain.ShowStatus("PointError = " & CStr(GetXmlDoubleValue("PointError")))
        Application.DoEvents()

        ' Recreates the Top and Bottom series filled with null values, so the EditValue calls
        ' below have a record at every date to overwrite.
        Call InitializePattern(PatternName, PatternColor)
        ' Now sort out the results...
        i = 0
        StartPatternsIteration()

        ' ForEachPattern returns 1 while patterns remain and fills in the start index, the end
        ' index and the ranking. i counts patterns from 1, while StartPatternValuesIteration takes
        ' the index i - 1 counted from 0. A result of -1 skips that pattern.
        While ForEachPattern(nPatternStartIndex, nPatternEndIndex, Ranking) = 1
            i = i + 1
            If StartPatternValuesIteration(i - 1) = -1 Then
                Continue While
            End If
            ' The first value pair is written to record start + 1, the next to start + 2, and so
            ' on. Each record's date keys the EditValue calls on the Top and Bottom series.
            endIndex = nPatternStartIndex
            While (ForEachPatternValue(Upper, Lower) = 1)
                endIndex = endIndex + 1
                ' Get the date of the currently processed bar...
                startDate = StockChartX1.GetJDate(StockChartX1.Symbol & ".close", endIndex)

                ' If date is valid then add data to chart...
                StockChartX1.EditValue(PatternName & " Top", startDate, Upper)
                StockChartX1.EditValue(PatternName & " Bottom", startDate, Lower)
            End While

            ' The marker and the label for this pattern number are removed before they are added
            ' again, so rescanning does not duplicate them.
            StockChartX1.RemoveObject(STOCKCHARTXLib.ObjectType.objSymbol, PatternName & i)

            ' The marker sits on record start + 1 at its close. A ranking of 0.874 is shown as 87%
            ' after rounding 87.4.
            StockChartX1.AddSymbolObject(0, StockChartX1.GetValue(StockChartX1.Symbol & ".close", nPatternStartIndex + 1), nPatternStartIndex + 1, STOCKCHARTXLib.SymbolType.stVertical, PatternName & i, PatternName & " " & i & " (ranking: " & Math.Round(Ranking * 100, 0) & "%)")
            StockChartX1.RemoveObject(STOCKCHARTXLib.ObjectType.objStaticText, PatternName & i & " Text")

            ' The label is placed at the pixel position of the same record and close price, in the
            ' pattern colour.
            StockChartX1.AddStaticText(0, PatternName & " " & i & " ranking: " & Math.Round(Ranking * 100, 0) & "%", PatternName & i & " Text", ColorTranslator.ToOle(PatternColor), True, StockChartX1.GetXPixel(nPatternStartIndex + 1), StockChartX1.GetYPixel(0, StockChartX1.GetValue(StockChartX1.Symbol & ".close", nPatternStartIndex + 1)))

        End While

        StockChartX1.Update()
        ' Notify the user...

        m_lstPresentPatterns.Add(DefinitionFileName)

        m_frmMain.ShowStatus(CStr(intCount) & " " & PatternName & " patterns added to chart")

    End Sub
    ''' <summary>
    ''' Removes only the first entry equal to PatternName, and leaves the list unchanged when there
    ''' is no match.
    ''' </summary>
    Private Sub RemovePatterns(ByVal PatternName As String)
        Dim i As Integer
        While i < m_Patterns.Count
            If (m_Patterns(i) = PatternName) Then
                m_Patterns.RemoveAt(i)
                Exit While
            Else
                i = i + 1
            End If
        End While
    End Sub

    ''' <summary>
    ''' Adds the name to m_Patterns and replaces the Top and Bottom line series on panel 0. It then
    ''' appends one null value per existing record, so the series line up date by date with the
    ''' price data and records without a pattern stay null.
    ''' </summary>
    Private Sub InitializePattern(ByVal PatternName As String, ByVal PatternColor As System.Drawing.Color)
        m_Patterns.Add(PatternName)
        StockChartX1.RemoveSeries(PatternName & " Top")
        StockChartX1.RemoveSeries(PatternName & " Bottom")
        StockChartX1.AddSeries(PatternName & " Top", STOCKCHARTXLib.SeriesType.stLineChart, 0)
        StockChartX1.AddSeries(PatternName & " Bottom", STOCKCHARTXLib.SeriesType.stLineChart, 0)
        StockChartX1.SeriesColor(PatternName & " Top") = ColorTranslator.ToOle(PatternColor)
        StockChartX1.SeriesColor(PatternName & " Bottom") = ColorTranslator.ToOle(PatternColor)

        Dim p As Integer
        Dim R As Double
        For p = 1 To StockChartX1.RecordCount
            R = StockChartX1.GetJDate(StockChartX1.Symbol & ".close", p)
            StockChartX1.AppendValue(PatternName & " Top", R, -9.87654321E+08)
            StockChartX1.AppendValue(PatternName & " Bottom", R, -9.87654321E+08)
        Next p
        StockChartX1.Update()
    End Sub
#End Region

#End Region

#Region " Harmonic Zone Support "

    ''' <summary>
    ''' Zero while no harmonic-zone frame exists.
    ''' </summary>
    Public ReadOnly Property HarmonicZonesFrameSize() As Integer
        Get
            Return _currentFrameSize
        End Get
    End Property

    ''' <summary>
    ''' With the same size and an existing frame, this only refreshes. A different size deletes the
    ''' old frame and builds a new HarmonicZones over this chart.
    ''' </summary>
    Public Sub CreateHarmonicZones(ByVal frameSize As Integer)
        If (_currentFrameSize = frameSize) AndAlso (_harmZones IsNot Nothing) Then
            _harmZones.Refresh()
            Return
        End If
        If Not (_harmZones Is Nothing) Then
            _harmZones.DeleteFrame()
        End If

        _currentFrameSize = frameSize
        ' This chart is passed as both data provider and plotter, so all reads and drawing go
        ' through StockChartX1.
        _harmZones = New Welvarix.Analysis.HarmonicZones(CType(Me, Welvarix.Analysis.IChartDataProvider), CType(Me, Welvarix.Analysis.IChartPlotter), HarmonicZonesKey)
        _harmZones.CreateFrame(_currentFrameSize)
        _harmZones.Refresh()
    End Sub

    Public Sub RefreshHarmonicZones()
        ' Nothing is refreshed while no frame exists, as after DeleteHarmonicZones.
        If (_currentFrameSize = 0) OrElse (_harmZones Is Nothing) Then Return
        _harmZones.Refresh()
    End Sub

    ''' <summary>
    ''' After deleting the frame, the Y scale of panel 0 is reset, since the analysis can fix it
    ''' through EnforeceMinMaxPrice.
    ''' </summary>
    Public Sub DeleteHarmonicZones()
        If (_harmZones Is Nothing) Then Return

        _harmZones.DeleteFrame()
        _harmZones = Nothing
        _currentFrameSize = 0
        StockChartX1.ResetYScale(0)

    End Sub


#Region " IChartDataProvider "

    Public ReadOnly Property RecordCount() As Integer Implements Welvarix.Analysis.IChartDataProvider.RecordCount
        Get
            Return StockChartX1.RecordCount
        End Get
    End Property

    ''' <summary>
    ''' The same constant the chart code writes for empty Excel cells and pattern gaps, and tests
    ''' for an unset open in PriceUpdate.
    ''' </summary>
    Public ReadOnly Property NullDataValue() As Double Implements Welvarix.Analysis.IChartDataProvider.NullDataValue
        Get
            Return -9.87654321E+08
        End Get
    End Property

    Public ReadOnly Property Symbol() As String Implements Welvarix.Analysis.IChartDataProvider.Symbol
        Get
            Return StockChartX1.Symbol
        End Get
    End Property

#End Region
    Public Function MinPrice(ByVal panelIndex As Integer) As Double Implements Welvarix.Analysis.IChartDataProvider.MinPrice
        ' Returns the minimum the control reports for the given panel.
        Return StockChartX1.GetPanelMinValue(panelIndex)
    End Function

    Public Function MaxPrice(ByVal panelIndex As Integer) As Double Implements Welvarix.Analysis.IChartDataProvider.MaxPrice
        Return StockChartX1.GetPanelMaxValue(panelIndex)
    End Function

    Public Sub EnforeceMinMaxPrice(ByVal panelIndex As Integer, ByVal min As Double, ByVal max As Double) Implements Welvarix.Analysis.IChartDataProvider.EnforeceMinMaxPrice
        ' The control takes the maximum before the minimum, so the arguments are swapped here.
        StockChartX1.SetYScale(panelIndex, max, min)
    End Sub

    Public Function GetValue(ByVal symbol As String, ByVal recordCount As Integer) As Double Implements Welvarix.Analysis.IChartDataProvider.GetValue
        Return StockChartX1.GetValue(symbol, recordCount)
    End Function

    Public Function UpdateTrendLine(ByVal key As String, ByVal y1 As Double, ByVal x1 As Integer, ByVal y2 As Double, ByVal x2 As Integer) As Integer Implements Welvarix.Analysis.IChartPlotter.UpdateTrendLine
        ' Returns the control's result for updating the line with this key.
        Return StockChartX1.UpdateTrendLine(key, y1, x1, y2, x2)
    End Function

    Public Sub DrawTrendLine(ByVal panelIndex As Integer, ByVal key As String, ByVal y1 As Double, ByVal x1 As Integer, ByVal y2 As Double, ByVal x2 As Integer) Implements Welvarix.Analysis.IChartPlotter.DrawTrendLine
        ' The control expects the key last, so the arguments are reordered.
        StockChartX1.DrawTrendLine(panelIndex, y1, x1, y2, x2, key)
    End Sub

    Public Sub SetTrendLineColor(ByVal key As String, ByVal color As System.Drawing.Color) Implements Welvarix.Analysis.IChartPlotter.SetTrendLineColor
        StockChartX1.ObjectColor(STOCKCHARTXLib.ObjectType.objLine, key) = ColorTranslator.ToOle(color)
    End Sub

    Public Sub RefreshVisual() Implements Welvarix.Analysis.IChartPlotter.RefreshVisual
        StockChartX1.Update()
    End Sub

    Public Sub DrawText(ByVal panelIndex As Integer, ByVal key As String, ByVal x As Double, ByVal y As Double, ByVal text As String) Implements Welvarix.Analysis.IChartPlotter.DrawText
        ' x is a record index. Subtracting FirstVisibleRecord makes it relative to the left edge
        ' of the visible range before it becomes a pixel, so record 150 with first visible 100
        ' passes 50.
        Dim px As Int64 = Me.StockChartX1.GetXPixel(CInt(x - Me.StockChartX1.FirstVisibleRecord()))
        Dim py As Int64 = Me.StockChartX1.GetYPixel(panelIndex, y)
        Me.StockChartX1.AddStaticText(panelIndex, text, key, ColorTranslator.ToOle(Color.Blue), False, px, py)
    End Sub

    Public Sub UpdateText(ByVal panelIndex As Integer, ByVal key As String, ByVal x As Double, ByVal y As Double, ByVal text As String) Implements Welvarix.Analysis.IChartPlotter.UpdateText
        ' The text is replaced by removing it and adding it again under the same key, at the
        ' position computed as in DrawText.
        Me.StockChartX1.RemoveObject(STOCKCHARTXLib.ObjectType.objStaticText, key)
        Dim px As Int64 = Me.StockChartX1.GetXPixel(CInt(x - Me.StockChartX1.FirstVisibleRecord()))
        Dim py As Int64 = Me.StockChartX1.GetYPixel(panelIndex, y)
        Me.StockChartX1.AddStaticText(panelIndex, text, key, ColorTranslator.ToOle(Color.Blue), False, px, py)
    End Sub

    Public Sub SetTextColor(ByVal key As String, ByVal color As System.Drawing.Color) Implements Welvarix.Analysis.IChartPlotter.SetTextColor
        StockChartX1.ObjectColor(STOCKCHARTXLib.ObjectType.objStaticText, key) = ColorTranslator.ToOle(color)
    End Sub

    Public Sub DeleteTrendLine(ByVal key As String) Implements Welvarix.Analysis.IChartPlotter.DeleteTrendLine
        StockChartX1.RemoveObject(STOCKCHARTXLib.ObjectType.objLine, key)
    End Sub

    Public Sub DeleteText(ByVal key As String) Implements Welvarix.Analysis.IChartPlotter.DeleteText
        StockChartX1.RemoveObject(STOCKCHARTXLib.ObjectType.objStaticText, key)
    End Sub

#End Region

    ''' <summary>
    ''' Collects the name and colour of each series in index order, then appends the up and down bar
    ''' colours as two extra entries. frmChartColors therefore gets two parallel lists whose last
    ''' two entries are not series.
    ''' </summary>
    Private Sub mnucChartColors_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnucChartColors.Click
        Dim SeriesNames As ArrayList = New ArrayList
        Dim SeriesColors As ArrayList = New ArrayList
        Dim intSeriesCount As Integer
        Dim intIndex As Integer
        Dim seriesColor As System.Drawing.Color

        intSeriesCount = StockChartX1.SeriesCount
        For intIndex = 0 To intSeriesCount - 1
            SeriesNames.Add(StockChartX1.SeriesName(intIndex))
            seriesColor = ColorTranslator.FromOle(StockChartX1.SeriesColor(CStr(SeriesNames(intIndex))))
            SeriesColors.Add(seriesColor)
        Next

        SeriesNames.Add("Up bars color")
        SeriesNames.Add("Down bars color")
        SeriesColors.Add(StockChartX1.UpColor)
        SeriesColors.Add(StockChartX1.DownColor)

        Dim f As New frmChartColors(SeriesNames, SeriesColors, Me)
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Checks only that the Excel.Application ProgID key exists under HKEY_CLASSES_ROOT.
    ''' </summary>
    Private Function IsEcxelInstalled() As Boolean
        Dim _classes As RegistryKey = Registry.ClassesRoot
        Dim _sub As RegistryKey = _classes.OpenSubKey("Excel.Application")
        Dim isInstalled As Boolean = (_sub IsNot Nothing)
        _classes.Close()
        Return isInstalled
    End Function

    Private Sub mnuCyan_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuCyan.Click
        ' The colour and weight menu items below apply to the object recorded by the last
        ' ItemRightClick.
        StockChartX1.ObjectColor(m_objectType, m_name) = ColorTranslator.ToOle(Color.Cyan)
    End Sub

    Private Sub mnuGreen_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuGreen.Click
        StockChartX1.ObjectColor(m_objectType, m_name) = ColorTranslator.ToOle(Color.Green)
    End Sub

    Private Sub mnuNavyBlue_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuNavyBlue.Click
        StockChartX1.ObjectColor(m_objectType, m_name) = ColorTranslator.ToOle(Color.Navy)
    End Sub

    Private Sub mnuRed_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuRed.Click
        StockChartX1.ObjectColor(m_objectType, m_name) = ColorTranslator.ToOle(Color.Red)
    End Sub

    Private Sub mnuYellow_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuYellow.Click
        StockChartX1.ObjectColor(m_objectType, m_name) = ColorTranslator.ToOle(Color.Yellow)
    End Sub

    Private Sub mnuFive_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuFive.Click
        ' Sets the line weight of the right-clicked object. The handlers that follow do the same
        ' with weights 4, 1, 3 and 2.
        StockChartX1.ObjectWeight(m_objectType, m_name) = 5
    End Sub

    Private Sub mnuFour_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuFour.Click
        StockChartX1.ObjectWeight(m_objectType, m_name) = 4
    End Sub

    Private Sub mnuOne_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuOne.Click
        StockChartX1.ObjectWeight(m_objectType, m_name) = 1
    End Sub

    Private Sub mnuThree_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuThree.Click
        StockChartX1.ObjectWeight(m_objectType, m_name) = 3
    End Sub

    Private Sub mnuTwo_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuTwo.Click
        StockChartX1.ObjectWeight(m_objectType, m_name) = 2
    End Sub

    Private Sub mnuMoreColors_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles mnuMoreColors.Click
        Dim existingColor As Color
        Dim newColor As Color

        ' The colour is written back only when frmColor returns a different one.
        existingColor = ColorTranslator.FromOle(StockChartX1.ObjectColor(m_objectType, m_name))
        newColor = frmColor.GetColor(existingColor)
        If existingColor <> newColor Then
            StockChartX1.ObjectColor(m_objectType, m_name) = ColorTranslator.ToOle(newColor)
        End If
    End Sub

    Private Sub mnuNewOrder_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs)
    End Sub
End Class
