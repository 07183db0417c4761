<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmValidCurrencyPairs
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
        Me.lblMessage = New System.Windows.Forms.Label
        Me.cmbValidCurrencies = New System.Windows.Forms.ComboBox
        Me.lblCurrencyPair1 = New System.Windows.Forms.Label
        Me.lblCurrencyPair2 = New System.Windows.Forms.Label
        Me.lblCurrencyPair3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnUseCurrency = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(12, 11)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(489, 23)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "Message"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbValidCurrencies
        '
        Me.cmbValidCurrencies.FormattingEnabled = True
        Me.cmbValidCurrencies.Location = New System.Drawing.Point(157, 199)
        Me.cmbValidCurrencies.Name = "cmbValidCurrencies"
        Me.cmbValidCurrencies.Size = New System.Drawing.Size(121, 21)
        Me.cmbValidCurrencies.TabIndex = 1
        '
        'lblCurrencyPair1
        '
        Me.lblCurrencyPair1.Location = New System.Drawing.Point(29, 54)
        Me.lblCurrencyPair1.Name = "lblCurrencyPair1"
        Me.lblCurrencyPair1.Padding = New System.Windows.Forms.Padding(1)
        Me.lblCurrencyPair1.Size = New System.Drawing.Size(119, 126)
        Me.lblCurrencyPair1.TabIndex = 2
        Me.lblCurrencyPair1.Text = "Label2"
        '
        'lblCurrencyPair2
        '
        Me.lblCurrencyPair2.Location = New System.Drawing.Point(173, 54)
        Me.lblCurrencyPair2.Name = "lblCurrencyPair2"
        Me.lblCurrencyPair2.Size = New System.Drawing.Size(119, 126)
        Me.lblCurrencyPair2.TabIndex = 3
        Me.lblCurrencyPair2.Text = "Label2"
        '
        'lblCurrencyPair3
        '
        Me.lblCurrencyPair3.Location = New System.Drawing.Point(315, 54)
        Me.lblCurrencyPair3.Name = "lblCurrencyPair3"
        Me.lblCurrencyPair3.Size = New System.Drawing.Size(119, 126)
        Me.lblCurrencyPair3.TabIndex = 4
        Me.lblCurrencyPair3.Text = "Label3"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 197)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(145, 23)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Do you mean any of these?"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnUseCurrency
        '
        Me.btnUseCurrency.Location = New System.Drawing.Point(282, 199)
        Me.btnUseCurrency.Name = "btnUseCurrency"
        Me.btnUseCurrency.Size = New System.Drawing.Size(241, 23)
        Me.btnUseCurrency.TabIndex = 6
        Me.btnUseCurrency.Text = "Yes, Use this currency pair"
        Me.btnUseCurrency.UseVisualStyleBackColor = True
        '
        'frmValidCurrencyPairs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(530, 244)
        Me.Controls.Add(Me.btnUseCurrency)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblCurrencyPair3)
        Me.Controls.Add(Me.lblCurrencyPair2)
        Me.Controls.Add(Me.lblCurrencyPair1)
        Me.Controls.Add(Me.cmbValidCurrencies)
        Me.Controls.Add(Me.lblMessage)
        Me.Name = "frmValidCurrencyPairs"
        Me.Text = "Valid Currency Pairs"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents cmbValidCurrencies As System.Windows.Forms.ComboBox
    Friend WithEvents lblCurrencyPair1 As System.Windows.Forms.Label
    Friend WithEvents lblCurrencyPair2 As System.Windows.Forms.Label
    Friend WithEvents lblCurrencyPair3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnUseCurrency As System.Windows.Forms.Button
End Class
