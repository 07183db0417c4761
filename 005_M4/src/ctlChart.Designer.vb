<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlChart
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlChart))
        Me.ctmEditObject = New Nevron.UI.WinForm.Controls.NContextMenu()
        Me.mnuCopyObject = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuDeleteObject = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuObjColor = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuYellow = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuCyan = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuGreen = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuRed = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuNavyBlue = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuMoreColors = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuObjWidth = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuOne = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuTwo = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuThree = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuFour = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuFive = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuObjText = New Nevron.UI.WinForm.Controls.NCommand()
        Me.ctmEditSeries = New Nevron.UI.WinForm.Controls.NContextMenu()
        Me.mnuEditSeries = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuDeleteSeries = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuEditColor = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnuEditWidth = New Nevron.UI.WinForm.Controls.NCommand()
        Me.ctmLines = New Nevron.UI.WinForm.Controls.NContextMenu()
        Me.mnucPaste = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnucEditIndicators = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnucHorzLine = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnucVertLine = New Nevron.UI.WinForm.Controls.NCommand()
        Me.mnucChartColors = New Nevron.UI.WinForm.Controls.NCommand()
        Me.tmrEdit = New System.Windows.Forms.Timer(Me.components)
        Me.StockChartX1 = New AxSTOCKCHARTXLib.AxStockChartX()
        Me.StockChartX2 = New AxSTOCKCHARTXLib.AxStockChartX()
        CType(Me.StockChartX1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StockChartX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ctmEditObject
        '
        Me.ctmEditObject.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.mnuCopyObject, Me.mnuDeleteObject, Me.mnuObjColor, Me.mnuObjWidth, Me.mnuObjText})
        '
        'mnuCopyObject
        '
        Me.mnuCopyObject.Properties.Text = "Copy"
        '
        'mnuDeleteObject
        '
        Me.mnuDeleteObject.Properties.Text = "Delete Object"
        '
        'mnuObjColor
        '
        Me.mnuObjColor.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.mnuYellow, Me.mnuCyan, Me.mnuGreen, Me.mnuRed, Me.mnuNavyBlue, Me.mnuMoreColors})
        Me.mnuObjColor.Properties.BeginGroup = True
        Me.mnuObjColor.Properties.Text = "Edit Color"
        '
        'mnuYellow
        '
        Me.mnuYellow.Properties.Text = "Yellow"
        '
        'mnuCyan
        '
        Me.mnuCyan.Properties.Text = "Cyan"
        '
        'mnuGreen
        '
        Me.mnuGreen.Properties.Text = "Green"
        '
        'mnuRed
        '
        Me.mnuRed.Properties.Text = "Red"
        '
        'mnuNavyBlue
        '
        Me.mnuNavyBlue.Properties.Text = "Navy blue"
        '
        'mnuMoreColors
        '
        Me.mnuMoreColors.Properties.Text = "More colors"
        Me.mnuMoreColors.Properties.Visible = False
        '
        'mnuObjWidth
        '
        Me.mnuObjWidth.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.mnuOne, Me.mnuTwo, Me.mnuThree, Me.mnuFour, Me.mnuFive})
        Me.mnuObjWidth.Properties.Text = "Edit Width"
        '
        'mnuOne
        '
        Me.mnuOne.Properties.Text = "One"
        '
        'mnuTwo
        '
        Me.mnuTwo.Properties.Text = "Two"
        '
        'mnuThree
        '
        Me.mnuThree.Properties.Text = "Three"
        '
        'mnuFour
        '
        Me.mnuFour.Properties.Text = "Four"
        '
        'mnuFive
        '
        Me.mnuFive.Properties.Text = "Five"
        '
        'mnuObjText
        '
        Me.mnuObjText.Properties.Text = "Edit Text"
        '
        'ctmEditSeries
        '
        Me.ctmEditSeries.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.mnuEditSeries, Me.mnuDeleteSeries, Me.mnuEditColor, Me.mnuEditWidth})
        '
        'mnuEditSeries
        '
        Me.mnuEditSeries.Properties.Text = "Edit Series"
        '
        'mnuDeleteSeries
        '
        Me.mnuDeleteSeries.Properties.Text = "Delete Series"
        '
        'mnuEditColor
        '
        Me.mnuEditColor.Properties.Text = "Edit Color"
        '
        'mnuEditWidth
        '
        Me.mnuEditWidth.Properties.Text = "Edit Width"
        '
        'ctmLines
        '
        Me.ctmLines.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.mnucPaste, Me.mnucEditIndicators, Me.mnucHorzLine, Me.mnucVertLine, Me.mnucChartColors})
        '
        'mnucPaste
        '
        Me.mnucPaste.Properties.Text = "Paste Object"
        '
        'mnucEditIndicators
        '
        Me.mnucEditIndicators.Properties.Text = "Edit Indicators"
        Me.mnucEditIndicators.Properties.Visible = False
        '
        'mnucHorzLine
        '
        Me.mnucHorzLine.Properties.Text = "Insert Horizontal Line"
        '
        'mnucVertLine
        '
        Me.mnucVertLine.Properties.Text = "Insert Vertical Line"
        '
        'mnucChartColors
        '
        Me.mnucChartColors.Properties.Text = "Chart Colors"
        '
        'StockChartX1
        '
        Me.StockChartX1.Enabled = True
        Me.StockChartX1.Location = New System.Drawing.Point(0, 0)
        Me.StockChartX1.Name = "StockChartX1"
        Me.StockChartX1.OcxState = CType(resources.GetObject("StockChartX1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.StockChartX1.Size = New System.Drawing.Size(391, 246)
        Me.StockChartX1.TabIndex = 0
        '
        'StockChartX2
        '
        Me.StockChartX2.Enabled = True
        Me.StockChartX2.Location = New System.Drawing.Point(89, 107)
        Me.StockChartX2.Name = "StockChartX2"
        Me.StockChartX2.OcxState = CType(resources.GetObject("StockChartX2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.StockChartX2.Size = New System.Drawing.Size(105, 91)
        Me.StockChartX2.TabIndex = 1
        Me.StockChartX2.Visible = False
        '
        'ctlChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.StockChartX1)
        Me.Controls.Add(Me.StockChartX2)
        Me.Name = "ctlChart"
        Me.Size = New System.Drawing.Size(391, 246)
        CType(Me.StockChartX1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StockChartX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctmEditObject As Nevron.UI.WinForm.Controls.NContextMenu
    Friend WithEvents mnuDeleteObject As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents ctmEditSeries As Nevron.UI.WinForm.Controls.NContextMenu
    Friend WithEvents mnuEditSeries As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuDeleteSeries As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents ctmLines As Nevron.UI.WinForm.Controls.NContextMenu
    Friend WithEvents mnucHorzLine As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnucVertLine As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents tmrEdit As System.Windows.Forms.Timer
    Friend WithEvents StockChartX1 As AxSTOCKCHARTXLib.AxStockChartX
    Friend WithEvents StockChartX2 As AxSTOCKCHARTXLib.AxStockChartX
    Friend WithEvents mnucEditIndicators As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuObjColor As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuObjWidth As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuObjText As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuEditColor As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuEditWidth As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuCopyObject As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnucPaste As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnucChartColors As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuYellow As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuCyan As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuGreen As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuRed As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuNavyBlue As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuOne As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuTwo As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuThree As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuFour As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuFive As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents mnuMoreColors As Nevron.UI.WinForm.Controls.NCommand
End Class
