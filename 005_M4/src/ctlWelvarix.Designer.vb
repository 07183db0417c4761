Partial Class ctlWelvarix
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents tcWelvarix As Nevron.UI.WinForm.Controls.NTabControl
    Friend WithEvents rbZoomOut As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents tabPageHistory As Nevron.UI.WinForm.Controls.NTabPage
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents lblBottomCurrencyStrength As System.Windows.Forms.Label
    Friend WithEvents lblTopCurrencyStrength As System.Windows.Forms.Label
    Friend WithEvents HScrollBar2 As Nevron.UI.WinForm.Controls.NHScrollBar
    Friend WithEvents rbHistoryZoomOut As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rbHistoryZoomIn As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rbHistoryPointer As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents cboBottomCurrency As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents cboTopCurrency As Nevron.UI.WinForm.Controls.NComboBox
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
    Friend WithEvents dgvWeeklyChart As System.Windows.Forms.DataGridView
    Friend WithEvents colWeek As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAccountBalance As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGoalPerWeek As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPipsPerWeek As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGoalPerDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPipsPerDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTradeSize As System.Windows.Forms.DataGridViewTextBoxColumn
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
    Friend WithEvents lblPercentageError As System.Windows.Forms.Label
    Friend WithEvents txtBaseCurrency As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblBaseCurrency As System.Windows.Forms.Label
    Friend WithEvents txtCurrency As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents lbPositionSizes As Nevron.UI.WinForm.Controls.NListBox
    Friend WithEvents btnCalculatePositionSize As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
End Class
