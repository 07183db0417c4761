' Sets up application-wide startup and error reporting. On startup it registers an event log
' source, installs and locks the charting license, hooks the AppDomain unhandled-exception event
' and reads one command-line switch. Unhandled exceptions from the application framework, the
' AppDomain and the GUI handler all go to LogToSystem, which shows frmException modally and then
' writes the message to the Application event log under the WelvarixFX source.
Option Strict On
Option Explicit On


Imports System.Threading
Imports System.ComponentModel
Imports System.Threading.Thread

Imports Microsoft.VisualBasic.ApplicationServices

Namespace My
    Partial Friend Class MyApplication

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown

        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Try
                ' Creating an event source needs rights the process may lack, so any failure is
                ' swallowed; LogToSystem repeats this check later.
                If Not EventLog.SourceExists("WelvarixFX") Then
                    EventLog.CreateEventSource("WelvarixFX", "Application")
                End If
            Catch
            End Try

            ' Startup runs before the main form is created, so the license is in place before
            ' chart components are used.
            Dim licence As Nevron.NLicense = New Nevron.NLicense("NEVRON-LICENSE-KEY-PLACEHOLDER")
            ' Add the license to the manager.
            Nevron.NLicenseManager.Instance.SetLicense(licence)

            ' Lock the license so it cannot be edited via GUI components.
            Nevron.NLicenseManager.Instance.LockLicense = True

            ' Exceptions on the UI thread reach Me_UnhandledException; those of other threads this handler.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf AppDomainUnhandledExceptionHandler

            ' Contains compares whole arguments with default string equality, so only an exact,
            ' case-sensitive skipcharts argument sets the flag.
            If e.CommandLine IsNot Nothing AndAlso e.CommandLine.Count > 0 Then
                If e.CommandLine.Contains("skipcharts") Then
                    frmMain.SkipStartupCharts = True
                End If
            End If
        End Sub

        ''' <summary>
        ''' ex must not be Nothing, because its Message is read first.
        ''' </summary>
        Public Shared Sub LogToSystem(ByVal msg As String, ByVal ex As Exception)
            ' When the message text contains this type name, the user gets a short notice and
            ' nothing is shown in frmException or written to the log.
            If ex.Message.Contains("System.OutOfMemoryException") Then
                MessageBox.Show("You are running out of disk space. Free the space by deleting old or unnecessary files and try again.", "WelvarixFX", MessageBoxButtons.OK)
                Exit Sub
            End If
            Dim l As New System.Diagnostics.EventLog()
            Dim str As String = "WelvarixFX encountered a problem and must be shut down." & vbCrLf & "The error description will be saved to Windows Event Viewer log." & vbCrLf & "If the problem persists" & _
                                " please contact the WelvarixFX technical support." & vbCrLf & _
                                "Error: " & msg & ex.Message
            Using ef As New frmException(ex)
                ef.ShowDialog()
            End Using
            ' Logging happens only after the dialog closes, and any failure while writing the
            ' entry is ignored.
            Try
                If Not EventLog.SourceExists("WelvarixFX") Then
                    EventLog.CreateEventSource("WelvarixFX", "Application")
                End If
                l.Source = "WelvarixFX"
                l.WriteEntry(ex.Message, EventLogEntryType.Error)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' ExceptionObject is cast to Exception before it is passed on.
        ''' </summary>
        Public Shared Sub AppDomainUnhandledExceptionHandler(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
            LogToSystem("AppDomain Exception: ", CType(e.ExceptionObject, Exception))
        End Sub

        Public Shared Sub OnGuiUnhandedException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
            LogToSystem("GUI Exception: ", e.Exception)
        End Sub

        Sub Me_UnhandledException(ByVal sender As Object, ByVal arg As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' A NullReferenceException is neither shown nor logged, and the application keeps
            ' running. Any other exception goes through LogToSystem, and the framework then exits
            ' by default.
            If TypeOf (arg.Exception) Is NullReferenceException Then
                arg.ExitApplication = False
            Else
                LogToSystem(String.Empty, arg.Exception)
            End If
        End Sub

    End Class


End Namespace
