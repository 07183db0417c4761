Imports System.Drawing
Imports M4

''' <summary>
''' The chart files of the File menu: chart (.icx), image, print, Excel, and closing a chart.
''' </summary>
Public Class ChartFileTests

    Private Shared Function NewFile(ByVal extension As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "M4Tests-" & Guid.NewGuid().ToString("N") & extension)
    End Function

    <Fact>
    Public Sub ASavedChartOpensAgainWithTheSameBars()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       Dim chart As ctlChart = OpenChart(main)
                       ' Live ticks are held back while editing, so the chart keeps the bars it saved.
                       chart.SetEditing(True)
                       Dim file As String = NewFile(".icx")
                       Assert.Equal({"Save"}, Answering(Sub() main.mnuFileSaveChart.PerformClick(), FileName(file)))
                       Assert.Equal({"Open"}, Answering(Sub() main.mnuFileLoadChart.PerformClick(), FileName(file)))
                       Dim opened As ctlChart = main.ActiveChart()
                       Assert.NotSame(chart, opened)
                       Assert.Equal(IO.Path.GetFileNameWithoutExtension(file), main.m_DockManager.DocumentManager.ActiveDocument.Text)
                       Assert.Equal(chart.GetDataFromChart(), opened.GetDataFromChart())
                       IO.File.Delete(file)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' The charts open at Exit, one of them opened from a file, open again at the next start.
    ''' </summary>
    <Fact>
    Public Sub TheChartsOfTheLastSessionOpenAgainOneFromItsFile()
        UseLocalDataServer()
        Ui.Run(Sub()
                   ' Named as the first chart's own saved file would be.
                   Dim file As String = IO.Path.Combine(IO.Directory.CreateDirectory(NewFile("")).FullName, "0.icx")
                   Dim settings As String = IO.Path.Combine(Application.StartupPath, "ChartSettings.xml")
                   Try
                       Using main As New frmMain
                           OpenChart(main).SaveChart(file)
                           Answering(Sub() main.mnuFileLoadChart.PerformClick(), FileName(file))
                           Answering(Sub() main.mnuExit.PerformClick(), Click("No"), Click("No"))
                       End Using
                       Dim saved As New ChartSettingsDS
                       saved.ReadXml(settings)
                       Assert.Equal(2, saved.ChartInfo.Select(Function(r) r.FilePath).Distinct().Count())
                       Using main As New frmMain
                           main.Show()
                           Assert.True(WaitFor(Function() main.m_DockManager.DocumentManager.Documents.Length = 7, 40))
                           Assert.Equal({"EURUSD 5 Min", IO.Path.GetFileNameWithoutExtension(file)}, main.m_DockManager.DocumentManager.Documents.Skip(5).Select(Function(d) d.Text).ToArray())
                           Assert.True(CType(main.m_DockManager.DocumentManager.Documents(6).Client, ctlChart).StockChartX1.RecordCount > 100)
                       End Using
                   Finally
                       IO.File.Delete(settings)
                       Dim charts As String = IO.Path.Combine(Application.StartupPath, "Charts")
                       If IO.Directory.Exists(charts) Then IO.Directory.Delete(charts, True)
                       IO.Directory.Delete(IO.Path.GetDirectoryName(file), True)
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' The image is written as a bitmap and turned into the PNG asked for; the bitmap goes.
    ''' </summary>
    <Fact>
    Public Sub TheImageIsSavedAsPng()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       Dim chart As ctlChart = OpenChart(main)
                       Dim file As String = NewFile(".png")
                       Answering(Sub() main.mnuFileSaveImage.PerformClick(), FileName(file))
                       Assert.False(IO.File.Exists(IO.Path.ChangeExtension(file, ".bmp")))
                       Using png As Image = Image.FromFile(file)
                           Assert.Equal(Imaging.ImageFormat.Png.Guid, png.RawFormat.Guid)
                           Assert.Equal(chart.StockChartX1.ClientSize, png.Size)
                       End Using
                       IO.File.Delete(file)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Print opens the print dialog of the chart. Under Mono with no printer installed, OK fails
    ''' ("No printers are installed"), so the dialog is cancelled here.
    ''' </summary>
    <Fact>
    Public Sub PrintOpensThePrintDialog()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       OpenChart(main)
                       Assert.Equal({"Print"}, Answering(Sub() main.cmdPrintChart.PerformClick(), Click("Cancel")))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Export writes the bars to a new sheet named by the chart's title; import asks for the range
    ''' of that sheet and opens a chart of it. Bars in the hour after midnight come back at noon.
    ''' </summary>
    <Fact>
    Public Sub ExportedToExcelTheBarsImportBackIntoANewChart()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       Dim chart As ctlChart = OpenChart(main)
                       Dim count As Integer = chart.StockChartX1.RecordCount
                       main.mnuExcel.PerformClick()
                       Dim seen As List(Of String) = Answering(Sub() main.cmdImportExcel.PerformClick(),
                                                               Sub(f)
                                                                   Find(Of TextBox)(f, Function(t) True).Text = "A2:E" & (count + 1)
                                                                   Click("OK")(f)
                                                               End Sub)
                       Assert.Equal({"Data Source"}, seen)
                       Dim imported As ctlChart = main.ActiveChart()
                       Assert.NotSame(chart, imported)
                       Assert.Equal("EURUSD 5 Min", main.m_DockManager.DocumentManager.ActiveDocument.Text)
                       Dim before() As DataManager.BarData = chart.GetDataFromChart()
                       Dim after() As DataManager.BarData = imported.GetDataFromChart()
                       Assert.Equal(count, imported.StockChartX1.RecordCount)
                       For r As Integer = 1 To count
                           Assert.Equal(before(r).ClosePrice, after(r).ClosePrice)
                           Assert.Equal(before(r).HighPrice, after(r).HighPrice)
                           Assert.Equal(If(before(r).TradeDate.Hour = 0, before(r).TradeDate.Date.AddHours(12), before(r).TradeDate), after(r).TradeDate)
                       Next
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Closing a changed chart asks to save it: Cancel keeps it open, Yes saves it and closes it.
    ''' </summary>
    <Fact>
    Public Sub ClosingAChangedChartAsksToSaveIt()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       Dim chart As ctlChart = OpenChart(main)
                       Dim doc As Nevron.UI.WinForm.Controls.NUIDocument = main.m_DockManager.DocumentManager.ActiveDocument
                       Assert.Equal({"Confirm"}, Answering(Sub() doc.Close(), Click("Cancel")))
                       Assert.Contains(doc, main.m_DockManager.DocumentManager.Documents)

                       Dim file As String = NewFile(".icx")
                       Assert.Equal({"Confirm", "Save"}, Answering(Sub() doc.Close(), Click("Yes"), FileName(file)))
                       Assert.DoesNotContain(doc, main.m_DockManager.DocumentManager.Documents)
                       Assert.True(IO.File.Exists(file))
                       IO.File.Delete(file)
                   End Using
               End Sub)
    End Sub

End Class
