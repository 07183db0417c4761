<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChartColors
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
        Me.NColorElements = New Nevron.UI.WinForm.Controls.NColorPane()
        Me.cmdApply = New Nevron.UI.WinForm.Controls.NButton()
        Me.cmdClose = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.grpColors = New System.Windows.Forms.GroupBox()
        Me.grpElements = New System.Windows.Forms.GroupBox()
        Me.grpColors.SuspendLayout()
        Me.SuspendLayout()
        '
        'NColorElements
        '
        CType(Me.NColorElements, Nevron.UI.WinForm.Controls.NCommandParent).BackgroundType = Nevron.UI.WinForm.Controls.BackgroundType.Color
        Me.NColorElements.Location = New System.Drawing.Point(6, 17)
        Me.NColorElements.Name = "NColorElements"
        Me.NColorElements.Size = New System.Drawing.Size(281, 260)
        Me.NColorElements.TabIndex = 5
        Me.NColorElements.TabStop = False
        Me.NColorElements.Text = "NColorPane1"
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.Location = New System.Drawing.Point(390, 356)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(80, 23)
        Me.cmdApply.TabIndex = 2
        Me.cmdApply.Text = "&Apply Changes"
        Me.cmdApply.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(308, 356)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 23)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'lblMessage
        '
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(3, 16)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(288, 279)
        Me.lblMessage.TabIndex = 9
        Me.lblMessage.Text = "Select an element from the left side to change the color"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblMessage.UseCompatibleTextRendering = True
        '
        'grpColors
        '
        Me.grpColors.Controls.Add(Me.lblMessage)
        Me.grpColors.Controls.Add(Me.NColorElements)
        Me.grpColors.Location = New System.Drawing.Point(183, 12)
        Me.grpColors.Name = "grpColors"
        Me.grpColors.Size = New System.Drawing.Size(294, 298)
        Me.grpColors.TabIndex = 10
        Me.grpColors.TabStop = False
        Me.grpColors.Text = "Element color"
        '
        'grpElements
        '
        Me.grpElements.Location = New System.Drawing.Point(12, 12)
        Me.grpElements.Name = "grpElements"
        Me.grpElements.Size = New System.Drawing.Size(165, 298)
        Me.grpElements.TabIndex = 11
        Me.grpElements.TabStop = False
        Me.grpElements.Text = "Chart Elements"
        '
        'frmChartColors
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(489, 381)
        Me.Controls.Add(Me.grpElements)
        Me.Controls.Add(Me.grpColors)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdApply)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChartColors"
        Me.Text = "Chart Colors"
        Me.grpColors.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NColorElements As Nevron.UI.WinForm.Controls.NColorPane
    Friend WithEvents cmdApply As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents cmdClose As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents grpColors As System.Windows.Forms.GroupBox
    Friend WithEvents grpElements As System.Windows.Forms.GroupBox
End Class
