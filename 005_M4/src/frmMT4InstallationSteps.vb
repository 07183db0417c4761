''' <summary>
''' Shown when the MetaTrader 4 bridge at localhost:55555 cannot be reached: how to get it running.
''' </summary>
Public Class frmMT4InstallationSteps

    Public Sub New()
        InitializeComponent()
        Me.Palette = frmMain.NevronPalette
    End Sub

End Class
