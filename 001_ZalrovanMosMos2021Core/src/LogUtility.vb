Imports System.Reflection

''' <summary>
''' ログ出力ユーティリティクラス
''' </summary>
Public Class LogUtility

    ''' <summary>
    ''' One log for every thread: My.Application.Log gives each thread its own, and under Mono the
    ''' first one keeps the log file open against the others.
    ''' </summary>
    Private Shared ReadOnly Log As New Microsoft.VisualBasic.Logging.Log()

    ''' <summary>
    ''' ログにエントリを書き込みます。
    ''' </summary>
    Public Shared Sub WriteEntry(source As MethodBase, comment As String, eventType As TraceEventType)
        ' The entry reads "DeclaringType.Method : comment", for example
        ' "MovieUtility.PlayMovie : text". A method with no declaring type makes this throw.
        Log.WriteEntry(String.Format("{0}.{1} : {2}", source.DeclaringType.Name, source.Name, comment), eventType)
    End Sub

    ''' <summary>
    ''' ログに例外情報を書き込みます。
    ''' </summary>
    Public Shared Sub WriteException(ex As Exception, eventType As TraceEventType, additionalInfo As String)
        ' The full exception text, stack trace included, is added after additionalInfo on a
        ' new line.
        Log.WriteException(ex, eventType, additionalInfo & vbCrLf & ex.ToString())
    End Sub

End Class
