<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmException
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblErrorMessage = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnEmailClient = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnIgnore = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnExitApp = New Nevron.UI.WinForm.Controls.NButton()
        Me.memoError = New Nevron.UI.WinForm.Controls.NTextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ErrorCircle
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(75, 64)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblErrorMessage
        '
        Me.lblErrorMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblErrorMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblErrorMessage.Location = New System.Drawing.Point(93, 12)
        Me.lblErrorMessage.Name = "lblErrorMessage"
        Me.lblErrorMessage.Size = New System.Drawing.Size(385, 64)
        Me.lblErrorMessage.TabIndex = 1
        Me.lblErrorMessage.Text = "Label1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Please send us the error message showed below."
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnEmailClient)
        Me.Panel1.Controls.Add(Me.btnIgnore)
        Me.Panel1.Controls.Add(Me.btnExitApp)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 433)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(490, 44)
        Me.Panel1.TabIndex = 3
        '
        'btnEmailClient
        '
        Me.btnEmailClient.Location = New System.Drawing.Point(12, 9)
        Me.btnEmailClient.Name = "btnEmailClient"
        Me.btnEmailClient.Size = New System.Drawing.Size(130, 23)
        Me.btnEmailClient.TabIndex = 2
        Me.btnEmailClient.Text = "Launch Email Client"
        Me.btnEmailClient.UseVisualStyleBackColor = False
        '
        'btnIgnore
        '
        Me.btnIgnore.Location = New System.Drawing.Point(242, 9)
        Me.btnIgnore.Name = "btnIgnore"
        Me.btnIgnore.Size = New System.Drawing.Size(130, 23)
        Me.btnIgnore.TabIndex = 1
        Me.btnIgnore.Text = "Ignore And  Continue"
        Me.btnIgnore.UseVisualStyleBackColor = False
        '
        'btnExitApp
        '
        Me.btnExitApp.Location = New System.Drawing.Point(378, 9)
        Me.btnExitApp.Name = "btnExitApp"
        Me.btnExitApp.Size = New System.Drawing.Size(100, 23)
        Me.btnExitApp.TabIndex = 0
        Me.btnExitApp.Text = "Exit Application"
        Me.btnExitApp.UseVisualStyleBackColor = False
        '
        'memoError
        '
        Me.memoError.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.memoError.Location = New System.Drawing.Point(12, 95)
        Me.memoError.Multiline = True
        Me.memoError.Name = "memoError"
        Me.memoError.Size = New System.Drawing.Size(466, 332)
        Me.memoError.TabIndex = 4
        Me.memoError.Text = "NTextBox1"
        '
        'frmException
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 477)
        Me.Controls.Add(Me.memoError)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblErrorMessage)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "frmException"
        Me.Text = "Exception"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblErrorMessage As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnEmailClient As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnIgnore As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnExitApp As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents memoError As Nevron.UI.WinForm.Controls.NTextBox

End Class
