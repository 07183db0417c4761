<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWeekendWarrior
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.grpSymbols = New Nevron.UI.WinForm.Controls.NGroupBox
        Me.chkEURGBP = New System.Windows.Forms.CheckBox
        Me.chkNZDJPY = New System.Windows.Forms.CheckBox
        Me.chkGBPJPY = New System.Windows.Forms.CheckBox
        Me.chkEURJPY = New System.Windows.Forms.CheckBox
        Me.chkAUDJPY = New System.Windows.Forms.CheckBox
        Me.chkUSDJPY = New System.Windows.Forms.CheckBox
        Me.chkNZDUSD = New System.Windows.Forms.CheckBox
        Me.chkGBPUSD = New System.Windows.Forms.CheckBox
        Me.chkEURUSD = New System.Windows.Forms.CheckBox
        Me.chkCHFUSD = New System.Windows.Forms.CheckBox
        Me.chkUSDCAD = New System.Windows.Forms.CheckBox
        Me.chkAUDUSD = New System.Windows.Forms.CheckBox
        Me.dgvWWValues = New System.Windows.Forms.DataGridView
        Me.tmrWW = New System.Windows.Forms.Timer(Me.components)
        Me.grpSymbols.SuspendLayout()
        CType(Me.dgvWWValues, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpSymbols
        '
        Me.grpSymbols.Controls.Add(Me.chkEURGBP)
        Me.grpSymbols.Controls.Add(Me.chkNZDJPY)
        Me.grpSymbols.Controls.Add(Me.chkGBPJPY)
        Me.grpSymbols.Controls.Add(Me.chkEURJPY)
        Me.grpSymbols.Controls.Add(Me.chkAUDJPY)
        Me.grpSymbols.Controls.Add(Me.chkUSDJPY)
        Me.grpSymbols.Controls.Add(Me.chkNZDUSD)
        Me.grpSymbols.Controls.Add(Me.chkGBPUSD)
        Me.grpSymbols.Controls.Add(Me.chkEURUSD)
        Me.grpSymbols.Controls.Add(Me.chkCHFUSD)
        Me.grpSymbols.Controls.Add(Me.chkUSDCAD)
        Me.grpSymbols.Controls.Add(Me.chkAUDUSD)
        Me.grpSymbols.ImageIndex = 0
        Me.grpSymbols.Location = New System.Drawing.Point(6, 6)
        Me.grpSymbols.Margin = New System.Windows.Forms.Padding(10, 10, 15, 10)
        Me.grpSymbols.Name = "grpSymbols"
        Me.grpSymbols.Size = New System.Drawing.Size(92, 349)
        Me.grpSymbols.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Windows7
        Me.grpSymbols.TabIndex = 1
        Me.grpSymbols.TabStop = False
        Me.grpSymbols.Text = " Currency Pairs "
        '
        'chkEURGBP
        '
        Me.chkEURGBP.AutoSize = True
        Me.chkEURGBP.Location = New System.Drawing.Point(5, 315)
        Me.chkEURGBP.Name = "chkEURGBP"
        Me.chkEURGBP.Size = New System.Drawing.Size(76, 17)
        Me.chkEURGBP.TabIndex = 23
        Me.chkEURGBP.Tag = "EURGBP"
        Me.chkEURGBP.Text = "EUR/GBP"
        Me.chkEURGBP.UseVisualStyleBackColor = True
        '
        'chkNZDJPY
        '
        Me.chkNZDJPY.AutoSize = True
        Me.chkNZDJPY.Location = New System.Drawing.Point(5, 289)
        Me.chkNZDJPY.Name = "chkNZDJPY"
        Me.chkNZDJPY.Size = New System.Drawing.Size(73, 17)
        Me.chkNZDJPY.TabIndex = 22
        Me.chkNZDJPY.Tag = "NZDJPY"
        Me.chkNZDJPY.Text = "NZD/JPY"
        Me.chkNZDJPY.UseVisualStyleBackColor = True
        '
        'chkGBPJPY
        '
        Me.chkGBPJPY.AutoSize = True
        Me.chkGBPJPY.Location = New System.Drawing.Point(5, 263)
        Me.chkGBPJPY.Name = "chkGBPJPY"
        Me.chkGBPJPY.Size = New System.Drawing.Size(72, 17)
        Me.chkGBPJPY.TabIndex = 21
        Me.chkGBPJPY.Tag = "GBPJPY"
        Me.chkGBPJPY.Text = "GBP/JPY"
        Me.chkGBPJPY.UseVisualStyleBackColor = True
        '
        'chkEURJPY
        '
        Me.chkEURJPY.AutoSize = True
        Me.chkEURJPY.Location = New System.Drawing.Point(5, 237)
        Me.chkEURJPY.Name = "chkEURJPY"
        Me.chkEURJPY.Size = New System.Drawing.Size(73, 17)
        Me.chkEURJPY.TabIndex = 20
        Me.chkEURJPY.Tag = "EURJPY"
        Me.chkEURJPY.Text = "EUR/JPY"
        Me.chkEURJPY.UseVisualStyleBackColor = True
        '
        'chkAUDJPY
        '
        Me.chkAUDJPY.AutoSize = True
        Me.chkAUDJPY.Location = New System.Drawing.Point(5, 211)
        Me.chkAUDJPY.Name = "chkAUDJPY"
        Me.chkAUDJPY.Size = New System.Drawing.Size(73, 17)
        Me.chkAUDJPY.TabIndex = 19
        Me.chkAUDJPY.Tag = "AUDJPY"
        Me.chkAUDJPY.Text = "AUD/JPY"
        Me.chkAUDJPY.UseVisualStyleBackColor = True
        '
        'chkUSDJPY
        '
        Me.chkUSDJPY.AutoSize = True
        Me.chkUSDJPY.Location = New System.Drawing.Point(5, 185)
        Me.chkUSDJPY.Name = "chkUSDJPY"
        Me.chkUSDJPY.Size = New System.Drawing.Size(73, 17)
        Me.chkUSDJPY.TabIndex = 18
        Me.chkUSDJPY.Tag = "USDJPY"
        Me.chkUSDJPY.Text = "USD/JPY"
        Me.chkUSDJPY.UseVisualStyleBackColor = True
        '
        'chkNZDUSD
        '
        Me.chkNZDUSD.AutoSize = True
        Me.chkNZDUSD.Location = New System.Drawing.Point(5, 159)
        Me.chkNZDUSD.Name = "chkNZDUSD"
        Me.chkNZDUSD.Size = New System.Drawing.Size(77, 17)
        Me.chkNZDUSD.TabIndex = 17
        Me.chkNZDUSD.Tag = "NZDUSD"
        Me.chkNZDUSD.Text = "NZD/USD"
        Me.chkNZDUSD.UseVisualStyleBackColor = True
        '
        'chkGBPUSD
        '
        Me.chkGBPUSD.AutoSize = True
        Me.chkGBPUSD.Location = New System.Drawing.Point(5, 133)
        Me.chkGBPUSD.Name = "chkGBPUSD"
        Me.chkGBPUSD.Size = New System.Drawing.Size(76, 17)
        Me.chkGBPUSD.TabIndex = 16
        Me.chkGBPUSD.Tag = "GBPUSD"
        Me.chkGBPUSD.Text = "GBP/USD"
        Me.chkGBPUSD.UseVisualStyleBackColor = True
        '
        'chkEURUSD
        '
        Me.chkEURUSD.AutoSize = True
        Me.chkEURUSD.Location = New System.Drawing.Point(5, 107)
        Me.chkEURUSD.Name = "chkEURUSD"
        Me.chkEURUSD.Size = New System.Drawing.Size(77, 17)
        Me.chkEURUSD.TabIndex = 15
        Me.chkEURUSD.Tag = "EURUSD"
        Me.chkEURUSD.Text = "EUR/USD"
        Me.chkEURUSD.UseVisualStyleBackColor = True
        '
        'chkCHFUSD
        '
        Me.chkCHFUSD.AutoSize = True
        Me.chkCHFUSD.Location = New System.Drawing.Point(5, 81)
        Me.chkCHFUSD.Name = "chkCHFUSD"
        Me.chkCHFUSD.Size = New System.Drawing.Size(75, 17)
        Me.chkCHFUSD.TabIndex = 14
        Me.chkCHFUSD.Tag = "CHFUSD"
        Me.chkCHFUSD.Text = "CHF/USD"
        Me.chkCHFUSD.UseVisualStyleBackColor = True
        '
        'chkUSDCAD
        '
        Me.chkUSDCAD.AutoSize = True
        Me.chkUSDCAD.Location = New System.Drawing.Point(5, 55)
        Me.chkUSDCAD.Name = "chkUSDCAD"
        Me.chkUSDCAD.Size = New System.Drawing.Size(76, 17)
        Me.chkUSDCAD.TabIndex = 13
        Me.chkUSDCAD.Tag = "USDCAD"
        Me.chkUSDCAD.Text = "USD/CAD"
        Me.chkUSDCAD.UseVisualStyleBackColor = True
        '
        'chkAUDUSD
        '
        Me.chkAUDUSD.AutoSize = True
        Me.chkAUDUSD.Location = New System.Drawing.Point(5, 29)
        Me.chkAUDUSD.Name = "chkAUDUSD"
        Me.chkAUDUSD.Size = New System.Drawing.Size(77, 17)
        Me.chkAUDUSD.TabIndex = 4
        Me.chkAUDUSD.Tag = "AUDUSD"
        Me.chkAUDUSD.Text = "AUD/USD"
        Me.chkAUDUSD.UseVisualStyleBackColor = True
        '
        'dgvWWValues
        '
        Me.dgvWWValues.AllowUserToAddRows = False
        Me.dgvWWValues.AllowUserToDeleteRows = False
        Me.dgvWWValues.AllowUserToResizeColumns = False
        Me.dgvWWValues.AllowUserToResizeRows = False
        Me.dgvWWValues.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWWValues.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvWWValues.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvWWValues.Location = New System.Drawing.Point(116, 12)
        Me.dgvWWValues.Name = "dgvWWValues"
        Me.dgvWWValues.ReadOnly = True
        Me.dgvWWValues.RowHeadersVisible = False
        Me.dgvWWValues.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvWWValues.Size = New System.Drawing.Size(516, 343)
        Me.dgvWWValues.TabIndex = 2
        '
        'tmrWW
        '
        '
        'frmWeekendWarrior
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(644, 368)
        Me.Controls.Add(Me.dgvWWValues)
        Me.Controls.Add(Me.grpSymbols)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWeekendWarrior"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Weekend Warrior"
        Me.grpSymbols.ResumeLayout(False)
        Me.grpSymbols.PerformLayout()
        CType(Me.dgvWWValues, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpSymbols As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents chkAUDUSD As System.Windows.Forms.CheckBox
    Friend WithEvents chkUSDCAD As System.Windows.Forms.CheckBox
    Friend WithEvents chkCHFUSD As System.Windows.Forms.CheckBox
    Friend WithEvents chkEURUSD As System.Windows.Forms.CheckBox
    Friend WithEvents chkGBPUSD As System.Windows.Forms.CheckBox
    Friend WithEvents chkNZDJPY As System.Windows.Forms.CheckBox
    Friend WithEvents chkGBPJPY As System.Windows.Forms.CheckBox
    Friend WithEvents chkEURJPY As System.Windows.Forms.CheckBox
    Friend WithEvents chkAUDJPY As System.Windows.Forms.CheckBox
    Friend WithEvents chkUSDJPY As System.Windows.Forms.CheckBox
    Friend WithEvents chkNZDUSD As System.Windows.Forms.CheckBox
    Friend WithEvents chkEURGBP As System.Windows.Forms.CheckBox
    Friend WithEvents dgvWWValues As System.Windows.Forms.DataGridView
    Friend WithEvents tmrWW As System.Windows.Forms.Timer
End Class
