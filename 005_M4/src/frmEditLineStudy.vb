''' <summary>
''' Edits a Fibonacci retracement line study in place, through rows of controls whose names end in
''' the row index (txtLinePM0, cboLineStyle0 and so on). Load copies each percentage, stroke weight,
''' color and dash style from the study's _params and _lines lists into the row with the same index.
''' Apply validates the percentages, writes every row back into that same object, orders the
''' percentages from high to low and closes; Close shuts the form without writing anything. All
''' color boxes share one picker: a click records which box was chosen, and the picker's
''' ColorChanged event paints that box, whose BackColor Apply later reads.
''' </summary>
Public Class frmEditLineStudy

    Private fibLine As JalvaDor.LineStudies.FibonacciRetracements

    Private temLabel As Label
    Private m_Color As System.Drawing.Color
    Private m_MediaColor As System.Windows.Media.SolidColorBrush

    ''' <summary>
    ''' Name of the last color box clicked; the picker's ColorChanged handler looks it up to know
    ''' which box to repaint.
    ''' </summary>
    Private clickedTextBox As String

#Region " Constructors "

    Public Sub New()

        ' Add any initialization after the InitializeComponent() call.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The form keeps this reference, so Apply changes the caller's own study object rather than a
    ''' copy of its values.
    ''' </summary>
    Public Sub New(ByRef lineObject As JalvaDor.LineStudies.FibonacciRetracements)

        ' Add any initialization after the InitializeComponent() call.
        InitializeComponent()
        Me.fibLine = lineObject
    End Sub

#End Region

    ''' <summary>
    ''' Only the first failing box gets an error mark, because the checks are chained with ElseIf.
    ''' Bounds are inclusive, so 0 and 1 pass. OrElse stops an empty or non-numeric box from reaching
    ''' the Double conversion.
    ''' </summary>
    Private Function Validatepercentage() As Boolean

        Dim validatedOk As Boolean = True
        ' Clearing first removes a mark left by an earlier failed Apply, so only the box that
        ' fails now is flagged.
        Me.epFibonacciRetracement.Clear()

        If txtLinePM0.Text = String.Empty OrElse Not IsNumeric(txtLinePM0.Text) OrElse CType(txtLinePM0.Text, Double) < 0 OrElse CType(txtLinePM0.Text, Double) > 1 Then
            epFibonacciRetracement.SetError(txtLinePM0, "Enter value between 0 and 1")
            validatedOk = False
        ElseIf txtLinePM1.Text = String.Empty OrElse Not IsNumeric(txtLinePM1.Text) OrElse CType(txtLinePM1.Text, Double) < 0 OrElse CType(txtLinePM1.Text, Double) > 1 Then
            epFibonacciRetracement.SetError(txtLinePM1, "Enter value between 0 and 1")
            validatedOk = False
        ElseIf txtLinePM2.Text = String.Empty OrElse Not IsNumeric(txtLinePM2.Text) OrElse CType(txtLinePM2.Text, Double) < 0 OrElse CType(txtLinePM2.Text, Double) > 1 Then
            epFibonacciRetracement.SetError(txtLinePM2, "Enter value between 0 and 1")
            validatedOk = False
        ElseIf txtLinePM3.Text = String.Empty OrElse Not IsNumeric(txtLinePM3.Text) OrElse CType(txtLinePM3.Text, Double) < 0 OrElse CType(txtLinePM3.Text, Double) > 1 Then
            epFibonacciRetracement.SetError(txtLinePM3, "Enter value between 0 and 1")
            validatedOk = False
        ElseIf txtLinePM4.Text = String.Empty OrElse Not IsNumeric(txtLinePM4.Text) OrElse CType(txtLinePM4.Text, Double) < 0 OrElse CType(txtLinePM4.Text, Double) > 1 Then
            epFibonacciRetracement.SetError(txtLinePM4, "Enter value between 0 and 1")
            validatedOk = False
        ElseIf txtLinePM5.Text = String.Empty OrElse Not IsNumeric(txtLinePM5.Text) OrElse CType(txtLinePM5.Text, Double) < 0 OrElse CType(txtLinePM5.Text, Double) > 1 Then
            epFibonacciRetracement.SetError(txtLinePM5, "Enter value between 0 and 1")
            validatedOk = False
        ElseIf txtLinePM6.Text = String.Empty OrElse Not IsNumeric(txtLinePM6.Text) OrElse CType(txtLinePM6.Text, Double) < 0 OrElse CType(txtLinePM6.Text, Double) > 1 Then
            epFibonacciRetracement.SetError(txtLinePM6, "Enter value between 0 and 1")
            validatedOk = False
        End If

        Return validatedOk
    End Function

    ''' <summary>
    ''' Maps the line's dash array back to combo text for row cntLines, matching the patterns
    ''' SetStrokeType writes: an empty array is Solid, two entries equal to "4 3" or "1 2" are Dash
    ''' or Dot, and four entries are Dash Dot. Any other pattern leaves the combo text as it was.
    ''' </summary>
    Private Sub GetStrokeType(ByRef selectedLine As System.Windows.Shapes.Line, ByVal cntLines As Integer)
        Dim LineStyle As System.Windows.Media.DoubleCollection = New System.Windows.Media.DoubleCollection

        LineStyle = selectedLine.StrokeDashArray
        If Not IsNothing(LineStyle) Then
            Select Case LineStyle.Count
                Case 0
                    Me.Controls.Find("cboLineStyle" + cntLines.ToString, False)(0).Text = "Solid"
                Case 2
                    Select Case selectedLine.StrokeDashArray.ToString
                        Case "4 3"
                            Me.Controls.Find("cboLineStyle" + cntLines.ToString, False)(0).Text = "Dash"
                        Case "1 2"
                            Me.Controls.Find("cboLineStyle" + cntLines.ToString, False)(0).Text = "Dot"
                    End Select

                Case 4
                    Me.Controls.Find("cboLineStyle" + cntLines.ToString, False)(0).Text = "Dash Dot"
            End Select
            ' Leaving here means the Solid default below is reached only when the line has no dash
            ' array at all.
            Exit Sub
        End If

        Me.Controls.Find("cboLineStyle" + cntLines.ToString, False)(0).Text = "Solid"
    End Sub
    ''' <summary>
    ''' Builds a fresh collection on each call; Dash is 4 on and 3 off, Dot is 1 on and 2 off, and
    ''' Dash Dot is 4 on, 2 off, 1 on, 2 off. Solid clears the array. Any other text leaves the
    ''' line's current pattern unchanged.
    ''' </summary>
    Private Sub SetStrokeType(ByRef selectedLine As System.Windows.Shapes.Line, ByVal cntLines As Integer, ByRef strokeType As String)
        Dim lineStyle As System.Windows.Media.DoubleCollection = New System.Windows.Media.DoubleCollection

        Select Case strokeType
            Case "Dash"
                lineStyle.Add(4)
                lineStyle.Add(3)
                selectedLine.StrokeDashArray = lineStyle
            Case "Dot"
                lineStyle.Add(1)
                lineStyle.Add(2)
                selectedLine.StrokeDashArray = lineStyle
            Case "Dash Dot"
                lineStyle.Add(4)
                lineStyle.Add(2)

                lineStyle.Add(1)
                lineStyle.Add(2)

                selectedLine.StrokeDashArray = lineStyle
            Case "Solid"
                selectedLine.StrokeDashArray = Nothing
        End Select
    End Sub


    Private Sub frmEditLineStudy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A study with zero or one percentage leaves every row blank. The loop expects _lines and
        ' _txts to hold at least as many entries as _params, and a row of controls for each index.
        If Me.fibLine._params.Count > 1 Then

            For i As Integer = 0 To fibLine._params.Count - 1

                'fill the frm text boxes from the lineStudy object
                Me.Controls.Find("txtLinePM" + i.ToString(), False)(0).Text = fibLine._params(i)
                Me.Controls.Find("txtLineWght" + i.ToString(), False)(0).Text = Me.fibLine._lines(i).StrokeThickness
                ' The brush's text form is parsed back into a drawing color, so the box shows the
                ' line's current stroke.
                Me.Controls.Find("txtLineColor" + i.ToString(), False)(0).BackColor = System.Drawing.ColorTranslator.FromHtml(Me.fibLine._lines(i).Stroke.ToString)
                ' Keeps the label text from its first "(" onward, so each study text must contain
                ' "(", or Substring fails.
                Me.Controls.Find("lblLine" + i.ToString(), False)(0).Text = "Line at " & fibLine._txts(i).Text.Substring(fibLine._txts(i).Text.IndexOf("("))

                Me.GetStrokeType(Me.fibLine._lines(i), i)

            Next
        End If
    End Sub

    Private Sub btnApplyChanges_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplyChanges.Click
        Dim color As System.Drawing.Color

        If Me.Validatepercentage Then
            For i As Integer = 0 To fibLine._params.Count - 1
                ' Only reached after every percentage box has passed Validatepercentage.
                fibLine._params(i) = Me.Controls.Find("txtLinePM" + i.ToString(), False)(0).Text
                ' A blank or non-numeric weight keeps the line's existing thickness instead of
                ' failing.
                If IsNumeric(Me.Controls.Find("txtLineWght" + i.ToString(), False)(0).Text) Then
                    fibLine._lines(i).StrokeThickness = Me.Controls.Find("txtLineWght" + i.ToString(), False)(0).Text
                End If
                color = Me.Controls.Find("txtLineColor" + i.ToString(), False)(0).BackColor
                ' Copies alpha, red, green and blue one by one from the drawing color into a new
                ' media brush for the line.
                fibLine._lines(i).Stroke = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(color.A, color.R, color.G, color.B))
                Me.SetStrokeType(fibLine._lines(i), i, Me.Controls.Find("cboLineStyle" + i.ToString(), False)(0).Text())
            Next

            ' Sort then Reverse leaves the percentages in descending order, e.g. 0.382, 1, 0
            ' becomes 0, 0.382, 1 and then 1, 0.382, 0. Only _params is reordered; _lines keeps
            ' its row order.
            fibLine._params.Sort()
            fibLine._params.Reverse()

            Me.Close()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Allows digits, control keys and "." only, so text such as "0..5" can still be typed;
    ''' Validatepercentage rejects it as non-numeric.
    ''' </summary>
    Private Sub txtLinePM0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLinePM0.KeyPress, txtLinePM1.KeyPress, txtLinePM2.KeyPress, txtLinePM3.KeyPress, txtLinePM4.KeyPress, _
        txtLinePM5.KeyPress, txtLinePM6.KeyPress
        If Not Char.IsDigit(e.KeyChar) And _
            Not Char.IsControl(e.KeyChar) And _
            Not (CType(e.KeyChar, String) = ".") Then
            e.Handled = True
        End If

        ' Add the check that would allow a user
        ' to press the backspace key to delete
        ' what has been entered in the text box.
        If (Asc(e.KeyChar) = 8) Then
            e.Handled = False
        End If
    End Sub


    ''' <summary>
    ''' Weights take digits and control keys only, so a thickness can only be entered as a whole
    ''' number.
    ''' </summary>
    Private Sub txtLineWght0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLineWght0.KeyPress, txtLineWght1.KeyPress, txtLineWght2.KeyPress, txtLineWght3.KeyPress, txtLineWght4.KeyPress, txtLineWght5.KeyPress, txtLineWght6.KeyPress
        If Not Char.IsDigit(e.KeyChar) And _
            Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If

        ' Add the check that would allow a user
        ' to press the backspace key to delete
        ' what has been entered in the text box.
        If (Asc(e.KeyChar) = 8) Then
            e.Handled = False
        End If
    End Sub

    Private Sub txtLineColor0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLineColor0.Click, txtLineColor1.Click, txtLineColor2.Click, txtLineColor3.Click, txtLineColor4.Click, txtLineColor5.Click, txtLineColor6.Click
        ' Shows the shared picker and records which box it should recolor.
        Me.NclrLine.Visible = True
        Me.clickedTextBox = CType(sender, TextBox).Name
    End Sub
    Private Sub NclrLine_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NclrLine.ColorChanged

        m_Color = Me.NclrLine.Color

        ' This BackColor is what Apply reads for the line's stroke, so the picker's choice takes
        ' effect only after Apply.
        Me.Controls.Find(Me.clickedTextBox, False)(0).BackColor = m_Color

    End Sub

    ''' <summary>
    ''' Hides the shared picker; colors already painted onto the boxes stay there until Apply or
    ''' Close.
    ''' </summary>
    Private Sub cmdLineColorCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.NclrLine.Visible = False
    End Sub

End Class
