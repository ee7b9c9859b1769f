''' <summary>
''' プロジェクトを開いた Office アプリケーションを初期化する基本クラスです。
''' </summary>
Public MustInherit Class AbstractStartupWorker

    ''' <summary>
    ''' 初期化の対象となる Office アプリケーションです。
    ''' </summary>
    Public Property OfficeManager As AbstractOfficeManager

    ''' <summary>
    ''' 初期化を行います。
    ''' </summary>
    Public MustOverride Sub InitializeStartup()

    ''' <summary>
    ''' 実施した初期化をロールバックします。
    ''' </summary>
    Public MustOverride Sub RollbackStartup()
End Class
