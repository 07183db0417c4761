Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports M4.DataServer.Interface

''' <summary>
''' The main window: menus and toolbars, the docked documents (start page, Welvarix, FXDB, FXDB Pro,
''' portfolio, charts), the output window of the data feed and the status bar.
''' </summary>
Public Class frmMain

#Region "Shared state and settings"
    ''' <summary>
    ''' Every setting is stored under this application and section name, so changing either leaves
    ''' earlier values unread and GetM4Setting falls back to its defaults.
    ''' </summary>
    Private Const SETTINGS_APP As String = "WelvarixFX"
    Private Const SETTINGS_SECTION As String = "Settings"

    ''' <summary>
    ''' Chooses which load path LoadChart takes. It is read from the "Datafeed" setting at load
    ''' (default DATAFEED_DS), and mnuConnect sets it to DATAFEED_DS.
    ''' </summary>
    Public Shared m_Datafeed As String = String.Empty
    ''' <summary>
    ''' Shared so frmColor and frmMT4InstallationSteps can assign the same palette as the main
    ''' window.
    ''' </summary>
    Public Shared NevronPalette As New NUIPalette
    ''' <summary>
    ''' When True before the form loads, the startup timer never starts and the charts of the last
    ''' session are not reopened.
    ''' </summary>
    Public Shared SkipStartupCharts As Boolean = False
    ''' <summary>
    ''' Used both at load and by mnuStartPage, so both open the same page.
    ''' </summary>
    Public Shared StartPageURL As String = "about:blank"

    ''' <summary>
    ''' Program settings, kept where Visual Basic keeps them (GetSetting/SaveSetting).
    ''' </summary>
    Public Shared Function GetM4Setting(ByVal key As String, ByVal defaultValue As String) As String
        Return Interaction.GetSetting(SETTINGS_APP, SETTINGS_SECTION, key, defaultValue)
    End Function

    Public Shared Sub SaveM4Setting(ByVal key As String, ByVal value As String)
        Interaction.SaveSetting(SETTINGS_APP, SETTINGS_SECTION, key, value)
    End Sub
#End Region

#Region "Members"
    ''' <summary>
    ''' Created in frmMain_Load and passed to most documents; members that read it assume Load has
    ''' run.
    ''' </summary>
    Public m_ctlData As ctlData
    Public m_ctlPortfolio As ctlPortfolio
    Public m_ctlWelvarix As ctlWelvarix
    Public m_ctlFXDB As ctlFXDB
    ''' <summary>
    ''' The same control type as m_ctlFXDB; only m_Pro, set in mnuFXDBPro_Click, tells them apart.
    ''' </summary>
    Public m_ctlFXDBPro As ctlFXDB
    ''' <summary>
    ''' A chart shown inside an FXDB document rather than as a document of its own; ActiveChart
    ''' returns it only while its FXDB document is active.
    ''' </summary>
    Public m_ActiveChartOld As ctlChart
    Public m_Style As String = "Office2007Blue"
    Public dsWelvarix As New WelvarixDs
    Public m_SymbolInWaiting As New List(Of String)
    ''' <summary>
    ''' Holds the result of the latest IsMT4ApiInstalled call; each call of that function rewrites
    ''' it.
    ''' </summary>
    Public m_IsMt4ApiInstalled As Boolean

    Private m_StartPage As NUIDocument
    ''' <summary>
    ''' Declared WithEvents so the Tick handler binds through Handles. At 1000 ms a tick,
    ''' m_StartupWait counts roughly seconds of waiting.
    ''' </summary>
    Private WithEvents tmrStartupCharts As New Timer With {.Interval = 1000}
    Private m_StartupWait As Integer
#End Region

    Public Sub New()
        InitializeComponent()
        Me.Palette = NevronPalette
        ' The document events are wired here rather than with Handles because the document manager
        ' is reached through m_DockManager.
        AddHandler m_DockManager.DocumentManager.ActiveDocumentChanged, AddressOf ActiveDocumentChanged
        AddHandler m_DockManager.DocumentManager.DocumentClosing, AddressOf DocumentClosing
        ' The combo events belong to the NComboBox hosted inside each toolbar command, so the
        ' hosted control is cast to attach them.
        AddHandler CType(cboPriceStyles.HostedControl, NComboBox).SelectionChangeCommitted, AddressOf cboPriceStyles_SelectionChangeCommitted
        AddHandler CType(cboIndicators.HostedControl, NComboBox).SelectionChangeCommitted, AddressOf cboIndicators_SelectionChangeCommitted
    End Sub

#Region "Start and close"
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' No template code exists for these commands.
        mnuFileSaveTemplate.Properties.Visible = False
        mnuApplyTemplate.Properties.Visible = False
        cmdTemplates.Properties.Visible = False

        ' Mt4Order.xml is read only when present; otherwise dsWelvarix starts empty.
        Dim ordersFile As String = IO.Path.Combine(Application.StartupPath, "Mt4Order.xml")
        If IO.File.Exists(ordersFile) Then dsWelvarix.ReadXml(ordersFile)

        m_Datafeed = GetM4Setting("Datafeed", Constants.DATAFEED_DS)
        ' The feed control is created before any document, because the Welvarix and FXDB documents
        ' opened below are given m_ctlData.
        m_ctlData = New ctlData(Me) With {.Dock = DockStyle.Bottom, .Height = 140}
        Controls.Add(m_ctlData)
        ' Docking takes controls from the back of the z-order first, so after these three calls
        ' the status strip sits at the very bottom, the output window above it and the splitter
        ' above that. Changing the order changes the stacking.
        splOutput.SendToBack()
        m_ctlData.SendToBack()
        StatusStrip1.SendToBack()
        m_ctlData.StartFeed()

        ' m_StartPage keeps the document rather than the control, so mnuStartPage can find it
        ' again.
        m_StartPage = OpenDocument(New ctlWeb(StartPageURL, "Start Page", Me), "Start Page")
        ' The menu handlers are reused with Nothing arguments; since each field is still Nothing,
        ' each opens a new document, and the Welvarix one also starts its timer.
        mnuWelvarix_Click(Nothing, Nothing)
        mnuFXDB_Click(Nothing, Nothing)
        mnuFXDBPro_Click(Nothing, Nothing)
        mnuPortfolio_Click(Nothing, Nothing)
        ' No chart is open yet, so chart commands start disabled; ActiveDocumentChanged enables
        ' them once a chart document becomes active.
        EnableChartCommands(False)

        If Not SkipStartupCharts Then tmrStartupCharts.Start()
    End Sub

    Private ReadOnly Property ChartSettingsFile() As String
        Get
            Return IO.Path.Combine(Application.StartupPath, "ChartSettings.xml")
        End Get
    End Property

    ''' <summary>
    ''' Reopens the charts of the last session once the feed can answer history requests.
    ''' </summary>
    Private Sub tmrStartupCharts_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrStartupCharts.Tick
        ' The timer keeps ticking until the feed is ready or 30 ticks have passed; after 30 it
        ' proceeds even with the feed not ready.
        m_StartupWait += 1
        If Not m_ctlData.FeedReady AndAlso m_StartupWait < 30 Then Return
        ' Stopping comes before the file checks, so a missing settings file ends the timer for
        ' good.
        tmrStartupCharts.Stop()
        If Not IO.File.Exists(ChartSettingsFile) Then Return
        Dim ds As New ChartSettingsDS
        ds.ReadXml(ChartSettingsFile)
        For Each row As ChartSettingsDS.ChartInfoRow In ds.ChartInfo
            ' A chart opened from a file has no symbol: it reopens from its file.
            If row.IsSymbolNull Then
                ' A file chart whose file has been removed is skipped without a message.
                If IO.File.Exists(row.FilePath) Then OpenDocument(New ctlChart(Me, m_ctlData, row.FilePath), IO.Path.GetFileNameWithoutExtension(row.FilePath))
                Continue For
            End If
            ' endDate is now, so a reopened chart reaches the present while its start stays as
            ' saved; the span grows with the time since the last session. Periodicity is stored as
            ' an integer and cast back.
            Dim cs As New ChartSelection With {.Symbol = row.Symbol, .Periodicity = CType(row.Periodicity, Periodicity), .Interval = row.Interval, .startDate = row.StartDate, .endDate = Date.Now}
            ' LoadChart gives Nothing when there are no bars, and the saved file is then skipped;
            ' otherwise the saved file is applied over the freshly loaded data.
            Dim chart As ctlChart = LoadChart(cs)
            If chart IsNot Nothing AndAlso IO.File.Exists(row.FilePath) Then chart.LoadAndUpdateChartFile(row.FilePath)
        Next
    End Sub

    ''' <summary>
    ''' Saves each open chart and its selection, so the next start reopens them. Each chart has a
    ''' file of its own, named by its row; a chart opened from a file keeps its title as the file's
    ''' name, in a folder named by its row.
    ''' </summary>
    Private Sub SaveOpenCharts()
        ' A fresh dataset each time, so ChartSettings.xml is rewritten to hold only the charts
        ' open now.
        Dim ds As New ChartSettingsDS
        Dim folder As String = IO.Path.Combine(Application.StartupPath, "Charts")
        IO.Directory.CreateDirectory(folder)
        For Each doc As NUIDocument In m_DockManager.DocumentManager.Documents
            Dim chart As ctlChart = TryCast(doc.Client, ctlChart)
            ' Charts with fewer than three records get no row, so they are not reopened next time.
            If chart Is Nothing OrElse chart.StockChartX1.RecordCount < 3 Then Continue For
            Dim cs As ChartSelection = chart.GetChartSelection()
            ' The count before adding is the new row's index. For example, the third saved symbol
            ' chart becomes Charts\2.icx, and a file chart titled "EURUSD H1" saved second becomes
            ' Charts\1\EURUSD H1.icx.
            Dim file As String = IO.Path.Combine(folder, CStr(ds.ChartInfo.Count) & If(cs.Symbol Is Nothing, IO.Path.DirectorySeparatorChar & doc.Text, "") & ".icx")
            ' For a file chart this creates the row-numbered subfolder; for a symbol chart it is
            ' the Charts folder already made above.
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
            chart.StockChartX1.SaveFile(file)
            ' A chart opened from a file has a Nothing symbol, which tmrStartupCharts reads back
            ' through IsSymbolNull.
            ds.ChartInfo.AddChartInfoRow(cs.Symbol, CInt(cs.Periodicity), cs.Interval, cs.startDate, cs.endDate, file)
        Next
        ds.WriteXml(ChartSettingsFile)
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        For Each doc As NUIDocument In m_DockManager.DocumentManager.Documents
            Dim chart As ctlChart = TryCast(doc.Client, ctlChart)
            ' The first chart whose QuerySaveChanges returns False cancels the whole close, and
            ' nothing below runs, so no settings are saved.
            If chart IsNot Nothing AndAlso Not chart.QuerySaveChanges() Then
                e.Cancel = True
                Return
            End If
        Next
        ' Runs only after every chart has agreed to close, so the saved list matches what was
        ' open.
        SaveOpenCharts()
        If m_ctlWelvarix IsNot Nothing Then m_ctlWelvarix.UnInitControls()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuExit.Click
        Close()
    End Sub
#End Region

#Region "Status"
    Public Sub ShowStatus(ByVal text As String)
        ' Callable from any thread: off the UI thread it posts itself with BeginInvoke and returns
        ' at once, so the label changes later on the UI thread.
        If InvokeRequired Then
            BeginInvoke(New Action(Of String)(AddressOf ShowStatus), text)
            Return
        End If
        lblStatus.Text = text
    End Sub

    Public Sub ShowProgress(ByVal show As Boolean)
        ' Same pattern as ShowStatus, for the progress bar.
        If InvokeRequired Then
            BeginInvoke(New Action(Of Boolean)(AddressOf ShowProgress), show)
            Return
        End If
        prgStatus.Visible = show
    End Sub
#End Region

#Region "Documents"
    ''' <summary>
    ''' Each call adds a new document; callers that want a single instance check ActivateDocument
    ''' first.
    ''' </summary>
    Private Function OpenDocument(ByVal client As Control, ByVal title As String) As NUIDocument
        Dim doc As New NUIDocument(title, client)
        m_DockManager.DocumentManager.AddDocument(doc)
        Return doc
    End Function

    ''' <summary>
    ''' Activates the document that shows the client; False when none does.
    ''' </summary>
    Private Function ActivateDocument(ByVal client As Control) As Boolean
        For Each doc As NUIDocument In m_DockManager.DocumentManager.Documents
            ' Matched by reference, so only the exact control instance counts.
            If doc.Client Is client Then
                m_DockManager.DocumentManager.ActiveDocument = doc
                Return True
            End If
        Next
        Return False
    End Function

    Private Function AddChartDocument(ByVal chart As ctlChart) As ctlChart
        ' Nothing passes straight through, which lets callers hand over a failed load unchecked.
        If chart Is Nothing Then Return Nothing
        Dim cs As ChartSelection = chart.GetChartSelection()
        OpenDocument(chart, m_ctlData.GetChartTitle(cs.Symbol, cs.Periodicity, cs.Interval))
        Return chart
    End Function

    ''' <summary>
    ''' The chart that chart commands act on: the active chart document, or the chart shown in the
    ''' active FXDB document.
    ''' </summary>
    Public Function ActiveChart() As ctlChart
        Dim doc As NUIDocument = m_DockManager.DocumentManager.ActiveDocument
        If doc Is Nothing Then Return Nothing
        If TypeOf doc.Client Is ctlChart Then Return CType(doc.Client, ctlChart)
        ' An FXDB document counts only when m_ActiveChartOld belongs to that very FXDB control.
        If TypeOf doc.Client Is ctlFXDB AndAlso m_ActiveChartOld IsNot Nothing AndAlso m_ActiveChartOld.m_ctlFXDB Is doc.Client Then Return m_ActiveChartOld
        Return Nothing
    End Function

    ''' <summary>
    ''' Also called directly by LoadChart with Nothing arguments; it reads neither sender nor e.
    ''' </summary>
    Private Sub ActiveDocumentChanged(ByVal sender As Object, ByVal e As DocumentEventArgs)
        Dim chart As ctlChart = ActiveChart()
        EnableChartCommands(chart IsNot Nothing)
        If chart Is Nothing Then Return
        chart.DrawSelection()
        chart.UpdateMenus()
        Dim cs As ChartSelection = chart.GetChartSelection()
        ' TimeFrameName gives "" for a time frame with no button, which unchecks every button.
        UpdateTimeFramesToolBar(TimeFrameName(cs.Periodicity, cs.Interval))
    End Sub

    Private Sub DocumentClosing(ByVal sender As Object, ByVal e As DocumentCancelEventArgs)
        Dim chart As ctlChart = TryCast(e.Document.Client, ctlChart)
        ' Only charts can cancel. The Welvarix cleanup checks Cancel so it runs only when the
        ' close goes ahead.
        If chart IsNot Nothing Then e.Cancel = Not chart.QuerySaveChanges()
        If e.Document.Client Is m_ctlWelvarix AndAlso Not e.Cancel Then
            m_ctlWelvarix.UnInitControls()
            m_ctlWelvarix = Nothing
        End If
        ' Clearing a field makes its menu command create a new control next time instead of
        ' looking for a closed one.
        If e.Document.Client Is m_ctlFXDB Then m_ctlFXDB = Nothing
        If e.Document.Client Is m_ctlFXDBPro Then m_ctlFXDBPro = Nothing
        If e.Document.Client Is m_ctlPortfolio Then m_ctlPortfolio = Nothing
    End Sub

    Private Sub mnuWelvarix_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuWelvarix.Click
        ' If the field is set but no document shows it, a new control replaces it.
        If m_ctlWelvarix IsNot Nothing AndAlso ActivateDocument(m_ctlWelvarix) Then Return
        m_ctlWelvarix = New ctlWelvarix(Me, m_ctlData)
        OpenDocument(m_ctlWelvarix, "Welvarix")
        ' The timer starts only after the control is placed in its document.
        m_ctlWelvarix.StartTimer()
    End Sub

    Private Sub mnuFXDB_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuFXDB.Click
        If m_ctlFXDB IsNot Nothing AndAlso ActivateDocument(m_ctlFXDB) Then Return
        m_ctlFXDB = New ctlFXDB(Me, m_ctlData)
        OpenDocument(m_ctlFXDB, "FXDB")
    End Sub

    Private Sub mnuFXDBPro_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuFXDBPro.Click
        If m_ctlFXDBPro IsNot Nothing AndAlso ActivateDocument(m_ctlFXDBPro) Then Return
        m_ctlFXDBPro = New ctlFXDB(Me, m_ctlData)
        ' m_Pro is set before the document opens, right after construction.
        m_ctlFXDBPro.m_Pro = True
        OpenDocument(m_ctlFXDBPro, "FXDB Pro")
    End Sub

    Private Sub mnuPortfolio_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuPortfolio.Click
        If m_ctlPortfolio IsNot Nothing AndAlso ActivateDocument(m_ctlPortfolio) Then Return
        m_ctlPortfolio = New ctlPortfolio(Me)
        OpenDocument(m_ctlPortfolio, "Portfolio")
    End Sub

    Private Sub mnuStartPage_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuStartPage.Click
        ' Looked up through the document's client, since only the document is kept.
        If m_StartPage IsNot Nothing AndAlso ActivateDocument(m_StartPage.Client) Then Return
        m_StartPage = OpenDocument(New ctlWeb(StartPageURL, "Start Page", Me), "Start Page")
    End Sub

    Private Sub mnuWeekendWarrior_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuWeekendWarrior.Click
        Dim f As New frmWeekendWarrior(Me)
        f.Show(Me)
    End Sub

    Private Sub mnuTimeZone_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuTimeZone.Click
        Using f As New frmTimeZone
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuFXDBIndicators_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuFXDBIndicators.Click
        Dim doc As NUIDocument = m_DockManager.DocumentManager.ActiveDocument
        ' Prefers the FXDB control in the active document; otherwise m_ctlFXDB, or m_ctlFXDBPro
        ' when m_ctlFXDB is Nothing. With neither, nothing happens.
        Dim fxdb As ctlFXDB = If(doc Is Nothing, Nothing, TryCast(doc.Client, ctlFXDB))
        If fxdb Is Nothing Then fxdb = If(m_ctlFXDB, m_ctlFXDBPro)
        If fxdb IsNot Nothing Then fxdb.DisplayIndicatorsList()
    End Sub
#End Region

#Region "Charts"
    ''' <summary>
    ''' Opens a chart document of the selection from the active feed; Nothing without bars.
    ''' </summary>
    Public Function LoadChart(ByVal cs As ChartSelection) As ctlChart
        Dim chart As ctlChart = Nothing
        ' The Finally restores the cursor even when a load throws; the exception still reaches the
        ' caller.
        Cursor = Cursors.WaitCursor
        Try
            ' Any other m_Datafeed value loads nothing and ends in the "No data" branch below.
            If m_Datafeed = Constants.DATAFEED_BARCHART Then
                chart = m_ctlData.LoadRealTimeChartOld(cs, Nothing)
            ElseIf m_Datafeed = Constants.DATAFEED_DS Then
                chart = m_ctlData.GetMT4HistoryChart(cs.Symbol, cs.Periodicity, cs.Interval, cs.startDate, cs.endDate)
            End If
        Finally
            Cursor = Cursors.Default
        End Try
        If chart Is Nothing Then
            ShowStatus("No data for " & cs.Symbol)
            ' The dropped chart turned the menus off; they go back to what the active document has.
            mnuTools.Enabled = True
            mnuColors.Enabled = True
            mnuFileExport.Enabled = True
            ActiveDocumentChanged(Nothing, Nothing)
            Return Nothing
        End If
        Return AddChartDocument(chart)
    End Function

    Private Sub mnuNewChart_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuNewChart.Click, cmdNewChart.Click
        Dim cs As ChartSelection = New frmSelectChart().GetChartSelection()
        ' A selection with no bars loads nothing.
        If cs.GetBarsCount() < 1 Then Return
        LoadChart(cs)
    End Sub

    Private Sub mnuFileLoadChart_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuFileLoadChart.Click
        Dim file As String
        ' A throwaway chart control only shows the open dialog and is disposed at once; "" means
        ' no file was chosen.
        Using dialogOwner As New ctlChart()
            file = dialogOwner.OpenDialog("")
        End Using
        If file = "" Then Return
        Dim chart As New ctlChart(Me, m_ctlData, file)
        OpenDocument(chart, IO.Path.GetFileNameWithoutExtension(file))
    End Sub

    Private Sub mnuFileSaveChart_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuFileSaveChart.Click
        If ActiveChart() IsNot Nothing Then ActiveChart.SaveChart()
    End Sub

    Private Sub mnuFileImportExcel_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuFileImportExcel.Click, cmdImportExcel.Click
        ' The chart's constructor handles the import; fewer than three records, the same minimum
        ' SaveOpenCharts uses, disposes it with no document.
        Dim chart As New ctlChart(Me, m_ctlData, "", True)
        If chart.StockChartX1.RecordCount < 3 Then
            chart.Dispose()
            Return
        End If
        AddChartDocument(chart)
    End Sub

    Private Sub mnuExcel_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuExcel.Click
        If ActiveChart() IsNot Nothing Then ActiveChart.ExportToExcel()
    End Sub

    Private Sub mnuFileSaveImage_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuFileSaveImage.Click
        If ActiveChart() IsNot Nothing Then ActiveChart.SaveChartImage()
    End Sub

    Private Sub mnuFilePrint_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuFilePrint.Click, cmdPrintChart.Click
        If ActiveChart() IsNot Nothing Then ActiveChart.StockChartX1.PrintChart()
    End Sub

    Private Sub cboPriceStyles_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
        If ActiveChart() Is Nothing Then Return
        ActiveChart.ChangePriceStyle(CType(cboPriceStyles.HostedControl, NComboBox).Text)
        ActiveChart.StockChartX1.Update()
    End Sub

    Private Sub cboIndicators_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
        If ActiveChart() IsNot Nothing Then ActiveChart.AddIndicator()
    End Sub

    ''' <summary>
    ''' True while the indicator list is still empty; the first chart fills it.
    ''' </summary>
    Public Function NeedIndicators() As Boolean
        ' The first chart that finds this True adds its indicator names through AddIndicatorInfo;
        ' later charts skip it.
        Return CType(cboIndicators.HostedControl, NComboBox).Items.Count = 0
    End Function

    Public Sub AddIndicatorInfo(ByVal indicatorName As String)
        CType(cboIndicators.HostedControl, NComboBox).Items.Add(indicatorName)
    End Sub

    ''' <summary>
    ''' Applies the visual style to every open chart.
    ''' </summary>
    Public Sub UpdateStyle()
        For Each doc As NUIDocument In m_DockManager.DocumentManager.Documents
            Dim chart As ctlChart = TryCast(doc.Client, ctlChart)
            If chart IsNot Nothing Then chart.UpdateChartColors(m_Style)
        Next
        ' m_ActiveChartOld is not a document client, so the loop above misses it and it is updated
        ' here.
        If m_ActiveChartOld IsNot Nothing Then m_ActiveChartOld.UpdateChartColors(m_Style)
    End Sub

    Private Sub mnuStyle_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuStyleBlue.Click, mnuStyleSilver.Click, mnuStyleVista.Click
        If sender Is mnuStyleBlue Then m_Style = "Office2007Blue"
        If sender Is mnuStyleSilver Then m_Style = "Office2007Silver"
        If sender Is mnuStyleVista Then m_Style = "WindowsVista"
        ' The style is stored first so UpdateStyle applies the new value.
        UpdateStyle()
    End Sub

    ''' <summary>
    ''' Enables or disables the commands that start a chart while an FXDB chart loads.
    ''' </summary>
    Public Sub EnableCharting(ByVal enable As Boolean)
        ' A separate set from EnableChartCommands: these start charts, while those act on the
        ' active one.
        mnuNewChart.Enabled = enable
        cmdNewChart.Enabled = enable
        mnuFileLoadChart.Enabled = enable
        mnuFileImportExcel.Enabled = enable
        cmdImportExcel.Enabled = enable
    End Sub

    Private Sub EnableChartCommands(ByVal enable As Boolean)
        ' Covers every command that needs an active chart, the time frame buttons included.
        For Each c As NCommand In New NCommand() {mnuFileSaveChart, mnuExcel, mnuFileSaveImage, mnuFilePrint, cmdPrintChart, cboPriceStyles, cboIndicators, mnuView3D, mnuViewScaleType, mnuViewSeperators, mnuViewShowXGrid, mnuViewYGrid, mnuDarvasBoxes, mnuZoomIn, mnuZoomOut, mnuScrollLeft, mnuScrollRight, cmdZoomIn, cmdZoomOut, cmdScrollLeft, cmdScrollRight, cmdTrend, cmdRect, cmdFib, cmdDelete, mnuPatternRecognition, cmdPtrnRecog, mnuHarmonicZones, mnuNewSessions, cmdM1, cmdM5, cmdM15, cmdM30, cmdH1, cmdH4, cmdD1, cmdW1, cmdMN}
            c.Enabled = enable
        Next
    End Sub

    Private Sub Zoom_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuZoomIn.Click, mnuZoomOut.Click, cmdZoomIn.Click, cmdZoomOut.Click
        If ActiveChart() Is Nothing Then Return
        ' Each click zooms by a fixed 10 percent, in for the zoom-in commands and out otherwise.
        ActiveChart.ZoomByPercent(If(sender Is mnuZoomIn OrElse sender Is cmdZoomIn, 10, -10))
    End Sub

    Private Sub Scroll_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuScrollLeft.Click, mnuScrollRight.Click, cmdScrollLeft.Click, cmdScrollRight.Click
        If ActiveChart() Is Nothing Then Return
        ' Left scrolls by -10 percent, right by 10.
        ActiveChart.ScrollByPercent(If(sender Is mnuScrollLeft OrElse sender Is cmdScrollLeft, -10, 10))
    End Sub

    Private Sub View_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuView3D.Click, mnuViewScaleType.Click, mnuViewSeperators.Click, mnuViewShowXGrid.Click, mnuViewYGrid.Click, mnuDarvasBoxes.Click
        Dim chart As ctlChart = ActiveChart()
        If chart Is Nothing Then Return
        With chart.StockChartX1
            If sender Is mnuView3D Then .ThreeDStyle = Not .ThreeDStyle
            ' Toggles between 1 and 0; any value other than 1 becomes 1.
            If sender Is mnuViewScaleType Then .ScaleType = If(.ScaleType = 1, 0, 1)
            If sender Is mnuViewSeperators Then .HorizontalSeparators = Not .HorizontalSeparators
            If sender Is mnuViewShowXGrid Then .XGrid = Not .XGrid
            If sender Is mnuViewYGrid Then .YGrid = Not .YGrid
            If sender Is mnuDarvasBoxes Then .DarvasBoxes = Not .DarvasBoxes
            ' A single Update redraws after whichever setting changed, and UpdateMenus then shows
            ' the new states.
            .Update()
        End With
        chart.UpdateMenus()
    End Sub

    Private Sub Draw_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles cmdTrend.Click, cmdRect.Click, cmdFib.Click
        Dim chart As ctlChart = ActiveChart()
        If chart Is Nothing Then Return
        Dim study As STOCKCHARTXLib.StudyType = STOCKCHARTXLib.StudyType.lsTrendLine
        If sender Is cmdRect Then study = STOCKCHARTXLib.StudyType.lsRectangle
        If sender Is cmdFib Then study = STOCKCHARTXLib.StudyType.lsFibonacciRetracements
        ' The flag is set before drawing starts so the chart knows a line study is in progress.
        chart.DrawingLineStudy = True
        ' Each drawing is named by its study type plus a new GUID, so repeated drawings of one
        ' type never share a name.
        chart.StockChartX1.DrawLineStudy(study, study.ToString() & Guid.NewGuid.ToString())
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles cmdDelete.Click
        If ActiveChart() IsNot Nothing Then ActiveChart.DeleteDrawings()
    End Sub

    Private Sub PatternRecognition_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuPatternRecognition.Click, cmdPtrnRecog.Click
        If ActiveChart() IsNot Nothing Then ActiveChart.RunPatternRecognition()
    End Sub

    Private Sub mnuHarmonicZones_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuHarmonicZones.Click
        Dim chart As ctlChart = ActiveChart()
        If chart Is Nothing Then Return
        ' The prompt starts at 100 when no frame size is set. For example, entering 0 or -5
        ' removes the zones and entering 50 builds them with frame 50.
        Dim size As Integer = frmObjectProperty.GetNumericValue(If(chart.HarmonicZonesFrameSize = 0, 100, chart.HarmonicZonesFrameSize), "Frame size (0 removes the zones):")
        If size <= 0 Then
            chart.DeleteHarmonicZones()
        Else
            chart.CreateHarmonicZones(size)
        End If
        chart.StockChartX1.Update()
    End Sub

    Private Sub mnuNewSessions_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuNewSessions.Click
        If ActiveChart() Is Nothing Then Return
        ActiveChart.ShowNewSessions()
        ActiveChart.StockChartX1.Update()
    End Sub

    ''' <summary>
    ''' Must stay in the same order as TimeFrameCommands, since TimeFrame_Click and
    ''' UpdateTimeFramesToolBar pair them by index.
    ''' </summary>
    Private Shared ReadOnly TimeFrames() As String = {"M1", "M5", "M15", "M30", "H1", "H4", "D1", "W1", "MN"}

    ''' <summary>
    ''' The time frame buttons, in the order of TimeFrames.
    ''' </summary>
    Private Function TimeFrameCommands() As NCommand()
        Return New NCommand() {cmdM1, cmdM5, cmdM15, cmdM30, cmdH1, cmdH4, cmdD1, cmdW1, cmdMN}
    End Function

    Private Shared Function TimeFrameName(ByVal per As Periodicity, ByVal interval As Integer) As String
        Dim name As String = ""
        Select Case per
            ' For example, Minutely 15 gives "M15", which is kept; Minutely 2 gives "M2", which is
            ' not in TimeFrames and becomes "". Monthly is "MN" whatever its interval.
            Case Periodicity.Minutely : name = "M" & interval
            Case Periodicity.Hourly : name = "H" & interval
            Case Periodicity.Daily : name = "D" & interval
            Case Periodicity.Weekly : name = "W" & interval
            Case Periodicity.Monthly : name = "MN"
        End Select
        Return If(Array.IndexOf(TimeFrames, name) >= 0, name, "")
    End Function

    ''' <summary>
    ''' Checks the time frame button of the chart's time frame; "" checks none.
    ''' </summary>
    Public Sub UpdateTimeFramesToolBar(ByVal timeFrame As String)
        For Each name As String In TimeFrames
            ' Each button is checked or unchecked, so exactly one or none ends up checked.
            TimeFrameCommands()(Array.IndexOf(TimeFrames, name)).Checked = (name = timeFrame)
        Next
    End Sub

    ''' <summary>
    ''' Reloads the active chart in the clicked time frame, over as many bars as it shows now.
    ''' </summary>
    Private Sub TimeFrame_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles cmdM1.Click, cmdM5.Click, cmdM15.Click, cmdM30.Click, cmdH1.Click, cmdH4.Click, cmdD1.Click, cmdW1.Click, cmdMN.Click
        Dim chart As ctlChart = ActiveChart()
        ' Charts inside an FXDB document are not reloaded by these buttons.
        If chart Is Nothing OrElse chart.m_ctlFXDB IsNot Nothing Then Return
        ' The clicked command's position in TimeFrameCommands picks its name.
        Dim name As String = TimeFrames(Array.IndexOf(TimeFrameCommands(), sender))
        Dim cs As ChartSelection = chart.GetChartSelection()
        Select Case name(0)
            ' "MN" also starts with "M", so it is told apart from the minute frames here.
            Case "M"c : cs.Periodicity = If(name = "MN", Periodicity.Monthly, Periodicity.Minutely)
            Case "H"c : cs.Periodicity = Periodicity.Hourly
            Case "D"c : cs.Periodicity = Periodicity.Daily
            Case "W"c : cs.Periodicity = Periodicity.Weekly
        End Select
        ' The digits after the letter give the interval: "H4" gives 4, "M15" gives 15; "MN" has
        ' none and uses 1.
        cs.Interval = If(name = "MN", 1, CInt(name.Substring(1)))
        ' The new load covers as many bars as the chart has, but at least 100. For example, 40
        ' records load 100 bars, 250 load 250.
        Dim bars As Integer = Math.Max(chart.StockChartX1.RecordCount, 100)
        cs.endDate = Date.Now
        ' The span is bars × interval × minutes per unit, counted back from now.
        cs.startDate = cs.endDate.AddMinutes(-CDbl(bars) * cs.Interval * ctlData.MinutesPerUnit(cs.Periodicity))
        ' Taken before LoadChart, which adds a new document and may change which one is active.
        Dim doc As NUIDocument = m_DockManager.DocumentManager.ActiveDocument
        If LoadChart(cs) IsNot Nothing Then
            ' The old chart closes only after the new load succeeds, so a failed switch keeps the
            ' current chart.
            doc.Close()
            UpdateTimeFramesToolBar(name)
        End If
    End Sub
#End Region

#Region "Data feed"
    Private Sub mnuConnect_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuConnect.Click
        ' Does nothing with no client or one already connected.
        If m_ctlData.m_Client Is Nothing OrElse m_ctlData.m_Client.Connected Then Return
        m_Datafeed = Constants.DATAFEED_DS
        ' Connecting runs on a pool thread so the window stays responsive; ShowStatus and
        ' ShowProgress can be called from there.
        Threading.ThreadPool.QueueUserWorkItem(Sub(o) m_ctlData.m_Client.ConnectToDSServer())
    End Sub

    Private Sub mnuDisconnect_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuDisconnect.Click
        If m_ctlData.m_Client Is Nothing OrElse Not m_ctlData.m_Client.Connected Then Return
        m_ctlData.m_Client.Disconnect()
        ' A new client is made after disconnecting, so a later Connect acts on the client this
        ' leaves in m_Client.
        m_ctlData.NewClient()
    End Sub
#End Region

#Region "MetaTrader"
    Private Sub mnuNewOrder_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuNewOrder.Click
        Dim chart As ctlChart = ActiveChart()
        ' Without an active chart the order form opens on CURRENCY_TYPE_EUR_USD.
        Dim f As New frmMT4NewOrder(Me, "All", If(chart Is Nothing, Constants.CURRENCY_TYPE_EUR_USD, chart.m_Symbol))
        ' The form closes itself when it cannot reach MetaTrader (after the installation steps).
        If Not f.IsDisposed Then f.Show(Me)
    End Sub

    ''' <summary>
    ''' True when the MetaTrader API bridge answers on localhost:55555.
    ''' </summary>
    Public Function IsMT4ApiInstalled() As Boolean
        Try
            ' An API object is built with Nothing and 0 only to test the connection; any exception
            ' counts as not installed.
            m_IsMt4ApiInstalled = New MetaTraderApi.MetaTrader(Nothing, 0).IsConnected()
        Catch ex As Exception
            m_IsMt4ApiInstalled = False
        End Try
        Return m_IsMt4ApiInstalled
    End Function

    Public Sub ShowMetaTraderMessageForInstallation()
        Using f As New frmMT4InstallationSteps
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuInstallMT4_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles mnuInstallMT4.Click
        ShowMetaTraderMessageForInstallation()
        ' The copy is offered only once the API answers after the steps dialog is closed.
        If IsMT4ApiInstalled() Then CopyMT4File()
    End Sub

    ''' <summary>
    ''' Copies the terminal side of the MetaTrader API into the chosen MetaTrader folder and keeps
    ''' that folder as the MT4Path setting.
    ''' </summary>
    Public Function CopyMT4File() As Boolean
        Using dlg As New FolderBrowserDialog With {.Description = "Select the MetaTrader 4 folder"}
            ' Cancelling returns False with no files copied and no setting saved.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return False
            Try
                ' The files go into experts\libraries under the chosen folder, created when
                ' missing.
                Dim target As String = IO.Path.Combine(dlg.SelectedPath, "experts", "libraries")
                IO.Directory.CreateDirectory(target)
                For Each name As String In New String() {"MetaTraderApiInternal.dll", "MetaTraderApi.dll"}
                    Dim source As String = IO.Path.Combine(Application.StartupPath, name)
                    ' A missing source file is skipped without a message, an existing target is
                    ' overwritten, and MT4Path is saved even when neither file exists.
                    If IO.File.Exists(source) Then IO.File.Copy(source, IO.Path.Combine(target, name), True)
                Next
                SaveM4Setting("MT4Path", dlg.SelectedPath)
                Return True
            Catch ex As Exception
                ' An exception before SaveM4Setting leaves MT4Path unchanged, though files already
                ' copied stay.
                MessageBox.Show(ex.Message, "Copy MT4 files", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Using
    End Function
#End Region

End Class
