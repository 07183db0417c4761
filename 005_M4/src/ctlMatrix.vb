''' <summary>
''' The Matrix of FXDB Pro: one icon per indicator (rows) and timeframe (columns), the relative
''' strengths of the pair's two currencies, their difference, and the pair's index and pip range.
''' A passive view: clsMatrix sets every value.
''' </summary>
Public Class ctlMatrix

    Private Shared ReadOnly TIMEFRAMES() As String = {"M5", "M15", "M30", "H1", "H4", "D1"}
    Private Shared ReadOnly INDICATORS() As String = {"FXTMap", "TMeter", "DynamicRS", "3 Bar Rev.", "TPDots"}
    Private Const COLUMN_WIDTH As Integer = 105
    Private Const ROW_HEIGHT As Integer = 19

    Public Sub New()
        InitializeComponent()

        ' Rows as clsMatrix reads them: FXTMap, TMeter, DynamicRS, 3 Bar Reversal, TPDots; each
        ' timeframe column has its five labels, Label1 to Label5 for M5 and so on.
        Dim picts(,) As PictureBox = {{pict00, pict01, pict02, pict03, pict04, pict05}, _
                                      {pict10, pict11, pict12, pict13, pict14, pict15}, _
                                      {pict20, pict21, pict22, pict23, pict24, pict25}, _
                                      {pict30, pict31, pict32, pict33, pict34, pict35}, _
                                      {pict40, pict41, pict42, pict43, pict44, pict45}}
        Dim labels() As Label = {Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, _
                                 Label11, Label12, Label13, Label14, Label15, Label16, Label17, Label18, Label19, Label20, _
                                 Label21, Label22, Label23, Label24, Label25, Label26, Label27, Label28, Label29, Label30}
        For col As Integer = 0 To TIMEFRAMES.Length - 1
            AddCaption(TIMEFRAMES(col), col * COLUMN_WIDTH, 0).Font = New Font(Me.Font, FontStyle.Bold)
            For row As Integer = 0 To INDICATORS.Length - 1
                Place(labels(col * INDICATORS.Length + row), col * COLUMN_WIDTH, row + 1, 74).Text = INDICATORS(row)
                Place(picts(row, col), col * COLUMN_WIDTH + 76, row + 1, 16)
            Next
        Next

        Dim x As Integer = TIMEFRAMES.Length * COLUMN_WIDTH
        Place(Label34, x, 1, 60)
        Place(lblRS1, x + 62, 1, 60)
        Place(Label33, x, 2, 60)
        Place(lblRS2, x + 62, 2, 60)
        AddCaption("RS diff:", x, 3 * ROW_HEIGHT - 3)
        Place(pictRSDiff, x + 62, 3, 16)
        AddCaption("Index:", x, 4 * ROW_HEIGHT - 3)
        Place(lblIdx, x + 62, 4, 60)
        AddCaption("Pip range:", x, 5 * ROW_HEIGHT - 3)
        Place(lblPipRange, x + 62, 5, 60)

        ' lstImages1 follows clsMatrix.State: Flat, Buy, WeakBuy, Sell, WeakSell, WeakBuyWave,
        ' WeakSellWave.
        lstImages1.Images.AddRange(New Image() {MakeArrow(Color.Gray, 0, True), _
            MakeArrow(Color.Green, 1, True), MakeArrow(Color.LightGreen, 1, True), _
            MakeArrow(Color.Red, -1, True), MakeArrow(Color.LightSalmon, -1, True), _
            MakeArrow(Color.Green, 1, False), MakeArrow(Color.Red, -1, False)})
        ' lstImages2: difference below 3, then 3, 4.5 and 6.5 or more with the first currency
        ' stronger, then the same with the second currency stronger.
        lstImages2.Images.AddRange(New Image() {MakeArrow(Color.Gray, 0, True), _
            MakeArrow(Color.LightGreen, 1, True), MakeArrow(Color.LimeGreen, 1, True), MakeArrow(Color.DarkGreen, 1, True), _
            MakeArrow(Color.LightSalmon, -1, True), MakeArrow(Color.Red, -1, True), MakeArrow(Color.DarkRed, -1, True)})
    End Sub

    Private Function Place(ByVal ctl As Control, ByVal x As Integer, ByVal row As Integer, ByVal width As Integer) As Control
        ctl.Location = New Point(x, row * ROW_HEIGHT - 3)
        ctl.Size = New Size(width, 16)
        Me.Controls.Add(ctl)
        Return ctl
    End Function

    Private Function AddCaption(ByVal text As String, ByVal x As Integer, ByVal y As Integer) As Label
        Dim lbl As New Label
        lbl.Text = text
        lbl.AutoSize = True
        lbl.Location = New Point(x, y)
        Me.Controls.Add(lbl)
        Return lbl
    End Function

    ''' <summary>
    ''' A 16x16 triangle pointing up (direction 1) or down (-1), or a flat bar (0).
    ''' </summary>
    Private Shared Function MakeArrow(ByVal clr As Color, ByVal direction As Integer, ByVal filled As Boolean) As Bitmap
        Dim pts() As Point
        Select Case direction
            Case 1 : pts = New Point() {New Point(8, 2), New Point(14, 13), New Point(2, 13)}
            Case -1 : pts = New Point() {New Point(2, 3), New Point(14, 3), New Point(8, 14)}
            Case Else : pts = New Point() {New Point(2, 6), New Point(14, 6), New Point(14, 10), New Point(2, 10)}
        End Select
        Dim bmp As New Bitmap(16, 16)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            If filled Then
                Using b As New SolidBrush(clr)
                    g.FillPolygon(b, pts)
                End Using
            Else
                Using p As New Pen(clr, 2)
                    g.DrawPolygon(p, pts)
                End Using
            End If
        End Using
        Return bmp
    End Function

End Class
