' Keeps per-mode snapshots of the QuickAccessToolbarStyle registry value and writes them back on
' restore, in the same Backup, RemoveBackup, Restore cycle as the other settings workers. The User
' and WorkingPath snapshots are Shared and independent of each other, and a second backup in one
' mode overwrites the first.
Imports Zalrovan.Mos.Mos2021.Core

Public Class SettingsWorker2_2_3
    Inherits AbstractSettingsWorker

    Private Class Values
        Public QuickAccessToolbarStyle As Integer
    End Class

    Private Shared _userValues As Values
    Private Shared _workValues As Values

    Protected Overrides Sub BackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        Dim regInfoQuickAccessToolStyle As RegistoryInfo(Of Integer) = ExcelRegistry(Of Integer).QuickAccessToolbarStyle.GetRegistoryInfo()
        Dim backupValues As New Values() With {
            .QuickAccessToolbarStyle = regInfoQuickAccessToolStyle.Value
        }
        Select Case mode
            Case AbstractSettingsWorker.RestoreMode.User
                _userValues = backupValues
            Case AbstractSettingsWorker.RestoreMode.WorkingPath
                _workValues = backupValues
        End Select
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        Select Case mode
            Case AbstractSettingsWorker.RestoreMode.User
                _userValues = Nothing
            Case AbstractSettingsWorker.RestoreMode.WorkingPath
                _workValues = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Nothing is forced before a task, so this worker only puts back a value changed during it.
    ''' </summary>
    Protected Overrides Sub RemoveSettingsInner()
    End Sub

    Protected Overrides Sub RestoreSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        Dim restoreValues As Values = Nothing
        Select Case mode
            Case AbstractSettingsWorker.RestoreMode.User
                restoreValues = _userValues
            Case AbstractSettingsWorker.RestoreMode.WorkingPath
                restoreValues = _workValues
        End Select
        ' Without a snapshot for the mode the registry value is left unchanged.
        If restoreValues Is Nothing Then
            Return
        End If

        ExcelRegistry(Of Integer).QuickAccessToolbarStyle.SetValueToRegistry(restoreValues.QuickAccessToolbarStyle)
    End Sub

End Class
