''' <summary>
''' Every step is a no-op, so no Excel setting is saved, reset or restored by this worker.
''' </summary>
Public Class ExcelSettingsWorker
    Inherits AbstractSettingsWorker

    ''' <summary>
    ''' 設定をバックアップします。
    ''' </summary>
    Protected Overrides Sub BackupSettingsInner(ByVal mode As RestoreMode)

    End Sub

    ''' <summary>
    ''' バックアップした設定を削除します。
    ''' </summary>
    Protected Overrides Sub RemoveBackupSettingsInner(ByVal mode As RestoreMode)

    End Sub

    ''' <summary>
    ''' 全ての設定を削除します。
    ''' </summary>
    Protected Overrides Sub RemoveSettingsInner()

    End Sub

    ''' <summary>
    ''' 設定をリストアします。
    ''' </summary>
    Protected Overrides Sub RestoreSettingsInner(ByVal mode As RestoreMode)

    End Sub
End Class
