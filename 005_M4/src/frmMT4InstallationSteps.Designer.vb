<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMT4InstallationSteps
    Inherits Nevron.UI.WinForm.Controls.NForm

    'Form overrides dispose to clean up the component list.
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
        Me.txtSteps = New System.Windows.Forms.TextBox
        Me.cmdOK = New Nevron.UI.WinForm.Controls.NButton
        Me.SuspendLayout()
        '
        'txtSteps
        '
        Me.txtSteps.Location = New System.Drawing.Point(12, 12)
        Me.txtSteps.Multiline = True
        Me.txtSteps.Name = "txtSteps"
        Me.txtSteps.ReadOnly = True
        Me.txtSteps.Size = New System.Drawing.Size(420, 170)
        Me.txtSteps.TabIndex = 0
        Me.txtSteps.TabStop = False
        Me.txtSteps.Lines = New String() { _
            "WelvarixFX could not reach the MetaTrader 4 API at localhost:55555.", _
            "", _
            "1. Start MetaTrader 4 and log in to your trading account.", _
            "2. Make sure the MetaTrader API expert is in the experts folder of the terminal;", _
            "   WelvarixFX copies it there before it trades.", _
            "3. Attach the expert to one chart and allow DLL imports and live trading", _
            "   in its properties.", _
            "4. Turn on Expert Advisors in the toolbar of MetaTrader 4.", _
            "5. Try again."}
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(357, 192)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        '
        'frmMT4InstallationSteps
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(444, 227)
        Me.Controls.Add(Me.txtSteps)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMT4InstallationSteps"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MetaTrader 4 API"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSteps As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As Nevron.UI.WinForm.Controls.NButton
End Class
