Partial Class ctlWelvarix
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Holds the timers, binding sources, error provider and context menu that InitializeComponent
    ''' creates with it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' InitializeComponent never sets this, so it stays Nothing until other code assigns it.
    ''' </summary>
    Public m_ctlData As ctlData

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.tcWelvarix = New Nevron.UI.WinForm.Controls.NTabControl()
        Me.tabPageRelativeStrengths = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.txtNumberOfPointsInArray = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.HScrollBar1 = New Nevron.UI.WinForm.Controls.NHScrollBar()
        Me.rbZoomOut = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rbZoomIn = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rbPointer = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.WinChartRelativeStrength = New ChartDirector.WinChartViewer()
        Me.txtLastUpdated = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.txtThreshholdTime = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmdApply = New Nevron.UI.WinForm.Controls.NButton()
        Me.txtTimerInterval = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtNumOfPoints = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.lblXAGZone = New System.Windows.Forms.Label()
        Me.lblXAUZone = New System.Windows.Forms.Label()
        Me.lblNZDZone = New System.Windows.Forms.Label()
        Me.lblJPYZone = New System.Windows.Forms.Label()
        Me.lblAUDZone = New System.Windows.Forms.Label()
        Me.lblCADZone = New System.Windows.Forms.Label()
        Me.lblCHFZone = New System.Windows.Forms.Label()
        Me.lblGBPZone = New System.Windows.Forms.Label()
        Me.lblEURZone = New System.Windows.Forms.Label()
        Me.lblUSDZone = New System.Windows.Forms.Label()
        Me.cbXAG = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.cbXAU = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.cbNZD = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.cbJPY = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.cbAUD = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.cbCAD = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.cbCHF = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.cbGBP = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.cbEUR = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.cbUSD = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.txtXAG = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtXAU = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtNZD = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtJPy = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtAUD = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtCAD = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtCHF = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtGBP = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtEUR = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtUSD = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tabPageHistory = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.lblBottomCurrencyStrength = New System.Windows.Forms.Label()
        Me.lblTopCurrencyStrength = New System.Windows.Forms.Label()
        Me.HScrollBar2 = New Nevron.UI.WinForm.Controls.NHScrollBar()
        Me.cboBottomCurrency = New Nevron.UI.WinForm.Controls.NComboBox()
        Me.cboTopCurrency = New Nevron.UI.WinForm.Controls.NComboBox()
        Me.chartHistory = New ChartDirector.WinChartViewer()
        Me.rbHistoryZoomOut = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rbHistoryZoomIn = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rbHistoryPointer = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.tabPipRanges = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.chartPipRange = New ChartDirector.WinChartViewer()
        Me.tabStrength = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.chartStrength = New ChartDirector.WinChartViewer()
        Me.TabPageTradePlanner = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.cboWeeklyGoalType = New Nevron.UI.WinForm.Controls.NComboBox()
        Me.Button2 = New Nevron.UI.WinForm.Controls.NButton()
        Me.Button1 = New Nevron.UI.WinForm.Controls.NButton()
        Me.cmdCalculate = New Nevron.UI.WinForm.Controls.NButton()
        Me.dgvWeeklyChart = New System.Windows.Forms.DataGridView()
        Me.colWeek = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAccountBalance = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGoalPerWeek = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPipsPerWeek = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGoalPerDay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPipsPerDay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTradeSize = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtProfitPerDay = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtPipsPerTrade = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradesPerDay = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradeSize = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtWeeklyProfitGoal = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtStartingAccountBalance = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TabPagePositionSizer = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.lblPercentageError = New System.Windows.Forms.Label()
        Me.txtBaseCurrency = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.lblBaseCurrency = New System.Windows.Forms.Label()
        Me.txtCurrency = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.lblCurrency = New System.Windows.Forms.Label()
        Me.lbPositionSizes = New Nevron.UI.WinForm.Controls.NListBox()
        Me.btnCalculatePositionSize = New Nevron.UI.WinForm.Controls.NButton()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.txtScaleInRelativeSizes = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtEntrySteps = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtMaximumStopLoss = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.GroupBox3 = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.txtPercentageOfAccount = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtPercentOfAccountInDollars = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtPipSize = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtAccountSize = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cbCurrencyPair = New Nevron.UI.WinForm.Controls.NComboBox()
        Me.TabPageTrading = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.lblTradingSellSL = New System.Windows.Forms.Label()
        Me.tcTradingDetails = New Nevron.UI.WinForm.Controls.NTabControl()
        Me.tabWorkingOrders = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.dgvWorkingOrders = New System.Windows.Forms.DataGridView()
        Me.Currency1DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Currency2DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SymbolDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C1CurrentDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.C2CurrentDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxSpreadDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HighDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LowDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PipsDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SLDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VolumeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AtMarketDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ConfirmDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.WelvarixDsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.WelvarixDs = New M4.WelvarixDs()
        Me.tabFilledOrders = New Nevron.UI.WinForm.Controls.NTabPage()
        Me.dgvFilledOrders = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TypeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SizeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SymbolDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PriceDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SLDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TLDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LastDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CommissionDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProfitDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Mt4OrdersBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.pnlTradingMsg = New System.Windows.Forms.Panel()
        Me.btnTradingProceed = New System.Windows.Forms.Button()
        Me.btnTradingInstallApi = New System.Windows.Forms.Button()
        Me.lblTradingInstallationMsg = New System.Windows.Forms.Label()
        Me.pnlTradingControls = New System.Windows.Forms.Panel()
        Me.btnTradingCancel = New System.Windows.Forms.Button()
        Me.btnTradingUpdate = New System.Windows.Forms.Button()
        Me.NGroupBox1 = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.chkTradingXAG = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.chkTradingXAU = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.chkTradingNZD = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.chkTradingJPY = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.chkTradingAUD = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.chkTradingCAD = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.chkTradingCHF = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.chkTradingGBP = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.chkTradingEUR = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.chkTradingUSD = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.txtTradingXAG = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingXAU = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingNZD = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtTradingJPY = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingAUD = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingCAD = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingCHF = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingGBP = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingEUR = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingUSD = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.NGroupBox5 = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.txtTradingC2Current = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingC1Current = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.cboTradingCurrency1 = New Nevron.UI.WinForm.Controls.NComboBox()
        Me.cboTradingCurrency2 = New Nevron.UI.WinForm.Controls.NComboBox()
        Me.btnTradingSaveSettings = New System.Windows.Forms.Button()
        Me.NGroupBox4 = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.rbtnTradingConfirmNo = New System.Windows.Forms.RadioButton()
        Me.rbtnTradingConfirmYes = New System.Windows.Forms.RadioButton()
        Me.NGroupBox2 = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.lblTradingSellTP = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.lblTradingBuyTP = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.lblTradingBuySL = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtTradingTP = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingSL = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.rbtnTradingRegular = New System.Windows.Forms.RadioButton()
        Me.rbtnTradingMini = New System.Windows.Forms.RadioButton()
        Me.rbtnTradingMicro = New System.Windows.Forms.RadioButton()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtTradingVolume = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txtTradingMaxSpread = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingHigh = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.txtTradingPips = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.txtTradingLow = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.NGroupBox3 = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.rbtnTradingMarketNo = New System.Windows.Forms.RadioButton()
        Me.rbtnTradingMarketYes = New System.Windows.Forms.RadioButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrAutoTrading = New System.Windows.Forms.Timer(Me.components)
        Me.epTrading = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.cmsTradingOrders = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tcWelvarix.SuspendLayout()
        Me.tabPageRelativeStrengths.SuspendLayout()
        CType(Me.WinChartRelativeStrength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabPageHistory.SuspendLayout()
        CType(Me.chartHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPipRanges.SuspendLayout()
        CType(Me.chartPipRange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabStrength.SuspendLayout()
        CType(Me.chartStrength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageTradePlanner.SuspendLayout()
        CType(Me.dgvWeeklyChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPagePositionSizer.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPageTrading.SuspendLayout()
        Me.tcTradingDetails.SuspendLayout()
        Me.tabWorkingOrders.SuspendLayout()
        CType(Me.dgvWorkingOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WelvarixDsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WelvarixDs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFilledOrders.SuspendLayout()
        CType(Me.dgvFilledOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mt4OrdersBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTradingMsg.SuspendLayout()
        Me.pnlTradingControls.SuspendLayout()
        Me.NGroupBox1.SuspendLayout()
        Me.NGroupBox5.SuspendLayout()
        Me.NGroupBox4.SuspendLayout()
        Me.NGroupBox2.SuspendLayout()
        Me.NGroupBox3.SuspendLayout()
        CType(Me.epTrading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsTradingOrders.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcWelvarix
        '
        Me.tcWelvarix.Controls.Add(Me.tabPageRelativeStrengths)
        Me.tcWelvarix.Controls.Add(Me.tabPageHistory)
        Me.tcWelvarix.Controls.Add(Me.tabPipRanges)
        Me.tcWelvarix.Controls.Add(Me.tabStrength)
        Me.tcWelvarix.Controls.Add(Me.TabPageTradePlanner)
        Me.tcWelvarix.Controls.Add(Me.TabPagePositionSizer)
        Me.tcWelvarix.Controls.Add(Me.TabPageTrading)
        Me.tcWelvarix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcWelvarix.Location = New System.Drawing.Point(0, 0)
        Me.tcWelvarix.Name = "tcWelvarix"
        Me.tcWelvarix.Padding = New System.Windows.Forms.Padding(5, 30, 5, 5)
        Me.tcWelvarix.Selectable = True
        Me.tcWelvarix.SelectedIndex = 6
        Me.tcWelvarix.Size = New System.Drawing.Size(969, 752)
        Me.tcWelvarix.TabIndex = 2
        '
        'tabPageRelativeStrengths
        '
        Me.tabPageRelativeStrengths.Controls.Add(Me.txtNumberOfPointsInArray)
        Me.tabPageRelativeStrengths.Controls.Add(Me.Label31)
        Me.tabPageRelativeStrengths.Controls.Add(Me.HScrollBar1)
        Me.tabPageRelativeStrengths.Controls.Add(Me.rbZoomOut)
        Me.tabPageRelativeStrengths.Controls.Add(Me.rbZoomIn)
        Me.tabPageRelativeStrengths.Controls.Add(Me.rbPointer)
        Me.tabPageRelativeStrengths.Controls.Add(Me.WinChartRelativeStrength)
        Me.tabPageRelativeStrengths.Controls.Add(Me.txtLastUpdated)
        Me.tabPageRelativeStrengths.Controls.Add(Me.Label14)
        Me.tabPageRelativeStrengths.Controls.Add(Me.GroupBox2)
        Me.tabPageRelativeStrengths.Controls.Add(Me.GroupBox1)
        Me.tabPageRelativeStrengths.Name = "tabPageRelativeStrengths"
        Me.tabPageRelativeStrengths.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPageRelativeStrengths.TabIndex = 0
        Me.tabPageRelativeStrengths.Text = "Relative Strength"
        '
        'txtNumberOfPointsInArray
        '
        Me.txtNumberOfPointsInArray.Location = New System.Drawing.Point(93, 568)
        Me.txtNumberOfPointsInArray.Name = "txtNumberOfPointsInArray"
        Me.txtNumberOfPointsInArray.Size = New System.Drawing.Size(79, 18)
        Me.txtNumberOfPointsInArray.TabIndex = 30
        Me.txtNumberOfPointsInArray.Visible = False
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(3, 571)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(87, 13)
        Me.Label31.TabIndex = 29
        Me.Label31.Text = "Number of points"
        Me.Label31.Visible = False
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Location = New System.Drawing.Point(3, 693)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(174, 18)
        Me.HScrollBar1.TabIndex = 28
        '
        'rbZoomOut
        '
        Me.rbZoomOut.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbZoomOut.ButtonProperties.BorderOffset = 2
        Me.rbZoomOut.Image = My.Resources.Resources.hercZoomOutIcon
        Me.rbZoomOut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbZoomOut.Location = New System.Drawing.Point(93, 657)
        Me.rbZoomOut.MinimumSize = New System.Drawing.Size(79, 0)
        Me.rbZoomOut.Name = "rbZoomOut"
        Me.rbZoomOut.Size = New System.Drawing.Size(84, 23)
        Me.rbZoomOut.TabIndex = 27
        Me.rbZoomOut.TabStop = True
        Me.rbZoomOut.Text = "Zoom Out"
        Me.rbZoomOut.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbZoomOut.UseVisualStyleBackColor = True
        '
        'rbZoomIn
        '
        Me.rbZoomIn.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbZoomIn.ButtonProperties.BorderOffset = 2
        Me.rbZoomIn.Image = My.Resources.Resources.hercZoomInIcon
        Me.rbZoomIn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbZoomIn.Location = New System.Drawing.Point(93, 629)
        Me.rbZoomIn.Margin = New System.Windows.Forms.Padding(0)
        Me.rbZoomIn.Name = "rbZoomIn"
        Me.rbZoomIn.Size = New System.Drawing.Size(84, 23)
        Me.rbZoomIn.TabIndex = 26
        Me.rbZoomIn.TabStop = True
        Me.rbZoomIn.Text = "Zoom In"
        Me.rbZoomIn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbZoomIn.UseVisualStyleBackColor = True
        '
        'rbPointer
        '
        Me.rbPointer.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPointer.ButtonProperties.BorderOffset = 2
        Me.rbPointer.Image = My.Resources.Resources.hercPointer
        Me.rbPointer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbPointer.Location = New System.Drawing.Point(93, 601)
        Me.rbPointer.Margin = New System.Windows.Forms.Padding(0)
        Me.rbPointer.MinimumSize = New System.Drawing.Size(79, 0)
        Me.rbPointer.Name = "rbPointer"
        Me.rbPointer.Size = New System.Drawing.Size(84, 23)
        Me.rbPointer.TabIndex = 25
        Me.rbPointer.TabStop = True
        Me.rbPointer.Text = "Pointer"
        Me.rbPointer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPointer.UseVisualStyleBackColor = True
        '
        'WinChartRelativeStrength
        '
        Me.WinChartRelativeStrength.Location = New System.Drawing.Point(183, 30)
        Me.WinChartRelativeStrength.Name = "WinChartRelativeStrength"
        Me.WinChartRelativeStrength.Size = New System.Drawing.Size(300, 200)
        Me.WinChartRelativeStrength.TabIndex = 24
        Me.WinChartRelativeStrength.TabStop = False
        '
        'txtLastUpdated
        '
        Me.txtLastUpdated.Location = New System.Drawing.Point(93, 539)
        Me.txtLastUpdated.Name = "txtLastUpdated"
        Me.txtLastUpdated.ReadOnly = True
        Me.txtLastUpdated.Size = New System.Drawing.Size(79, 18)
        Me.txtLastUpdated.TabIndex = 23
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 539)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 13)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "Last Updated:  "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtThreshholdTime)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.cmdApply)
        Me.GroupBox2.Controls.Add(Me.txtTimerInterval)
        Me.GroupBox2.Controls.Add(Me.txtNumOfPoints)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.ImageIndex = 0
        Me.GroupBox2.Location = New System.Drawing.Point(8, 385)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(169, 148)
        Me.GroupBox2.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Chart Settings"
        '
        'txtThreshholdTime
        '
        Me.txtThreshholdTime.Location = New System.Drawing.Point(95, 74)
        Me.txtThreshholdTime.Name = "txtThreshholdTime"
        Me.txtThreshholdTime.Size = New System.Drawing.Size(65, 18)
        Me.txtThreshholdTime.TabIndex = 6
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(7, 70)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 36)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Threshold (in Minutes)"
        '
        'cmdApply
        '
        Me.cmdApply.Enabled = False
        Me.cmdApply.Location = New System.Drawing.Point(22, 109)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(113, 23)
        Me.cmdApply.TabIndex = 4
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = False
        '
        'txtTimerInterval
        '
        Me.txtTimerInterval.Location = New System.Drawing.Point(95, 47)
        Me.txtTimerInterval.Name = "txtTimerInterval"
        Me.txtTimerInterval.Size = New System.Drawing.Size(65, 18)
        Me.txtTimerInterval.TabIndex = 3
        '
        'txtNumOfPoints
        '
        Me.txtNumOfPoints.Location = New System.Drawing.Point(95, 20)
        Me.txtNumOfPoints.Name = "txtNumOfPoints"
        Me.txtNumOfPoints.Size = New System.Drawing.Size(65, 18)
        Me.txtNumOfPoints.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 47)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(81, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Interval (in Sec)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "# of Points"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblXAGZone)
        Me.GroupBox1.Controls.Add(Me.lblXAUZone)
        Me.GroupBox1.Controls.Add(Me.lblNZDZone)
        Me.GroupBox1.Controls.Add(Me.lblJPYZone)
        Me.GroupBox1.Controls.Add(Me.lblAUDZone)
        Me.GroupBox1.Controls.Add(Me.lblCADZone)
        Me.GroupBox1.Controls.Add(Me.lblCHFZone)
        Me.GroupBox1.Controls.Add(Me.lblGBPZone)
        Me.GroupBox1.Controls.Add(Me.lblEURZone)
        Me.GroupBox1.Controls.Add(Me.lblUSDZone)
        Me.GroupBox1.Controls.Add(Me.cbXAG)
        Me.GroupBox1.Controls.Add(Me.cbXAU)
        Me.GroupBox1.Controls.Add(Me.cbNZD)
        Me.GroupBox1.Controls.Add(Me.cbJPY)
        Me.GroupBox1.Controls.Add(Me.cbAUD)
        Me.GroupBox1.Controls.Add(Me.cbCAD)
        Me.GroupBox1.Controls.Add(Me.cbCHF)
        Me.GroupBox1.Controls.Add(Me.cbGBP)
        Me.GroupBox1.Controls.Add(Me.cbEUR)
        Me.GroupBox1.Controls.Add(Me.cbUSD)
        Me.GroupBox1.Controls.Add(Me.txtXAG)
        Me.GroupBox1.Controls.Add(Me.txtXAU)
        Me.GroupBox1.Controls.Add(Me.txtNZD)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtJPy)
        Me.GroupBox1.Controls.Add(Me.txtAUD)
        Me.GroupBox1.Controls.Add(Me.txtCAD)
        Me.GroupBox1.Controls.Add(Me.txtCHF)
        Me.GroupBox1.Controls.Add(Me.txtGBP)
        Me.GroupBox1.Controls.Add(Me.txtEUR)
        Me.GroupBox1.Controls.Add(Me.txtUSD)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.ImageIndex = 0
        Me.GroupBox1.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(169, 373)
        Me.GroupBox1.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Charting"
        '
        'lblXAGZone
        '
        Me.lblXAGZone.AutoSize = True
        Me.lblXAGZone.Location = New System.Drawing.Point(119, 330)
        Me.lblXAGZone.Name = "lblXAGZone"
        Me.lblXAGZone.Size = New System.Drawing.Size(45, 13)
        Me.lblXAGZone.TabIndex = 54
        Me.lblXAGZone.Text = "Label22"
        '
        'lblXAUZone
        '
        Me.lblXAUZone.AutoSize = True
        Me.lblXAUZone.Location = New System.Drawing.Point(119, 296)
        Me.lblXAUZone.Name = "lblXAUZone"
        Me.lblXAUZone.Size = New System.Drawing.Size(45, 13)
        Me.lblXAUZone.TabIndex = 53
        Me.lblXAUZone.Text = "Label21"
        '
        'lblNZDZone
        '
        Me.lblNZDZone.AutoSize = True
        Me.lblNZDZone.Location = New System.Drawing.Point(119, 262)
        Me.lblNZDZone.Name = "lblNZDZone"
        Me.lblNZDZone.Size = New System.Drawing.Size(45, 13)
        Me.lblNZDZone.TabIndex = 52
        Me.lblNZDZone.Text = "Label20"
        '
        'lblJPYZone
        '
        Me.lblJPYZone.AutoSize = True
        Me.lblJPYZone.Location = New System.Drawing.Point(119, 228)
        Me.lblJPYZone.Name = "lblJPYZone"
        Me.lblJPYZone.Size = New System.Drawing.Size(45, 13)
        Me.lblJPYZone.TabIndex = 51
        Me.lblJPYZone.Text = "Label19"
        '
        'lblAUDZone
        '
        Me.lblAUDZone.AutoSize = True
        Me.lblAUDZone.Location = New System.Drawing.Point(119, 194)
        Me.lblAUDZone.Name = "lblAUDZone"
        Me.lblAUDZone.Size = New System.Drawing.Size(45, 13)
        Me.lblAUDZone.TabIndex = 50
        Me.lblAUDZone.Text = "Label18"
        '
        'lblCADZone
        '
        Me.lblCADZone.AutoSize = True
        Me.lblCADZone.Location = New System.Drawing.Point(119, 160)
        Me.lblCADZone.Name = "lblCADZone"
        Me.lblCADZone.Size = New System.Drawing.Size(45, 13)
        Me.lblCADZone.TabIndex = 49
        Me.lblCADZone.Text = "Label17"
        '
        'lblCHFZone
        '
        Me.lblCHFZone.AutoSize = True
        Me.lblCHFZone.Location = New System.Drawing.Point(119, 126)
        Me.lblCHFZone.Name = "lblCHFZone"
        Me.lblCHFZone.Size = New System.Drawing.Size(45, 13)
        Me.lblCHFZone.TabIndex = 48
        Me.lblCHFZone.Text = "Label16"
        '
        'lblGBPZone
        '
        Me.lblGBPZone.AutoSize = True
        Me.lblGBPZone.Location = New System.Drawing.Point(119, 92)
        Me.lblGBPZone.Name = "lblGBPZone"
        Me.lblGBPZone.Size = New System.Drawing.Size(45, 13)
        Me.lblGBPZone.TabIndex = 47
        Me.lblGBPZone.Text = "Label15"
        '
        'lblEURZone
        '
        Me.lblEURZone.AutoSize = True
        Me.lblEURZone.Location = New System.Drawing.Point(119, 58)
        Me.lblEURZone.Name = "lblEURZone"
        Me.lblEURZone.Size = New System.Drawing.Size(45, 13)
        Me.lblEURZone.TabIndex = 46
        Me.lblEURZone.Text = "Label14"
        '
        'lblUSDZone
        '
        Me.lblUSDZone.AutoSize = True
        Me.lblUSDZone.Location = New System.Drawing.Point(119, 24)
        Me.lblUSDZone.Name = "lblUSDZone"
        Me.lblUSDZone.Size = New System.Drawing.Size(45, 13)
        Me.lblUSDZone.TabIndex = 45
        Me.lblUSDZone.Text = "Label12"
        '
        'cbXAG
        '
        Me.cbXAG.AutoSize = True
        Me.cbXAG.ButtonProperties.BorderOffset = 2
        Me.cbXAG.Checked = True
        Me.cbXAG.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbXAG.Location = New System.Drawing.Point(10, 329)
        Me.cbXAG.Name = "cbXAG"
        Me.cbXAG.Size = New System.Drawing.Size(15, 14)
        Me.cbXAG.TabIndex = 44
        Me.cbXAG.UseVisualStyleBackColor = True
        '
        'cbXAU
        '
        Me.cbXAU.AutoSize = True
        Me.cbXAU.ButtonProperties.BorderOffset = 2
        Me.cbXAU.Checked = True
        Me.cbXAU.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbXAU.Location = New System.Drawing.Point(10, 295)
        Me.cbXAU.Name = "cbXAU"
        Me.cbXAU.Size = New System.Drawing.Size(15, 14)
        Me.cbXAU.TabIndex = 43
        Me.cbXAU.UseVisualStyleBackColor = True
        '
        'cbNZD
        '
        Me.cbNZD.AutoSize = True
        Me.cbNZD.ButtonProperties.BorderOffset = 2
        Me.cbNZD.Checked = True
        Me.cbNZD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbNZD.Location = New System.Drawing.Point(10, 261)
        Me.cbNZD.Name = "cbNZD"
        Me.cbNZD.Size = New System.Drawing.Size(15, 14)
        Me.cbNZD.TabIndex = 42
        Me.cbNZD.UseVisualStyleBackColor = True
        '
        'cbJPY
        '
        Me.cbJPY.AutoSize = True
        Me.cbJPY.ButtonProperties.BorderOffset = 2
        Me.cbJPY.Checked = True
        Me.cbJPY.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbJPY.Location = New System.Drawing.Point(10, 227)
        Me.cbJPY.Name = "cbJPY"
        Me.cbJPY.Size = New System.Drawing.Size(15, 14)
        Me.cbJPY.TabIndex = 41
        Me.cbJPY.UseVisualStyleBackColor = True
        '
        'cbAUD
        '
        Me.cbAUD.AutoSize = True
        Me.cbAUD.ButtonProperties.BorderOffset = 2
        Me.cbAUD.Checked = True
        Me.cbAUD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAUD.Location = New System.Drawing.Point(10, 193)
        Me.cbAUD.Name = "cbAUD"
        Me.cbAUD.Size = New System.Drawing.Size(15, 14)
        Me.cbAUD.TabIndex = 40
        Me.cbAUD.UseVisualStyleBackColor = True
        '
        'cbCAD
        '
        Me.cbCAD.AutoSize = True
        Me.cbCAD.ButtonProperties.BorderOffset = 2
        Me.cbCAD.Checked = True
        Me.cbCAD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbCAD.Location = New System.Drawing.Point(10, 159)
        Me.cbCAD.Name = "cbCAD"
        Me.cbCAD.Size = New System.Drawing.Size(15, 14)
        Me.cbCAD.TabIndex = 39
        Me.cbCAD.UseVisualStyleBackColor = True
        '
        'cbCHF
        '
        Me.cbCHF.AutoSize = True
        Me.cbCHF.ButtonProperties.BorderOffset = 2
        Me.cbCHF.Checked = True
        Me.cbCHF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbCHF.Location = New System.Drawing.Point(10, 125)
        Me.cbCHF.Name = "cbCHF"
        Me.cbCHF.Size = New System.Drawing.Size(15, 14)
        Me.cbCHF.TabIndex = 38
        Me.cbCHF.UseVisualStyleBackColor = True
        '
        'cbGBP
        '
        Me.cbGBP.AutoSize = True
        Me.cbGBP.ButtonProperties.BorderOffset = 2
        Me.cbGBP.Checked = True
        Me.cbGBP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbGBP.Location = New System.Drawing.Point(10, 91)
        Me.cbGBP.Name = "cbGBP"
        Me.cbGBP.Size = New System.Drawing.Size(15, 14)
        Me.cbGBP.TabIndex = 37
        Me.cbGBP.UseVisualStyleBackColor = True
        '
        'cbEUR
        '
        Me.cbEUR.AutoSize = True
        Me.cbEUR.ButtonProperties.BorderOffset = 2
        Me.cbEUR.Checked = True
        Me.cbEUR.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbEUR.Location = New System.Drawing.Point(10, 57)
        Me.cbEUR.Name = "cbEUR"
        Me.cbEUR.Size = New System.Drawing.Size(15, 14)
        Me.cbEUR.TabIndex = 36
        Me.cbEUR.UseVisualStyleBackColor = True
        '
        'cbUSD
        '
        Me.cbUSD.AutoSize = True
        Me.cbUSD.ButtonProperties.BorderOffset = 2
        Me.cbUSD.Checked = True
        Me.cbUSD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUSD.Location = New System.Drawing.Point(10, 23)
        Me.cbUSD.Name = "cbUSD"
        Me.cbUSD.Size = New System.Drawing.Size(15, 14)
        Me.cbUSD.TabIndex = 35
        Me.cbUSD.UseVisualStyleBackColor = True
        '
        'txtXAG
        '
        Me.txtXAG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXAG.Location = New System.Drawing.Point(67, 327)
        Me.txtXAG.Name = "txtXAG"
        Me.txtXAG.ReadOnly = True
        Me.txtXAG.Size = New System.Drawing.Size(46, 18)
        Me.txtXAG.TabIndex = 34
        '
        'txtXAU
        '
        Me.txtXAU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXAU.Location = New System.Drawing.Point(67, 293)
        Me.txtXAU.Name = "txtXAU"
        Me.txtXAU.ReadOnly = True
        Me.txtXAU.Size = New System.Drawing.Size(46, 18)
        Me.txtXAU.TabIndex = 33
        '
        'txtNZD
        '
        Me.txtNZD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNZD.Location = New System.Drawing.Point(67, 259)
        Me.txtNZD.Name = "txtNZD"
        Me.txtNZD.ReadOnly = True
        Me.txtNZD.Size = New System.Drawing.Size(46, 18)
        Me.txtNZD.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 330)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "XAG"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 296)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "XAU"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(31, 262)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 13)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "NZD"
        '
        'txtJPy
        '
        Me.txtJPy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJPy.Location = New System.Drawing.Point(67, 225)
        Me.txtJPy.Name = "txtJPy"
        Me.txtJPy.ReadOnly = True
        Me.txtJPy.Size = New System.Drawing.Size(46, 18)
        Me.txtJPy.TabIndex = 28
        '
        'txtAUD
        '
        Me.txtAUD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAUD.Location = New System.Drawing.Point(67, 191)
        Me.txtAUD.Name = "txtAUD"
        Me.txtAUD.ReadOnly = True
        Me.txtAUD.Size = New System.Drawing.Size(46, 18)
        Me.txtAUD.TabIndex = 27
        '
        'txtCAD
        '
        Me.txtCAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCAD.Location = New System.Drawing.Point(67, 157)
        Me.txtCAD.Name = "txtCAD"
        Me.txtCAD.ReadOnly = True
        Me.txtCAD.Size = New System.Drawing.Size(46, 18)
        Me.txtCAD.TabIndex = 26
        '
        'txtCHF
        '
        Me.txtCHF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCHF.Location = New System.Drawing.Point(67, 123)
        Me.txtCHF.Name = "txtCHF"
        Me.txtCHF.ReadOnly = True
        Me.txtCHF.Size = New System.Drawing.Size(46, 18)
        Me.txtCHF.TabIndex = 25
        '
        'txtGBP
        '
        Me.txtGBP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGBP.Location = New System.Drawing.Point(67, 89)
        Me.txtGBP.Name = "txtGBP"
        Me.txtGBP.ReadOnly = True
        Me.txtGBP.Size = New System.Drawing.Size(46, 18)
        Me.txtGBP.TabIndex = 24
        '
        'txtEUR
        '
        Me.txtEUR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEUR.Location = New System.Drawing.Point(67, 55)
        Me.txtEUR.Name = "txtEUR"
        Me.txtEUR.ReadOnly = True
        Me.txtEUR.Size = New System.Drawing.Size(46, 18)
        Me.txtEUR.TabIndex = 23
        '
        'txtUSD
        '
        Me.txtUSD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUSD.Location = New System.Drawing.Point(67, 21)
        Me.txtUSD.Name = "txtUSD"
        Me.txtUSD.ReadOnly = True
        Me.txtUSD.Size = New System.Drawing.Size(46, 18)
        Me.txtUSD.TabIndex = 22
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(31, 228)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 13)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "JPY"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(31, 194)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(30, 13)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "AUD"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(31, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "CAD"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(31, 126)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "CHF"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(31, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "EUR"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(31, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "GBP"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(31, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "USD"
        '
        'tabPageHistory
        '
        Me.tabPageHistory.Controls.Add(Me.lblBottomCurrencyStrength)
        Me.tabPageHistory.Controls.Add(Me.lblTopCurrencyStrength)
        Me.tabPageHistory.Controls.Add(Me.HScrollBar2)
        Me.tabPageHistory.Controls.Add(Me.cboBottomCurrency)
        Me.tabPageHistory.Controls.Add(Me.cboTopCurrency)
        Me.tabPageHistory.Controls.Add(Me.chartHistory)
        Me.tabPageHistory.Controls.Add(Me.rbHistoryZoomOut)
        Me.tabPageHistory.Controls.Add(Me.rbHistoryZoomIn)
        Me.tabPageHistory.Controls.Add(Me.rbHistoryPointer)
        Me.tabPageHistory.Controls.Add(Me.Label33)
        Me.tabPageHistory.Controls.Add(Me.Label32)
        Me.tabPageHistory.Name = "tabPageHistory"
        Me.tabPageHistory.TabIndex = 3
        Me.tabPageHistory.Text = "History"
        '
        'lblBottomCurrencyStrength
        '
        Me.lblBottomCurrencyStrength.AutoSize = True
        Me.lblBottomCurrencyStrength.Location = New System.Drawing.Point(39, 311)
        Me.lblBottomCurrencyStrength.Name = "lblBottomCurrencyStrength"
        Me.lblBottomCurrencyStrength.Size = New System.Drawing.Size(82, 13)
        Me.lblBottomCurrencyStrength.TabIndex = 34
        Me.lblBottomCurrencyStrength.Text = "BottomCurrency"
        Me.lblBottomCurrencyStrength.Visible = False
        '
        'lblTopCurrencyStrength
        '
        Me.lblTopCurrencyStrength.AutoSize = True
        Me.lblTopCurrencyStrength.Location = New System.Drawing.Point(39, 157)
        Me.lblTopCurrencyStrength.Name = "lblTopCurrencyStrength"
        Me.lblTopCurrencyStrength.Size = New System.Drawing.Size(71, 13)
        Me.lblTopCurrencyStrength.TabIndex = 33
        Me.lblTopCurrencyStrength.Text = "Top Currency"
        Me.lblTopCurrencyStrength.Visible = False
        '
        'HScrollBar2
        '
        Me.HScrollBar2.Location = New System.Drawing.Point(13, 553)
        Me.HScrollBar2.Name = "HScrollBar2"
        Me.HScrollBar2.Size = New System.Drawing.Size(174, 18)
        Me.HScrollBar2.TabIndex = 32
        '
        'cboBottomCurrency
        '
        Me.cboBottomCurrency.ListProperties.ColumnOnLeft = False
        Me.cboBottomCurrency.Location = New System.Drawing.Point(39, 283)
        Me.cboBottomCurrency.Name = "cboBottomCurrency"
        Me.cboBottomCurrency.Size = New System.Drawing.Size(121, 21)
        Me.cboBottomCurrency.TabIndex = 2
        '
        'cboTopCurrency
        '
        Me.cboTopCurrency.ListProperties.ColumnOnLeft = False
        Me.cboTopCurrency.ListProperties.Sorted = True
        Me.cboTopCurrency.Location = New System.Drawing.Point(39, 129)
        Me.cboTopCurrency.Name = "cboTopCurrency"
        Me.cboTopCurrency.Size = New System.Drawing.Size(121, 21)
        Me.cboTopCurrency.TabIndex = 1
        '
        'chartHistory
        '
        Me.chartHistory.Location = New System.Drawing.Point(195, 23)
        Me.chartHistory.Name = "chartHistory"
        Me.chartHistory.Size = New System.Drawing.Size(235, 194)
        Me.chartHistory.TabIndex = 0
        Me.chartHistory.TabStop = False
        '
        'rbHistoryZoomOut
        '
        Me.rbHistoryZoomOut.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbHistoryZoomOut.AutoSize = True
        Me.rbHistoryZoomOut.ButtonProperties.BorderOffset = 2
        Me.rbHistoryZoomOut.Image = My.Resources.Resources.hercZoomOutIcon
        Me.rbHistoryZoomOut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbHistoryZoomOut.Location = New System.Drawing.Point(108, 515)
        Me.rbHistoryZoomOut.MinimumSize = New System.Drawing.Size(79, 0)
        Me.rbHistoryZoomOut.Name = "rbHistoryZoomOut"
        Me.rbHistoryZoomOut.Size = New System.Drawing.Size(79, 23)
        Me.rbHistoryZoomOut.TabIndex = 31
        Me.rbHistoryZoomOut.TabStop = True
        Me.rbHistoryZoomOut.Text = "Zoom Out"
        Me.rbHistoryZoomOut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbHistoryZoomOut.UseVisualStyleBackColor = True
        '
        'rbHistoryZoomIn
        '
        Me.rbHistoryZoomIn.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbHistoryZoomIn.AutoSize = True
        Me.rbHistoryZoomIn.ButtonProperties.BorderOffset = 2
        Me.rbHistoryZoomIn.Image = My.Resources.Resources.hercZoomInIcon
        Me.rbHistoryZoomIn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbHistoryZoomIn.Location = New System.Drawing.Point(108, 486)
        Me.rbHistoryZoomIn.Margin = New System.Windows.Forms.Padding(0)
        Me.rbHistoryZoomIn.MinimumSize = New System.Drawing.Size(79, 0)
        Me.rbHistoryZoomIn.Name = "rbHistoryZoomIn"
        Me.rbHistoryZoomIn.Size = New System.Drawing.Size(79, 23)
        Me.rbHistoryZoomIn.TabIndex = 30
        Me.rbHistoryZoomIn.TabStop = True
        Me.rbHistoryZoomIn.Text = "Zoom In"
        Me.rbHistoryZoomIn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbHistoryZoomIn.UseVisualStyleBackColor = True
        '
        'rbHistoryPointer
        '
        Me.rbHistoryPointer.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbHistoryPointer.AutoSize = True
        Me.rbHistoryPointer.ButtonProperties.BorderOffset = 2
        Me.rbHistoryPointer.Image = My.Resources.Resources.hercPointer
        Me.rbHistoryPointer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbHistoryPointer.Location = New System.Drawing.Point(108, 457)
        Me.rbHistoryPointer.Margin = New System.Windows.Forms.Padding(0)
        Me.rbHistoryPointer.MaximumSize = New System.Drawing.Size(120, 0)
        Me.rbHistoryPointer.MinimumSize = New System.Drawing.Size(79, 0)
        Me.rbHistoryPointer.Name = "rbHistoryPointer"
        Me.rbHistoryPointer.Size = New System.Drawing.Size(79, 23)
        Me.rbHistoryPointer.TabIndex = 29
        Me.rbHistoryPointer.TabStop = True
        Me.rbHistoryPointer.Text = "Pointer"
        Me.rbHistoryPointer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.rbHistoryPointer.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(42, 267)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(58, 13)
        Me.Label33.TabIndex = 36
        Me.Label33.Text = "Curency 2:"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(42, 113)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(58, 13)
        Me.Label32.TabIndex = 35
        Me.Label32.Text = "Curency 1:"
        '
        'tabPipRanges
        '
        Me.tabPipRanges.AutoScroll = True
        Me.tabPipRanges.Controls.Add(Me.chartPipRange)
        Me.tabPipRanges.Name = "tabPipRanges"
        Me.tabPipRanges.TabIndex = 4
        Me.tabPipRanges.Text = "PIP Ranges"
        '
        'chartPipRange
        '
        Me.chartPipRange.Location = New System.Drawing.Point(3, 3)
        Me.chartPipRange.Name = "chartPipRange"
        Me.chartPipRange.Size = New System.Drawing.Size(300, 200)
        Me.chartPipRange.TabIndex = 35
        Me.chartPipRange.TabStop = False
        '
        'tabStrength
        '
        Me.tabStrength.AutoScroll = True
        Me.tabStrength.Controls.Add(Me.chartStrength)
        Me.tabStrength.Name = "tabStrength"
        Me.tabStrength.TabIndex = 5
        Me.tabStrength.Text = "Strength"
        '
        'chartStrength
        '
        Me.chartStrength.Location = New System.Drawing.Point(3, 3)
        Me.chartStrength.Name = "chartStrength"
        Me.chartStrength.Size = New System.Drawing.Size(300, 200)
        Me.chartStrength.TabIndex = 36
        Me.chartStrength.TabStop = False
        '
        'TabPageTradePlanner
        '
        Me.TabPageTradePlanner.AutoScroll = True
        Me.TabPageTradePlanner.Controls.Add(Me.cboWeeklyGoalType)
        Me.TabPageTradePlanner.Controls.Add(Me.Button2)
        Me.TabPageTradePlanner.Controls.Add(Me.Button1)
        Me.TabPageTradePlanner.Controls.Add(Me.cmdCalculate)
        Me.TabPageTradePlanner.Controls.Add(Me.dgvWeeklyChart)
        Me.TabPageTradePlanner.Controls.Add(Me.txtProfitPerDay)
        Me.TabPageTradePlanner.Controls.Add(Me.txtPipsPerTrade)
        Me.TabPageTradePlanner.Controls.Add(Me.txtTradesPerDay)
        Me.TabPageTradePlanner.Controls.Add(Me.txtTradeSize)
        Me.TabPageTradePlanner.Controls.Add(Me.txtWeeklyProfitGoal)
        Me.TabPageTradePlanner.Controls.Add(Me.txtStartingAccountBalance)
        Me.TabPageTradePlanner.Controls.Add(Me.Label20)
        Me.TabPageTradePlanner.Controls.Add(Me.Label19)
        Me.TabPageTradePlanner.Controls.Add(Me.Label18)
        Me.TabPageTradePlanner.Controls.Add(Me.Label17)
        Me.TabPageTradePlanner.Controls.Add(Me.Label16)
        Me.TabPageTradePlanner.Controls.Add(Me.Label15)
        Me.TabPageTradePlanner.Name = "TabPageTradePlanner"
        Me.TabPageTradePlanner.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTradePlanner.TabIndex = 1
        Me.TabPageTradePlanner.Text = "Trade Planner"
        '
        'cboWeeklyGoalType
        '
        Me.cboWeeklyGoalType.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem("%", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("$", -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.cboWeeklyGoalType.ListProperties.ColumnOnLeft = False
        Me.cboWeeklyGoalType.Location = New System.Drawing.Point(107, 34)
        Me.cboWeeklyGoalType.Name = "cboWeeklyGoalType"
        Me.cboWeeklyGoalType.Size = New System.Drawing.Size(42, 21)
        Me.cboWeeklyGoalType.TabIndex = 28
        Me.cboWeeklyGoalType.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(505, 160)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 30
        Me.Button2.Text = "Stop Alert"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(505, 122)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 29
        Me.Button1.Text = "Test Alert"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'cmdCalculate
        '
        Me.cmdCalculate.Location = New System.Drawing.Point(483, 13)
        Me.cmdCalculate.Name = "cmdCalculate"
        Me.cmdCalculate.Size = New System.Drawing.Size(75, 23)
        Me.cmdCalculate.TabIndex = 27
        Me.cmdCalculate.Text = "Calculate"
        Me.cmdCalculate.UseVisualStyleBackColor = True
        Me.cmdCalculate.Visible = False
        '
        'dgvWeeklyChart
        '
        Me.dgvWeeklyChart.AllowUserToAddRows = False
        Me.dgvWeeklyChart.AllowUserToDeleteRows = False
        Me.dgvWeeklyChart.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWeeklyChart.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvWeeklyChart.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvWeeklyChart.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colWeek, Me.colAccountBalance, Me.colGoalPerWeek, Me.colPipsPerWeek, Me.colGoalPerDay, Me.colPipsPerDay, Me.colTradeSize})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWeeklyChart.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgvWeeklyChart.Location = New System.Drawing.Point(11, 84)
        Me.dgvWeeklyChart.MultiSelect = False
        Me.dgvWeeklyChart.Name = "dgvWeeklyChart"
        Me.dgvWeeklyChart.ReadOnly = True
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWeeklyChart.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvWeeklyChart.RowHeadersVisible = False
        Me.dgvWeeklyChart.Size = New System.Drawing.Size(461, 505)
        Me.dgvWeeklyChart.TabIndex = 26
        '
        'colWeek
        '
        Me.colWeek.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colWeek.DefaultCellStyle = DataGridViewCellStyle2
        Me.colWeek.HeaderText = "Week"
        Me.colWeek.MaxInputLength = 3
        Me.colWeek.Name = "colWeek"
        Me.colWeek.ReadOnly = True
        Me.colWeek.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colWeek.Width = 42
        '
        'colAccountBalance
        '
        Me.colAccountBalance.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Format = "C2"
        DataGridViewCellStyle13.NullValue = Nothing
        Me.colAccountBalance.DefaultCellStyle = DataGridViewCellStyle13
        Me.colAccountBalance.HeaderText = "Account Balance"
        Me.colAccountBalance.Name = "colAccountBalance"
        Me.colAccountBalance.ReadOnly = True
        Me.colAccountBalance.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colAccountBalance.Width = 86
        '
        'colGoalPerWeek
        '
        Me.colGoalPerWeek.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle14.Format = "C2"
        DataGridViewCellStyle14.NullValue = Nothing
        Me.colGoalPerWeek.DefaultCellStyle = DataGridViewCellStyle14
        Me.colGoalPerWeek.HeaderText = "Goal $/per Week"
        Me.colGoalPerWeek.Name = "colGoalPerWeek"
        Me.colGoalPerWeek.ReadOnly = True
        Me.colGoalPerWeek.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGoalPerWeek.Width = 87
        '
        'colPipsPerWeek
        '
        Me.colPipsPerWeek.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N0"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.colPipsPerWeek.DefaultCellStyle = DataGridViewCellStyle3
        Me.colPipsPerWeek.HeaderText = "Pips/Week"
        Me.colPipsPerWeek.Name = "colPipsPerWeek"
        Me.colPipsPerWeek.ReadOnly = True
        Me.colPipsPerWeek.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colPipsPerWeek.Width = 67
        '
        'colGoalPerDay
        '
        Me.colGoalPerDay.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "C2"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.colGoalPerDay.DefaultCellStyle = DataGridViewCellStyle5
        Me.colGoalPerDay.HeaderText = "Goal $/Day"
        Me.colGoalPerDay.Name = "colGoalPerDay"
        Me.colGoalPerDay.ReadOnly = True
        Me.colGoalPerDay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colGoalPerDay.Width = 61
        '
        'colPipsPerDay
        '
        Me.colPipsPerDay.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N0"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.colPipsPerDay.DefaultCellStyle = DataGridViewCellStyle6
        Me.colPipsPerDay.HeaderText = "Pips/Day"
        Me.colPipsPerDay.Name = "colPipsPerDay"
        Me.colPipsPerDay.ReadOnly = True
        Me.colPipsPerDay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colPipsPerDay.Width = 57
        '
        'colTradeSize
        '
        Me.colTradeSize.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Format = "N1"
        DataGridViewCellStyle12.NullValue = Nothing
        Me.colTradeSize.DefaultCellStyle = DataGridViewCellStyle12
        Me.colTradeSize.HeaderText = "Trade Size"
        Me.colTradeSize.Name = "colTradeSize"
        Me.colTradeSize.ReadOnly = True
        Me.colTradeSize.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colTradeSize.Width = 58
        '
        'txtProfitPerDay
        '
        Me.txtProfitPerDay.Location = New System.Drawing.Point(372, 58)
        Me.txtProfitPerDay.Name = "txtProfitPerDay"
        Me.txtProfitPerDay.Size = New System.Drawing.Size(76, 18)
        Me.txtProfitPerDay.TabIndex = 25
        '
        'txtPipsPerTrade
        '
        Me.txtPipsPerTrade.Location = New System.Drawing.Point(372, 35)
        Me.txtPipsPerTrade.Name = "txtPipsPerTrade"
        Me.txtPipsPerTrade.Size = New System.Drawing.Size(76, 18)
        Me.txtPipsPerTrade.TabIndex = 24
        '
        'txtTradesPerDay
        '
        Me.txtTradesPerDay.Location = New System.Drawing.Point(372, 12)
        Me.txtTradesPerDay.Name = "txtTradesPerDay"
        Me.txtTradesPerDay.Size = New System.Drawing.Size(76, 18)
        Me.txtTradesPerDay.TabIndex = 23
        '
        'txtTradeSize
        '
        Me.txtTradeSize.Location = New System.Drawing.Point(162, 57)
        Me.txtTradeSize.Name = "txtTradeSize"
        Me.txtTradeSize.Size = New System.Drawing.Size(76, 18)
        Me.txtTradeSize.TabIndex = 22
        '
        'txtWeeklyProfitGoal
        '
        Me.txtWeeklyProfitGoal.Location = New System.Drawing.Point(162, 35)
        Me.txtWeeklyProfitGoal.Name = "txtWeeklyProfitGoal"
        Me.txtWeeklyProfitGoal.Size = New System.Drawing.Size(76, 18)
        Me.txtWeeklyProfitGoal.TabIndex = 21
        '
        'txtStartingAccountBalance
        '
        Me.txtStartingAccountBalance.Location = New System.Drawing.Point(162, 13)
        Me.txtStartingAccountBalance.Name = "txtStartingAccountBalance"
        Me.txtStartingAccountBalance.Size = New System.Drawing.Size(76, 18)
        Me.txtStartingAccountBalance.TabIndex = 20
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(263, 58)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(102, 13)
        Me.Label20.TabIndex = 19
        Me.Label20.Text = "Profit per Day (pips):"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(263, 35)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(79, 13)
        Me.Label19.TabIndex = 18
        Me.Label19.Text = "Pips per Trade:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(263, 12)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(83, 13)
        Me.Label18.TabIndex = 17
        Me.Label18.Text = "Trades per Day:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 60)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(113, 13)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "Trade Size (100k lots):"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 37)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(98, 13)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "Weekly Profit Goal:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 13)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(146, 13)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "Starting Account Balance ($):"
        '
        'TabPagePositionSizer
        '
        Me.TabPagePositionSizer.AutoScroll = True
        Me.TabPagePositionSizer.Controls.Add(Me.lblPercentageError)
        Me.TabPagePositionSizer.Controls.Add(Me.txtBaseCurrency)
        Me.TabPagePositionSizer.Controls.Add(Me.lblBaseCurrency)
        Me.TabPagePositionSizer.Controls.Add(Me.txtCurrency)
        Me.TabPagePositionSizer.Controls.Add(Me.lblCurrency)
        Me.TabPagePositionSizer.Controls.Add(Me.lbPositionSizes)
        Me.TabPagePositionSizer.Controls.Add(Me.btnCalculatePositionSize)
        Me.TabPagePositionSizer.Controls.Add(Me.Label30)
        Me.TabPagePositionSizer.Controls.Add(Me.Label27)
        Me.TabPagePositionSizer.Controls.Add(Me.Label26)
        Me.TabPagePositionSizer.Controls.Add(Me.Label23)
        Me.TabPagePositionSizer.Controls.Add(Me.Label22)
        Me.TabPagePositionSizer.Controls.Add(Me.GroupBox4)
        Me.TabPagePositionSizer.Controls.Add(Me.txtMaximumStopLoss)
        Me.TabPagePositionSizer.Controls.Add(Me.GroupBox3)
        Me.TabPagePositionSizer.Controls.Add(Me.txtPipSize)
        Me.TabPagePositionSizer.Controls.Add(Me.txtAccountSize)
        Me.TabPagePositionSizer.Controls.Add(Me.Label21)
        Me.TabPagePositionSizer.Controls.Add(Me.cbCurrencyPair)
        Me.TabPagePositionSizer.Name = "TabPagePositionSizer"
        Me.TabPagePositionSizer.TabIndex = 2
        Me.TabPagePositionSizer.Text = "Position Sizer"
        '
        'lblPercentageError
        '
        Me.lblPercentageError.AutoSize = True
        Me.lblPercentageError.ForeColor = System.Drawing.Color.Red
        Me.lblPercentageError.Location = New System.Drawing.Point(7, 480)
        Me.lblPercentageError.Name = "lblPercentageError"
        Me.lblPercentageError.Size = New System.Drawing.Size(121, 13)
        Me.lblPercentageError.TabIndex = 19
        Me.lblPercentageError.Text = "PercentageDiscrepancy"
        Me.lblPercentageError.Visible = False
        '
        'txtBaseCurrency
        '
        Me.txtBaseCurrency.Location = New System.Drawing.Point(247, 45)
        Me.txtBaseCurrency.Name = "txtBaseCurrency"
        Me.txtBaseCurrency.ReadOnly = True
        Me.txtBaseCurrency.Size = New System.Drawing.Size(56, 18)
        Me.txtBaseCurrency.TabIndex = 18
        Me.txtBaseCurrency.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtBaseCurrency.Visible = False
        '
        'lblBaseCurrency
        '
        Me.lblBaseCurrency.AutoSize = True
        Me.lblBaseCurrency.Location = New System.Drawing.Point(200, 47)
        Me.lblBaseCurrency.Name = "lblBaseCurrency"
        Me.lblBaseCurrency.Size = New System.Drawing.Size(28, 13)
        Me.lblBaseCurrency.TabIndex = 17
        Me.lblBaseCurrency.Text = "YYY"
        Me.lblBaseCurrency.Visible = False
        '
        'txtCurrency
        '
        Me.txtCurrency.Location = New System.Drawing.Point(247, 18)
        Me.txtCurrency.Name = "txtCurrency"
        Me.txtCurrency.ReadOnly = True
        Me.txtCurrency.Size = New System.Drawing.Size(56, 18)
        Me.txtCurrency.TabIndex = 16
        Me.txtCurrency.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCurrency.Visible = False
        '
        'lblCurrency
        '
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.Location = New System.Drawing.Point(200, 21)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(28, 13)
        Me.lblCurrency.TabIndex = 15
        Me.lblCurrency.Text = "XXX"
        Me.lblCurrency.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCurrency.Visible = False
        '
        'lbPositionSizes
        '
        Me.lbPositionSizes.FormattingEnabled = True
        Me.lbPositionSizes.Location = New System.Drawing.Point(10, 372)
        Me.lbPositionSizes.Name = "lbPositionSizes"
        Me.lbPositionSizes.Size = New System.Drawing.Size(303, 84)
        Me.lbPositionSizes.TabIndex = 14
        '
        'btnCalculatePositionSize
        '
        Me.btnCalculatePositionSize.Location = New System.Drawing.Point(222, 328)
        Me.btnCalculatePositionSize.Name = "btnCalculatePositionSize"
        Me.btnCalculatePositionSize.Size = New System.Drawing.Size(75, 23)
        Me.btnCalculatePositionSize.TabIndex = 13
        Me.btnCalculatePositionSize.Text = "Calculate"
        Me.btnCalculatePositionSize.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(5, 333)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(99, 13)
        Me.Label30.TabIndex = 12
        Me.Label30.Text = "Position Size: (Lots)"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(162, 192)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(27, 13)
        Me.Label27.TabIndex = 11
        Me.Label27.Text = "Pips"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(8, 192)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(104, 13)
        Me.Label26.TabIndex = 10
        Me.Label26.Text = "Maximum Stop Loss:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(200, 76)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(36, 13)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "$/Pip:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(5, 76)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(85, 13)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "Account Size($):"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtScaleInRelativeSizes)
        Me.GroupBox4.Controls.Add(Me.Label29)
        Me.GroupBox4.Controls.Add(Me.Label28)
        Me.GroupBox4.Controls.Add(Me.txtEntrySteps)
        Me.GroupBox4.ImageIndex = 0
        Me.GroupBox4.Location = New System.Drawing.Point(5, 227)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(308, 84)
        Me.GroupBox4.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Scale into Trade"
        '
        'txtScaleInRelativeSizes
        '
        Me.txtScaleInRelativeSizes.Location = New System.Drawing.Point(147, 20)
        Me.txtScaleInRelativeSizes.Name = "txtScaleInRelativeSizes"
        Me.txtScaleInRelativeSizes.Size = New System.Drawing.Size(100, 18)
        Me.txtScaleInRelativeSizes.TabIndex = 0
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(19, 52)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(88, 13)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "Entry Step (Pips):"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(19, 20)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(122, 13)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Scale In, Relative Sizes:"
        '
        'txtEntrySteps
        '
        Me.txtEntrySteps.Location = New System.Drawing.Point(147, 52)
        Me.txtEntrySteps.Name = "txtEntrySteps"
        Me.txtEntrySteps.Size = New System.Drawing.Size(100, 18)
        Me.txtEntrySteps.TabIndex = 1
        '
        'txtMaximumStopLoss
        '
        Me.txtMaximumStopLoss.Location = New System.Drawing.Point(120, 189)
        Me.txtMaximumStopLoss.Name = "txtMaximumStopLoss"
        Me.txtMaximumStopLoss.Size = New System.Drawing.Size(36, 18)
        Me.txtMaximumStopLoss.TabIndex = 5
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtPercentageOfAccount)
        Me.GroupBox3.Controls.Add(Me.txtPercentOfAccountInDollars)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.ImageIndex = 0
        Me.GroupBox3.Location = New System.Drawing.Point(5, 119)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(308, 53)
        Me.GroupBox3.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Maximum Trade Loss"
        '
        'txtPercentageOfAccount
        '
        Me.txtPercentageOfAccount.Location = New System.Drawing.Point(5, 19)
        Me.txtPercentageOfAccount.Name = "txtPercentageOfAccount"
        Me.txtPercentageOfAccount.Size = New System.Drawing.Size(45, 18)
        Me.txtPercentageOfAccount.TabIndex = 0
        '
        'txtPercentOfAccountInDollars
        '
        Me.txtPercentOfAccountInDollars.Location = New System.Drawing.Point(175, 19)
        Me.txtPercentOfAccountInDollars.Name = "txtPercentOfAccountInDollars"
        Me.txtPercentOfAccountInDollars.Size = New System.Drawing.Size(100, 18)
        Me.txtPercentOfAccountInDollars.TabIndex = 1
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(159, 22)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(13, 13)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "$"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(54, 22)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(70, 13)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "% of Account"
        '
        'txtPipSize
        '
        Me.txtPipSize.Location = New System.Drawing.Point(248, 72)
        Me.txtPipSize.Name = "txtPipSize"
        Me.txtPipSize.ReadOnly = True
        Me.txtPipSize.Size = New System.Drawing.Size(55, 18)
        Me.txtPipSize.TabIndex = 3
        Me.txtPipSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAccountSize
        '
        Me.txtAccountSize.Location = New System.Drawing.Point(95, 73)
        Me.txtAccountSize.Name = "txtAccountSize"
        Me.txtAccountSize.Size = New System.Drawing.Size(90, 18)
        Me.txtAccountSize.TabIndex = 2
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(5, 21)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(52, 13)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Currency:"
        '
        'cbCurrencyPair
        '
        Me.cbCurrencyPair.ListProperties.ColumnOnLeft = False
        Me.cbCurrencyPair.Location = New System.Drawing.Point(95, 18)
        Me.cbCurrencyPair.Name = "cbCurrencyPair"
        Me.cbCurrencyPair.Size = New System.Drawing.Size(90, 21)
        Me.cbCurrencyPair.TabIndex = 0
        '
        'TabPageTrading
        '
        Me.TabPageTrading.AutoScroll = True
        Me.TabPageTrading.Controls.Add(Me.lblTradingSellSL)
        Me.TabPageTrading.Controls.Add(Me.tcTradingDetails)
        Me.TabPageTrading.Controls.Add(Me.pnlTradingMsg)
        Me.TabPageTrading.Controls.Add(Me.pnlTradingControls)
        Me.TabPageTrading.Name = "TabPageTrading"
        Me.TabPageTrading.TabIndex = 6
        Me.TabPageTrading.Text = "Trading"
        '
        'lblTradingSellSL
        '
        Me.lblTradingSellSL.Location = New System.Drawing.Point(346, 189)
        Me.lblTradingSellSL.Name = "lblTradingSellSL"
        Me.lblTradingSellSL.Size = New System.Drawing.Size(63, 14)
        Me.lblTradingSellSL.TabIndex = 91
        Me.lblTradingSellSL.Tag = "0"
        Me.lblTradingSellSL.Text = "0"
        '
        'tcTradingDetails
        '
        Me.tcTradingDetails.Controls.Add(Me.tabWorkingOrders)
        Me.tcTradingDetails.Controls.Add(Me.tabFilledOrders)
        Me.tcTradingDetails.Location = New System.Drawing.Point(433, 0)
        Me.tcTradingDetails.Name = "tcTradingDetails"
        Me.tcTradingDetails.Padding = New System.Windows.Forms.Padding(5, 30, 5, 5)
        Me.tcTradingDetails.Selectable = True
        Me.tcTradingDetails.SelectedIndex = 0
        Me.tcTradingDetails.Size = New System.Drawing.Size(526, 266)
        Me.tcTradingDetails.TabIndex = 52
        '
        'tabWorkingOrders
        '
        Me.tabWorkingOrders.AutoSize = True
        Me.tabWorkingOrders.Controls.Add(Me.dgvWorkingOrders)
        Me.tabWorkingOrders.Name = "tabWorkingOrders"
        Me.tabWorkingOrders.TabIndex = 1
        Me.tabWorkingOrders.Text = "Working Orders"
        '
        'dgvWorkingOrders
        '
        Me.dgvWorkingOrders.AllowUserToAddRows = False
        Me.dgvWorkingOrders.AllowUserToDeleteRows = False
        Me.dgvWorkingOrders.AllowUserToResizeColumns = False
        Me.dgvWorkingOrders.AllowUserToResizeRows = False
        Me.dgvWorkingOrders.AutoGenerateColumns = False
        Me.dgvWorkingOrders.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWorkingOrders.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvWorkingOrders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvWorkingOrders.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Currency1DataGridViewTextBoxColumn, Me.Currency2DataGridViewTextBoxColumn, Me.SymbolDataGridViewTextBoxColumn, Me.C1CurrentDataGridViewTextBoxColumn, Me.C2CurrentDataGridViewTextBoxColumn, Me.MaxSpreadDataGridViewTextBoxColumn, Me.HighDataGridViewTextBoxColumn, Me.LowDataGridViewTextBoxColumn, Me.PipsDataGridViewTextBoxColumn, Me.SLDataGridViewTextBoxColumn, Me.TP, Me.VolumeDataGridViewTextBoxColumn, Me.AtMarketDataGridViewCheckBoxColumn, Me.ConfirmDataGridViewCheckBoxColumn})
        Me.dgvWorkingOrders.DataMember = "AutoTrading"
        Me.dgvWorkingOrders.DataSource = Me.WelvarixDsBindingSource
        Me.dgvWorkingOrders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvWorkingOrders.Location = New System.Drawing.Point(0, 0)
        Me.dgvWorkingOrders.MultiSelect = False
        Me.dgvWorkingOrders.Name = "dgvWorkingOrders"
        Me.dgvWorkingOrders.ReadOnly = True
        Me.dgvWorkingOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWorkingOrders.RowHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvWorkingOrders.RowHeadersVisible = False
        Me.dgvWorkingOrders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvWorkingOrders.Size = New System.Drawing.Size(516, 231)
        Me.dgvWorkingOrders.TabIndex = 1
        '
        'Currency1DataGridViewTextBoxColumn
        '
        Me.Currency1DataGridViewTextBoxColumn.DataPropertyName = "Currency1"
        Me.Currency1DataGridViewTextBoxColumn.HeaderText = "Currency1"
        Me.Currency1DataGridViewTextBoxColumn.Name = "Currency1DataGridViewTextBoxColumn"
        Me.Currency1DataGridViewTextBoxColumn.ReadOnly = True
        Me.Currency1DataGridViewTextBoxColumn.Visible = False
        '
        'Currency2DataGridViewTextBoxColumn
        '
        Me.Currency2DataGridViewTextBoxColumn.DataPropertyName = "Currency2"
        Me.Currency2DataGridViewTextBoxColumn.HeaderText = "Currency2"
        Me.Currency2DataGridViewTextBoxColumn.Name = "Currency2DataGridViewTextBoxColumn"
        Me.Currency2DataGridViewTextBoxColumn.ReadOnly = True
        Me.Currency2DataGridViewTextBoxColumn.Visible = False
        '
        'SymbolDataGridViewTextBoxColumn
        '
        Me.SymbolDataGridViewTextBoxColumn.DataPropertyName = "Symbol"
        Me.SymbolDataGridViewTextBoxColumn.HeaderText = "Symbol"
        Me.SymbolDataGridViewTextBoxColumn.Name = "SymbolDataGridViewTextBoxColumn"
        Me.SymbolDataGridViewTextBoxColumn.ReadOnly = True
        '
        'C1CurrentDataGridViewTextBoxColumn
        '
        Me.C1CurrentDataGridViewTextBoxColumn.DataPropertyName = "C1Current"
        Me.C1CurrentDataGridViewTextBoxColumn.HeaderText = "C1Current"
        Me.C1CurrentDataGridViewTextBoxColumn.Name = "C1CurrentDataGridViewTextBoxColumn"
        Me.C1CurrentDataGridViewTextBoxColumn.ReadOnly = True
        Me.C1CurrentDataGridViewTextBoxColumn.Visible = False
        '
        'C2CurrentDataGridViewTextBoxColumn
        '
        Me.C2CurrentDataGridViewTextBoxColumn.DataPropertyName = "C2Current"
        Me.C2CurrentDataGridViewTextBoxColumn.HeaderText = "C2Current"
        Me.C2CurrentDataGridViewTextBoxColumn.Name = "C2CurrentDataGridViewTextBoxColumn"
        Me.C2CurrentDataGridViewTextBoxColumn.ReadOnly = True
        Me.C2CurrentDataGridViewTextBoxColumn.Visible = False
        '
        'MaxSpreadDataGridViewTextBoxColumn
        '
        Me.MaxSpreadDataGridViewTextBoxColumn.DataPropertyName = "MaxSpread"
        Me.MaxSpreadDataGridViewTextBoxColumn.HeaderText = "MaxSpread"
        Me.MaxSpreadDataGridViewTextBoxColumn.Name = "MaxSpreadDataGridViewTextBoxColumn"
        Me.MaxSpreadDataGridViewTextBoxColumn.ReadOnly = True
        '
        'HighDataGridViewTextBoxColumn
        '
        Me.HighDataGridViewTextBoxColumn.DataPropertyName = "High"
        Me.HighDataGridViewTextBoxColumn.HeaderText = "High"
        Me.HighDataGridViewTextBoxColumn.Name = "HighDataGridViewTextBoxColumn"
        Me.HighDataGridViewTextBoxColumn.ReadOnly = True
        '
        'LowDataGridViewTextBoxColumn
        '
        Me.LowDataGridViewTextBoxColumn.DataPropertyName = "Low"
        Me.LowDataGridViewTextBoxColumn.HeaderText = "Low"
        Me.LowDataGridViewTextBoxColumn.Name = "LowDataGridViewTextBoxColumn"
        Me.LowDataGridViewTextBoxColumn.ReadOnly = True
        '
        'PipsDataGridViewTextBoxColumn
        '
        Me.PipsDataGridViewTextBoxColumn.DataPropertyName = "Pips"
        Me.PipsDataGridViewTextBoxColumn.HeaderText = "Pips"
        Me.PipsDataGridViewTextBoxColumn.Name = "PipsDataGridViewTextBoxColumn"
        Me.PipsDataGridViewTextBoxColumn.ReadOnly = True
        '
        'SLDataGridViewTextBoxColumn
        '
        Me.SLDataGridViewTextBoxColumn.DataPropertyName = "SL"
        Me.SLDataGridViewTextBoxColumn.HeaderText = "SL"
        Me.SLDataGridViewTextBoxColumn.Name = "SLDataGridViewTextBoxColumn"
        Me.SLDataGridViewTextBoxColumn.ReadOnly = True
        '
        'TP
        '
        Me.TP.DataPropertyName = "TP"
        Me.TP.HeaderText = "TP"
        Me.TP.Name = "TP"
        Me.TP.ReadOnly = True
        '
        'VolumeDataGridViewTextBoxColumn
        '
        Me.VolumeDataGridViewTextBoxColumn.DataPropertyName = "Volume"
        Me.VolumeDataGridViewTextBoxColumn.HeaderText = "Volume"
        Me.VolumeDataGridViewTextBoxColumn.Name = "VolumeDataGridViewTextBoxColumn"
        Me.VolumeDataGridViewTextBoxColumn.ReadOnly = True
        '
        'AtMarketDataGridViewCheckBoxColumn
        '
        Me.AtMarketDataGridViewCheckBoxColumn.DataPropertyName = "AtMarket"
        Me.AtMarketDataGridViewCheckBoxColumn.HeaderText = "AtMarket"
        Me.AtMarketDataGridViewCheckBoxColumn.Name = "AtMarketDataGridViewCheckBoxColumn"
        Me.AtMarketDataGridViewCheckBoxColumn.ReadOnly = True
        '
        'ConfirmDataGridViewCheckBoxColumn
        '
        Me.ConfirmDataGridViewCheckBoxColumn.DataPropertyName = "Confirm"
        Me.ConfirmDataGridViewCheckBoxColumn.HeaderText = "Confirm"
        Me.ConfirmDataGridViewCheckBoxColumn.Name = "ConfirmDataGridViewCheckBoxColumn"
        Me.ConfirmDataGridViewCheckBoxColumn.ReadOnly = True
        '
        'WelvarixDsBindingSource
        '
        Me.WelvarixDsBindingSource.DataSource = Me.WelvarixDs
        Me.WelvarixDsBindingSource.Position = 0
        '
        'WelvarixDs
        '
        Me.WelvarixDs.DataSetName = "WelvarixDs"
        Me.WelvarixDs.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'tabFilledOrders
        '
        Me.tabFilledOrders.Controls.Add(Me.dgvFilledOrders)
        Me.tabFilledOrders.Name = "tabFilledOrders"
        Me.tabFilledOrders.TabIndex = 2
        Me.tabFilledOrders.Text = "Filled Orders"
        '
        'dgvFilledOrders
        '
        Me.dgvFilledOrders.AllowUserToAddRows = False
        Me.dgvFilledOrders.AllowUserToDeleteRows = False
        Me.dgvFilledOrders.AllowUserToResizeColumns = False
        Me.dgvFilledOrders.AllowUserToResizeRows = False
        Me.dgvFilledOrders.AutoGenerateColumns = False
        Me.dgvFilledOrders.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFilledOrders.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvFilledOrders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFilledOrders.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.TimeDataGridViewTextBoxColumn, Me.TypeDataGridViewTextBoxColumn, Me.SizeDataGridViewTextBoxColumn, Me.SymbolDataGridViewTextBoxColumn1, Me.PriceDataGridViewTextBoxColumn, Me.SLDataGridViewTextBoxColumn1, Me.TLDataGridViewTextBoxColumn, Me.LastDataGridViewTextBoxColumn, Me.CommissionDataGridViewTextBoxColumn, Me.ProfitDataGridViewTextBoxColumn})
        Me.dgvFilledOrders.DataSource = Me.Mt4OrdersBindingSource
        Me.dgvFilledOrders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFilledOrders.Location = New System.Drawing.Point(0, 0)
        Me.dgvFilledOrders.Name = "dgvFilledOrders"
        Me.dgvFilledOrders.ReadOnly = True
        Me.dgvFilledOrders.RowHeadersVisible = False
        Me.dgvFilledOrders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFilledOrders.Size = New System.Drawing.Size(516, 231)
        Me.dgvFilledOrders.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Order"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Order"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'TimeDataGridViewTextBoxColumn
        '
        Me.TimeDataGridViewTextBoxColumn.DataPropertyName = "Time"
        Me.TimeDataGridViewTextBoxColumn.HeaderText = "Time"
        Me.TimeDataGridViewTextBoxColumn.Name = "TimeDataGridViewTextBoxColumn"
        Me.TimeDataGridViewTextBoxColumn.ReadOnly = True
        '
        'TypeDataGridViewTextBoxColumn
        '
        Me.TypeDataGridViewTextBoxColumn.DataPropertyName = "Type"
        Me.TypeDataGridViewTextBoxColumn.HeaderText = "Type"
        Me.TypeDataGridViewTextBoxColumn.Name = "TypeDataGridViewTextBoxColumn"
        Me.TypeDataGridViewTextBoxColumn.ReadOnly = True
        '
        'SizeDataGridViewTextBoxColumn
        '
        Me.SizeDataGridViewTextBoxColumn.DataPropertyName = "Size"
        Me.SizeDataGridViewTextBoxColumn.HeaderText = "Size"
        Me.SizeDataGridViewTextBoxColumn.Name = "SizeDataGridViewTextBoxColumn"
        Me.SizeDataGridViewTextBoxColumn.ReadOnly = True
        '
        'SymbolDataGridViewTextBoxColumn1
        '
        Me.SymbolDataGridViewTextBoxColumn1.DataPropertyName = "Symbol"
        Me.SymbolDataGridViewTextBoxColumn1.HeaderText = "Symbol"
        Me.SymbolDataGridViewTextBoxColumn1.Name = "SymbolDataGridViewTextBoxColumn1"
        Me.SymbolDataGridViewTextBoxColumn1.ReadOnly = True
        '
        'PriceDataGridViewTextBoxColumn
        '
        Me.PriceDataGridViewTextBoxColumn.DataPropertyName = "Price"
        Me.PriceDataGridViewTextBoxColumn.HeaderText = "Price"
        Me.PriceDataGridViewTextBoxColumn.Name = "PriceDataGridViewTextBoxColumn"
        Me.PriceDataGridViewTextBoxColumn.ReadOnly = True
        '
        'SLDataGridViewTextBoxColumn1
        '
        Me.SLDataGridViewTextBoxColumn1.DataPropertyName = "SL"
        Me.SLDataGridViewTextBoxColumn1.HeaderText = "SL"
        Me.SLDataGridViewTextBoxColumn1.Name = "SLDataGridViewTextBoxColumn1"
        Me.SLDataGridViewTextBoxColumn1.ReadOnly = True
        '
        'TLDataGridViewTextBoxColumn
        '
        Me.TLDataGridViewTextBoxColumn.DataPropertyName = "TL"
        Me.TLDataGridViewTextBoxColumn.HeaderText = "TP"
        Me.TLDataGridViewTextBoxColumn.Name = "TLDataGridViewTextBoxColumn"
        Me.TLDataGridViewTextBoxColumn.ReadOnly = True
        '
        'LastDataGridViewTextBoxColumn
        '
        Me.LastDataGridViewTextBoxColumn.DataPropertyName = "Last"
        Me.LastDataGridViewTextBoxColumn.HeaderText = "Last"
        Me.LastDataGridViewTextBoxColumn.Name = "LastDataGridViewTextBoxColumn"
        Me.LastDataGridViewTextBoxColumn.ReadOnly = True
        '
        'CommissionDataGridViewTextBoxColumn
        '
        Me.CommissionDataGridViewTextBoxColumn.DataPropertyName = "Commission"
        Me.CommissionDataGridViewTextBoxColumn.HeaderText = "Commission"
        Me.CommissionDataGridViewTextBoxColumn.Name = "CommissionDataGridViewTextBoxColumn"
        Me.CommissionDataGridViewTextBoxColumn.ReadOnly = True
        '
        'ProfitDataGridViewTextBoxColumn
        '
        Me.ProfitDataGridViewTextBoxColumn.DataPropertyName = "Profit"
        Me.ProfitDataGridViewTextBoxColumn.HeaderText = "Profit"
        Me.ProfitDataGridViewTextBoxColumn.Name = "ProfitDataGridViewTextBoxColumn"
        Me.ProfitDataGridViewTextBoxColumn.ReadOnly = True
        '
        'Mt4OrdersBindingSource
        '
        Me.Mt4OrdersBindingSource.DataMember = "Mt4Orders"
        Me.Mt4OrdersBindingSource.DataSource = Me.WelvarixDs
        '
        'pnlTradingMsg
        '
        Me.pnlTradingMsg.Controls.Add(Me.btnTradingProceed)
        Me.pnlTradingMsg.Controls.Add(Me.btnTradingInstallApi)
        Me.pnlTradingMsg.Controls.Add(Me.lblTradingInstallationMsg)
        Me.pnlTradingMsg.Location = New System.Drawing.Point(433, 272)
        Me.pnlTradingMsg.Name = "pnlTradingMsg"
        Me.pnlTradingMsg.Size = New System.Drawing.Size(519, 211)
        Me.pnlTradingMsg.TabIndex = 50
        '
        'btnTradingProceed
        '
        Me.btnTradingProceed.Location = New System.Drawing.Point(195, 157)
        Me.btnTradingProceed.Name = "btnTradingProceed"
        Me.btnTradingProceed.Size = New System.Drawing.Size(109, 23)
        Me.btnTradingProceed.TabIndex = 2
        Me.btnTradingProceed.Text = "Proceed"
        Me.btnTradingProceed.UseVisualStyleBackColor = True
        Me.btnTradingProceed.Visible = False
        '
        'btnTradingInstallApi
        '
        Me.btnTradingInstallApi.Location = New System.Drawing.Point(195, 105)
        Me.btnTradingInstallApi.Name = "btnTradingInstallApi"
        Me.btnTradingInstallApi.Size = New System.Drawing.Size(109, 23)
        Me.btnTradingInstallApi.TabIndex = 1
        Me.btnTradingInstallApi.Text = "Install MT4 Api"
        Me.btnTradingInstallApi.UseVisualStyleBackColor = True
        '
        'lblTradingInstallationMsg
        '
        Me.lblTradingInstallationMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTradingInstallationMsg.Location = New System.Drawing.Point(20, 14)
        Me.lblTradingInstallationMsg.Name = "lblTradingInstallationMsg"
        Me.lblTradingInstallationMsg.Size = New System.Drawing.Size(410, 76)
        Me.lblTradingInstallationMsg.TabIndex = 0
        Me.lblTradingInstallationMsg.Text = "Needs to Install Metatrader Api for communicating with Metatrader 4. For installi" & _
            "ng Api, please click ""Install MT4 Api"" button."
        Me.lblTradingInstallationMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTradingControls
        '
        Me.pnlTradingControls.Controls.Add(Me.btnTradingCancel)
        Me.pnlTradingControls.Controls.Add(Me.btnTradingUpdate)
        Me.pnlTradingControls.Controls.Add(Me.NGroupBox1)
        Me.pnlTradingControls.Controls.Add(Me.NGroupBox5)
        Me.pnlTradingControls.Controls.Add(Me.btnTradingSaveSettings)
        Me.pnlTradingControls.Controls.Add(Me.NGroupBox4)
        Me.pnlTradingControls.Controls.Add(Me.NGroupBox2)
        Me.pnlTradingControls.Controls.Add(Me.NGroupBox3)
        Me.pnlTradingControls.Location = New System.Drawing.Point(4, 0)
        Me.pnlTradingControls.Name = "pnlTradingControls"
        Me.pnlTradingControls.Size = New System.Drawing.Size(423, 483)
        Me.pnlTradingControls.TabIndex = 49
        '
        'btnTradingCancel
        '
        Me.btnTradingCancel.Location = New System.Drawing.Point(317, 451)
        Me.btnTradingCancel.Name = "btnTradingCancel"
        Me.btnTradingCancel.Size = New System.Drawing.Size(94, 23)
        Me.btnTradingCancel.TabIndex = 50
        Me.btnTradingCancel.Text = "Cancel"
        Me.btnTradingCancel.UseVisualStyleBackColor = True
        Me.btnTradingCancel.Visible = False
        '
        'btnTradingUpdate
        '
        Me.btnTradingUpdate.Location = New System.Drawing.Point(188, 451)
        Me.btnTradingUpdate.Name = "btnTradingUpdate"
        Me.btnTradingUpdate.Size = New System.Drawing.Size(94, 23)
        Me.btnTradingUpdate.TabIndex = 49
        Me.btnTradingUpdate.Text = "Update"
        Me.btnTradingUpdate.UseVisualStyleBackColor = True
        Me.btnTradingUpdate.Visible = False
        '
        'NGroupBox1
        '
        Me.NGroupBox1.Controls.Add(Me.chkTradingXAG)
        Me.NGroupBox1.Controls.Add(Me.chkTradingXAU)
        Me.NGroupBox1.Controls.Add(Me.chkTradingNZD)
        Me.NGroupBox1.Controls.Add(Me.chkTradingJPY)
        Me.NGroupBox1.Controls.Add(Me.chkTradingAUD)
        Me.NGroupBox1.Controls.Add(Me.chkTradingCAD)
        Me.NGroupBox1.Controls.Add(Me.chkTradingCHF)
        Me.NGroupBox1.Controls.Add(Me.chkTradingGBP)
        Me.NGroupBox1.Controls.Add(Me.chkTradingEUR)
        Me.NGroupBox1.Controls.Add(Me.chkTradingUSD)
        Me.NGroupBox1.Controls.Add(Me.txtTradingXAG)
        Me.NGroupBox1.Controls.Add(Me.txtTradingXAU)
        Me.NGroupBox1.Controls.Add(Me.txtTradingNZD)
        Me.NGroupBox1.Controls.Add(Me.Label44)
        Me.NGroupBox1.Controls.Add(Me.Label45)
        Me.NGroupBox1.Controls.Add(Me.Label46)
        Me.NGroupBox1.Controls.Add(Me.txtTradingJPY)
        Me.NGroupBox1.Controls.Add(Me.txtTradingAUD)
        Me.NGroupBox1.Controls.Add(Me.txtTradingCAD)
        Me.NGroupBox1.Controls.Add(Me.txtTradingCHF)
        Me.NGroupBox1.Controls.Add(Me.txtTradingGBP)
        Me.NGroupBox1.Controls.Add(Me.txtTradingEUR)
        Me.NGroupBox1.Controls.Add(Me.txtTradingUSD)
        Me.NGroupBox1.Controls.Add(Me.Label47)
        Me.NGroupBox1.Controls.Add(Me.Label48)
        Me.NGroupBox1.Controls.Add(Me.Label49)
        Me.NGroupBox1.Controls.Add(Me.Label50)
        Me.NGroupBox1.Controls.Add(Me.Label51)
        Me.NGroupBox1.Controls.Add(Me.Label52)
        Me.NGroupBox1.Controls.Add(Me.Label53)
        Me.NGroupBox1.ImageIndex = 0
        Me.NGroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.NGroupBox1.Name = "NGroupBox1"
        Me.NGroupBox1.Size = New System.Drawing.Size(169, 359)
        Me.NGroupBox1.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default
        Me.NGroupBox1.TabIndex = 20
        Me.NGroupBox1.TabStop = False
        Me.NGroupBox1.Text = "Charting"
        '
        'chkTradingXAG
        '
        Me.chkTradingXAG.AutoSize = True
        Me.chkTradingXAG.ButtonProperties.BorderOffset = 2
        Me.chkTradingXAG.Location = New System.Drawing.Point(10, 329)
        Me.chkTradingXAG.Name = "chkTradingXAG"
        Me.chkTradingXAG.Size = New System.Drawing.Size(15, 14)
        Me.chkTradingXAG.TabIndex = 44
        Me.chkTradingXAG.UseVisualStyleBackColor = True
        '
        'chkTradingXAU
        '
        Me.chkTradingXAU.AutoSize = True
        Me.chkTradingXAU.ButtonProperties.BorderOffset = 2
        Me.chkTradingXAU.Location = New System.Drawing.Point(10, 295)
        Me.chkTradingXAU.Name = "chkTradingXAU"
        Me.chkTradingXAU.Size = New System.Drawing.Size(15, 14)
        Me.chkTradingXAU.TabIndex = 43
        Me.chkTradingXAU.UseVisualStyleBackColor = True
        '
        'chkTradingNZD
        '
        Me.chkTradingNZD.AutoSize = True
        Me.chkTradingNZD.ButtonProperties.BorderOffset = 2
        Me.chkTradingNZD.Location = New System.Drawing.Point(10, 261)
        Me.chkTradingNZD.Name = "chkTradingNZD"
        Me.chkTradingNZD.Size = New System.Drawing.Size(15, 14)
        Me.chkTradingNZD.TabIndex = 42
        Me.chkTradingNZD.UseVisualStyleBackColor = True
        '
        'chkTradingJPY
        '
        Me.chkTradingJPY.AutoSize = True
        Me.chkTradingJPY.ButtonProperties.BorderOffset = 2
        Me.chkTradingJPY.Location = New System.Drawing.Point(10, 227)
        Me.chkTradingJPY.Name = "chkTradingJPY"
        Me.chkTradingJPY.Size = New System.Drawing.Size(15, 14)
        Me.chkTradingJPY.TabIndex = 41
        Me.chkTradingJPY.UseVisualStyleBackColor = True
        '
        'chkTradingAUD
        '
        Me.chkTradingAUD.AutoSize = True
        Me.chkTradingAUD.ButtonProperties.BorderOffset = 2
        Me.chkTradingAUD.Location = New System.Drawing.Point(10, 193)
        Me.chkTradingAUD.Name = "chkTradingAUD"
        Me.chkTradingAUD.Size = New System.Drawing.Size(15, 14)
        Me.chkTradingAUD.TabIndex = 40
        Me.chkTradingAUD.UseVisualStyleBackColor = True
        '
        'chkTradingCAD
        '
        Me.chkTradingCAD.AutoSize = True
        Me.chkTradingCAD.ButtonProperties.BorderOffset = 2
        Me.chkTradingCAD.Location = New System.Drawing.Point(10, 159)
        Me.chkTradingCAD.Name = "chkTradingCAD"
        Me.chkTradingCAD.Size = New System.Drawing.Size(15, 14)
        Me.chkTradingCAD.TabIndex = 39
        Me.chkTradingCAD.UseVisualStyleBackColor = True
        '
        'chkTradingCHF
        '
        Me.chkTradingCHF.AutoSize = True
        Me.chkTradingCHF.ButtonProperties.BorderOffset = 2
        Me.chkTradingCHF.Location = New System.Drawing.Point(10, 125)
        Me.chkTradingCHF.Name = "chkTradingCHF"
        Me.chkTradingCHF.Size = New System.Drawing.Size(15, 14)
        Me.chkTradingCHF.TabIndex = 38
        Me.chkTradingCHF.UseVisualStyleBackColor = True
        '
        'chkTradingGBP
        '
        Me.chkTradingGBP.AutoSize = True
        Me.chkTradingGBP.ButtonProperties.BorderOffset = 2
        Me.chkTradingGBP.Location = New System.Drawing.Point(10, 91)
        Me.chkTradingGBP.Name = "chkTradingGBP"
        Me.chkTradingGBP.Size = New System.Drawing.Size(15, 14)
        Me.chkTradingGBP.TabIndex = 37
        Me.chkTradingGBP.UseVisualStyleBackColor = True
        '
        'chkTradingEUR
        '
        Me.chkTradingEUR.AutoSize = True
        Me.chkTradingEUR.ButtonProperties.BorderOffset = 2
        Me.chkTradingEUR.Location = New System.Drawing.Point(10, 57)
        Me.chkTradingEUR.Name = "chkTradingEUR"
        Me.chkTradingEUR.Size = New System.Drawing.Size(15, 14)
        Me.chkTradingEUR.TabIndex = 36
        Me.chkTradingEUR.UseVisualStyleBackColor = True
        '
        'chkTradingUSD
        '
        Me.chkTradingUSD.AutoSize = True
        Me.chkTradingUSD.ButtonProperties.BorderOffset = 2
        Me.chkTradingUSD.Location = New System.Drawing.Point(10, 23)
        Me.chkTradingUSD.Name = "chkTradingUSD"
        Me.chkTradingUSD.Size = New System.Drawing.Size(15, 14)
        Me.chkTradingUSD.TabIndex = 35
        Me.chkTradingUSD.UseVisualStyleBackColor = True
        '
        'txtTradingXAG
        '
        Me.txtTradingXAG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingXAG.Location = New System.Drawing.Point(67, 327)
        Me.txtTradingXAG.Name = "txtTradingXAG"
        Me.txtTradingXAG.ReadOnly = True
        Me.txtTradingXAG.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingXAG.TabIndex = 34
        '
        'txtTradingXAU
        '
        Me.txtTradingXAU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingXAU.Location = New System.Drawing.Point(67, 293)
        Me.txtTradingXAU.Name = "txtTradingXAU"
        Me.txtTradingXAU.ReadOnly = True
        Me.txtTradingXAU.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingXAU.TabIndex = 33
        '
        'txtTradingNZD
        '
        Me.txtTradingNZD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingNZD.Location = New System.Drawing.Point(67, 259)
        Me.txtTradingNZD.Name = "txtTradingNZD"
        Me.txtTradingNZD.ReadOnly = True
        Me.txtTradingNZD.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingNZD.TabIndex = 32
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(31, 330)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(29, 13)
        Me.Label44.TabIndex = 31
        Me.Label44.Text = "XAG"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(31, 296)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(29, 13)
        Me.Label45.TabIndex = 30
        Me.Label45.Text = "XAU"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(31, 262)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(30, 13)
        Me.Label46.TabIndex = 29
        Me.Label46.Text = "NZD"
        '
        'txtTradingJPY
        '
        Me.txtTradingJPY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingJPY.Location = New System.Drawing.Point(67, 225)
        Me.txtTradingJPY.Name = "txtTradingJPY"
        Me.txtTradingJPY.ReadOnly = True
        Me.txtTradingJPY.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingJPY.TabIndex = 28
        '
        'txtTradingAUD
        '
        Me.txtTradingAUD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingAUD.Location = New System.Drawing.Point(67, 191)
        Me.txtTradingAUD.Name = "txtTradingAUD"
        Me.txtTradingAUD.ReadOnly = True
        Me.txtTradingAUD.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingAUD.TabIndex = 27
        '
        'txtTradingCAD
        '
        Me.txtTradingCAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingCAD.Location = New System.Drawing.Point(67, 157)
        Me.txtTradingCAD.Name = "txtTradingCAD"
        Me.txtTradingCAD.ReadOnly = True
        Me.txtTradingCAD.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingCAD.TabIndex = 26
        '
        'txtTradingCHF
        '
        Me.txtTradingCHF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingCHF.Location = New System.Drawing.Point(67, 123)
        Me.txtTradingCHF.Name = "txtTradingCHF"
        Me.txtTradingCHF.ReadOnly = True
        Me.txtTradingCHF.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingCHF.TabIndex = 25
        '
        'txtTradingGBP
        '
        Me.txtTradingGBP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingGBP.Location = New System.Drawing.Point(67, 89)
        Me.txtTradingGBP.Name = "txtTradingGBP"
        Me.txtTradingGBP.ReadOnly = True
        Me.txtTradingGBP.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingGBP.TabIndex = 24
        '
        'txtTradingEUR
        '
        Me.txtTradingEUR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingEUR.Location = New System.Drawing.Point(67, 55)
        Me.txtTradingEUR.Name = "txtTradingEUR"
        Me.txtTradingEUR.ReadOnly = True
        Me.txtTradingEUR.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingEUR.TabIndex = 23
        '
        'txtTradingUSD
        '
        Me.txtTradingUSD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingUSD.Location = New System.Drawing.Point(67, 21)
        Me.txtTradingUSD.Name = "txtTradingUSD"
        Me.txtTradingUSD.ReadOnly = True
        Me.txtTradingUSD.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingUSD.TabIndex = 22
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(31, 228)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(26, 13)
        Me.Label47.TabIndex = 21
        Me.Label47.Text = "JPY"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(31, 194)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(30, 13)
        Me.Label48.TabIndex = 20
        Me.Label48.Text = "AUD"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(31, 160)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(29, 13)
        Me.Label49.TabIndex = 19
        Me.Label49.Text = "CAD"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(31, 126)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(28, 13)
        Me.Label50.TabIndex = 18
        Me.Label50.Text = "CHF"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(31, 58)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(30, 13)
        Me.Label51.TabIndex = 16
        Me.Label51.Text = "EUR"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(31, 92)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(29, 13)
        Me.Label52.TabIndex = 17
        Me.Label52.Text = "GBP"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(31, 24)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(30, 13)
        Me.Label53.TabIndex = 15
        Me.Label53.Text = "USD"
        '
        'NGroupBox5
        '
        Me.NGroupBox5.Controls.Add(Me.txtTradingC2Current)
        Me.NGroupBox5.Controls.Add(Me.txtTradingC1Current)
        Me.NGroupBox5.Controls.Add(Me.Label62)
        Me.NGroupBox5.Controls.Add(Me.Label61)
        Me.NGroupBox5.Controls.Add(Me.cboTradingCurrency1)
        Me.NGroupBox5.Controls.Add(Me.cboTradingCurrency2)
        Me.NGroupBox5.ImageIndex = 0
        Me.NGroupBox5.Location = New System.Drawing.Point(3, 363)
        Me.NGroupBox5.Name = "NGroupBox5"
        Me.NGroupBox5.Size = New System.Drawing.Size(169, 117)
        Me.NGroupBox5.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default
        Me.NGroupBox5.TabIndex = 48
        Me.NGroupBox5.TabStop = False
        Me.NGroupBox5.Text = "Select Currency"
        '
        'txtTradingC2Current
        '
        Me.txtTradingC2Current.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingC2Current.Location = New System.Drawing.Point(107, 80)
        Me.txtTradingC2Current.Name = "txtTradingC2Current"
        Me.txtTradingC2Current.ReadOnly = True
        Me.txtTradingC2Current.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingC2Current.TabIndex = 44
        '
        'txtTradingC1Current
        '
        Me.txtTradingC1Current.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTradingC1Current.Location = New System.Drawing.Point(107, 36)
        Me.txtTradingC1Current.Name = "txtTradingC1Current"
        Me.txtTradingC1Current.ReadOnly = True
        Me.txtTradingC1Current.Size = New System.Drawing.Size(46, 18)
        Me.txtTradingC1Current.TabIndex = 43
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(6, 16)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(58, 13)
        Me.Label62.TabIndex = 41
        Me.Label62.Text = "Curency 1:"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(6, 62)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(58, 13)
        Me.Label61.TabIndex = 42
        Me.Label61.Text = "Curency 2:"
        '
        'cboTradingCurrency1
        '
        Me.cboTradingCurrency1.ListProperties.ColumnOnLeft = False
        Me.cboTradingCurrency1.ListProperties.Sorted = True
        Me.cboTradingCurrency1.Location = New System.Drawing.Point(5, 32)
        Me.cboTradingCurrency1.Name = "cboTradingCurrency1"
        Me.cboTradingCurrency1.Size = New System.Drawing.Size(96, 21)
        Me.cboTradingCurrency1.TabIndex = 37
        '
        'cboTradingCurrency2
        '
        Me.cboTradingCurrency2.ListProperties.ColumnOnLeft = False
        Me.cboTradingCurrency2.Location = New System.Drawing.Point(5, 79)
        Me.cboTradingCurrency2.Name = "cboTradingCurrency2"
        Me.cboTradingCurrency2.Size = New System.Drawing.Size(96, 21)
        Me.cboTradingCurrency2.TabIndex = 38
        '
        'btnTradingSaveSettings
        '
        Me.btnTradingSaveSettings.Location = New System.Drawing.Point(188, 451)
        Me.btnTradingSaveSettings.Name = "btnTradingSaveSettings"
        Me.btnTradingSaveSettings.Size = New System.Drawing.Size(223, 23)
        Me.btnTradingSaveSettings.TabIndex = 36
        Me.btnTradingSaveSettings.Text = "Save Settings"
        Me.btnTradingSaveSettings.UseVisualStyleBackColor = True
        '
        'NGroupBox4
        '
        Me.NGroupBox4.Controls.Add(Me.rbtnTradingConfirmNo)
        Me.NGroupBox4.Controls.Add(Me.rbtnTradingConfirmYes)
        Me.NGroupBox4.ImageIndex = 0
        Me.NGroupBox4.Location = New System.Drawing.Point(188, 381)
        Me.NGroupBox4.Name = "NGroupBox4"
        Me.NGroupBox4.Size = New System.Drawing.Size(223, 63)
        Me.NGroupBox4.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default
        Me.NGroupBox4.TabIndex = 47
        Me.NGroupBox4.TabStop = False
        Me.NGroupBox4.Text = "Confirm each trade"
        '
        'rbtnTradingConfirmNo
        '
        Me.rbtnTradingConfirmNo.AutoSize = True
        Me.rbtnTradingConfirmNo.Location = New System.Drawing.Point(97, 25)
        Me.rbtnTradingConfirmNo.Name = "rbtnTradingConfirmNo"
        Me.rbtnTradingConfirmNo.Size = New System.Drawing.Size(39, 17)
        Me.rbtnTradingConfirmNo.TabIndex = 1
        Me.rbtnTradingConfirmNo.Text = "No"
        Me.rbtnTradingConfirmNo.UseVisualStyleBackColor = True
        '
        'rbtnTradingConfirmYes
        '
        Me.rbtnTradingConfirmYes.AutoSize = True
        Me.rbtnTradingConfirmYes.Checked = True
        Me.rbtnTradingConfirmYes.Location = New System.Drawing.Point(24, 25)
        Me.rbtnTradingConfirmYes.Name = "rbtnTradingConfirmYes"
        Me.rbtnTradingConfirmYes.Size = New System.Drawing.Size(43, 17)
        Me.rbtnTradingConfirmYes.TabIndex = 0
        Me.rbtnTradingConfirmYes.TabStop = True
        Me.rbtnTradingConfirmYes.Text = "Yes"
        Me.rbtnTradingConfirmYes.UseVisualStyleBackColor = True
        '
        'NGroupBox2
        '
        Me.NGroupBox2.Controls.Add(Me.lblTradingSellTP)
        Me.NGroupBox2.Controls.Add(Me.Label38)
        Me.NGroupBox2.Controls.Add(Me.lblTradingBuyTP)
        Me.NGroupBox2.Controls.Add(Me.Label40)
        Me.NGroupBox2.Controls.Add(Me.lblTradingBuySL)
        Me.NGroupBox2.Controls.Add(Me.Label39)
        Me.NGroupBox2.Controls.Add(Me.Label41)
        Me.NGroupBox2.Controls.Add(Me.txtTradingTP)
        Me.NGroupBox2.Controls.Add(Me.txtTradingSL)
        Me.NGroupBox2.Controls.Add(Me.Label34)
        Me.NGroupBox2.Controls.Add(Me.Label35)
        Me.NGroupBox2.Controls.Add(Me.rbtnTradingRegular)
        Me.NGroupBox2.Controls.Add(Me.rbtnTradingMini)
        Me.NGroupBox2.Controls.Add(Me.rbtnTradingMicro)
        Me.NGroupBox2.Controls.Add(Me.Label37)
        Me.NGroupBox2.Controls.Add(Me.Label36)
        Me.NGroupBox2.Controls.Add(Me.txtTradingVolume)
        Me.NGroupBox2.Controls.Add(Me.Label58)
        Me.NGroupBox2.Controls.Add(Me.Label54)
        Me.NGroupBox2.Controls.Add(Me.Label56)
        Me.NGroupBox2.Controls.Add(Me.txtTradingMaxSpread)
        Me.NGroupBox2.Controls.Add(Me.txtTradingHigh)
        Me.NGroupBox2.Controls.Add(Me.Label55)
        Me.NGroupBox2.Controls.Add(Me.Label57)
        Me.NGroupBox2.Controls.Add(Me.txtTradingPips)
        Me.NGroupBox2.Controls.Add(Me.txtTradingLow)
        Me.NGroupBox2.ImageIndex = 0
        Me.NGroupBox2.Location = New System.Drawing.Point(188, 5)
        Me.NGroupBox2.Name = "NGroupBox2"
        Me.NGroupBox2.Size = New System.Drawing.Size(224, 291)
        Me.NGroupBox2.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default
        Me.NGroupBox2.TabIndex = 45
        Me.NGroupBox2.TabStop = False
        Me.NGroupBox2.Text = "Trade settings"
        '
        'lblTradingSellTP
        '
        Me.lblTradingSellTP.Location = New System.Drawing.Point(150, 230)
        Me.lblTradingSellTP.Name = "lblTradingSellTP"
        Me.lblTradingSellTP.Size = New System.Drawing.Size(66, 13)
        Me.lblTradingSellTP.TabIndex = 94
        Me.lblTradingSellTP.Text = "0"
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(104, 229)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(48, 15)
        Me.Label38.TabIndex = 93
        Me.Label38.Tag = "0"
        Me.Label38.Text = "For Sell :"
        '
        'lblTradingBuyTP
        '
        Me.lblTradingBuyTP.Location = New System.Drawing.Point(50, 228)
        Me.lblTradingBuyTP.Name = "lblTradingBuyTP"
        Me.lblTradingBuyTP.Size = New System.Drawing.Size(59, 16)
        Me.lblTradingBuyTP.TabIndex = 91
        Me.lblTradingBuyTP.Text = "0"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(6, 227)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(49, 13)
        Me.Label40.TabIndex = 92
        Me.Label40.Tag = "0"
        Me.Label40.Text = "For Buy :"
        '
        'lblTradingBuySL
        '
        Me.lblTradingBuySL.Location = New System.Drawing.Point(51, 183)
        Me.lblTradingBuySL.Name = "lblTradingBuySL"
        Me.lblTradingBuySL.Size = New System.Drawing.Size(58, 13)
        Me.lblTradingBuySL.TabIndex = 88
        Me.lblTradingBuySL.Tag = "0"
        Me.lblTradingBuySL.Text = "0"
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(105, 183)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(48, 13)
        Me.Label39.TabIndex = 90
        Me.Label39.Tag = "0"
        Me.Label39.Text = "For Sell :"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(6, 182)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(49, 18)
        Me.Label41.TabIndex = 89
        Me.Label41.Tag = "0"
        Me.Label41.Text = "For Buy :"
        '
        'txtTradingTP
        '
        Me.txtTradingTP.Location = New System.Drawing.Point(107, 204)
        Me.txtTradingTP.Name = "txtTradingTP"
        Me.txtTradingTP.Size = New System.Drawing.Size(48, 18)
        Me.txtTradingTP.TabIndex = 83
        Me.txtTradingTP.Text = "0"
        '
        'txtTradingSL
        '
        Me.txtTradingSL.Location = New System.Drawing.Point(107, 155)
        Me.txtTradingSL.Name = "txtTradingSL"
        Me.txtTradingSL.Size = New System.Drawing.Size(48, 18)
        Me.txtTradingSL.TabIndex = 82
        Me.txtTradingSL.Text = "0"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(5, 205)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(58, 13)
        Me.Label34.TabIndex = 70
        Me.Label34.Text = "Take profit"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(6, 160)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(54, 13)
        Me.Label35.TabIndex = 69
        Me.Label35.Text = "Stop Loss"
        '
        'rbtnTradingRegular
        '
        Me.rbtnTradingRegular.AutoSize = True
        Me.rbtnTradingRegular.Checked = True
        Me.rbtnTradingRegular.Location = New System.Drawing.Point(153, 268)
        Me.rbtnTradingRegular.Name = "rbtnTradingRegular"
        Me.rbtnTradingRegular.Size = New System.Drawing.Size(62, 17)
        Me.rbtnTradingRegular.TabIndex = 45
        Me.rbtnTradingRegular.TabStop = True
        Me.rbtnTradingRegular.Text = "Regular"
        Me.rbtnTradingRegular.UseVisualStyleBackColor = True
        '
        'rbtnTradingMini
        '
        Me.rbtnTradingMini.AutoSize = True
        Me.rbtnTradingMini.Location = New System.Drawing.Point(90, 267)
        Me.rbtnTradingMini.Name = "rbtnTradingMini"
        Me.rbtnTradingMini.Size = New System.Drawing.Size(44, 17)
        Me.rbtnTradingMini.TabIndex = 44
        Me.rbtnTradingMini.Text = "Mini"
        Me.rbtnTradingMini.UseVisualStyleBackColor = True
        '
        'rbtnTradingMicro
        '
        Me.rbtnTradingMicro.AutoSize = True
        Me.rbtnTradingMicro.Location = New System.Drawing.Point(11, 267)
        Me.rbtnTradingMicro.Name = "rbtnTradingMicro"
        Me.rbtnTradingMicro.Size = New System.Drawing.Size(51, 17)
        Me.rbtnTradingMicro.TabIndex = 43
        Me.rbtnTradingMicro.Text = "Micro"
        Me.rbtnTradingMicro.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(6, 248)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(70, 13)
        Me.Label37.TabIndex = 42
        Me.Label37.Text = "Account type"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(6, 133)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(42, 13)
        Me.Label36.TabIndex = 40
        Me.Label36.Text = "Volume"
        '
        'txtTradingVolume
        '
        Me.txtTradingVolume.Location = New System.Drawing.Point(107, 131)
        Me.txtTradingVolume.Name = "txtTradingVolume"
        Me.txtTradingVolume.Size = New System.Drawing.Size(76, 18)
        Me.txtTradingVolume.TabIndex = 41
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(186, 107)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(26, 13)
        Me.Label58.TabIndex = 35
        Me.Label58.Text = "pips"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(6, 27)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(88, 13)
        Me.Label54.TabIndex = 24
        Me.Label54.Text = "Maximum Spread"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(6, 83)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(29, 13)
        Me.Label56.TabIndex = 28
        Me.Label56.Text = "High"
        '
        'txtTradingMaxSpread
        '
        Me.txtTradingMaxSpread.Location = New System.Drawing.Point(107, 27)
        Me.txtTradingMaxSpread.Name = "txtTradingMaxSpread"
        Me.txtTradingMaxSpread.Size = New System.Drawing.Size(76, 18)
        Me.txtTradingMaxSpread.TabIndex = 25
        '
        'txtTradingHigh
        '
        Me.txtTradingHigh.Location = New System.Drawing.Point(107, 79)
        Me.txtTradingHigh.Name = "txtTradingHigh"
        Me.txtTradingHigh.Size = New System.Drawing.Size(76, 18)
        Me.txtTradingHigh.TabIndex = 29
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(6, 56)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(27, 13)
        Me.Label55.TabIndex = 26
        Me.Label55.Text = "Low"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(6, 107)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(95, 13)
        Me.Label57.TabIndex = 33
        Me.Label57.Text = "Adjust the order by"
        '
        'txtTradingPips
        '
        Me.txtTradingPips.Location = New System.Drawing.Point(107, 105)
        Me.txtTradingPips.Name = "txtTradingPips"
        Me.txtTradingPips.Size = New System.Drawing.Size(76, 18)
        Me.txtTradingPips.TabIndex = 34
        '
        'txtTradingLow
        '
        Me.txtTradingLow.Location = New System.Drawing.Point(107, 53)
        Me.txtTradingLow.Name = "txtTradingLow"
        Me.txtTradingLow.Size = New System.Drawing.Size(76, 18)
        Me.txtTradingLow.TabIndex = 27
        '
        'NGroupBox3
        '
        Me.NGroupBox3.Controls.Add(Me.rbtnTradingMarketNo)
        Me.NGroupBox3.Controls.Add(Me.rbtnTradingMarketYes)
        Me.NGroupBox3.ImageIndex = 0
        Me.NGroupBox3.Location = New System.Drawing.Point(188, 305)
        Me.NGroupBox3.Name = "NGroupBox3"
        Me.NGroupBox3.Size = New System.Drawing.Size(223, 63)
        Me.NGroupBox3.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default
        Me.NGroupBox3.TabIndex = 46
        Me.NGroupBox3.TabStop = False
        Me.NGroupBox3.Text = "Trade at market"
        '
        'rbtnTradingMarketNo
        '
        Me.rbtnTradingMarketNo.AutoSize = True
        Me.rbtnTradingMarketNo.Location = New System.Drawing.Point(95, 28)
        Me.rbtnTradingMarketNo.Name = "rbtnTradingMarketNo"
        Me.rbtnTradingMarketNo.Size = New System.Drawing.Size(39, 17)
        Me.rbtnTradingMarketNo.TabIndex = 3
        Me.rbtnTradingMarketNo.Text = "No"
        Me.rbtnTradingMarketNo.UseVisualStyleBackColor = True
        '
        'rbtnTradingMarketYes
        '
        Me.rbtnTradingMarketYes.AutoSize = True
        Me.rbtnTradingMarketYes.Checked = True
        Me.rbtnTradingMarketYes.Location = New System.Drawing.Point(22, 28)
        Me.rbtnTradingMarketYes.Name = "rbtnTradingMarketYes"
        Me.rbtnTradingMarketYes.Size = New System.Drawing.Size(43, 17)
        Me.rbtnTradingMarketYes.TabIndex = 2
        Me.rbtnTradingMarketYes.TabStop = True
        Me.rbtnTradingMarketYes.Text = "Yes"
        Me.rbtnTradingMarketYes.UseVisualStyleBackColor = True
        '
        'tmrAutoTrading
        '
        Me.tmrAutoTrading.Interval = 1000
        '
        'epTrading
        '
        Me.epTrading.ContainerControl = Me
        '
        'cmsTradingOrders
        '
        Me.cmsTradingOrders.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem, Me.CancelOrderToolStripMenuItem})
        Me.cmsTradingOrders.Name = "cmsWWOrders"
        Me.cmsTradingOrders.Size = New System.Drawing.Size(140, 48)
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.EditToolStripMenuItem.Text = "Modify Order"
        '
        'CancelOrderToolStripMenuItem
        '
        Me.CancelOrderToolStripMenuItem.Name = "CancelOrderToolStripMenuItem"
        Me.CancelOrderToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.CancelOrderToolStripMenuItem.Text = "Cancel Order"
        '
        'ctlWelvarix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.Controls.Add(Me.tcWelvarix)
        Me.Name = "ctlWelvarix"
        Me.Size = New System.Drawing.Size(969, 752)
        Me.tcWelvarix.ResumeLayout(False)
        Me.tabPageRelativeStrengths.ResumeLayout(False)
        Me.tabPageRelativeStrengths.PerformLayout()
        CType(Me.WinChartRelativeStrength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabPageHistory.ResumeLayout(False)
        Me.tabPageHistory.PerformLayout()
        CType(Me.chartHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPipRanges.ResumeLayout(False)
        CType(Me.chartPipRange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabStrength.ResumeLayout(False)
        CType(Me.chartStrength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageTradePlanner.ResumeLayout(False)
        Me.TabPageTradePlanner.PerformLayout()
        CType(Me.dgvWeeklyChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPagePositionSizer.ResumeLayout(False)
        Me.TabPagePositionSizer.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPageTrading.ResumeLayout(False)
        Me.tcTradingDetails.ResumeLayout(False)
        Me.tcTradingDetails.PerformLayout()
        Me.tabWorkingOrders.ResumeLayout(False)
        CType(Me.dgvWorkingOrders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WelvarixDsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WelvarixDs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFilledOrders.ResumeLayout(False)
        CType(Me.dgvFilledOrders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mt4OrdersBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTradingMsg.ResumeLayout(False)
        Me.pnlTradingControls.ResumeLayout(False)
        Me.NGroupBox1.ResumeLayout(False)
        Me.NGroupBox1.PerformLayout()
        Me.NGroupBox5.ResumeLayout(False)
        Me.NGroupBox5.PerformLayout()
        Me.NGroupBox4.ResumeLayout(False)
        Me.NGroupBox4.PerformLayout()
        Me.NGroupBox2.ResumeLayout(False)
        Me.NGroupBox2.PerformLayout()
        Me.NGroupBox3.ResumeLayout(False)
        Me.NGroupBox3.PerformLayout()
        CType(Me.epTrading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsTradingOrders.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
