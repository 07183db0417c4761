Imports System.Drawing
Imports M4
Imports M4.DataServer.Interface

''' <summary>
''' Opens a chart document in a main window, and answers the dialogs that chart commands open the
''' way a user would: by filling in their fields and clicking one of their buttons.
''' </summary>
Public Module ChartUi

    ''' <summary>
    ''' Shows the main window (without the charts of the last session), waits for the data feed
    ''' and opens a chart, by default of ten hours of EURUSD 5 minute bars; call UseLocalDataServer
    ''' first.
    ''' </summary>
    Public Function OpenChart(ByVal main As frmMain, Optional ByVal cs As ChartSelection? = Nothing) As ctlChart
        frmMain.SkipStartupCharts = True
        Try
            main.Show()
        Finally
            frmMain.SkipStartupCharts = False
        End Try
        Assert.True(WaitFor(Function() main.m_ctlData.FeedReady))
        Dim chart As ctlChart = main.LoadChart(If(cs, New ChartSelection With {.Symbol = "EURUSD", .Periodicity = Periodicity.Minutely, .Interval = 5, .startDate = Date.Now.AddHours(-10), .endDate = Date.Now}))
        Assert.NotNull(chart)
        Assert.Same(chart, main.ActiveChart())
        Return chart
    End Function

    ''' <summary>
    ''' Runs the action; each form it opens is passed to the next answer in turn (a form left over
    ''' is closed). Returns the titles of the forms seen.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim before As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If before.Contains(f) OrElse Not f.Visible Then Continue For
                                       before.Add(f)
                                       seen.Add(f.Text)
                                       If seen.Count <= answers.Length Then answers(seen.Count - 1)(f) Else f.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' An answer that clicks the button with this text.
    ''' </summary>
    Public Function Click(ByVal text As String) As Action(Of Form)
        Return Sub(f) Find(Of Button)(f, Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Function

    ''' <summary>
    ''' An answer to a file dialog: types the file name and clicks Save or Open.
    ''' </summary>
    Public Function FileName(ByVal path As String) As Action(Of Form)
        Return Sub(f)
                   Find(Of ComboBox)(f, Function(c) c.Text = "" OrElse IO.Path.IsPathRooted(c.Text)).Text = path
                   Find(Of Button)(f, Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' The first control of the type, in the form or its children, that matches.
    ''' </summary>
    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal match As Func(Of T, Boolean)) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso match(CType(c, T)) Then Return CType(c, T)
            Dim inner As T = Find(Of T)(c, match)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A left press and release on the chart at two points, as a user drags.
    ''' </summary>
    Public Sub Drag(ByVal chart As ctlChart, ByVal from As Point, ByVal [to] As Point)
        Mouse(chart, "OnMouseDown", MouseButtons.Left, from)
        Mouse(chart, "OnMouseMove", MouseButtons.Left, [to])
        Mouse(chart, "OnMouseUp", MouseButtons.Left, [to])
    End Sub

    ''' <summary>
    ''' Raises a mouse event of the chart control as Windows Forms does for a real mouse.
    ''' </summary>
    Public Sub Mouse(ByVal chart As ctlChart, ByVal handler As String, ByVal button As MouseButtons, ByVal at As Point)
        GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(chart.StockChartX1, New Object() {New MouseEventArgs(button, 1, at.X, at.Y, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A left click on a control, by default in its middle.
    ''' </summary>
    Public Sub Tap(ByVal target As Control, Optional ByVal at As Point? = Nothing)
        Dim p As Point = If(at, New Point(target.Width \ 2, target.Height \ 2))
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)
        GetType(Control).GetMethod("OnMouseDown", flags).Invoke(target, New Object() {args})
        GetType(Control).GetMethod("OnMouseUp", flags).Invoke(target, New Object() {args})
        GetType(Control).GetMethod("OnClick", flags).Invoke(target, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Picks an item of a toolbar combo as a user does, which commits the selection.
    ''' </summary>
    Public Sub Pick(ByVal combo As Nevron.UI.WinForm.Controls.NComboBoxCommand, ByVal text As String)
        Dim box As ComboBox = CType(combo.HostedControl, ComboBox)
        box.SelectedIndex = combo.Items.IndexOf(text)
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, New Object() {EventArgs.Empty})
    End Sub

End Module
