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

    ''' <summary>
    ''' 実施中の試験内容。
    ''' </summary>
    Public Property CurrentTestContent As ITestContent

    ''' <summary>
    ''' コースの試験科目。既定は Excel です。
    ''' </summary>
    Public Property CourseApplication As CourseApplication

    ''' <summary>
    ''' メイン画面で選ばれた試験を始めます。
    ''' </summary>
    Public Sub StartTest(content As ITestContent)
        CurrentTestContent = content
    End Sub

End Class
