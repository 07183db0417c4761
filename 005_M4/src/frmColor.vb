''' <summary>
''' Picks a colour from a row of swatches, or any colour through "More colors...".
''' </summary>
Public Class frmColor

    ''' <summary>
    ''' The sixteen swatches appear in flpSwatches in this order, so adding a colour here adds a
    ''' swatch with no other change.
    ''' </summary>
    Private Shared ReadOnly SWATCHES() As Color = {Color.Black, Color.White, Color.Gray, Color.Silver, _
        Color.Red, Color.Maroon, Color.Orange, Color.Yellow, Color.Olive, Color.Lime, _
        Color.Green, Color.Teal, Color.Cyan, Color.Blue, Color.Navy, Color.Magenta}

    Public Sub New()
        InitializeComponent()
        Me.Palette = frmMain.NevronPalette
        For Each clr As Color In SWATCHES
            Dim swatch As New Label
            swatch.BackColor = clr
            swatch.BorderStyle = BorderStyle.FixedSingle
            swatch.Size = New Size(20, 20)
            ' Every swatch shares Swatch_Click, which reads the colour back from the clicked
            ' label's own BackColor, so no lookup table ties labels to colours.
            AddHandler swatch.Click, AddressOf Swatch_Click
            flpSwatches.Controls.Add(swatch)
        Next
    End Sub

    ''' <summary>
    ''' Returns the colour given when the dialog is cancelled.
    ''' </summary>
    Public Shared Function GetColor(ByVal existing As Color) As Color
        ' pnlSelected holds the current choice throughout: it starts as the existing colour,
        ' swatches and More colors overwrite it, and on OK its colour is returned.
        Using frm As New frmColor
            frm.pnlSelected.BackColor = existing
            If frm.ShowDialog() = DialogResult.OK Then Return frm.pnlSelected.BackColor
        End Using
        Return existing
    End Function

    Private Sub Swatch_Click(ByVal sender As Object, ByVal e As EventArgs)
        pnlSelected.BackColor = CType(sender, Label).BackColor
    End Sub

    Private Sub cmdMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMore.Click
        Using dlg As New ColorDialog
            ' The system dialog opens at the current choice; on cancel pnlSelected keeps its
            ' colour.
            dlg.Color = pnlSelected.BackColor
            dlg.FullOpen = True
            If dlg.ShowDialog(Me) = DialogResult.OK Then pnlSelected.BackColor = dlg.Color
        End Using
    End Sub

End Class
