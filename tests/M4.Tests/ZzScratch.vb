Imports System.Drawing
Imports M4
Imports M4.DataServer.Interface

Public Class ZzScratch
    Private Shared Sub Shot(ByVal name As String)
        Application.DoEvents()
        Threading.Thread.Sleep(300)
        Application.DoEvents()
        Process.Start("import", "-window root /tmp/shots/" & name & ".png").WaitForExit()
    End Sub

    Private Shared Sub Nothing2(f As Form)
        Console.WriteLine("printing form")
    End Sub

    <Fact>
    Public Sub Explore()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Using main As New frmMain
                       main.StartPosition = FormStartPosition.Manual
                       main.Bounds = New Rectangle(0, 0, 1280, 900)
                       Dim chart = OpenChart(main)
                       Dim x = chart.StockChartX1
                       Shot("00-open")
                       For Each style As String In New String() {"Bar Chart", "Point && Figure", "Renko", "Kagi", "Three Line Break", "Heikin Ashi", "Candle Chart"}
                           Answering(Sub() Pick(main.cboPriceStyles, style), Sub(f)
                                                                                Shot("01-dialog-" & style.Replace(" ", "").Replace("&&", ""))
                                                                                Click("OK")(f)
                                                                            End Sub)
                           Shot("02-style-" & style.Replace(" ", "").Replace("&&", ""))
                       Next
                       Pick(main.cboIndicators, "Simple Moving Average")
                       Pick(main.cboIndicators, "Relative Strength Index")
                       Shot("03-indicators")
                       main.cmdZoomIn.PerformClick() : main.cmdZoomIn.PerformClick() : main.cmdScrollLeft.PerformClick()
                       Shot("04-zoom-scroll")
                       main.mnuViewShowXGrid.PerformClick() : main.mnuViewYGrid.PerformClick() : main.mnuDarvasBoxes.PerformClick()
                       Shot("05-toggles")
                       main.mnuViewShowXGrid.PerformClick() : main.mnuViewYGrid.PerformClick()
                       Dim y As Integer = x.Height \ 3
                       main.cmdTrend.PerformClick()
                       Drag(chart, New Point(40, y), New Point(x.Width \ 2, y + 60))
                       Drag(chart, New Point(5, 5), New Point(5, 5))
                       main.cmdRect.PerformClick()
                       Drag(chart, New Point(x.Width \ 2, y - 40), New Point(x.Width * 3 \ 4, y + 40))
                       Drag(chart, New Point(5, 5), New Point(5, 5))
                       main.cmdFib.PerformClick()
                       Drag(chart, New Point(x.Width * 3 \ 4, 30), New Point(x.Width - 100, y * 2 - 20))
                       Drag(chart, New Point(5, 5), New Point(5, 5))
                       Shot("06-drawings")
                       x.SaveFile("/tmp/shots/drawn.xml")
                       Console.WriteLine("height " & x.Height & " y " & y & " p1 " & x.PanelY1(1) & " p2 " & x.PanelY1(2) & " v30 " & x.GetYValueByPixel(30) & " v2y " & x.GetYValueByPixel(y * 2))
                       x.LoadFile("/tmp/shots/drawn.xml")
                       x.Update()
                       Shot("06b-drawings-loaded")
                       Mouse(chart, "OnMouseDown", MouseButtons.Right, New Point(x.Width \ 4, y + 33))
                       Mouse(chart, "OnMouseUp", MouseButtons.Right, New Point(x.Width \ 4, y + 33))
                       Shot("07-object-menu")
                       Answering(Sub() chart.mnuMoreColors.PerformClick(), Sub(f)
                                                                                Shot("08-frmColor")
                                                                                Tap(Find(Of Label)(f, Function(l) l.BackColor = Color.Orange))
                                                                                Click("OK")(f)
                                                                            End Sub)
                       Mouse(chart, "OnMouseDown", MouseButtons.Right, New Point(x.Width - 80, 8))
                       Mouse(chart, "OnMouseUp", MouseButtons.Right, New Point(x.Width - 80, 8))
                       Shot("09-background-menu")
                       Answering(Sub() chart.mnucChartColors.PerformClick(), Sub(f)
                                                                                  Tap(Find(Of Label)(f, Function(l) l.Name = "lbl 3"))
                                                                                  Shot("10-frmChartColors")
                                                                                  f.Close()
                                                                              End Sub)
                       Answering(Sub() main.mnuHarmonicZones.PerformClick(), Sub(f)
                                                                                  Shot("11-harmonic-dialog")
                                                                                  CType(f, frmObjectProperty).txtValue.Text = "60"
                                                                                  Click("OK")(f)
                                                                              End Sub)
                       Shot("12-harmonic")
                       main.mnuNewSessions.PerformClick()
                       Shot("13-sessions")
                       Answering(Sub() main.cmdDelete.PerformClick(), Sub(f)
                                                                          Shot("14-delete-question")
                                                                          Click("Yes")(f)
                                                                      End Sub)
                       Shot("15-deleted")
                       Dim seen = Answering(Sub()
                                                Try
                                                    main.mnuFilePrint.PerformClick()
                                                Catch ex As Exception
                                                    Console.WriteLine("print: " & ex.GetType().Name & " " & ex.Message)
                                                End Try
                                            End Sub, Sub(f)
                                                         Shot("16-print")
                                                         Find(Of CheckBox)(f, Function(c) c.Text.Contains("fil")).Checked = True
                                                         Click("OK")(f)
                                                     End Sub, AddressOf Nothing2, FileName("/tmp/shots/print.ps"))
                       Console.WriteLine("seen: " & String.Join(",", seen))
                   End Using
               End Sub)
    End Sub
End Class
