' Declares the fields of a Windows Forms user control: tab pages, chart viewers, grids and their
' columns, text boxes, check boxes, timers, binding sources and a context menu, plus a few private
' state fields. Every control field is a reference that holds Nothing until it is assigned, so
' code that reads them must run after that assignment. Because the control fields are declared
' WithEvents, any handler in the class that names one in a Handles clause is attached when the
' field is assigned. If the field is reassigned, those handlers are detached from the old object
' and attached to the new one. The many per-currency field sets follow one naming pattern, so code
' that pairs a check box with its text box or label relies on that pattern staying in step.
Imports M4
Imports System.ComponentModel
Imports GALNOTIA.Welvarix.Analysis
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.Threading
Imports ChartDirector


Namespace Global.GALNOTIA
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ctlWelvarix
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Container for non-visual components such as the timers, error provider, binding sources and
    ''' context menu. Components created with it are disposed together with it. A timer left out of
    ''' it keeps ticking until it is stopped or disposed elsewhere.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Top-level tab control of the user control. The NTabPage fields below are shown only once
    ''' they are added to a tab control's page collection.
    ''' </summary>
    Friend WithEvents tcWelvarix As Nevron.UI.WinForm.Controls.NTabControl
    ''' <summary>
    ''' Works as one of a trio with rbPointer and rbZoomIn declared further down. rbHistoryPointer,
    ''' rbHistoryZoomIn and rbHistoryZoomOut form a second, separate trio.
    ''' </summary>
    Friend WithEvents rbZoomOut As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents tabPageHistory As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    ''' <summary>
    ''' This label and the one below are set only by code. A Label has no input of its own, so its
    ''' Text property is the only value to read back.
    ''' </summary>
    Friend WithEvents lblBottomCurrencyStrength As System.Windows.Forms.Label
    Friend WithEvents lblTopCurrencyStrength As System.Windows.Forms.Label
    ''' <summary>
    ''' One of two horizontal scroll bars; HScrollBar1 is declared further down. Each one raises its
    ''' own events, so handlers for one do not fire for the other.
    ''' </summary>
    Friend WithEvents HScrollBar2 As Nevron.UI.WinForm.Controls.NHScrollBar
    Friend WithEvents rbHistoryZoomOut As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rbHistoryZoomIn As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rbHistoryPointer As Nevron.UI.WinForm.Controls.NRadioButton
    ''' <summary>
    ''' The two currency combo boxes raise selection events independently. A handler that reads both
    ''' must tolerate the other one still having no selection.
    ''' </summary>
    Friend WithEvents cboBottomCurrency As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents cboTopCurrency As Nevron.UI.WinForm.Controls.NComboBox
    ''' <summary>
    ''' Four ChartDirector viewers are declared: chartHistory, chartPipRange, chartStrength and
    ''' WinChartRelativeStrength. Each shows only the chart object assigned to it, so redrawing one
    ''' does not touch the others.
    ''' </summary>
    Friend WithEvents chartHistory As ChartDirector.WinChartViewer
    Friend WithEvents tabPipRanges As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents chartPipRange As ChartDirector.WinChartViewer
    Friend WithEvents tabStrength As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents chartStrength As ChartDirector.WinChartViewer
    Friend WithEvents TabPageTradePlanner As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents Button2 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents Button1 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents cboWeeklyGoalType As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents cmdCalculate As Nevron.UI.WinForm.Controls.NButton
    ''' <summary>
    ''' The seven column fields that follow are separate objects. A column appears only after it is
    ''' added to a grid's Columns collection, and one column instance can belong to only one
    ''' DataGridView at a time.
    ''' </summary>
    Friend WithEvents dgvWeeklyChart As System.Windows.Forms.DataGridView
    Friend WithEvents colWeek As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAccountBalance As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGoalPerWeek As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPipsPerWeek As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGoalPerDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPipsPerDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTradeSize As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' These six boxes hold their values as strings. Any arithmetic on them needs a parse, and
    ''' empty or non-numeric text makes a strict parse throw.
    ''' </summary>
    Friend WithEvents txtProfitPerDay As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtPipsPerTrade As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradesPerDay As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradeSize As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtWeeklyProfitGoal As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtStartingAccountBalance As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TabPagePositionSizer As Nevron.UI.WinForm.Controls.NTabPage
    ''' <summary>
    ''' Plain label. Any error text it shows has to be set and cleared explicitly, unlike epTrading,
    ''' which keys its messages to a control.
    ''' </summary>
    Friend WithEvents lblPercentageError As System.Windows.Forms.Label
    Friend WithEvents txtBaseCurrency As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblBaseCurrency As System.Windows.Forms.Label
    Friend WithEvents txtCurrency As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    ''' <summary>
    ''' List box whose items are plain objects. Their display text comes from each item's ToString
    ''' unless a display member is set.
    ''' </summary>
    Friend WithEvents lbPositionSizes As Nevron.UI.WinForm.Controls.NListBox
    Friend WithEvents btnCalculatePositionSize As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    ''' <summary>
    ''' NGroupBox containers. A control's parent decides its layout and, for radio buttons, which
    ''' buttons are mutually exclusive.
    ''' </summary>
    Friend WithEvents GroupBox4 As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtEntrySteps As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtScaleInRelativeSizes As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtMaximumStopLoss As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents GroupBox3 As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtPercentOfAccountInDollars As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtPercentageOfAccount As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtPipSize As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtAccountSize As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    ''' <summary>
    ''' The selected item may be Nothing when no entry is chosen, so handlers that read it need that
    ''' case.
    ''' </summary>
    Friend WithEvents cbCurrencyPair As Nevron.UI.WinForm.Controls.NComboBox
    ''' <summary>
    ''' Windows Forms timer: Tick is raised on the UI thread through the message loop, so its
    ''' handler may touch controls directly. Slow work inside Tick freezes the whole control.
    ''' Enabled starts as False and Interval is in milliseconds.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabPageTrading As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents Label62 As System.Windows.Forms.Label
    ''' <summary>
    ''' Second pair of currency combo boxes, separate from cboTopCurrency and cboBottomCurrency.
    ''' Each pair keeps its own selection.
    ''' </summary>
    Friend WithEvents cboTradingCurrency1 As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents cboTradingCurrency2 As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    ''' <summary>
    ''' Standard WinForms Button rather than a Nevron NButton. The two kinds share the Click event
    ''' but have different styling properties.
    ''' </summary>
    Friend WithEvents btnTradingSaveSettings As System.Windows.Forms.Button
    ''' <summary>
    ''' Standard RadioButtons with AutoCheck on allow only one checked button per parent container.
    ''' The Confirm, Market and Regular/Mini/Micro sets therefore each need their own container to
    ''' stay independent.
    ''' </summary>
    Friend WithEvents rbtnTradingConfirmNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnTradingConfirmYes As System.Windows.Forms.RadioButton
    Friend WithEvents NGroupBox1 As Nevron.UI.WinForm.Controls.NGroupBox
    ''' <summary>
    ''' The ten chkTrading check boxes and ten txtTrading text boxes cover the same ten currency
    ''' codes as the cb and txt fields further down. The two sets are distinct objects with no link
    ''' between them beyond their names.
    ''' </summary>
    Friend WithEvents chkTradingXAG As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents chkTradingXAU As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents chkTradingNZD As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents chkTradingJPY As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents chkTradingAUD As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents chkTradingCAD As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents chkTradingCHF As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents chkTradingGBP As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents chkTradingEUR As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents chkTradingUSD As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents txtTradingXAG As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingXAU As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingNZD As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents txtTradingJPY As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingAUD As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingCAD As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingCHF As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingGBP As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingEUR As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingUSD As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents NGroupBox4 As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents NGroupBox3 As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents rbtnTradingMarketNo As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnTradingMarketYes As System.Windows.Forms.RadioButton
    Friend WithEvents NGroupBox5 As Nevron.UI.WinForm.Controls.NGroupBox
    ''' <summary>
    ''' Two text boxes named for current values. Their text, like every text box here, is a string
    ''' until parsed.
    ''' </summary>
    Friend WithEvents txtTradingC2Current As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingC1Current As Nevron.UI.WinForm.Controls.NTextBox
    ''' <summary>
    ''' Second Windows Forms timer, independent of Timer1. Each has its own Interval and Enabled
    ''' state, and both Tick handlers share the UI thread, so they never run at the same time.
    ''' </summary>
    Friend WithEvents tmrAutoTrading As System.Windows.Forms.Timer
    ''' <summary>
    ''' ErrorProvider: SetError with a control and a message shows an icon beside that control, and
    ''' an empty message clears it. Errors stay attached to their control until cleared.
    ''' </summary>
    Friend WithEvents epTrading As System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Two panels that can be shown or hidden as whole groups. Toggling a panel's Visible property
    ''' also hides or shows every child control inside it.
    ''' </summary>
    Friend WithEvents pnlTradingMsg As System.Windows.Forms.Panel
    Friend WithEvents pnlTradingControls As System.Windows.Forms.Panel
    Friend WithEvents lblTradingInstallationMsg As System.Windows.Forms.Label
    Friend WithEvents btnTradingProceed As System.Windows.Forms.Button
    Friend WithEvents btnTradingInstallApi As System.Windows.Forms.Button
    Friend WithEvents OrderDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' BindingSource between a data source and bound controls. Bound grids see a new source only
    ''' through its DataSource and DataMember properties, and position changes go through it.
    ''' </summary>
    Friend WithEvents WelvarixDsBindingSource As System.Windows.Forms.BindingSource
    ''' <summary>
    ''' This designer field and the private DsWelvarix below are two separate references of the same
    ''' type. They point to the same dataset only if code assigns them that way.
    ''' </summary>
    Friend WithEvents WelvarixDs As GALNOTIA.WelvarixDs
    ''' <summary>
    ''' Nested tab control for the two order pages. Its tab selection is separate from the selection
    ''' on tcWelvarix.
    ''' </summary>
    Friend WithEvents tcTradingDetails As Nevron.UI.WinForm.Controls.NTabControl
    Friend WithEvents tabWorkingOrders As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents tabFilledOrders As Nevron.UI.WinForm.Controls.NTabPage
    ''' <summary>
    ''' Two separate grids. Each keeps its own current row, selection and sort, and neither affects
    ''' the other.
    ''' </summary>
    Friend WithEvents dgvWorkingOrders As System.Windows.Forms.DataGridView
    Friend WithEvents dgvFilledOrders As System.Windows.Forms.DataGridView
    Friend WithEvents rbPointer As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rbZoomIn As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents tabPageRelativeStrengths As Nevron.UI.WinForm.Controls.NTabPage
    ''' <summary>
    ''' Text boxes hold strings; point counts and intervals typed here need parsing and range checks
    ''' before use as sizes or timer intervals.
    ''' </summary>
    Friend WithEvents txtNumberOfPointsInArray As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents HScrollBar1 As Nevron.UI.WinForm.Controls.NHScrollBar
    Friend WithEvents WinChartRelativeStrength As ChartDirector.WinChartViewer
    Friend WithEvents txtLastUpdated As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As Nevron.UI.WinForm.Controls.NGroupBox
    ''' <summary>
    ''' Name kept as spelled. Renaming it means updating every Handles clause and reference that
    ''' uses it.
    ''' </summary>
    Friend WithEvents txtThreshholdTime As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmdApply As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents txtTimerInterval As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtNumOfPoints As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As Nevron.UI.WinForm.Controls.NGroupBox
    ''' <summary>
    ''' The ten lbl Zone labels, ten cb check boxes and ten txt boxes below cover XAG, XAU, NZD,
    ''' JPY, AUD, CAD, CHF, GBP, EUR and USD, one of each per currency.
    ''' </summary>
    Friend WithEvents lblXAGZone As System.Windows.Forms.Label
    Friend WithEvents lblXAUZone As System.Windows.Forms.Label
    Friend WithEvents lblNZDZone As System.Windows.Forms.Label
    Friend WithEvents lblJPYZone As System.Windows.Forms.Label
    Friend WithEvents lblAUDZone As System.Windows.Forms.Label
    Friend WithEvents lblCADZone As System.Windows.Forms.Label
    Friend WithEvents lblCHFZone As System.Windows.Forms.Label
    Friend WithEvents lblGBPZone As System.Windows.Forms.Label
    Friend WithEvents lblEURZone As System.Windows.Forms.Label
    Friend WithEvents lblUSDZone As System.Windows.Forms.Label
    Friend WithEvents cbXAG As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents cbXAU As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents cbNZD As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents cbJPY As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents cbAUD As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents cbCAD As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents cbCHF As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents cbGBP As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents cbEUR As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents cbUSD As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents txtXAG As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtXAU As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtNZD As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' Visual Basic identifiers ignore case, so this field can be referenced as txtJPY. A new
    ''' member named txtJPY in this class would clash with it.
    ''' </summary>
    Friend WithEvents txtJPy As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtAUD As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtCAD As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtCHF As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtGBP As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtEUR As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtUSD As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnTradingUpdate As System.Windows.Forms.Button
    Friend WithEvents btnTradingCancel As System.Windows.Forms.Button
    Friend WithEvents TPDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Second binding source, separate from WelvarixDsBindingSource. A grid bound to one does not
    ''' follow position changes in the other.
    ''' </summary>
    Friend WithEvents Mt4OrdersBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TypeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SizeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SymbolDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PriceDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SLDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TLDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LastDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CommissionDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProfitDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Currency1DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Currency2DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SymbolDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C1CurrentDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents C2CurrentDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxSpreadDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HighDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LowDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PipsDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SLDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VolumeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' In a DataGridViewCheckBoxColumn, a click leaves the cell in edit mode. The new value reaches
    ''' the bound data only after CommitEdit runs or the cell loses focus.
    ''' </summary>
    Friend WithEvents AtMarketDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ConfirmDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    ''' <summary>
    ''' Context menu for the order grids. Its two items raise their own Click events, and the grid
    ''' row under the mouse has to be found separately.
    ''' </summary>
    Friend WithEvents cmsTradingOrders As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NGroupBox2 As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    ''' <summary>
    ''' Three standard RadioButtons. With AutoCheck on and a shared parent, checking one unchecks
    ''' the other two.
    ''' </summary>
    Friend WithEvents rbtnTradingRegular As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnTradingMini As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnTradingMicro As System.Windows.Forms.RadioButton
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtTradingVolume As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents txtTradingMaxSpread As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingHigh As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents txtTradingPips As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingLow As Nevron.UI.WinForm.Controls.NTextBox
    ''' <summary>
    ''' Labels for buy and sell values next to the SL and TP text boxes. Only code sets their text.
    ''' </summary>
    Friend WithEvents lblTradingSellSL As System.Windows.Forms.Label
    Friend WithEvents lblTradingBuySL As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txtTradingTP As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTradingSL As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblTradingSellTP As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents lblTradingBuyTP As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label

    ''' <summary>
    ''' Private constants, one horizontal and one vertical. Nothing can reassign them, so a
    ''' different value means editing them here.
    ''' </summary>
    Private Const MARGIN_WIDTH As Integer = 7
    Private Const MARGIN_HEIGHT As Integer = 20
    ''' <summary>
    ''' SoundPlayer.Play plays on a background thread and returns at once, while PlaySync blocks the
    ''' caller until playback ends. A newer Play call stops the sound already playing.
    ''' </summary>
    Private Player As System.Media.SoundPlayer
    ''' <summary>
    ''' Defaults to False. It stays False until code sets it, so handlers that run during setup can
    ''' test it and return early.
    ''' </summary>
    Private hasFinishedInitialization As Boolean
    ''' <summary>
    ''' Public field: code outside the class can read or replace this reference at any time, and it
    ''' starts as Nothing.
    ''' </summary>
    Public m_frmMain As frmMain
    Public m_ctlData As ctlData
    ''' <summary>
    ''' Private dataset reference, Nothing until assigned.
    ''' </summary>
    Private DsWelvarix As GALNOTIA.WelvarixDs
    Private editSymbol As String
    ''' <summary>
    ''' Defaults to 0, which is also a valid DataGridView row index. A value of 0 on its own cannot
    ''' tell a real first row from an edit row never set.
    ''' </summary>
    Private editRow As Integer
    ''' <summary>
    ''' Integer defaulting to 0 until assigned.
    ''' </summary>
    Private pricedecimal As Integer
    Private myOrder As clsMT4OrderManagement
End Class
End Namespace
