''' <summary>
''' ファイルの種類に合う Office アプリケーションの制御クラスを返します。
''' </summary>
Public Class OfficeManagerFactory

    ''' <summary>
    ''' Excel for the .xl* extensions, Word for the .doc* ones, and Nothing for any other.
    ''' </summary>
    Public Shared Function GetManagerByFileExtension(ByVal extension As String) As AbstractOfficeManager
        If extension.StartsWith(".xl", StringComparison.OrdinalIgnoreCase) Then
            Return Excel16Manager.Instance
        ElseIf extension.StartsWith(".doc", StringComparison.OrdinalIgnoreCase) Then
            Return Word16Manager.Instance
        End If
        Return Nothing
    End Function

    Public Shared Function GetManagerByFileName(ByVal fileName As String) As AbstractOfficeManager
        Return GetManagerByFileExtension(IO.Path.GetExtension(fileName))
    End Function

    ''' <summary>
    ''' Office アプリケーションを全て終了します。A manager whose application was never started does nothing.
    ''' </summary>
    Public Shared Sub Quit()
        Excel16Manager.Instance.Quit()
        Word16Manager.Instance.Quit()
    End Sub
End Class
