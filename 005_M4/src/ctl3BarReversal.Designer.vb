<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctl3BarReversal
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.udLinesReversal = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.udMaxPairs = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.lblMaxPairs = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtRiskPercent = New Nevron.UI.WinForm.Controls.NTextBox
        Me.txtMaxLots = New Nevron.UI.WinForm.Controls.NTextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtFixedLots = New Nevron.UI.WinForm.Controls.NTextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkIgnoreInsideBars = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.chkDisplayRisk = New Nevron.UI.WinForm.Controls.NCheckBox
        CType(Me.udLinesReversal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udMaxPairs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Lines &reversal: "
        '
        'udLinesReversal
        '
        Me.udLinesReversal.Location = New System.Drawing.Point(126, 7)
        Me.udLinesReversal.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udLinesReversal.Name = "udLinesReversal"
        Me.udLinesReversal.Size = New System.Drawing.Size(108, 18)
        Me.udLinesReversal.TabIndex = 1
        Me.udLinesReversal.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'udMaxPairs
        '
        Me.udMaxPairs.Location = New System.Drawing.Point(126, 32)
        Me.udMaxPairs.Name = "udMaxPairs"
        Me.udMaxPairs.Size = New System.Drawing.Size(108, 18)
        Me.udMaxPairs.TabIndex = 3
        '
        'lblMaxPairs
        '
        Me.lblMaxPairs.AutoSize = True
        Me.lblMaxPairs.Location = New System.Drawing.Point(16, 34)
        Me.lblMaxPairs.Name = "lblMaxPairs"
        Me.lblMaxPairs.Size = New System.Drawing.Size(90, 13)
        Me.lblMaxPairs.TabIndex = 2
        Me.lblMaxPairs.Text = "Ma&x pairs active: "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "&Risk percent: "
        '
        'txtRiskPercent
        '
        Me.txtRiskPercent.Location = New System.Drawing.Point(126, 58)
        Me.txtRiskPercent.Name = "txtRiskPercent"
        Me.txtRiskPercent.Size = New System.Drawing.Size(108, 18)
        Me.txtRiskPercent.TabIndex = 9
        Me.txtRiskPercent.Text = "2"
        '
        'txtMaxLots
        '
        Me.txtMaxLots.Location = New System.Drawing.Point(126, 82)
        Me.txtMaxLots.Name = "txtMaxLots"
        Me.txtMaxLots.Size = New System.Drawing.Size(108, 18)
        Me.txtMaxLots.TabIndex = 11
        Me.txtMaxLots.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "&Max lots: "
        '
        'txtFixedLots
        '
        Me.txtFixedLots.Location = New System.Drawing.Point(126, 106)
        Me.txtFixedLots.Name = "txtFixedLots"
        Me.txtFixedLots.Size = New System.Drawing.Size(108, 18)
        Me.txtFixedLots.TabIndex = 13
        Me.txtFixedLots.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 108)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "&Fixed lots: "
        '
        'chkIgnoreInsideBars
        '
        Me.chkIgnoreInsideBars.AutoSize = True
        Me.chkIgnoreInsideBars.ButtonProperties.BorderOffset = 2
        Me.chkIgnoreInsideBars.Location = New System.Drawing.Point(19, 130)
        Me.chkIgnoreInsideBars.Name = "chkIgnoreInsideBars"
        Me.chkIgnoreInsideBars.Size = New System.Drawing.Size(109, 17)
        Me.chkIgnoreInsideBars.TabIndex = 18
        Me.chkIgnoreInsideBars.Text = "Ignore inside &bars"
        '
        'chkDisplayRisk
        '
        Me.chkDisplayRisk.AutoSize = True
        Me.chkDisplayRisk.ButtonProperties.BorderOffset = 2
        Me.chkDisplayRisk.Checked = True
        Me.chkDisplayRisk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDisplayRisk.Location = New System.Drawing.Point(19, 153)
        Me.chkDisplayRisk.Name = "chkDisplayRisk"
        Me.chkDisplayRisk.Size = New System.Drawing.Size(79, 17)
        Me.chkDisplayRisk.TabIndex = 19
        Me.chkDisplayRisk.Text = "Display r&isk"
        '
        'ctl3BarReversal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkDisplayRisk)
        Me.Controls.Add(Me.chkIgnoreInsideBars)
        Me.Controls.Add(Me.txtFixedLots)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtMaxLots)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtRiskPercent)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.udMaxPairs)
        Me.Controls.Add(Me.lblMaxPairs)
        Me.Controls.Add(Me.udLinesReversal)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ctl3BarReversal"
        Me.Size = New System.Drawing.Size(257, 181)
        CType(Me.udLinesReversal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udMaxPairs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents udLinesReversal As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents udMaxPairs As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents lblMaxPairs As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRiskPercent As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents txtMaxLots As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtFixedLots As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkIgnoreInsideBars As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents chkDisplayRisk As Nevron.UI.WinForm.Controls.NCheckBox

End Class
