<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutputWindow
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Me.lstIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.lblConnectionStatus = New System.Windows.Forms.Label
        Me.lvMessages = New System.Windows.Forms.ListView
        Me.colTime = New System.Windows.Forms.ColumnHeader
        Me.colMessage = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'lstIcons
        '
        Me.lstIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.lstIcons.ImageSize = New System.Drawing.Size(16, 16)
        '
        'lblConnectionStatus
        '
        Me.lblConnectionStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblConnectionStatus.Name = "lblConnectionStatus"
        Me.lblConnectionStatus.Size = New System.Drawing.Size(400, 20)
        Me.lblConnectionStatus.TabIndex = 0
        Me.lblConnectionStatus.Text = "Not connected"
        Me.lblConnectionStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvMessages
        '
        Me.lvMessages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTime, Me.colMessage})
        Me.lvMessages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMessages.FullRowSelect = True
        Me.lvMessages.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvMessages.Name = "lvMessages"
        Me.lvMessages.SmallImageList = Me.lstIcons
        Me.lvMessages.TabIndex = 1
        Me.lvMessages.View = System.Windows.Forms.View.Details
        '
        'colTime
        '
        Me.colTime.Text = "Time"
        Me.colTime.Width = 80
        '
        'colMessage
        '
        Me.colMessage.Text = "Message"
        Me.colMessage.Width = 600
        '
        'OutputWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lvMessages)
        Me.Controls.Add(Me.lblConnectionStatus)
        Me.Name = "OutputWindow"
        Me.Size = New System.Drawing.Size(400, 150)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstIcons As System.Windows.Forms.ImageList
    Friend WithEvents lblConnectionStatus As System.Windows.Forms.Label
    Friend WithEvents lvMessages As System.Windows.Forms.ListView
    Friend WithEvents colTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMessage As System.Windows.Forms.ColumnHeader
End Class
