Imports System.Collections.ObjectModel
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices
Imports M4

Public Class StartupTests

    ''' <summary>
    ''' Started with skipcharts, the program opens its documents, connects to the data server and
    ''' leaves the chart of the last session closed.
    ''' </summary>
    <Fact>
    Public Sub StartWithSkipChartsOpensTheDocumentsButNotTheLastCharts()
        UseLocalDataServer()
        Ui.Run(Sub()
                   Dim last As New ChartSettingsDS
                   last.ChartInfo.AddChartInfoRow("EURUSD", CInt(M4.DataServer.Interface.Periodicity.Minutely), 5, Date.Now.AddDays(-1), Date.Now, "")
                   last.WriteXml(IO.Path.Combine(Application.StartupPath, "ChartSettings.xml"))

                   Dim app As New Global.M4.My.MyApplication()
                   GetType(Global.M4.My.MyApplication).GetMethod("MyApplication_Startup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, New Object() {app, New StartupEventArgs(New ReadOnlyCollection(Of String)({"skipcharts"}))})
                   Try
                       Using main As New frmMain
                           main.Show()
                           Assert.Equal({"Start Page", "Welvarix", "FXDB", "FXDB Pro", "Portfolio"}, main.m_DockManager.DocumentManager.Documents.Select(Function(d) d.Text).ToArray())
                           Assert.True(WaitFor(Function() main.m_ctlData.FeedReady))
                           Assert.Contains(main.m_ctlData.OutputWindow1.lvMessages.Items.Cast(Of ListViewItem)(), Function(i) i.SubItems(1).Text.StartsWith("Authorized with ID"))
                           WaitFor(Function() main.m_DockManager.DocumentManager.Documents.Length > 5, 4)
                           Assert.Equal(5, main.m_DockManager.DocumentManager.Documents.Length)
                       End Using
                   Finally
                       frmMain.SkipStartupCharts = False
                       ' The program's handler would show its exception window in later tests.
                       RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Global.M4.My.MyApplication.AppDomainUnhandledExceptionHandler
                   End Try
               End Sub)
    End Sub

    ''' <summary>
    ''' An exception that reaches the program's handler is shown in the exception window; one about
    ''' running out of memory gets only the disk-space message.
    ''' </summary>
    <Fact>
    Public Sub AnUnhandledExceptionIsShownInTheExceptionWindow()
        Ui.Run(Sub()
                   Dim seen As List(Of String) = CloseDialogs(Sub() Global.M4.My.MyApplication.AppDomainUnhandledExceptionHandler(Nothing, New System.UnhandledExceptionEventArgs(New InvalidOperationException("chart data lost"), False)))
                   Assert.Single(seen)
                   Assert.StartsWith("Exception: ", seen(0))
                   Assert.Contains("chart data lost", seen(0))

                   seen = CloseDialogs(Sub() Global.M4.My.MyApplication.AppDomainUnhandledExceptionHandler(Nothing, New System.UnhandledExceptionEventArgs(New Exception("System.OutOfMemoryException"), False)))
                   Assert.Single(seen)
                   Assert.StartsWith("WelvarixFX: ", seen(0))
               End Sub)
    End Sub

End Class
