''' <summary>
''' WordStartupWorker を定義します。
''' </summary>
Public Class WordStartupWorker
    Inherits AbstractStartupWorker

    ''' <summary>
    ''' 自分自身が保持する <see cref="OfficeManager" /> を表します。
    ''' </summary>
    ''' <returns><see cref="Word16Manager" />。</returns>
    Public ReadOnly Property Word16Manager As Word16Manager
        Get
            ' DirectCast does no conversion: it throws InvalidCastException unless
            ' OfficeManager is a Word16Manager.
            Return DirectCast(OfficeManager, Word16Manager)
        End Get
    End Property

    ''' <summary>
    ''' 初期化を行います。
    ''' </summary>
    Public Overrides Sub InitializeStartup()
        ' Needs an open document, because Word's ActiveDocument raises an error when none is
        ' open. RollbackStartup does nothing, so subdocuments stay expanded.
        With Word16Manager.Application.ActiveDocument
            .Subdocuments.Expanded = True
        End With
    End Sub

    ''' <summary>
    ''' 実施した初期化をロールバックします。
    ''' </summary>
    Public Overrides Sub RollbackStartup()

    End Sub
End Class
