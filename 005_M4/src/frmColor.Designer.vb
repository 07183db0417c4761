<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColor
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
        Me.flpSwatches = New System.Windows.Forms.FlowLayoutPanel
        Me.lblSelected = New System.Windows.Forms.Label
        Me.pnlSelected = New System.Windows.Forms.Panel
        Me.cmdMore = New Nevron.UI.WinForm.Controls.NButton
        Me.cmdOK = New Nevron.UI.WinForm.Controls.NButton
        Me.cmdCancel = New Nevron.UI.WinForm.Controls.NButton
        Me.SuspendLayout()
        '
        'flpSwatches
        '
        Me.flpSwatches.Location = New System.Drawing.Point(12, 12)
        Me.flpSwatches.Name = "flpSwatches"
        Me.flpSwatches.Size = New System.Drawing.Size(212, 54)
        Me.flpSwatches.TabIndex = 0
        '
        'lblSelected
        '
        Me.lblSelected.AutoSize = True
        Me.lblSelected.Location = New System.Drawing.Point(12, 80)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(40, 13)
        Me.lblSelected.TabIndex = 1
        Me.lblSelected.Text = "Colour:"
        '
        'pnlSelected
        '
        Me.pnlSelected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSelected.Location = New System.Drawing.Point(60, 76)
        Me.pnlSelected.Name = "pnlSelected"
        Me.pnlSelected.Size = New System.Drawing.Size(44, 22)
        Me.pnlSelected.TabIndex = 2
        '
        'cmdMore
        '
        Me.cmdMore.Location = New System.Drawing.Point(124, 75)
        Me.cmdMore.Name = "cmdMore"
        Me.cmdMore.Size = New System.Drawing.Size(100, 23)
        Me.cmdMore.TabIndex = 3
        Me.cmdMore.Text = "&More colors..."
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(68, 110)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(149, 110)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        '
        'frmColor
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(236, 145)
        Me.Controls.Add(Me.flpSwatches)
        Me.Controls.Add(Me.lblSelected)
        Me.Controls.Add(Me.pnlSelected)
        Me.Controls.Add(Me.cmdMore)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Color"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents flpSwatches As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblSelected As System.Windows.Forms.Label
    Friend WithEvents pnlSelected As System.Windows.Forms.Panel
    Friend WithEvents cmdMore As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents cmdOK As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents cmdCancel As Nevron.UI.WinForm.Controls.NButton
End Class
