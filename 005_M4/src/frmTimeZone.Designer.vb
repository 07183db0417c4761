Imports Nevron.UI.WinForm.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTimeZone
    Inherits NForm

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
        Me.lblTimeZone = New System.Windows.Forms.Label
        Me.cmbTimeZone = New Nevron.UI.WinForm.Controls.NComboBox
        Me.cmdApply = New Nevron.UI.WinForm.Controls.NButton
        Me.SuspendLayout()
        '
        'lblTimeZone
        '
        Me.lblTimeZone.AutoSize = True
        Me.lblTimeZone.Location = New System.Drawing.Point(12, 34)
        Me.lblTimeZone.Name = "lblTimeZone"
        Me.lblTimeZone.Size = New System.Drawing.Size(58, 13)
        Me.lblTimeZone.TabIndex = 5
        Me.lblTimeZone.Text = "Time Zone"
        '
        'cmbTimeZone
        '
        Me.cmbTimeZone.ListProperties.ColumnOnLeft = False
        Me.cmbTimeZone.Location = New System.Drawing.Point(74, 30)
        Me.cmbTimeZone.Name = "cmbTimeZone"
        Me.cmbTimeZone.Size = New System.Drawing.Size(335, 22)
        Me.cmbTimeZone.TabIndex = 7
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(415, 30)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(77, 23)
        Me.cmdApply.TabIndex = 6
        Me.cmdApply.Text = "&Apply"
        Me.cmdApply.UseVisualStyleBackColor = False
        '
        'frmTimeZone
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(508, 86)
        Me.Controls.Add(Me.cmbTimeZone)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.lblTimeZone)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTimeZone"
        Me.Text = "Select Time Zone"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTimeZone As System.Windows.Forms.Label
    Friend WithEvents cmbTimeZone As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents cmdApply As Nevron.UI.WinForm.Controls.NButton
End Class
