' Keeps the lot and risk text boxes numeric and non-negative: one shared handler clears
' non-numeric text and strips minus signs on every change.
Option Strict On

Public Class ctl3BarReversal

    Private Sub txtBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxLots.TextChanged, _
        txtFixedLots.TextChanged, txtRiskPercent.TextChanged

        Dim txtTemp = CType(sender, Nevron.UI.WinForm.Controls.NTextBox)

        If String.IsNullOrEmpty(txtTemp.Text) Then
        ElseIf Not IsNumeric(txtTemp.Text) Then
            txtTemp.Text = String.Empty
        ElseIf txtTemp.Text.Contains("-") Then
            txtTemp.Text = txtTemp.Text.Replace("-", String.Empty)
        End If

    End Sub

End Class
