
''' <summary>
''' Lets the user recolor chart elements, given parallel lists of element names and colors whose
''' last two entries are the chart's up and down colors. The constructor stores both lists and calls
''' LoadChartColorsOld, which adds a name label and a clickable color swatch for each non-empty
''' name. Clicking a swatch stores it in lblSelected and shows the NColorElements picker. Picking a
''' color then repaints that swatch and writes the color into seriesColors at the index taken from
''' the swatch's name. Apply pushes the list's colors to currentChart.StockChartX1.
''' </summary>
Public Class frmChartColors
    Dim selectedColor As System.Drawing.Color
    Dim currentChart As ctlChart
    Dim seriesNames As ArrayList
    Dim seriesColors As ArrayList
    Dim lblColors As Windows.Forms.Label
    Dim lblSelected As Windows.Forms.Label


    ''' <summary>
    ''' The picker stays hidden and Apply stays disabled until a swatch is clicked, because the
    ''' other handlers read lblSelected, which only a swatch click sets.
    ''' </summary>
    Private Sub frmChartColors_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NColorElements.Visible = False
        lblMessage.Visible = True
        lblMessage.Text = "Select an element from the left side to change the color"
        cmdApply.Enabled = False
    End Sub

    ''' <summary>
    ''' Attached at run time to each swatch. The picker is preset to the swatch color only when it
    ''' holds that color; otherwise it keeps its previous choice.
    ''' </summary>
    Private Sub lblColors_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        lblMessage.Visible = False
        lblSelected = DirectCast(sender, System.Windows.Forms.Label)
        grpColors.Text = "Element color (" + seriesNames(GetIndex()) + ")"
        NColorElements.Visible = True
        If NColorElements.ContainsColor(lblSelected.BackColor) Then
            NColorElements.Color = lblSelected.BackColor
        End If
        cmdApply.Enabled = True
    End Sub
    ''' <summary>
    ''' Only indices 0 to Count-3 are series. For example, with five entries, series use 0 to 2, the
    ''' up color is entry 3 and the down color is entry 4. Series colors go through
    ''' ColorTranslator.ToOle, while UpColor and DownColor take Color values.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Dim I As Integer = 0
        For I = 0 To seriesNames.Count - 3
            If seriesNames(I) <> String.Empty Then
                currentChart.StockChartX1.SeriesColor(CStr(seriesNames(I))) = System.Drawing.ColorTranslator.ToOle(CType(seriesColors(I), System.Drawing.Color))
                currentChart.StockChartX1.UpColor = CType(seriesColors(seriesNames.Count - 2), System.Drawing.Color)
                currentChart.StockChartX1.DownColor = CType(seriesColors(seriesNames.Count - 1), System.Drawing.Color)
                Me.Close()
            End If
        Next

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writing into seriesColors changes the list the caller passed in, since the form holds that
    ''' same ArrayList, and Apply later reads these edits.
    ''' </summary>
    Private Sub NColorElements_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NColorElements.Click
        lblSelected.BackColor = NColorElements.Color
        Dim colorName As String() = lblSelected.Name.Split(" "c)

        If colorName.Length >= 1 Then
            seriesColors.Item(GetIndex()) = NColorElements.Color
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
        Me.Palette = frmMain.NevronPalette
    End Sub

    Public Sub New(ByVal seriesName As ArrayList, ByVal seriesColor As ArrayList, ByRef chart As ctlChart)
        InitializeComponent()
        Me.Palette = frmMain.NevronPalette
        seriesNames = seriesName
        seriesColors = seriesColor
        currentChart = chart
        LoadChartColorsOld()
    End Sub

    ''' <summary>
    ''' Swatch names are "lbl " plus the list index. For example, "lbl 4" splits into "lbl" and "4",
    ''' and the string "4" converts to the index 4.
    ''' </summary>
    Private Function GetIndex() As Integer
        Dim icolor As Integer = 0
        Dim colorName As String() = lblSelected.Name.Split(" "c)
        If colorName.Length >= 1 Then
            icolor = colorName(1)
        End If
        Return icolor
    End Function

    ''' <summary>
    ''' Presets the picker if it holds the color, shows the form modally, and returns selectedColor
    ''' once the dialog closes.
    ''' </summary>
    Public Function GetColor(ByVal OriginalColor As System.Drawing.Color) As System.Drawing.Color
        selectedColor = OriginalColor
        If NColorElements.ContainsColor(selectedColor) Then
            NColorElements.Color = selectedColor
        End If
        ShowDialog()
        Return selectedColor
    End Function

    ''' <summary>
    ''' Unlike LoadChartColorsOld, this parses each color from its string form with ColorConverter,
    ''' so entries may be names such as "Red".
    ''' </summary>
    Private Sub LoadChartColors()
        grpElements.Height = 0
        Me.Height = 425
        ' Labels are stored at the list index, not a row count, so skipped empty names leave gaps
        ' in the array.
        Dim lblElements(seriesNames.Count) As Windows.Forms.Label
        Dim _colorRow As Integer = 15
        Dim _labelSpace As Byte = 25
        Dim I As Integer = 0
        For I = 0 To seriesNames.Count - 1
            If seriesNames(I) <> String.Empty Then
                lblElements(I) = New Windows.Forms.Label
                lblElements(I).Text = CStr(seriesNames(I))
                lblElements(I).Width = 100
                lblElements(I).Location = New Point(15, _colorRow)
                Dim colorName As String() = seriesNames(I).Split(".")

                lblColors = New Windows.Forms.Label
                lblColors.Name = "lbl " + I.ToString
                lblColors.Width = 80
                lblColors.Location = New Point(55, _colorRow)
                lblColors.BackColor = CType(New System.Drawing.ColorConverter().ConvertFromString(seriesColors(I).ToString), System.Drawing.Color)
                AddHandler lblColors.Click, AddressOf lblColors_Click
                grpElements.Controls.Add(lblElements(I))
                grpElements.Controls.Add(lblColors)
                ' Rows are 25 pixels apart, and the group box grows by 25 for each row it shows.
                _colorRow = lblElements(I).Location.Y + _labelSpace
                grpElements.Height += 25
            End If
        Next
        grpElements.Height += 20
        ' For example, 6 rows make the group 6*25+20 = 170 pixels tall. That is below 425, so the
        ' form becomes 475.
        Me.Height = IIf(Me.Height < grpElements.Height, grpElements.Height + 50, Me.Height + 50)
    End Sub

    ''' <summary>
    ''' Expects seriesColors entries that are already Color values, since it casts them directly.
    ''' </summary>
    Private Sub LoadChartColorsOld()
        grpElements.Height = 0
        Me.Height = 425
        Dim lblElements(seriesNames.Count) As Windows.Forms.Label
        Dim _colorRow As Integer = 15
        Dim _labelSpace As Byte = 25
        Dim I As Integer = 0
        For I = 0 To seriesNames.Count - 1
            If seriesNames(I) <> String.Empty Then
                lblElements(I) = New Windows.Forms.Label
                lblElements(I).Text = CStr(seriesNames(I))
                lblElements(I).Width = 100
                lblElements(I).Location = New Point(15, _colorRow)
                Dim colorName As String() = seriesNames(I).Split(".")

                lblColors = New Windows.Forms.Label
                lblColors.Name = "lbl " + I.ToString
                lblColors.Width = 80
                lblColors.Location = New Point(55, _colorRow)
                lblColors.BackColor = CType(seriesColors(I), System.Drawing.Color)
                AddHandler lblColors.Click, AddressOf lblColors_Click
                grpElements.Controls.Add(lblElements(I))
                grpElements.Controls.Add(lblColors)
                _colorRow = lblElements(I).Location.Y + _labelSpace
                grpElements.Height += 25
            End If
        Next
        grpElements.Height += 20
        Me.Height = IIf(Me.Height < grpElements.Height, grpElements.Height + 50, Me.Height + 50)
    End Sub

End Class
