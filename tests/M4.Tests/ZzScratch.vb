Imports M4
Imports M4.DataServer.Interface

Public Class ZzScratch
    Private Shared Sub Dump(ByVal c As Control, ByVal depth As Integer)
        Console.WriteLine(New String(" "c, depth * 2) & c.GetType().Name & " [" & c.Name & "] '" & c.Text & "'")
        For Each k As Control In c.Controls
            Dump(k, depth + 1)
        Next
    End Sub

    <Fact>
    Public Sub Explore()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       main.Show()
                       Assert.True(WaitFor(Function() main.m_ctlData.FeedReady))
                       Dim chart = main.LoadChart(New ChartSelection With {.Symbol = "EURUSD", .Periodicity = Periodicity.Minutely, .Interval = 5, .startDate = Date.Now.AddHours(-10), .endDate = Date.Now})
                       Console.WriteLine("records " & chart.StockChartX1.RecordCount & " changed " & chart.StockChartX1.Changed)
                       Dim before As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
                       Dim t As New System.Windows.Forms.Timer With {.Interval = 300}
                       AddHandler t.Tick, Sub()
                                              For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                  If Not before.Contains(f) Then
                                                      before.Add(f)
                                                      Dump(f, 0)
                                                      f.Close()
                                                  End If
                                              Next
                                          End Sub
                       t.Start()
                       main.mnuFileSaveChart.PerformClick()
                       chart.DeleteDrawings()
                       main.mnuFilePrint.PerformClick()
                       t.Stop()
                   End Using
               End Sub)
    End Sub
End Class
