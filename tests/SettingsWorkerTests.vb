Imports Zalrovan.Mos.Excel2021

''' <summary>
''' Settings workers against the registry that Mono keeps for the current user.
''' </summary>
Public Class SettingsWorkerTests

    ''' <summary>
    ''' Shared by the tests, so each test that writes the value deletes it at the end and leaves the
    ''' next test the same starting point.
    ''' </summary>
    Private Shared ReadOnly AutoSave As ExcelRegistry(Of Integer) = ExcelRegistry(Of Integer).AutoSaveByDefaultUserChoice

    <Fact>
    Public Sub ExcelWorkerBacksUpChangesAndRestoresAutoSave()
        ' Seeding 1 gives a value that differs from the 2 that RemoveSettings leaves, so the
        ' assertions can tell a restored value from one left alone.
        AutoSave.SetValueToRegistry(1)
        Dim worker As New SettingsWorker1()

        worker.BackupSettings(AbstractSettingsWorker.RestoreMode.User)
        worker.RemoveSettings()
        Assert.Equal(2, AutoSave.GetRegistoryInfo().Value)
        worker.RestoreSettings(AbstractSettingsWorker.RestoreMode.User)

        Assert.Equal(1, AutoSave.GetRegistoryInfo().Value)
        AutoSave.DeleteValue()
    End Sub

    <Fact>
    Public Sub RestoreAfterTheBackupIsRemovedLeavesTheValue()
        AutoSave.SetValueToRegistry(1)
        Dim worker As New SettingsWorker1()
        worker.BackupSettings(AbstractSettingsWorker.RestoreMode.WorkingPath)
        worker.RemoveSettings()

        ' With the backup removed, the restore has nothing to write back, so the test expects the
        ' 2 left by RemoveSettings rather than the seeded 1.
        worker.RemoveBackupSettings(AbstractSettingsWorker.RestoreMode.WorkingPath)
        worker.RestoreSettings(AbstractSettingsWorker.RestoreMode.WorkingPath)

        Assert.Equal(2, AutoSave.GetRegistoryInfo().Value)
        AutoSave.DeleteValue()
    End Sub

    <Fact>
    Public Sub RestoringABackupTakenWithoutTheKeyAndDeleteKeyRemoveTheKey()
        Dim warnings = ExcelRegistry(Of Integer).VBAWarnings
        warnings.SetValueToRegistry(1)
        ' The info is built with False flags to describe a backup taken while the key was absent;
        ' writing it is expected to remove the key even though a value was just set.
        warnings.SetRegistoryInfo(New RegistoryInfo(Of Integer)(False, False, 0))
        Assert.False(warnings.GetRegistoryInfo().HasKey)

        ' Set again so that DeleteKey has a key to remove, whatever the step above left.
        warnings.SetValueToRegistry(1)
        warnings.DeleteKey()
        Assert.False(warnings.GetRegistoryInfo().HasKey)
    End Sub

End Class
