' Saves, overrides and puts back one Excel registry value, AutoSaveByDefaultUserChoice, around a
' task. Backup stores a snapshot in the slot for the given mode, Remove writes 2, and Restore
' writes that mode's snapshot back. RemoveBackup empties the slot, so a later Restore does
' nothing. The slots are Shared, so a snapshot taken through one instance can be restored through
' another.
Imports Zalrovan.Mos.Mos2021.Core

Public Class SettingsWorker1
    Inherits AbstractSettingsWorker

    Private Class Values
        Public AutoSaveByDefaultUserChoice As Integer
    End Class

    Private Shared _userValues As Values
    Private Shared _workValues As Values

    Protected Overrides Sub BackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        Dim regInfoAutoSaveByDefaultUserChoice As RegistoryInfo(Of Integer) = ExcelRegistry(Of Integer).AutoSaveByDefaultUserChoice.GetRegistoryInfo()
        Dim backupValues As New Values() With {
            .AutoSaveByDefaultUserChoice = regInfoAutoSaveByDefaultUserChoice.Value
        }
        ' Modes other than User and WorkingPath read the registry but keep no snapshot; a second
        ' backup in the same mode overwrites the first.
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

    Protected Overrides Sub RemoveSettingsInner()
        ExcelRegistry(Of Integer).AutoSaveByDefaultUserChoice.SetValueToRegistry(2)
    End Sub

    Protected Overrides Sub RestoreSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        Dim restoreValues As Values = Nothing
        Select Case mode
            Case AbstractSettingsWorker.RestoreMode.User
                restoreValues = _userValues
            Case AbstractSettingsWorker.RestoreMode.WorkingPath
                restoreValues = _workValues
        End Select
        ' With no snapshot for this mode, whether never taken or already removed, the registry is
        ' left as it is.
        If restoreValues Is Nothing Then
            Return
        End If

        ExcelRegistry(Of Integer).AutoSaveByDefaultUserChoice.SetValueToRegistry(restoreValues.AutoSaveByDefaultUserChoice)
    End Sub

End Class
