<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPatternRecognition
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
        Me.lblPatterns = New System.Windows.Forms.Label
        Me.lstPatterns = New System.Windows.Forms.ListBox
        Me.cmdBrowse = New Nevron.UI.WinForm.Controls.NButton
        Me.cmdOK = New Nevron.UI.WinForm.Controls.NButton
        Me.cmdCancel = New Nevron.UI.WinForm.Controls.NButton
        Me.SuspendLayout()
        '
        'lblPatterns
        '
        Me.lblPatterns.AutoSize = True
        Me.lblPatterns.Location = New System.Drawing.Point(12, 9)
        Me.lblPatterns.Name = "lblPatterns"
        Me.lblPatterns.Size = New System.Drawing.Size(49, 13)
        Me.lblPatterns.TabIndex = 0
        Me.lblPatterns.Text = "&Patterns:"
        '
        'lstPatterns
        '
        Me.lstPatterns.Location = New System.Drawing.Point(12, 27)
        Me.lstPatterns.Name = "lstPatterns"
        Me.lstPatterns.Size = New System.Drawing.Size(260, 160)
        Me.lstPatterns.Sorted = True
        Me.lstPatterns.TabIndex = 1
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(12, 197)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(75, 23)
        Me.cmdBrowse.TabIndex = 2
        Me.cmdBrowse.Text = "&Browse..."
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(116, 197)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(197, 197)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmPatternRecognition
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(284, 232)
        Me.Controls.Add(Me.lblPatterns)
        Me.Controls.Add(Me.lstPatterns)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPatternRecognition"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pattern Recognition"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPatterns As System.Windows.Forms.Label
    Friend WithEvents lstPatterns As System.Windows.Forms.ListBox
    Friend WithEvents cmdBrowse As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents cmdOK As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents cmdCancel As Nevron.UI.WinForm.Controls.NButton
End Class
