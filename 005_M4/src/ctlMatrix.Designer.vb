<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlMatrix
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
    ' The controls are placed in a grid by the constructor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lstImages1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lstImages2 = New System.Windows.Forms.ImageList(Me.components)
        Me.pict00 = New System.Windows.Forms.PictureBox : Me.pict01 = New System.Windows.Forms.PictureBox : Me.pict02 = New System.Windows.Forms.PictureBox : Me.pict03 = New System.Windows.Forms.PictureBox : Me.pict04 = New System.Windows.Forms.PictureBox : Me.pict05 = New System.Windows.Forms.PictureBox
        Me.pict10 = New System.Windows.Forms.PictureBox : Me.pict11 = New System.Windows.Forms.PictureBox : Me.pict12 = New System.Windows.Forms.PictureBox : Me.pict13 = New System.Windows.Forms.PictureBox : Me.pict14 = New System.Windows.Forms.PictureBox : Me.pict15 = New System.Windows.Forms.PictureBox
        Me.pict20 = New System.Windows.Forms.PictureBox : Me.pict21 = New System.Windows.Forms.PictureBox : Me.pict22 = New System.Windows.Forms.PictureBox : Me.pict23 = New System.Windows.Forms.PictureBox : Me.pict24 = New System.Windows.Forms.PictureBox : Me.pict25 = New System.Windows.Forms.PictureBox
        Me.pict30 = New System.Windows.Forms.PictureBox : Me.pict31 = New System.Windows.Forms.PictureBox : Me.pict32 = New System.Windows.Forms.PictureBox : Me.pict33 = New System.Windows.Forms.PictureBox : Me.pict34 = New System.Windows.Forms.PictureBox : Me.pict35 = New System.Windows.Forms.PictureBox
        Me.pict40 = New System.Windows.Forms.PictureBox : Me.pict41 = New System.Windows.Forms.PictureBox : Me.pict42 = New System.Windows.Forms.PictureBox : Me.pict43 = New System.Windows.Forms.PictureBox : Me.pict44 = New System.Windows.Forms.PictureBox : Me.pict45 = New System.Windows.Forms.PictureBox
        Me.pictRSDiff = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label : Me.Label2 = New System.Windows.Forms.Label : Me.Label3 = New System.Windows.Forms.Label : Me.Label4 = New System.Windows.Forms.Label : Me.Label5 = New System.Windows.Forms.Label : Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label : Me.Label8 = New System.Windows.Forms.Label : Me.Label9 = New System.Windows.Forms.Label : Me.Label10 = New System.Windows.Forms.Label : Me.Label11 = New System.Windows.Forms.Label : Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label : Me.Label14 = New System.Windows.Forms.Label : Me.Label15 = New System.Windows.Forms.Label : Me.Label16 = New System.Windows.Forms.Label : Me.Label17 = New System.Windows.Forms.Label : Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label : Me.Label20 = New System.Windows.Forms.Label : Me.Label21 = New System.Windows.Forms.Label : Me.Label22 = New System.Windows.Forms.Label : Me.Label23 = New System.Windows.Forms.Label : Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label : Me.Label26 = New System.Windows.Forms.Label : Me.Label27 = New System.Windows.Forms.Label : Me.Label28 = New System.Windows.Forms.Label : Me.Label29 = New System.Windows.Forms.Label : Me.Label30 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label : Me.Label34 = New System.Windows.Forms.Label : Me.lblRS1 = New System.Windows.Forms.Label : Me.lblRS2 = New System.Windows.Forms.Label : Me.lblIdx = New System.Windows.Forms.Label : Me.lblPipRange = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lstImages1
        '
        Me.lstImages1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.lstImages1.ImageSize = New System.Drawing.Size(16, 16)
        '
        'lstImages2
        '
        Me.lstImages2.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.lstImages2.ImageSize = New System.Drawing.Size(16, 16)
        '
        'ctlMatrix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "ctlMatrix"
        Me.Size = New System.Drawing.Size(800, 112)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstImages1 As System.Windows.Forms.ImageList
    Friend WithEvents lstImages2 As System.Windows.Forms.ImageList
    Friend WithEvents pict00 As System.Windows.Forms.PictureBox
    Friend WithEvents pict01 As System.Windows.Forms.PictureBox
    Friend WithEvents pict02 As System.Windows.Forms.PictureBox
    Friend WithEvents pict03 As System.Windows.Forms.PictureBox
    Friend WithEvents pict04 As System.Windows.Forms.PictureBox
    Friend WithEvents pict05 As System.Windows.Forms.PictureBox
    Friend WithEvents pict10 As System.Windows.Forms.PictureBox
    Friend WithEvents pict11 As System.Windows.Forms.PictureBox
    Friend WithEvents pict12 As System.Windows.Forms.PictureBox
    Friend WithEvents pict13 As System.Windows.Forms.PictureBox
    Friend WithEvents pict14 As System.Windows.Forms.PictureBox
    Friend WithEvents pict15 As System.Windows.Forms.PictureBox
    Friend WithEvents pict20 As System.Windows.Forms.PictureBox
    Friend WithEvents pict21 As System.Windows.Forms.PictureBox
    Friend WithEvents pict22 As System.Windows.Forms.PictureBox
    Friend WithEvents pict23 As System.Windows.Forms.PictureBox
    Friend WithEvents pict24 As System.Windows.Forms.PictureBox
    Friend WithEvents pict25 As System.Windows.Forms.PictureBox
    Friend WithEvents pict30 As System.Windows.Forms.PictureBox
    Friend WithEvents pict31 As System.Windows.Forms.PictureBox
    Friend WithEvents pict32 As System.Windows.Forms.PictureBox
    Friend WithEvents pict33 As System.Windows.Forms.PictureBox
    Friend WithEvents pict34 As System.Windows.Forms.PictureBox
    Friend WithEvents pict35 As System.Windows.Forms.PictureBox
    Friend WithEvents pict40 As System.Windows.Forms.PictureBox
    Friend WithEvents pict41 As System.Windows.Forms.PictureBox
    Friend WithEvents pict42 As System.Windows.Forms.PictureBox
    Friend WithEvents pict43 As System.Windows.Forms.PictureBox
    Friend WithEvents pict44 As System.Windows.Forms.PictureBox
    Friend WithEvents pict45 As System.Windows.Forms.PictureBox
    Friend WithEvents pictRSDiff As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents lblRS1 As System.Windows.Forms.Label
    Friend WithEvents lblRS2 As System.Windows.Forms.Label
    Friend WithEvents lblIdx As System.Windows.Forms.Label
    Friend WithEvents lblPipRange As System.Windows.Forms.Label
End Class
