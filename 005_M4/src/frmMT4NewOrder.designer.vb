<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMT4NewOrder
    Inherits Nevron.UI.WinForm.Controls.NForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboSymbols = New Nevron.UI.WinForm.Controls.NComboBox
        Me.lblBid = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblAsk = New System.Windows.Forms.Label
        Me.cmdBuy = New Nevron.UI.WinForm.Controls.NButton
        Me.cmdSell = New Nevron.UI.WinForm.Controls.NButton
        Me.gbOrderType = New System.Windows.Forms.GroupBox
        Me.lblErrorMessage = New System.Windows.Forms.Label
        Me.pnlBidAsk = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.pnlPips = New System.Windows.Forms.Panel
        Me.chkPips = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboPips = New Nevron.UI.WinForm.Controls.NComboBox
        Me.cmdOK = New Nevron.UI.WinForm.Controls.NButton
        Me.lblResult = New System.Windows.Forms.Label
        Me.tmrRefreshBuySell = New System.Windows.Forms.Timer(Me.components)
        Me.cboVolume = New Nevron.UI.WinForm.Controls.NComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.udStoploss = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.udTakeprofit = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.cboType = New Nevron.UI.WinForm.Controls.NComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtComment = New Nevron.UI.WinForm.Controls.NTextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.pnlPendingSLTP = New System.Windows.Forms.Panel
        Me.pnlInstantSLTP = New System.Windows.Forms.Panel
        Me.lblSellTP = New System.Windows.Forms.Label
        Me.txtSL = New Nevron.UI.WinForm.Controls.NTextBox
        Me.lblSellSL = New System.Windows.Forms.Label
        Me.txtTP = New Nevron.UI.WinForm.Controls.NTextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.lblBuySL = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.lblBuyTP = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.gbPendingOrder = New System.Windows.Forms.GroupBox
        Me.lblPendingOrderMsg = New System.Windows.Forms.Label
        Me.cmdPendingOrderOK = New Nevron.UI.WinForm.Controls.NButton
        Me.Label15 = New System.Windows.Forms.Label
        Me.dtpExpiry = New System.Windows.Forms.DateTimePicker
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.udPriceAt = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.cmdPlaceOrder = New Nevron.UI.WinForm.Controls.NButton
        Me.lblSymbolAndVolume = New System.Windows.Forms.Label
        Me.cboPendingType = New Nevron.UI.WinForm.Controls.NComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.gbOrderType.SuspendLayout()
        Me.pnlBidAsk.SuspendLayout()
        Me.pnlPips.SuspendLayout()
        CType(Me.udStoploss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udTakeprofit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.pnlPendingSLTP.SuspendLayout()
        Me.pnlInstantSLTP.SuspendLayout()
        Me.gbPendingOrder.SuspendLayout()
        CType(Me.udPriceAt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Symbol"
        '
        'cboSymbols
        '
        Me.cboSymbols.ListProperties.ColumnOnLeft = False
        Me.cboSymbols.Location = New System.Drawing.Point(69, 19)
        Me.cboSymbols.Name = "cboSymbols"
        Me.cboSymbols.Size = New System.Drawing.Size(298, 22)
        Me.cboSymbols.TabIndex = 54
        '
        'lblBid
        '
        Me.lblBid.AutoSize = True
        Me.lblBid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBid.Location = New System.Drawing.Point(13, 22)
        Me.lblBid.Name = "lblBid"
        Me.lblBid.Size = New System.Drawing.Size(31, 16)
        Me.lblBid.TabIndex = 55
        Me.lblBid.Text = "Bid"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(85, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 16)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "/"
        '
        'lblAsk
        '
        Me.lblAsk.AutoSize = True
        Me.lblAsk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAsk.Location = New System.Drawing.Point(104, 22)
        Me.lblAsk.Name = "lblAsk"
        Me.lblAsk.Size = New System.Drawing.Size(34, 16)
        Me.lblAsk.TabIndex = 57
        Me.lblAsk.Text = "Ask"
        '
        'cmdBuy
        '
        Me.cmdBuy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBuy.Location = New System.Drawing.Point(205, 59)
        Me.cmdBuy.Name = "cmdBuy"
        Me.cmdBuy.Size = New System.Drawing.Size(150, 23)
        Me.cmdBuy.TabIndex = 58
        Me.cmdBuy.Tag = "Buy"
        Me.cmdBuy.Text = "&Buy"
        Me.cmdBuy.UseVisualStyleBackColor = False
        '
        'cmdSell
        '
        Me.cmdSell.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSell.Location = New System.Drawing.Point(50, 59)
        Me.cmdSell.Name = "cmdSell"
        Me.cmdSell.Size = New System.Drawing.Size(150, 23)
        Me.cmdSell.TabIndex = 59
        Me.cmdSell.Tag = "Sell"
        Me.cmdSell.Text = "&Sell"
        Me.cmdSell.UseVisualStyleBackColor = False
        '
        'gbOrderType
        '
        Me.gbOrderType.Controls.Add(Me.lblErrorMessage)
        Me.gbOrderType.Controls.Add(Me.pnlBidAsk)
        Me.gbOrderType.Controls.Add(Me.pnlPips)
        Me.gbOrderType.Controls.Add(Me.cmdOK)
        Me.gbOrderType.Controls.Add(Me.lblResult)
        Me.gbOrderType.Controls.Add(Me.cmdBuy)
        Me.gbOrderType.Controls.Add(Me.cmdSell)
        Me.gbOrderType.Location = New System.Drawing.Point(10, 195)
        Me.gbOrderType.Name = "gbOrderType"
        Me.gbOrderType.Size = New System.Drawing.Size(398, 171)
        Me.gbOrderType.TabIndex = 60
        Me.gbOrderType.TabStop = False
        Me.gbOrderType.Text = "Chart"
        '
        'lblErrorMessage
        '
        Me.lblErrorMessage.AutoSize = True
        Me.lblErrorMessage.Location = New System.Drawing.Point(3, 87)
        Me.lblErrorMessage.Name = "lblErrorMessage"
        Me.lblErrorMessage.Size = New System.Drawing.Size(259, 13)
        Me.lblErrorMessage.TabIndex = 83
        Me.lblErrorMessage.Text = "Please verify operation parameters and try again later."
        Me.lblErrorMessage.Visible = False
        '
        'pnlBidAsk
        '
        Me.pnlBidAsk.Controls.Add(Me.Label10)
        Me.pnlBidAsk.Controls.Add(Me.lblAsk)
        Me.pnlBidAsk.Controls.Add(Me.Label11)
        Me.pnlBidAsk.Controls.Add(Me.Label3)
        Me.pnlBidAsk.Controls.Add(Me.lblBid)
        Me.pnlBidAsk.Location = New System.Drawing.Point(105, 14)
        Me.pnlBidAsk.Name = "pnlBidAsk"
        Me.pnlBidAsk.Size = New System.Drawing.Size(175, 39)
        Me.pnlBidAsk.TabIndex = 84
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Location = New System.Drawing.Point(13, 2)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 16)
        Me.Label10.TabIndex = 77
        Me.Label10.Text = "Bid"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Location = New System.Drawing.Point(101, 2)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(34, 16)
        Me.Label11.TabIndex = 78
        Me.Label11.Text = "Ask"
        '
        'pnlPips
        '
        Me.pnlPips.Controls.Add(Me.chkPips)
        Me.pnlPips.Controls.Add(Me.Label9)
        Me.pnlPips.Controls.Add(Me.Label8)
        Me.pnlPips.Controls.Add(Me.cboPips)
        Me.pnlPips.Location = New System.Drawing.Point(6, 110)
        Me.pnlPips.Name = "pnlPips"
        Me.pnlPips.Size = New System.Drawing.Size(360, 55)
        Me.pnlPips.TabIndex = 83
        '
        'chkPips
        '
        Me.chkPips.AutoSize = True
        Me.chkPips.Location = New System.Drawing.Point(3, 8)
        Me.chkPips.Name = "chkPips"
        Me.chkPips.Size = New System.Drawing.Size(236, 17)
        Me.chkPips.TabIndex = 79
        Me.chkPips.Text = "Enable maximum deviation from quoted price"
        Me.chkPips.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(171, 33)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(26, 13)
        Me.Label9.TabIndex = 82
        Me.Label9.Text = "pips"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(108, 13)
        Me.Label8.TabIndex = 80
        Me.Label8.Text = "Maximum deviations :"
        '
        'cboPips
        '
        Me.cboPips.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem("1", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("2", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("3", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("4", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("5", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("10", -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.cboPips.ListProperties.ColumnOnLeft = False
        Me.cboPips.Location = New System.Drawing.Point(116, 28)
        Me.cboPips.Name = "cboPips"
        Me.cboPips.Size = New System.Drawing.Size(53, 22)
        Me.cboPips.TabIndex = 81
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(120, 59)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(150, 23)
        Me.cmdOK.TabIndex = 72
        Me.cmdOK.Text = "&Ok"
        Me.cmdOK.UseVisualStyleBackColor = False
        Me.cmdOK.Visible = False
        '
        'lblResult
        '
        Me.lblResult.AllowDrop = True
        Me.lblResult.AutoSize = True
        Me.lblResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResult.Location = New System.Drawing.Point(4, 26)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(52, 17)
        Me.lblResult.TabIndex = 71
        Me.lblResult.Text = "Message"
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblResult.UseCompatibleTextRendering = True
        Me.lblResult.Visible = False
        '
        'tmrRefreshBuySell
        '
        Me.tmrRefreshBuySell.Interval = 3000
        '
        'cboVolume
        '
        Me.cboVolume.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem("0.01", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("0.02", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("0.03", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("0.04", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("0.05", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("1.0", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("2.0", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("3.0", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("4.0", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("5.0", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("6.0", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("7.0", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("8.0", -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.cboVolume.ListProperties.ColumnOnLeft = False
        Me.cboVolume.Location = New System.Drawing.Point(69, 47)
        Me.cboVolume.Name = "cboVolume"
        Me.cboVolume.Size = New System.Drawing.Size(84, 22)
        Me.cboVolume.TabIndex = 62
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "Volume"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "Stop loss"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 64
        Me.Label5.Text = "Take profit"
        '
        'udStoploss
        '
        Me.udStoploss.DecimalPlaces = 4
        Me.udStoploss.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.udStoploss.Location = New System.Drawing.Point(3, 2)
        Me.udStoploss.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.udStoploss.Name = "udStoploss"
        Me.udStoploss.Size = New System.Drawing.Size(84, 18)
        Me.udStoploss.TabIndex = 65
        '
        'udTakeprofit
        '
        Me.udTakeprofit.DecimalPlaces = 4
        Me.udTakeprofit.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.udTakeprofit.Location = New System.Drawing.Point(3, 26)
        Me.udTakeprofit.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.udTakeprofit.Name = "udTakeprofit"
        Me.udTakeprofit.Size = New System.Drawing.Size(84, 18)
        Me.udTakeprofit.TabIndex = 66
        '
        'cboType
        '
        Me.cboType.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem("Instant Execution", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Pending Order", -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.cboType.ListProperties.ColumnOnLeft = False
        Me.cboType.Location = New System.Drawing.Point(68, 149)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(186, 22)
        Me.cboType.TabIndex = 68
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 153)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 13)
        Me.Label6.TabIndex = 67
        Me.Label6.Text = "Type"
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(68, 124)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(298, 18)
        Me.txtComment.TabIndex = 69
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 13)
        Me.Label7.TabIndex = 70
        Me.Label7.Text = "Comment"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pnlInstantSLTP)
        Me.GroupBox2.Controls.Add(Me.cboSymbols)
        Me.GroupBox2.Controls.Add(Me.pnlPendingSLTP)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtComment)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cboType)
        Me.GroupBox2.Controls.Add(Me.cboVolume)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(398, 177)
        Me.GroupBox2.TabIndex = 71
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Operation parameters"
        '
        'pnlPendingSLTP
        '
        Me.pnlPendingSLTP.Controls.Add(Me.udStoploss)
        Me.pnlPendingSLTP.Controls.Add(Me.udTakeprofit)
        Me.pnlPendingSLTP.Location = New System.Drawing.Point(66, 75)
        Me.pnlPendingSLTP.Name = "pnlPendingSLTP"
        Me.pnlPendingSLTP.Size = New System.Drawing.Size(98, 45)
        Me.pnlPendingSLTP.TabIndex = 74
        Me.pnlPendingSLTP.Visible = False
        '
        'pnlInstantSLTP
        '
        Me.pnlInstantSLTP.Controls.Add(Me.lblSellTP)
        Me.pnlInstantSLTP.Controls.Add(Me.txtSL)
        Me.pnlInstantSLTP.Controls.Add(Me.lblSellSL)
        Me.pnlInstantSLTP.Controls.Add(Me.txtTP)
        Me.pnlInstantSLTP.Controls.Add(Me.Label18)
        Me.pnlInstantSLTP.Controls.Add(Me.lblBuySL)
        Me.pnlInstantSLTP.Controls.Add(Me.Label19)
        Me.pnlInstantSLTP.Controls.Add(Me.lblBuyTP)
        Me.pnlInstantSLTP.Controls.Add(Me.Label17)
        Me.pnlInstantSLTP.Controls.Add(Me.Label16)
        Me.pnlInstantSLTP.Location = New System.Drawing.Point(67, 74)
        Me.pnlInstantSLTP.Name = "pnlInstantSLTP"
        Me.pnlInstantSLTP.Size = New System.Drawing.Size(304, 45)
        Me.pnlInstantSLTP.TabIndex = 73
        '
        'lblSellTP
        '
        Me.lblSellTP.Location = New System.Drawing.Point(237, 26)
        Me.lblSellTP.Name = "lblSellTP"
        Me.lblSellTP.Size = New System.Drawing.Size(66, 13)
        Me.lblSellTP.TabIndex = 80
        Me.lblSellTP.Text = "0"
        '
        'txtSL
        '
        Me.txtSL.Location = New System.Drawing.Point(2, 1)
        Me.txtSL.Name = "txtSL"
        Me.txtSL.Size = New System.Drawing.Size(48, 18)
        Me.txtSL.TabIndex = 71
        '
        'lblSellSL
        '
        Me.lblSellSL.Location = New System.Drawing.Point(237, 5)
        Me.lblSellSL.Name = "lblSellSL"
        Me.lblSellSL.Size = New System.Drawing.Size(66, 13)
        Me.lblSellSL.TabIndex = 79
        Me.lblSellSL.Tag = "0"
        Me.lblSellSL.Text = "0"
        '
        'txtTP
        '
        Me.txtTP.Location = New System.Drawing.Point(2, 25)
        Me.txtTP.Name = "txtTP"
        Me.txtTP.Size = New System.Drawing.Size(48, 18)
        Me.txtTP.TabIndex = 72
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(179, 25)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(64, 16)
        Me.Label18.TabIndex = 78
        Me.Label18.Tag = "0"
        Me.Label18.Text = "TP for Sell :"
        '
        'lblBuySL
        '
        Me.lblBuySL.Location = New System.Drawing.Point(112, 5)
        Me.lblBuySL.Name = "lblBuySL"
        Me.lblBuySL.Size = New System.Drawing.Size(69, 13)
        Me.lblBuySL.TabIndex = 73
        Me.lblBuySL.Tag = "0"
        Me.lblBuySL.Text = "0"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(180, 5)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(63, 13)
        Me.Label19.TabIndex = 77
        Me.Label19.Tag = "0"
        Me.Label19.Text = "SL for Sell :"
        '
        'lblBuyTP
        '
        Me.lblBuyTP.Location = New System.Drawing.Point(114, 28)
        Me.lblBuyTP.Name = "lblBuyTP"
        Me.lblBuyTP.Size = New System.Drawing.Size(69, 13)
        Me.lblBuyTP.TabIndex = 74
        Me.lblBuyTP.Text = "0"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(51, 28)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(63, 13)
        Me.Label17.TabIndex = 76
        Me.Label17.Tag = "0"
        Me.Label17.Text = "TP for Buy :"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(52, 5)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 13)
        Me.Label16.TabIndex = 75
        Me.Label16.Tag = "0"
        Me.Label16.Text = "SL for Buy :"
        '
        'gbPendingOrder
        '
        Me.gbPendingOrder.Controls.Add(Me.lblPendingOrderMsg)
        Me.gbPendingOrder.Controls.Add(Me.cmdPendingOrderOK)
        Me.gbPendingOrder.Controls.Add(Me.Label15)
        Me.gbPendingOrder.Controls.Add(Me.dtpExpiry)
        Me.gbPendingOrder.Controls.Add(Me.Label14)
        Me.gbPendingOrder.Controls.Add(Me.Label13)
        Me.gbPendingOrder.Controls.Add(Me.udPriceAt)
        Me.gbPendingOrder.Controls.Add(Me.cmdPlaceOrder)
        Me.gbPendingOrder.Controls.Add(Me.lblSymbolAndVolume)
        Me.gbPendingOrder.Controls.Add(Me.cboPendingType)
        Me.gbPendingOrder.Controls.Add(Me.Label12)
        Me.gbPendingOrder.Location = New System.Drawing.Point(413, 193)
        Me.gbPendingOrder.Name = "gbPendingOrder"
        Me.gbPendingOrder.Size = New System.Drawing.Size(400, 171)
        Me.gbPendingOrder.TabIndex = 72
        Me.gbPendingOrder.TabStop = False
        Me.gbPendingOrder.Text = "Pending Order"
        '
        'lblPendingOrderMsg
        '
        Me.lblPendingOrderMsg.AutoSize = True
        Me.lblPendingOrderMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPendingOrderMsg.Location = New System.Drawing.Point(6, 104)
        Me.lblPendingOrderMsg.Name = "lblPendingOrderMsg"
        Me.lblPendingOrderMsg.Size = New System.Drawing.Size(57, 13)
        Me.lblPendingOrderMsg.TabIndex = 86
        Me.lblPendingOrderMsg.Text = "Message"
        Me.lblPendingOrderMsg.Visible = False
        '
        'cmdPendingOrderOK
        '
        Me.cmdPendingOrderOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPendingOrderOK.Location = New System.Drawing.Point(242, 118)
        Me.cmdPendingOrderOK.Name = "cmdPendingOrderOK"
        Me.cmdPendingOrderOK.Size = New System.Drawing.Size(144, 23)
        Me.cmdPendingOrderOK.TabIndex = 85
        Me.cmdPendingOrderOK.Text = "Ok"
        Me.cmdPendingOrderOK.UseVisualStyleBackColor = False
        Me.cmdPendingOrderOK.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 148)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(313, 13)
        Me.Label15.TabIndex = 84
        Me.Label15.Text = "Open price you set must differ from market price by atleast 5 pips."
        '
        'dtpExpiry
        '
        Me.dtpExpiry.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.dtpExpiry.CustomFormat = "dd/ MM/ yyyy    HH:mm"
        Me.dtpExpiry.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dtpExpiry.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpExpiry.Location = New System.Drawing.Point(64, 79)
        Me.dtpExpiry.Name = "dtpExpiry"
        Me.dtpExpiry.ShowCheckBox = True
        Me.dtpExpiry.Size = New System.Drawing.Size(145, 20)
        Me.dtpExpiry.TabIndex = 83
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 79)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(35, 13)
        Me.Label14.TabIndex = 82
        Me.Label14.Text = "Expiry"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(4, 56)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(42, 13)
        Me.Label13.TabIndex = 80
        Me.Label13.Text = "at price"
        '
        'udPriceAt
        '
        Me.udPriceAt.DecimalPlaces = 4
        Me.udPriceAt.Increment = New Decimal(New Integer() {1, 0, 0, 327680})
        Me.udPriceAt.Location = New System.Drawing.Point(64, 55)
        Me.udPriceAt.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.udPriceAt.Name = "udPriceAt"
        Me.udPriceAt.Size = New System.Drawing.Size(144, 18)
        Me.udPriceAt.TabIndex = 81
        '
        'cmdPlaceOrder
        '
        Me.cmdPlaceOrder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPlaceOrder.Location = New System.Drawing.Point(92, 122)
        Me.cmdPlaceOrder.Name = "cmdPlaceOrder"
        Me.cmdPlaceOrder.Size = New System.Drawing.Size(144, 23)
        Me.cmdPlaceOrder.TabIndex = 79
        Me.cmdPlaceOrder.Text = "&Place"
        Me.cmdPlaceOrder.UseVisualStyleBackColor = False
        '
        'lblSymbolAndVolume
        '
        Me.lblSymbolAndVolume.AutoSize = True
        Me.lblSymbolAndVolume.Location = New System.Drawing.Point(216, 36)
        Me.lblSymbolAndVolume.Name = "lblSymbolAndVolume"
        Me.lblSymbolAndVolume.Size = New System.Drawing.Size(59, 13)
        Me.lblSymbolAndVolume.TabIndex = 73
        Me.lblSymbolAndVolume.Text = "Symbol Vol"
        '
        'cboPendingType
        '
        Me.cboPendingType.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem("Buy Limit", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Sell Limit", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Buy Stop", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Sell Stop", -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.cboPendingType.ListProperties.ColumnOnLeft = False
        Me.cboPendingType.Location = New System.Drawing.Point(65, 27)
        Me.cboPendingType.Name = "cboPendingType"
        Me.cboPendingType.Size = New System.Drawing.Size(145, 22)
        Me.cboPendingType.TabIndex = 72
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 31)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(31, 13)
        Me.Label12.TabIndex = 71
        Me.Label12.Text = "Type"
        '
        'frmMT4NewOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(412, 371)
        Me.Controls.Add(Me.gbPendingOrder)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gbOrderType)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMT4NewOrder"
        Me.Sizable = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Order"
        Me.gbOrderType.ResumeLayout(False)
        Me.gbOrderType.PerformLayout()
        Me.pnlBidAsk.ResumeLayout(False)
        Me.pnlBidAsk.PerformLayout()
        Me.pnlPips.ResumeLayout(False)
        Me.pnlPips.PerformLayout()
        CType(Me.udStoploss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udTakeprofit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlPendingSLTP.ResumeLayout(False)
        Me.pnlInstantSLTP.ResumeLayout(False)
        Me.gbPendingOrder.ResumeLayout(False)
        Me.gbPendingOrder.PerformLayout()
        CType(Me.udPriceAt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboSymbols As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents lblBid As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblAsk As System.Windows.Forms.Label
    Friend WithEvents cmdBuy As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents cmdSell As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents gbOrderType As System.Windows.Forms.GroupBox
    Friend WithEvents tmrRefreshBuySell As System.Windows.Forms.Timer
    Friend WithEvents cboVolume As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboType As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtComment As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents cmdOK As Nevron.UI.WinForm.Controls.NButton

    '''''''''''''''''''''''''''''''''''''''''''''
    'MT4 
    '''''''''''''''''''''''''''''''''''''''''''
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents gbPendingOrder As System.Windows.Forms.GroupBox
    Friend WithEvents cboPendingType As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblSymbolAndVolume As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents udPriceAt As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents cmdPlaceOrder As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents dtpExpiry As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents udStoploss As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents udTakeprofit As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents cmdPendingOrderOK As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblPendingOrderMsg As System.Windows.Forms.Label
    Friend WithEvents pnlPips As System.Windows.Forms.Panel
    Friend WithEvents chkPips As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboPips As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents pnlBidAsk As System.Windows.Forms.Panel
    Friend WithEvents lblErrorMessage As System.Windows.Forms.Label
    Friend WithEvents txtSL As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtTP As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblBuyTP As System.Windows.Forms.Label
    Friend WithEvents lblBuySL As System.Windows.Forms.Label
    Friend WithEvents lblSellTP As System.Windows.Forms.Label
    Friend WithEvents lblSellSL As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents pnlInstantSLTP As System.Windows.Forms.Panel
    Friend WithEvents pnlPendingSLTP As System.Windows.Forms.Panel
End Class
