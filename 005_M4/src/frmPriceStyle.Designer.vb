<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPriceStyle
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
        Me.lblParam1 = New System.Windows.Forms.Label
        Me.txtParam1 = New Nevron.UI.WinForm.Controls.NTextBox
        Me.lblParam2 = New System.Windows.Forms.Label
        Me.txtParam2 = New Nevron.UI.WinForm.Controls.NTextBox
        Me.cmdOK = New Nevron.UI.WinForm.Controls.NButton
        Me.cmdCancel = New Nevron.UI.WinForm.Controls.NButton
        Me.SuspendLayout()
        '
        'lblParam1
        '
        Me.lblParam1.AutoSize = True
        Me.lblParam1.Location = New System.Drawing.Point(12, 17)
        Me.lblParam1.Name = "lblParam1"
        Me.lblParam1.Size = New System.Drawing.Size(51, 13)
        Me.lblParam1.TabIndex = 0
        '
        'txtParam1
        '
        Me.txtParam1.Location = New System.Drawing.Point(110, 14)
        Me.txtParam1.Name = "txtParam1"
        Me.txtParam1.Size = New System.Drawing.Size(100, 18)
        Me.txtParam1.TabIndex = 1
        '
        'lblParam2
        '
        Me.lblParam2.AutoSize = True
        Me.lblParam2.Location = New System.Drawing.Point(12, 43)
        Me.lblParam2.Name = "lblParam2"
        Me.lblParam2.Size = New System.Drawing.Size(51, 13)
        Me.lblParam2.TabIndex = 2
        '
        'txtParam2
        '
        Me.txtParam2.Location = New System.Drawing.Point(110, 40)
        Me.txtParam2.Name = "txtParam2"
        Me.txtParam2.Size = New System.Drawing.Size(100, 18)
        Me.txtParam2.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(54, 72)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(135, 72)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmPriceStyle
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(224, 107)
        Me.Controls.Add(Me.lblParam1)
        Me.Controls.Add(Me.txtParam1)
        Me.Controls.Add(Me.lblParam2)
        Me.Controls.Add(Me.txtParam2)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPriceStyle"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Price Style"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblParam1 As System.Windows.Forms.Label
    Friend WithEvents txtParam1 As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents lblParam2 As System.Windows.Forms.Label
    Friend WithEvents txtParam2 As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents cmdOK As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents cmdCancel As Nevron.UI.WinForm.Controls.NButton
End Class
