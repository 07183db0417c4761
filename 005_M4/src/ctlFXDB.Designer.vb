<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlFXDB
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
        Me.grpSymbols = New Nevron.UI.WinForm.Controls.NGroupBox()
        Me.rdEURGBP = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdNZDJPY = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdGBPJPY = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdEURJPY = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdAUDJPY = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdNZDUSD = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdUSDJPY = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdGBPUSD = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdEURUSD = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdCHFUSD = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdCADUSD = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.rdAUDUSD = New Nevron.UI.WinForm.Controls.NRadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.m_ctlChart = New M4.ctlChart()
        Me.ctlMatrix1 = New M4.ctlMatrix()
        Me.grpSymbols.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpSymbols
        '
        Me.grpSymbols.Controls.Add(Me.rdEURGBP)
        Me.grpSymbols.Controls.Add(Me.rdNZDJPY)
        Me.grpSymbols.Controls.Add(Me.rdGBPJPY)
        Me.grpSymbols.Controls.Add(Me.rdEURJPY)
        Me.grpSymbols.Controls.Add(Me.rdAUDJPY)
        Me.grpSymbols.Controls.Add(Me.rdNZDUSD)
        Me.grpSymbols.Controls.Add(Me.rdUSDJPY)
        Me.grpSymbols.Controls.Add(Me.rdGBPUSD)
        Me.grpSymbols.Controls.Add(Me.rdEURUSD)
        Me.grpSymbols.Controls.Add(Me.rdCHFUSD)
        Me.grpSymbols.Controls.Add(Me.rdCADUSD)
        Me.grpSymbols.Controls.Add(Me.rdAUDUSD)
        Me.grpSymbols.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSymbols.ImageIndex = 0
        Me.grpSymbols.Location = New System.Drawing.Point(10, 10)
        Me.grpSymbols.Margin = New System.Windows.Forms.Padding(10, 10, 15, 10)
        Me.grpSymbols.Name = "grpSymbols"
        Me.grpSymbols.Size = New System.Drawing.Size(105, 460)
        Me.grpSymbols.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Office2007
        Me.grpSymbols.TabIndex = 0
        Me.grpSymbols.TabStop = False
        Me.grpSymbols.Text = " Currency Pairs "
        '
        'rdEURGBP
        '
        Me.rdEURGBP.AutoSize = True
        Me.rdEURGBP.ButtonProperties.BorderOffset = 2
        Me.rdEURGBP.Location = New System.Drawing.Point(9, 347)
        Me.rdEURGBP.Name = "rdEURGBP"
        Me.rdEURGBP.Size = New System.Drawing.Size(75, 17)
        Me.rdEURGBP.TabIndex = 12
        Me.rdEURGBP.Text = "EUR/GBP"
        '
        'rdNZDJPY
        '
        Me.rdNZDJPY.AutoSize = True
        Me.rdNZDJPY.ButtonProperties.BorderOffset = 2
        Me.rdNZDJPY.Location = New System.Drawing.Point(9, 318)
        Me.rdNZDJPY.Name = "rdNZDJPY"
        Me.rdNZDJPY.Size = New System.Drawing.Size(72, 17)
        Me.rdNZDJPY.TabIndex = 11
        Me.rdNZDJPY.Text = "NZD/JPY"
        '
        'rdGBPJPY
        '
        Me.rdGBPJPY.AutoSize = True
        Me.rdGBPJPY.ButtonProperties.BorderOffset = 2
        Me.rdGBPJPY.Location = New System.Drawing.Point(9, 289)
        Me.rdGBPJPY.Name = "rdGBPJPY"
        Me.rdGBPJPY.Size = New System.Drawing.Size(71, 17)
        Me.rdGBPJPY.TabIndex = 10
        Me.rdGBPJPY.Text = "GBP/JPY"
        '
        'rdEURJPY
        '
        Me.rdEURJPY.AutoSize = True
        Me.rdEURJPY.ButtonProperties.BorderOffset = 2
        Me.rdEURJPY.Location = New System.Drawing.Point(9, 260)
        Me.rdEURJPY.Name = "rdEURJPY"
        Me.rdEURJPY.Size = New System.Drawing.Size(72, 17)
        Me.rdEURJPY.TabIndex = 9
        Me.rdEURJPY.Text = "EUR/JPY"
        '
        'rdAUDJPY
        '
        Me.rdAUDJPY.AutoSize = True
        Me.rdAUDJPY.ButtonProperties.BorderOffset = 2
        Me.rdAUDJPY.Location = New System.Drawing.Point(9, 231)
        Me.rdAUDJPY.Name = "rdAUDJPY"
        Me.rdAUDJPY.Size = New System.Drawing.Size(72, 17)
        Me.rdAUDJPY.TabIndex = 8
        Me.rdAUDJPY.Text = "AUD/JPY"
        '
        'rdNZDUSD
        '
        Me.rdNZDUSD.AutoSize = True
        Me.rdNZDUSD.ButtonProperties.BorderOffset = 2
        Me.rdNZDUSD.Location = New System.Drawing.Point(9, 174)
        Me.rdNZDUSD.Name = "rdNZDUSD"
        Me.rdNZDUSD.Size = New System.Drawing.Size(76, 17)
        Me.rdNZDUSD.TabIndex = 7
        Me.rdNZDUSD.Text = "NZD/USD"
        '
        'rdUSDJPY
        '
        Me.rdUSDJPY.AutoSize = True
        Me.rdUSDJPY.ButtonProperties.BorderOffset = 2
        Me.rdUSDJPY.Location = New System.Drawing.Point(9, 203)
        Me.rdUSDJPY.Name = "rdUSDJPY"
        Me.rdUSDJPY.Size = New System.Drawing.Size(72, 17)
        Me.rdUSDJPY.TabIndex = 6
        Me.rdUSDJPY.Text = "USD/JPY"
        '
        'rdGBPUSD
        '
        Me.rdGBPUSD.AutoSize = True
        Me.rdGBPUSD.ButtonProperties.BorderOffset = 2
        Me.rdGBPUSD.Location = New System.Drawing.Point(9, 144)
        Me.rdGBPUSD.Name = "rdGBPUSD"
        Me.rdGBPUSD.Size = New System.Drawing.Size(75, 17)
        Me.rdGBPUSD.TabIndex = 5
        Me.rdGBPUSD.Text = "GBP/USD"
        '
        'rdEURUSD
        '
        Me.rdEURUSD.AutoSize = True
        Me.rdEURUSD.ButtonProperties.BorderOffset = 2
        Me.rdEURUSD.Location = New System.Drawing.Point(9, 115)
        Me.rdEURUSD.Name = "rdEURUSD"
        Me.rdEURUSD.Size = New System.Drawing.Size(76, 17)
        Me.rdEURUSD.TabIndex = 4
        Me.rdEURUSD.Text = "EUR/USD"
        '
        'rdCHFUSD
        '
        Me.rdCHFUSD.AutoSize = True
        Me.rdCHFUSD.ButtonProperties.BorderOffset = 2
        Me.rdCHFUSD.Location = New System.Drawing.Point(9, 86)
        Me.rdCHFUSD.Name = "rdCHFUSD"
        Me.rdCHFUSD.Size = New System.Drawing.Size(74, 17)
        Me.rdCHFUSD.TabIndex = 3
        Me.rdCHFUSD.Text = "CHF/USD"
        '
        'rdCADUSD
        '
        Me.rdCADUSD.AutoSize = True
        Me.rdCADUSD.ButtonProperties.BorderOffset = 2
        Me.rdCADUSD.Location = New System.Drawing.Point(9, 57)
        Me.rdCADUSD.Name = "rdCADUSD"
        Me.rdCADUSD.Size = New System.Drawing.Size(75, 17)
        Me.rdCADUSD.TabIndex = 2
        Me.rdCADUSD.Tag = "CAD/USD"
        Me.rdCADUSD.Text = "USD/CAD"
        '
        'rdAUDUSD
        '
        Me.rdAUDUSD.AutoSize = True
        Me.rdAUDUSD.ButtonProperties.BorderOffset = 2
        Me.rdAUDUSD.Location = New System.Drawing.Point(9, 28)
        Me.rdAUDUSD.Name = "rdAUDUSD"
        Me.rdAUDUSD.Size = New System.Drawing.Size(76, 17)
        Me.rdAUDUSD.TabIndex = 1
        Me.rdAUDUSD.Text = "AUD/USD"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.grpSymbols)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(5, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel1.Size = New System.Drawing.Size(125, 480)
        Me.Panel1.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.m_ctlChart, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ctlMatrix1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(130, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(806, 480)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'm_ctlChart
        '
        Me.m_ctlChart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_ctlChart.AutoSize = True
        Me.m_ctlChart.DrawingLineStudy = False
        Me.m_ctlChart.Location = New System.Drawing.Point(3, 3)
        Me.m_ctlChart.Name = "m_ctlChart"
        Me.m_ctlChart.Size = New System.Drawing.Size(800, 356)
        Me.m_ctlChart.TabIndex = 2
        Me.m_ctlChart.Visible = False
        '
        'ctlMatrix1
        '
        Me.ctlMatrix1.AutoSize = True
        Me.ctlMatrix1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlMatrix1.Location = New System.Drawing.Point(3, 365)
        Me.ctlMatrix1.Name = "ctlMatrix1"
        Me.ctlMatrix1.Size = New System.Drawing.Size(800, 112)
        Me.ctlMatrix1.TabIndex = 3
        Me.ctlMatrix1.Visible = False
        '
        'ctlFXDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoScrollMinSize = New System.Drawing.Size(250, 390)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ctlFXDB"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(941, 490)
        Me.grpSymbols.ResumeLayout(False)
        Me.grpSymbols.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpSymbols As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents rdEURGBP As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdNZDJPY As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdGBPJPY As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdEURJPY As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdAUDJPY As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdNZDUSD As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdUSDJPY As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdGBPUSD As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdEURUSD As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdCHFUSD As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdCADUSD As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents rdAUDUSD As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents ctlChart As M4.ctlChart
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents m_ctlChart As ctlChart
    Friend WithEvents ctlMatrix1 As ctlMatrix

End Class
