Imports System.IO

''' <summary>
''' Office の設定をバックアップ・変更・リストアする基本クラスです。
''' Derived classes do the work in the Inner methods; the public methods run them.
''' </summary>
Public MustInherit Class AbstractSettingsWorker

    ''' <summary>
    ''' バックアップ・リストアの対象です。
    ''' </summary>
    Public Enum RestoreMode
        ''' <summary>利用者自身の設定</summary>
        User
        ''' <summary>作業中の設定</summary>
        Work
        ''' <summary>作業フォルダの設定とファイル</summary>
        WorkingPath
    End Enum

    ''' <summary>
    ''' 設定をバックアップします。A WorkingPath backup first creates the backup folder, where the
    ''' worker may copy files.
    ''' </summary>
    Public Sub BackupSettings(ByVal mode As RestoreMode)
        If mode = RestoreMode.WorkingPath Then GetBackupWorkPath().Create()
        BackupSettingsInner(mode)
    End Sub
    Protected MustOverride Sub BackupSettingsInner(ByVal mode As RestoreMode)

    ''' <summary>
    ''' 設定をリストアします。
    ''' </summary>
    Public Sub RestoreSettings(ByVal mode As RestoreMode)
        RestoreSettingsInner(mode)
    End Sub
    Protected MustOverride Sub RestoreSettingsInner(ByVal mode As RestoreMode)

    ''' <summary>
    ''' バックアップした設定を削除します。A WorkingPath removal also deletes the backup folder.
    ''' </summary>
    Public Sub RemoveBackupSettings(ByVal mode As RestoreMode)
        RemoveBackupSettingsInner(mode)
        If mode = RestoreMode.WorkingPath AndAlso GetBackupWorkPath().Exists Then GetBackupWorkPath().Delete(True)
    End Sub
    Protected MustOverride Sub RemoveBackupSettingsInner(ByVal mode As RestoreMode)

    ''' <summary>
    ''' 全ての設定を削除し、試験の値にします。
    ''' </summary>
    Public Sub RemoveSettings()
        RemoveSettingsInner()
    End Sub
    Protected MustOverride Sub RemoveSettingsInner()

    ''' <summary>
    ''' ファイルのバックアップ先フォルダです。One folder per worker class, under the temporary folder.
    ''' </summary>
    Protected Function GetBackupWorkPath() As DirectoryInfo
        Return New DirectoryInfo(Path.Combine(Path.GetTempPath(), Me.GetType().FullName))
    End Function
End Class
