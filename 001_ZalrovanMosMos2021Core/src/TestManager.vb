Imports System.IO

''' <summary>
''' 試験の進行を管理します。ただ一つのインスタンスを Instance で共有します。
''' </summary>
Public Class TestManager

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Instance As TestManager = New TestManager()

    ''' <summary>
    ''' デバッグ実行で、採点する作業ファイルが与えられているかどうか。
    ''' </summary>
    Public Property HasDebugFile As Boolean

    ''' <summary>
    ''' デバッグ実行で採点する作業ファイル。Nothing のときは既定のファイルを採点します。
    ''' </summary>
    Public Property DebugFilePath As FileInfo

End Class
