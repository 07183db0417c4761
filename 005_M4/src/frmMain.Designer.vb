Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits Nevron.UI.WinForm.Controls.NForm

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private Function Cmd(ByVal text As String, Optional ByVal beginGroup As Boolean = False) As NCommand
        Dim c As New NCommand(text)
        c.Properties.BeginGroup = beginGroup
        Return c
    End Function

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()

        ' File
        Me.mnuFile = Cmd("&File")
        Me.mnuNewChart = Cmd("&New Chart...")
        Me.mnuFileLoadChart = Cmd("&Open Chart...")
        Me.mnuFileSaveChart = Cmd("&Save Chart...")
        Me.mnuFileImportExcel = Cmd("&Import from Excel", True)
        Me.mnuFileExport = Cmd("&Export")
        Me.mnuExcel = Cmd("To &Excel")
        Me.mnuFileSaveImage = Cmd("Save &Image...")
        Me.mnuFileSaveTemplate = Cmd("Save &Template...")
        Me.mnuFilePrint = Cmd("&Print", True)
        Me.mnuExit = Cmd("E&xit", True)
        Me.mnuFileExport.Commands.AddRange(New NCommand() {Me.mnuExcel})
        Me.mnuFile.Commands.AddRange(New NCommand() {Me.mnuNewChart, Me.mnuFileLoadChart, Me.mnuFileSaveChart, Me.mnuFileImportExcel, Me.mnuFileExport, Me.mnuFileSaveImage, Me.mnuFileSaveTemplate, Me.mnuFilePrint, Me.mnuExit})

        ' View
        Me.mnuView = Cmd("&View")
        Me.mnuView3D = Cmd("&3D Style")
        Me.mnuViewScaleType = Cmd("Semi-&Log Scale")
        Me.mnuViewSeperators = Cmd("&Separators")
        Me.mnuViewShowXGrid = Cmd("&X Grid")
        Me.mnuViewYGrid = Cmd("&Y Grid")
        Me.mnuDarvasBoxes = Cmd("&Darvas Boxes")
        Me.mnuZoomIn = Cmd("Zoom &In", True)
        Me.mnuZoomOut = Cmd("Zoom &Out")
        Me.mnuScrollLeft = Cmd("Scroll &Left")
        Me.mnuScrollRight = Cmd("Scroll &Right")
        Me.mnuColors = Cmd("&Colors", True)
        Me.mnuStyleBlue = Cmd("Office 2007 &Blue")
        Me.mnuStyleSilver = Cmd("Office 2007 &Silver")
        Me.mnuStyleVista = Cmd("Windows &Vista")
        Me.mnuColors.Commands.AddRange(New NCommand() {Me.mnuStyleBlue, Me.mnuStyleSilver, Me.mnuStyleVista})
        Me.mnuView.Commands.AddRange(New NCommand() {Me.mnuView3D, Me.mnuViewScaleType, Me.mnuViewSeperators, Me.mnuViewShowXGrid, Me.mnuViewYGrid, Me.mnuDarvasBoxes, Me.mnuZoomIn, Me.mnuZoomOut, Me.mnuScrollLeft, Me.mnuScrollRight, Me.mnuColors})

        ' Tools
        Me.mnuTools = Cmd("&Tools")
        Me.mnuPatternRecognition = Cmd("&Pattern Recognition...")
        Me.mnuHarmonicZones = Cmd("&Harmonic Zones...")
        Me.mnuNewSessions = Cmd("New &Sessions")
        Me.mnuApplyTemplate = Cmd("Apply &Template...")
        Me.mnuFXDBIndicators = Cmd("FXDB &Indicators...", True)
        Me.mnuTimeZone = Cmd("Time &Zone...", True)
        Me.mnuTools.Commands.AddRange(New NCommand() {Me.mnuPatternRecognition, Me.mnuHarmonicZones, Me.mnuNewSessions, Me.mnuApplyTemplate, Me.mnuFXDBIndicators, Me.mnuTimeZone})

        ' Windows
        Me.mnuWindows = Cmd("&Windows")
        Me.mnuWelvarix = Cmd("&Welvarix")
        Me.mnuFXDB = Cmd("&FXDB")
        Me.mnuFXDBPro = Cmd("FXDB &Pro")
        Me.mnuPortfolio = Cmd("P&ortfolio")
        Me.mnuWeekendWarrior = Cmd("Weekend &Warrior...")
        Me.mnuStartPage = Cmd("&Start Page")
        Me.mnuWindows.Commands.AddRange(New NCommand() {Me.mnuWelvarix, Me.mnuFXDB, Me.mnuFXDBPro, Me.mnuPortfolio, Me.mnuWeekendWarrior, Me.mnuStartPage})

        ' Trade and data feed
        Me.mnuTrade = Cmd("T&rade")
        Me.mnuNewOrder = Cmd("&New Order...")
        Me.mnuInstallMT4 = Cmd("&Install MT4 Api...")
        Me.mnuConnect = Cmd("&Connect Data Server", True)
        Me.mnuDisconnect = Cmd("&Disconnect Data Server")
        Me.mnuTrade.Commands.AddRange(New NCommand() {Me.mnuNewOrder, Me.mnuInstallMT4, Me.mnuConnect, Me.mnuDisconnect})

        ' Toolbar
        Me.cmdNewChart = Cmd("New")
        Me.cmdImportExcel = Cmd("Excel")
        Me.cmdPrintChart = Cmd("Print")
        Me.cboPriceStyles = New NComboBoxCommand()
        Me.cboIndicators = New NComboBoxCommand()
        Me.cmdZoomIn = Cmd("Zoom +", True)
        Me.cmdZoomOut = Cmd("Zoom -")
        Me.cmdScrollLeft = Cmd("<")
        Me.cmdScrollRight = Cmd(">")
        Me.cmdTrend = Cmd("Trend", True)
        Me.cmdRect = Cmd("Rect")
        Me.cmdFib = Cmd("Fib")
        Me.cmdDelete = Cmd("Delete")
        Me.cmdPtrnRecog = Cmd("Patterns")
        Me.cmdTemplates = Cmd("Templates")
        Me.cmdM1 = Cmd("M1", True)
        Me.cmdM5 = Cmd("M5")
        Me.cmdM15 = Cmd("M15")
        Me.cmdM30 = Cmd("M30")
        Me.cmdH1 = Cmd("H1")
        Me.cmdH4 = Cmd("H4")
        Me.cmdD1 = Cmd("D1")
        Me.cmdW1 = Cmd("W1")
        Me.cmdMN = Cmd("MN")
        Dim priceStyles As NComboBox = CType(Me.cboPriceStyles.HostedControl, NComboBox)
        priceStyles.DropDownStyle = ComboBoxStyle.DropDownList
        priceStyles.Width = 130
        priceStyles.Items.AddRange(New Object() {"Bar Chart", "Candle Chart", "Point && Figure", "Renko", "Kagi", "Three Line Break", "EquiVolume", "EquiVolume Shadow", "Candle Volume", "Heikin Ashi"})
        Dim indicators As NComboBox = CType(Me.cboIndicators.HostedControl, NComboBox)
        indicators.DropDownStyle = ComboBoxStyle.DropDownList
        indicators.Width = 200

        ' Menus, toolbars, documents and status bar
        Me.m_CommandBars = New NCommandBarsManager(Me)
        Me.m_CommandBars.MenuBar.Commands.AddRange(New NCommand() {Me.mnuFile, Me.mnuView, Me.mnuTools, Me.mnuWindows, Me.mnuTrade})
        Me.m_CommandBars.AddToolbar("Standard").Commands.AddRange(New NCommand() {Me.cmdNewChart, Me.cmdImportExcel, Me.cmdPrintChart, Me.cboPriceStyles, Me.cboIndicators, Me.cmdZoomIn, Me.cmdZoomOut, Me.cmdScrollLeft, Me.cmdScrollRight, Me.cmdTrend, Me.cmdRect, Me.cmdFib, Me.cmdDelete, Me.cmdPtrnRecog, Me.cmdTemplates})
        Me.m_CommandBars.AddToolbar("Time Frames").Commands.AddRange(New NCommand() {Me.cmdM1, Me.cmdM5, Me.cmdM15, Me.cmdM30, Me.cmdH1, Me.cmdH4, Me.cmdD1, Me.cmdW1, Me.cmdMN})

        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prgStatus = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblStatus.Spring = True
        Me.lblStatus.TextAlign = ContentAlignment.MiddleLeft
        Me.prgStatus.Style = ProgressBarStyle.Marquee
        Me.prgStatus.Visible = False
        Me.StatusStrip1.Items.AddRange(New ToolStripItem() {Me.lblStatus, Me.prgStatus})

        Me.pnlDocuments = New System.Windows.Forms.Panel()
        Me.pnlDocuments.Dock = DockStyle.Fill
        Me.splOutput = New System.Windows.Forms.Splitter()
        Me.splOutput.Dock = DockStyle.Bottom
        Me.m_DockManager = New NDockManager(Me.pnlDocuments)

        Me.Controls.Add(Me.pnlDocuments)
        Me.Controls.Add(Me.splOutput)
        Me.Controls.Add(Me.StatusStrip1)
        Me.pnlDocuments.BringToFront()

        Me.ClientSize = New System.Drawing.Size(1180, 780)
        Me.Name = "frmMain"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "WelvarixFX"
    End Sub

    Private m_CommandBars As NCommandBarsManager
    Friend StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend prgStatus As System.Windows.Forms.ToolStripProgressBar
    Friend pnlDocuments As System.Windows.Forms.Panel
    Friend splOutput As System.Windows.Forms.Splitter
    Public m_DockManager As NDockManager

    Friend mnuFile, mnuView, mnuWindows, mnuTrade As NCommand
    Friend WithEvents mnuNewChart As NCommand
    Friend WithEvents mnuFileLoadChart As NCommand
    Friend WithEvents mnuFileSaveChart As NCommand
    Friend WithEvents mnuFileImportExcel As NCommand
    Friend WithEvents mnuFileExport As NCommand
    Friend WithEvents mnuExcel As NCommand
    Friend WithEvents mnuFileSaveImage As NCommand
    Friend WithEvents mnuFileSaveTemplate As NCommand
    Friend WithEvents mnuFilePrint As NCommand
    Friend WithEvents mnuExit As NCommand
    Friend WithEvents mnuView3D As NCommand
    Friend WithEvents mnuViewScaleType As NCommand
    Friend WithEvents mnuViewSeperators As NCommand
    Friend WithEvents mnuViewShowXGrid As NCommand
    Friend WithEvents mnuViewYGrid As NCommand
    Friend WithEvents mnuDarvasBoxes As NCommand
    Friend WithEvents mnuZoomIn As NCommand
    Friend WithEvents mnuZoomOut As NCommand
    Friend WithEvents mnuScrollLeft As NCommand
    Friend WithEvents mnuScrollRight As NCommand
    Friend WithEvents mnuColors As NCommand
    Friend WithEvents mnuStyleBlue As NCommand
    Friend WithEvents mnuStyleSilver As NCommand
    Friend WithEvents mnuStyleVista As NCommand
    Friend WithEvents mnuTools As NCommand
    Friend WithEvents mnuPatternRecognition As NCommand
    Friend WithEvents mnuHarmonicZones As NCommand
    Friend WithEvents mnuNewSessions As NCommand
    Friend WithEvents mnuApplyTemplate As NCommand
    Friend WithEvents mnuFXDBIndicators As NCommand
    Friend WithEvents mnuTimeZone As NCommand
    Friend WithEvents mnuWelvarix As NCommand
    Friend WithEvents mnuFXDB As NCommand
    Friend WithEvents mnuFXDBPro As NCommand
    Friend WithEvents mnuPortfolio As NCommand
    Friend WithEvents mnuWeekendWarrior As NCommand
    Friend WithEvents mnuStartPage As NCommand
    Friend WithEvents mnuNewOrder As NCommand
    Friend WithEvents mnuInstallMT4 As NCommand
    Friend WithEvents mnuConnect As NCommand
    Friend WithEvents mnuDisconnect As NCommand
    Friend WithEvents cmdNewChart As NCommand
    Friend WithEvents cmdImportExcel As NCommand
    Friend WithEvents cmdPrintChart As NCommand
    Friend WithEvents cboPriceStyles As NComboBoxCommand
    Friend WithEvents cboIndicators As NComboBoxCommand
    Friend WithEvents cmdZoomIn As NCommand
    Friend WithEvents cmdZoomOut As NCommand
    Friend WithEvents cmdScrollLeft As NCommand
    Friend WithEvents cmdScrollRight As NCommand
    Friend WithEvents cmdTrend As NCommand
    Friend WithEvents cmdRect As NCommand
    Friend WithEvents cmdFib As NCommand
    Friend WithEvents cmdDelete As NCommand
    Friend WithEvents cmdPtrnRecog As NCommand
    Friend WithEvents cmdTemplates As NCommand
    Friend WithEvents cmdM1 As NCommand
    Friend WithEvents cmdM5 As NCommand
    Friend WithEvents cmdM15 As NCommand
    Friend WithEvents cmdM30 As NCommand
    Friend WithEvents cmdH1 As NCommand
    Friend WithEvents cmdH4 As NCommand
    Friend WithEvents cmdD1 As NCommand
    Friend WithEvents cmdW1 As NCommand
    Friend WithEvents cmdMN As NCommand
End Class
