' Starts the Excel practice application: it shows a warning and stops if another instance is
' running, checks that Excel is installed, copies the saved user settings into SettingUtility,
' then hands the command line to the core Main. The Finally block restores settings a test changed
' and quits Office, whether the core returns or throws. Unhandled UI-thread exceptions take the
' same cleanup path and then exit the application. Later setting changes flow back through
' SettingsChanged into My.Settings.
Imports System.IO
Imports System.Threading
Imports Zalrovan.Mos.Mos2021.Core
Imports Zalrovan.Mos.Mos2021.Core.FileUtility

Public Class Main
    Private Const IsTrial As Boolean = False

    <STAThread>
    Public Shared Sub Main()
        ' The count includes this process, so more than one means another copy is running; this
        ' exit is before the Try, so it never quits Office applications belonging to that copy.
        If GetRunningInstanceCount() > 1 Then
            MessageBox.Show(My.Resources.MessageDoubleBoot, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Try
            ' Registered before any other startup work, so that unhandled UI-thread exceptions
            ' during the run are logged and cleaned up by Application_ThreadException.
            AddHandler Application.ThreadException, AddressOf Application_ThreadException

            LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod, "アプリバージョン:" & FileUtility.GetCurrentVersion(), TraceEventType.Information)

            Dim applications As New List(Of String)
            applications.AddRange(My.Resources.CourseApplicationExtension.Split(","c))

            LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod, "Offceアプリ検出開始（起動時）", TraceEventType.Information)
            ' Exit Sub here is inside the Try, so the Finally still runs QuitOfficeApplications.
            If Excel16Manager.Instance.IsInstalledApplication = False Then
                MessageBox.Show(My.Resources.MessageIsNotInstalledOfficeApplication, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Exit Sub
            End If
            LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod, "Offceアプリ検出終了（起動時）", TraceEventType.Information)


            SettingUtility.Instance.SettingsButton_Visible = My.Settings.SettingsButton_Visible
            SettingUtility.Instance.ResultDatSavePath = My.Settings.ResultDatSavePath
            SettingUtility.Instance.UserName = My.Settings.UserName
            ' A blank WaitTime is passed on as "0", so SettingUtility never receives an empty
            ' wait.
            SettingUtility.Instance.WaitTime = If(My.Settings.WaitTime = "", "0", My.Settings.WaitTime)
            SettingUtility.Instance.LastUpdateVersion = My.Settings.LastUpdateVersion
            SettingUtility.Instance.UseStoreApp = My.Settings.UseStoreApp
            ' Subscribed only after the values above are copied in, so loading them is not handled
            ' as a change and written back.
            AddHandler SettingUtility.Instance.ValueChanged, AddressOf SettingsChanged

            Mos2021.Core.Main.Main(My.Application.CommandLineArgs, False, "")
        Catch ex As Exception
            LogUtility.WriteException(ex, TraceEventType.Critical, "Main Exception")
        Finally
            QuitOfficeApplications()
        End Try
    End Sub

    ''' <summary>
    ''' Mono names this process after the program but every other one after the runtime (mono-sgen),
    ''' so there the others are the runtime's processes with the program file in their command line.
    ''' </summary>
    Private Shared Function GetRunningInstanceCount() As Integer
        ' On .NET every instance shares this process's name, so the length already counts this
        ' one; on Mono the current process is excluded by Id and added back as the 1, e.g. two
        ' other runtime processes started with this exe give 3.
        Dim current = Process.GetCurrentProcess
        If Type.GetType("Mono.Runtime") Is Nothing Then Return Process.GetProcessesByName(current.ProcessName).Length
        Dim exe = Path.GetFileName(Application.ExecutablePath)
        Dim runtime = Path.GetFileNameWithoutExtension(current.MainModule.FileName)
        Return 1 + Process.GetProcessesByName(runtime).Count(Function(p) p.Id <> current.Id AndAlso IsStartedFrom(p, exe))
    End Function

    Private Shared Function IsStartedFrom(p As Process, exe As String) As Boolean
        Try
            ' /proc/<id>/cmdline holds the arguments separated by NUL characters, and any argument
            ' whose file name equals the executable counts; a process that ends before the read
            ' raises IOException and is not counted.
            Return File.ReadAllText(String.Format("/proc/{0}/cmdline", p.Id)).Split(ControlChars.NullChar).Any(Function(a) Path.GetFileName(a) = exe)
        Catch ex As IOException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Also gives back the settings that a test in progress changed.
    ''' </summary>
    Private Shared Sub QuitOfficeApplications()
        TestManager.Instance.RestoreSettings()
        OfficeManagerFactory.Quit()
    End Sub

    ''' <summary>
    ''' 例外をトラップし、ログを記録して終了します。
    ''' </summary>
    Private Shared Sub Application_ThreadException(sender As Object, e As ThreadExceptionEventArgs)
        LogUtility.WriteException(e.Exception, TraceEventType.Critical, "Application_ThreadException Start")
        Try
            ' A cleanup failure is only logged, and Application.Exit runs in Finally, so the
            ' application exits either way.
            QuitOfficeApplications()
        Catch underEx As Exception
            LogUtility.WriteException(underEx, TraceEventType.Critical, "Application_ThreadException Quit")
        Finally
            Application.Exit()
        End Try
    End Sub

    Private Shared Sub SettingsChanged(key As String, value As String)
        ' This runs before the new value is stored, while My.Settings still holds the old path to
        ' move from. A blank old path skips the move; a blank new path is the default folder, as SettingUtility reads it.
        If key.Equals("ResultDatSavePath") AndAlso Not String.IsNullOrWhiteSpace(My.Settings.ResultDatSavePath) Then
            MoveResultData(New DirectoryInfo(My.Settings.ResultDatSavePath), If(String.IsNullOrWhiteSpace(value), FileUtility.DataPath, New DirectoryInfo(value)))
        End If
        ' Each change is saved to disk immediately rather than at shutdown.
        My.Settings(key) = value
        My.Settings.Save()
    End Sub

End Class
