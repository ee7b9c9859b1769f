' Decides whether the Office application for the course's file extension is missing, a store
' package or a desktop install. A manager chosen by extension first checks whether the application
' is installed. Only then is PowerShell asked for the store package, and any output at all counts
' as the store version.
Imports System.Diagnostics
Imports System.Reflection
Public Class OfficeInstallTypeChecker


    ''' <summary>
    ''' インストールのタイプチェック
    ''' </summary>
    Public Shared Function Check() As InstallType
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "インストールを確認しています", TraceEventType.Verbose)
        ' DoEvents lets the UI repaint between the slow checks, because this runs on the calling
        ' thread.
        Application.DoEvents()

        Dim officeManager = OfficeManagerFactory.GetManagerByFileExtension(AssemblyUtility.GetCourseApplicationExtension())
        If Not officeManager.IsInstalledApplication() Then
            Return InstallType.None
        End If

        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "Office のインストール済みの版を確認しています", TraceEventType.Verbose)
        Application.DoEvents()

        Dim psi As New ProcessStartInfo With
        {
            .FileName = "powershell.exe",
            .CreateNoWindow = True,
            .UseShellExecute = False,
            .Arguments = "Get-AppxPackage -Name Microsoft.Office.Desktop",
            .RedirectStandardOutput = True
        }
        Dim p = Process.Start(psi)
        ' Reading to the end blocks until PowerShell closes its output. An empty string means the
        ' package query printed nothing.
        Dim result = p.StandardOutput.ReadToEndAsync.Result
        p.Dispose()
        If Not String.IsNullOrEmpty(result) Then
            LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "Office ストア版がインストールされています", TraceEventType.Verbose)
            Return InstallType.Store
        End If

        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "Office デスクトップ版がインストールされています", TraceEventType.Verbose)
        ' Any installed application without store output is treated as the desktop version.
        Return InstallType.Desktop
    End Function

    'Officeのインストール状況
    Enum InstallType
        None
        Desktop
        Store
    End Enum

    ''' <summary>
    ''' 引数を指定して PowerShell を起動
    ''' </summary>
    Private Shared Sub OpenWithArguments(options As String)
        Dim proc As New Process()
        proc.StartInfo.FileName = "PowerShell.exe"
        proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        proc.StartInfo.Arguments = options
        proc.Start()
    End Sub


End Class
