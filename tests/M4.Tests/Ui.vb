Imports System.Threading

' The program's windows draw through one native graphics library: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test code on one STA thread with a WinForms message loop, as the program runs, and
''' answers the program's message boxes with their default button.
''' </summary>
Public Module Ui
    Public ReadOnly DataServerExe As String = IO.Path.GetFullPath(IO.Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "DataServer", "bin", "Debug", "net48", "DataServer.exe"))

    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString(), failure)
    End Sub

    ''' <summary>
    ''' Pumps messages until the condition holds or the time is up.
    ''' </summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        While Date.Now < until
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(20)
        End While
        Return condition()
    End Function

    ''' <summary>
    ''' Closes every modal form that opens while the action runs, and returns their texts.
    ''' </summary>
    Public Function CloseDialogs(ByVal action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Dim before As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not before.Contains(f) AndAlso f.Modal Then
                                           seen.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                           f.Close()
                                       End If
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

    Private m_DataServer As Process

    ''' <summary>
    ''' Points the program's settings at this machine (as stubs/settings.sh does) and starts the
    ''' data server stand-in on 127.0.0.1:1002 unless one already listens there.
    ''' </summary>
    Public Sub UseLocalDataServer()
        Global.M4.frmMain.SaveM4Setting("Datafeed", Global.M4.Constants.DATAFEED_DS)
        Global.M4.frmMain.SaveM4Setting("HistoryServerAddress", "127.0.0.1")
        Global.M4.frmMain.SaveM4Setting("TimeZone", "America/Chicago")
        Try
            Using probe As New Net.Sockets.TcpClient("127.0.0.1", 1002)
            End Using
            Return
        Catch ex As Net.Sockets.SocketException
        End Try
        m_DataServer = Process.Start(New ProcessStartInfo("mono", """" & DataServerExe & """ 127.0.0.1 1002") With {.UseShellExecute = False})
        Dim endServer As EventHandler = Sub() If Not m_DataServer.HasExited Then m_DataServer.Kill()
        AddHandler AppDomain.CurrentDomain.ProcessExit, endServer
        AddHandler AppDomain.CurrentDomain.DomainUnload, endServer
        Thread.Sleep(1500)
    End Sub
End Module
