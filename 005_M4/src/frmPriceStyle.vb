''' <summary>
''' Asks the parameters of the price styles that have them and sets them on the chart:
''' Point &amp; Figure box and reversal size, Renko box size, Kagi reversal size and the number of
''' lines of Three Line Break.
''' </summary>
Public Class frmPriceStyle

    Public Sub New()
        InitializeComponent()
        Me.Palette = frmMain.NevronPalette
    End Sub

    ''' <summary>
    ''' styleName is the text of frmMain's price style combo. On Cancel, or for a style without
    ''' parameters, the chart keeps its values. A field that is not a number keeps its value too.
    ''' </summary>
    Public Shared Sub GetInput(ByVal chart As AxSTOCKCHARTXLib.AxStockChartX, ByVal styleName As String)
        Dim prompts() As String
        Select Case styleName
            Case "Point && Figure" : prompts = New String() {"Box size:", "Reversal size:"}
            Case "Renko" : prompts = New String() {"Box size:"}
            Case "Kagi" : prompts = New String() {"Reversal size:"}
            Case "Three Line Break" : prompts = New String() {"Number of lines:"}
            Case Else : Exit Sub
        End Select

        Using frm As New frmPriceStyle
            Dim labels() As Label = {frm.lblParam1, frm.lblParam2}
            Dim boxes() As Nevron.UI.WinForm.Controls.NTextBox = {frm.txtParam1, frm.txtParam2}
            frm.Text = styleName.Replace("&&", "&")
            For i As Integer = 0 To boxes.Length - 1
                labels(i).Visible = i < prompts.Length
                boxes(i).Visible = i < prompts.Length
                If i < prompts.Length Then
                    labels(i).Text = prompts(i)
                    boxes(i).Text = chart.PriceStyleParam(i).ToString()
                End If
            Next
            If frm.ShowDialog() <> DialogResult.OK Then Exit Sub

            Dim value As Double
            For i As Integer = 0 To prompts.Length - 1
                If Double.TryParse(boxes(i).Text, value) Then chart.PriceStyleParam(i) = value
            Next
            chart.Update()
        End Using
    End Sub

End Class
