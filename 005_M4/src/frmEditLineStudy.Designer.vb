<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditLineStudy
    Inherits System.Windows.Forms.Form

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
        Me.lblLine0 = New System.Windows.Forms.Label
        Me.lblLine1 = New System.Windows.Forms.Label
        Me.lblLine2 = New System.Windows.Forms.Label
        Me.lblLine3 = New System.Windows.Forms.Label
        Me.lblLine4 = New System.Windows.Forms.Label
        Me.lblLine5 = New System.Windows.Forms.Label
        Me.lblLine6 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtLinePM0 = New System.Windows.Forms.TextBox
        Me.txtLinePM1 = New System.Windows.Forms.TextBox
        Me.txtLinePM2 = New System.Windows.Forms.TextBox
        Me.txtLinePM3 = New System.Windows.Forms.TextBox
        Me.txtLinePM4 = New System.Windows.Forms.TextBox
        Me.txtLinePM5 = New System.Windows.Forms.TextBox
        Me.txtLinePM6 = New System.Windows.Forms.TextBox
        Me.btnApplyChanges = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtLineWght6 = New System.Windows.Forms.TextBox
        Me.txtLineWght5 = New System.Windows.Forms.TextBox
        Me.txtLineWght4 = New System.Windows.Forms.TextBox
        Me.txtLineWght3 = New System.Windows.Forms.TextBox
        Me.txtLineWght2 = New System.Windows.Forms.TextBox
        Me.txtLineWght1 = New System.Windows.Forms.TextBox
        Me.txtLineWght0 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtLineColor6 = New System.Windows.Forms.TextBox
        Me.txtLineColor5 = New System.Windows.Forms.TextBox
        Me.txtLineColor4 = New System.Windows.Forms.TextBox
        Me.txtLineColor3 = New System.Windows.Forms.TextBox
        Me.txtLineColor2 = New System.Windows.Forms.TextBox
        Me.txtLineColor1 = New System.Windows.Forms.TextBox
        Me.txtLineColor0 = New System.Windows.Forms.TextBox
        Me.NclrLine = New Nevron.UI.WinForm.Controls.NColorPane
        Me.btnClose = New System.Windows.Forms.Button
        Me.epFibonacciRetracement = New System.Windows.Forms.ErrorProvider(Me.components)
        Dim cboLineStyle0 As System.Windows.Forms.ComboBox = New System.Windows.Forms.ComboBox
        Dim cboLineStyle1 As System.Windows.Forms.ComboBox = New System.Windows.Forms.ComboBox
        Dim cboLineStyle2 As System.Windows.Forms.ComboBox = New System.Windows.Forms.ComboBox
        Dim cboLineStyle3 As System.Windows.Forms.ComboBox = New System.Windows.Forms.ComboBox
        Dim cboLineStyle4 As System.Windows.Forms.ComboBox = New System.Windows.Forms.ComboBox
        Dim cboLineStyle5 As System.Windows.Forms.ComboBox = New System.Windows.Forms.ComboBox
        Dim cboLineStyle6 As System.Windows.Forms.ComboBox = New System.Windows.Forms.ComboBox
        CType(Me.epFibonacciRetracement, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLine0
        '
        Me.lblLine0.AutoSize = True
        Me.lblLine0.Location = New System.Drawing.Point(12, 45)
        Me.lblLine0.Name = "lblLine0"
        Me.lblLine0.Size = New System.Drawing.Size(36, 13)
        Me.lblLine0.TabIndex = 0
        Me.lblLine0.Text = "Line 1"
        '
        'lblLine1
        '
        Me.lblLine1.AutoSize = True
        Me.lblLine1.Location = New System.Drawing.Point(12, 72)
        Me.lblLine1.Name = "lblLine1"
        Me.lblLine1.Size = New System.Drawing.Size(36, 13)
        Me.lblLine1.TabIndex = 1
        Me.lblLine1.Text = "Line 2"
        '
        'lblLine2
        '
        Me.lblLine2.AutoSize = True
        Me.lblLine2.Location = New System.Drawing.Point(12, 99)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(36, 13)
        Me.lblLine2.TabIndex = 3
        Me.lblLine2.Text = "Line 3"
        '
        'lblLine3
        '
        Me.lblLine3.AutoSize = True
        Me.lblLine3.Location = New System.Drawing.Point(12, 125)
        Me.lblLine3.Name = "lblLine3"
        Me.lblLine3.Size = New System.Drawing.Size(36, 13)
        Me.lblLine3.TabIndex = 2
        Me.lblLine3.Text = "Line 4"
        '
        'lblLine4
        '
        Me.lblLine4.AutoSize = True
        Me.lblLine4.Location = New System.Drawing.Point(12, 150)
        Me.lblLine4.Name = "lblLine4"
        Me.lblLine4.Size = New System.Drawing.Size(36, 13)
        Me.lblLine4.TabIndex = 4
        Me.lblLine4.Text = "Line 5"
        '
        'lblLine5
        '
        Me.lblLine5.AutoSize = True
        Me.lblLine5.Location = New System.Drawing.Point(12, 174)
        Me.lblLine5.Name = "lblLine5"
        Me.lblLine5.Size = New System.Drawing.Size(36, 13)
        Me.lblLine5.TabIndex = 6
        Me.lblLine5.Text = "Line 6"
        '
        'lblLine6
        '
        Me.lblLine6.AutoSize = True
        Me.lblLine6.Location = New System.Drawing.Point(12, 200)
        Me.lblLine6.Name = "lblLine6"
        Me.lblLine6.Size = New System.Drawing.Size(36, 13)
        Me.lblLine6.TabIndex = 5
        Me.lblLine6.Text = "Line 7"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(85, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(124, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Percentage Measure"
        '
        'txtLinePM0
        '
        Me.txtLinePM0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLinePM0.Location = New System.Drawing.Point(100, 43)
        Me.txtLinePM0.Name = "txtLinePM0"
        Me.txtLinePM0.Size = New System.Drawing.Size(100, 20)
        Me.txtLinePM0.TabIndex = 8
        '
        'txtLinePM1
        '
        Me.txtLinePM1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLinePM1.Location = New System.Drawing.Point(100, 69)
        Me.txtLinePM1.Name = "txtLinePM1"
        Me.txtLinePM1.Size = New System.Drawing.Size(100, 20)
        Me.txtLinePM1.TabIndex = 9
        '
        'txtLinePM2
        '
        Me.txtLinePM2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLinePM2.Location = New System.Drawing.Point(100, 95)
        Me.txtLinePM2.Name = "txtLinePM2"
        Me.txtLinePM2.Size = New System.Drawing.Size(100, 20)
        Me.txtLinePM2.TabIndex = 10
        '
        'txtLinePM3
        '
        Me.txtLinePM3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLinePM3.Location = New System.Drawing.Point(100, 120)
        Me.txtLinePM3.Name = "txtLinePM3"
        Me.txtLinePM3.Size = New System.Drawing.Size(100, 20)
        Me.txtLinePM3.TabIndex = 11
        '
        'txtLinePM4
        '
        Me.txtLinePM4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLinePM4.Location = New System.Drawing.Point(100, 145)
        Me.txtLinePM4.Name = "txtLinePM4"
        Me.txtLinePM4.Size = New System.Drawing.Size(100, 20)
        Me.txtLinePM4.TabIndex = 12
        '
        'txtLinePM5
        '
        Me.txtLinePM5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLinePM5.Location = New System.Drawing.Point(100, 171)
        Me.txtLinePM5.Name = "txtLinePM5"
        Me.txtLinePM5.Size = New System.Drawing.Size(100, 20)
        Me.txtLinePM5.TabIndex = 13
        '
        'txtLinePM6
        '
        Me.txtLinePM6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLinePM6.Location = New System.Drawing.Point(100, 198)
        Me.txtLinePM6.Name = "txtLinePM6"
        Me.txtLinePM6.Size = New System.Drawing.Size(100, 20)
        Me.txtLinePM6.TabIndex = 14
        '
        'btnApplyChanges
        '
        Me.btnApplyChanges.Location = New System.Drawing.Point(169, 238)
        Me.btnApplyChanges.Name = "btnApplyChanges"
        Me.btnApplyChanges.Size = New System.Drawing.Size(75, 23)
        Me.btnApplyChanges.TabIndex = 15
        Me.btnApplyChanges.Text = "Apply"
        Me.btnApplyChanges.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(212, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Weight"
        '
        'txtLineWght6
        '
        Me.txtLineWght6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineWght6.Location = New System.Drawing.Point(212, 199)
        Me.txtLineWght6.Name = "txtLineWght6"
        Me.txtLineWght6.Size = New System.Drawing.Size(41, 20)
        Me.txtLineWght6.TabIndex = 23
        '
        'txtLineWght5
        '
        Me.txtLineWght5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineWght5.Location = New System.Drawing.Point(212, 172)
        Me.txtLineWght5.Name = "txtLineWght5"
        Me.txtLineWght5.Size = New System.Drawing.Size(41, 20)
        Me.txtLineWght5.TabIndex = 22
        '
        'txtLineWght4
        '
        Me.txtLineWght4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineWght4.Location = New System.Drawing.Point(212, 146)
        Me.txtLineWght4.Name = "txtLineWght4"
        Me.txtLineWght4.Size = New System.Drawing.Size(41, 20)
        Me.txtLineWght4.TabIndex = 21
        '
        'txtLineWght3
        '
        Me.txtLineWght3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineWght3.Location = New System.Drawing.Point(212, 121)
        Me.txtLineWght3.Name = "txtLineWght3"
        Me.txtLineWght3.Size = New System.Drawing.Size(41, 20)
        Me.txtLineWght3.TabIndex = 20
        '
        'txtLineWght2
        '
        Me.txtLineWght2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineWght2.Location = New System.Drawing.Point(212, 96)
        Me.txtLineWght2.Name = "txtLineWght2"
        Me.txtLineWght2.Size = New System.Drawing.Size(41, 20)
        Me.txtLineWght2.TabIndex = 19
        '
        'txtLineWght1
        '
        Me.txtLineWght1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineWght1.Location = New System.Drawing.Point(212, 70)
        Me.txtLineWght1.Name = "txtLineWght1"
        Me.txtLineWght1.Size = New System.Drawing.Size(41, 20)
        Me.txtLineWght1.TabIndex = 18
        '
        'txtLineWght0
        '
        Me.txtLineWght0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineWght0.Location = New System.Drawing.Point(212, 44)
        Me.txtLineWght0.Name = "txtLineWght0"
        Me.txtLineWght0.Size = New System.Drawing.Size(41, 20)
        Me.txtLineWght0.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(289, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "Style"
        '
        'cboLineStyle0
        '
        cboLineStyle0.DropDownHeight = 100
        cboLineStyle0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboLineStyle0.DropDownWidth = 115
        cboLineStyle0.FormattingEnabled = True
        cboLineStyle0.IntegralHeight = False
        cboLineStyle0.Items.AddRange(New Object() {"Dash", "Dot", "Dash Dot", "Solid"})
        cboLineStyle0.Location = New System.Drawing.Point(259, 44)
        cboLineStyle0.Name = "cboLineStyle0"
        cboLineStyle0.Size = New System.Drawing.Size(117, 21)
        cboLineStyle0.TabIndex = 25
        '
        'cboLineStyle1
        '
        cboLineStyle1.DropDownHeight = 100
        cboLineStyle1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboLineStyle1.DropDownWidth = 115
        cboLineStyle1.FormattingEnabled = True
        cboLineStyle1.IntegralHeight = False
        cboLineStyle1.Items.AddRange(New Object() {"Dash", "Dot", "Dash Dot", "Solid"})
        cboLineStyle1.Location = New System.Drawing.Point(259, 70)
        cboLineStyle1.Name = "cboLineStyle1"
        cboLineStyle1.Size = New System.Drawing.Size(117, 21)
        cboLineStyle1.TabIndex = 26
        '
        'cboLineStyle2
        '
        cboLineStyle2.DropDownHeight = 100
        cboLineStyle2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboLineStyle2.DropDownWidth = 115
        cboLineStyle2.FormattingEnabled = True
        cboLineStyle2.IntegralHeight = False
        cboLineStyle2.Items.AddRange(New Object() {"Dash", "Dot", "Dash Dot", "Solid"})
        cboLineStyle2.Location = New System.Drawing.Point(259, 96)
        cboLineStyle2.Name = "cboLineStyle2"
        cboLineStyle2.Size = New System.Drawing.Size(117, 21)
        cboLineStyle2.TabIndex = 27
        '
        'cboLineStyle3
        '
        cboLineStyle3.DropDownHeight = 100
        cboLineStyle3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboLineStyle3.DropDownWidth = 115
        cboLineStyle3.FormattingEnabled = True
        cboLineStyle3.IntegralHeight = False
        cboLineStyle3.Items.AddRange(New Object() {"Dash", "Dot", "Dash Dot", "Solid"})
        cboLineStyle3.Location = New System.Drawing.Point(259, 122)
        cboLineStyle3.Name = "cboLineStyle3"
        cboLineStyle3.Size = New System.Drawing.Size(117, 21)
        cboLineStyle3.TabIndex = 28
        '
        'cboLineStyle4
        '
        cboLineStyle4.DropDownHeight = 100
        cboLineStyle4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboLineStyle4.DropDownWidth = 115
        cboLineStyle4.FormattingEnabled = True
        cboLineStyle4.IntegralHeight = False
        cboLineStyle4.Items.AddRange(New Object() {"Dash", "Dot", "Dash Dot", "Solid"})
        cboLineStyle4.Location = New System.Drawing.Point(259, 147)
        cboLineStyle4.Name = "cboLineStyle4"
        cboLineStyle4.Size = New System.Drawing.Size(117, 21)
        cboLineStyle4.TabIndex = 29
        '
        'cboLineStyle5
        '
        cboLineStyle5.DropDownHeight = 100
        cboLineStyle5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboLineStyle5.DropDownWidth = 115
        cboLineStyle5.FormattingEnabled = True
        cboLineStyle5.IntegralHeight = False
        cboLineStyle5.Items.AddRange(New Object() {"Dash", "Dot", "Dash Dot", "Solid"})
        cboLineStyle5.Location = New System.Drawing.Point(259, 172)
        cboLineStyle5.Name = "cboLineStyle5"
        cboLineStyle5.Size = New System.Drawing.Size(117, 21)
        cboLineStyle5.TabIndex = 30
        '
        'cboLineStyle6
        '
        cboLineStyle6.DropDownHeight = 100
        cboLineStyle6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboLineStyle6.DropDownWidth = 115
        cboLineStyle6.FormattingEnabled = True
        cboLineStyle6.IntegralHeight = False
        cboLineStyle6.Items.AddRange(New Object() {"Dash", "Dot", "Dash Dot", "Solid"})
        cboLineStyle6.Location = New System.Drawing.Point(259, 197)
        cboLineStyle6.Name = "cboLineStyle6"
        cboLineStyle6.Size = New System.Drawing.Size(117, 21)
        cboLineStyle6.TabIndex = 31
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(395, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Color"
        '
        'txtLineColor6
        '
        Me.txtLineColor6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineColor6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtLineColor6.Location = New System.Drawing.Point(393, 198)
        Me.txtLineColor6.Name = "txtLineColor6"
        Me.txtLineColor6.Size = New System.Drawing.Size(41, 20)
        Me.txtLineColor6.TabIndex = 39
        '
        'txtLineColor5
        '
        Me.txtLineColor5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineColor5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtLineColor5.Location = New System.Drawing.Point(393, 171)
        Me.txtLineColor5.Name = "txtLineColor5"
        Me.txtLineColor5.Size = New System.Drawing.Size(41, 20)
        Me.txtLineColor5.TabIndex = 38
        '
        'txtLineColor4
        '
        Me.txtLineColor4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineColor4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtLineColor4.Location = New System.Drawing.Point(393, 145)
        Me.txtLineColor4.Name = "txtLineColor4"
        Me.txtLineColor4.Size = New System.Drawing.Size(41, 20)
        Me.txtLineColor4.TabIndex = 37
        '
        'txtLineColor3
        '
        Me.txtLineColor3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineColor3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtLineColor3.Location = New System.Drawing.Point(393, 120)
        Me.txtLineColor3.Name = "txtLineColor3"
        Me.txtLineColor3.Size = New System.Drawing.Size(41, 20)
        Me.txtLineColor3.TabIndex = 36
        '
        'txtLineColor2
        '
        Me.txtLineColor2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineColor2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtLineColor2.Location = New System.Drawing.Point(393, 95)
        Me.txtLineColor2.Name = "txtLineColor2"
        Me.txtLineColor2.Size = New System.Drawing.Size(41, 20)
        Me.txtLineColor2.TabIndex = 35
        '
        'txtLineColor1
        '
        Me.txtLineColor1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineColor1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtLineColor1.Location = New System.Drawing.Point(393, 69)
        Me.txtLineColor1.Name = "txtLineColor1"
        Me.txtLineColor1.Size = New System.Drawing.Size(41, 20)
        Me.txtLineColor1.TabIndex = 34
        '
        'txtLineColor0
        '
        Me.txtLineColor0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineColor0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtLineColor0.Location = New System.Drawing.Point(393, 43)
        Me.txtLineColor0.Name = "txtLineColor0"
        Me.txtLineColor0.Size = New System.Drawing.Size(41, 20)
        Me.txtLineColor0.TabIndex = 33
        '
        'NclrLine
        '
        Me.NclrLine.BackgroundType = Nevron.UI.WinForm.Controls.BackgroundType.ButtonFace
        Me.NclrLine.Location = New System.Drawing.Point(440, 12)
        Me.NclrLine.Name = "NclrLine"
        Me.NclrLine.Size = New System.Drawing.Size(281, 260)
        Me.NclrLine.TabIndex = 40
        Me.NclrLine.TabStop = False
        Me.NclrLine.Text = "NColorPane1"
        Me.NclrLine.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(250, 238)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 41
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'epFibonacciRetracement
        '
        Me.epFibonacciRetracement.ContainerControl = Me
        '
        'frmEditLineStudy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(707, 272)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.NclrLine)
        Me.Controls.Add(Me.txtLineColor6)
        Me.Controls.Add(Me.txtLineColor5)
        Me.Controls.Add(Me.txtLineColor4)
        Me.Controls.Add(Me.txtLineColor3)
        Me.Controls.Add(Me.txtLineColor2)
        Me.Controls.Add(Me.txtLineColor1)
        Me.Controls.Add(Me.txtLineColor0)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(cboLineStyle6)
        Me.Controls.Add(cboLineStyle5)
        Me.Controls.Add(cboLineStyle4)
        Me.Controls.Add(cboLineStyle3)
        Me.Controls.Add(cboLineStyle2)
        Me.Controls.Add(cboLineStyle1)
        Me.Controls.Add(cboLineStyle0)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtLineWght6)
        Me.Controls.Add(Me.txtLineWght5)
        Me.Controls.Add(Me.txtLineWght4)
        Me.Controls.Add(Me.txtLineWght3)
        Me.Controls.Add(Me.txtLineWght2)
        Me.Controls.Add(Me.txtLineWght1)
        Me.Controls.Add(Me.txtLineWght0)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnApplyChanges)
        Me.Controls.Add(Me.txtLinePM6)
        Me.Controls.Add(Me.txtLinePM5)
        Me.Controls.Add(Me.txtLinePM4)
        Me.Controls.Add(Me.txtLinePM3)
        Me.Controls.Add(Me.txtLinePM2)
        Me.Controls.Add(Me.txtLinePM1)
        Me.Controls.Add(Me.txtLinePM0)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblLine5)
        Me.Controls.Add(Me.lblLine6)
        Me.Controls.Add(Me.lblLine4)
        Me.Controls.Add(Me.lblLine2)
        Me.Controls.Add(Me.lblLine3)
        Me.Controls.Add(Me.lblLine1)
        Me.Controls.Add(Me.lblLine0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditLineStudy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Fibonacci Retracement settings"
        CType(Me.epFibonacciRetracement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLine0 As System.Windows.Forms.Label
    Friend WithEvents lblLine1 As System.Windows.Forms.Label
    Friend WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents lblLine3 As System.Windows.Forms.Label
    Friend WithEvents lblLine4 As System.Windows.Forms.Label
    Friend WithEvents lblLine5 As System.Windows.Forms.Label
    Friend WithEvents lblLine6 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtLinePM0 As System.Windows.Forms.TextBox
    Friend WithEvents txtLinePM1 As System.Windows.Forms.TextBox
    Friend WithEvents txtLinePM2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLinePM3 As System.Windows.Forms.TextBox
    Friend WithEvents txtLinePM4 As System.Windows.Forms.TextBox
    Friend WithEvents txtLinePM5 As System.Windows.Forms.TextBox
    Friend WithEvents txtLinePM6 As System.Windows.Forms.TextBox
    Friend WithEvents btnApplyChanges As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLineWght6 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineWght5 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineWght4 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineWght3 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineWght2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineWght1 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineWght0 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLineColor6 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineColor5 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineColor4 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineColor3 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineColor2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineColor1 As System.Windows.Forms.TextBox
    Friend WithEvents txtLineColor0 As System.Windows.Forms.TextBox
    Friend WithEvents NclrLine As Nevron.UI.WinForm.Controls.NColorPane
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents epFibonacciRetracement As System.Windows.Forms.ErrorProvider
End Class
