''' <summary>
''' Word の設定を扱う <see cref="SettingsWorker" /> です。
''' </summary>
Public Class WordSettingsWorker
    Inherits AbstractSettingsWorker

    ' レジストリ値保管用変数
    Private Shared _vbaWarnings As Integer
    ''' <summary>
    ''' The backup fields are Shared, so every instance sees one common backup: a backup taken
    ''' through one instance is what restore on any other instance writes.
    ''' </summary>
    Private Shared _accessVBOM As Integer
    Private Shared _preferredView As Integer
    Private Shared _ruler As Integer

    ''' <summary>
    ''' 設定をバックアップします。
    ''' </summary>
    Protected Overrides Sub BackupSettingsInner(ByVal mode As RestoreMode)
        ' Work mode skips backup, and the matching early returns in RemoveBackupSettingsInner and
        ' RestoreSettingsInner keep all three in step. RemoveSettingsInner takes no mode and
        ' always writes.
        If mode = RestoreMode.Work Then Return
        _preferredView = WordRegistryValue(Of Integer).PreferredView.GetValueByRegistry()
        _ruler = WordRegistryValue(Of Integer).Ruler.GetValueByRegistry()
        ' The empty Case leaves VBAWarnings and AccessVBOM alone for the Mos2021Word and
        ' Mos2021WordExpert courses, and every other course also saves them. The same Select
        ' appears in all four methods, so a security value is restored only for courses where it
        ' was backed up.
        Select Case TestManager.Instance.CourseApplication
            Case CourseApplication.Mos2021Word, CourseApplication.Mos2021WordExpert
            Case Else
                _vbaWarnings = WordRegistryValue(Of Integer).VBAWarnings.GetValueByRegistry()
                _accessVBOM = WordRegistryValue(Of Integer).AccessVBOM.GetValueByRegistry()
        End Select
    End Sub

    ''' <summary>
    ''' バックアップした設定を削除します。
    ''' </summary>
    Protected Overrides Sub RemoveBackupSettingsInner(ByVal mode As RestoreMode)
        If mode = RestoreMode.Work Then Return
        ' Nothing assigned to an Integer is 0.
        _preferredView = Nothing
        _ruler = Nothing
        Select Case TestManager.Instance.CourseApplication
            Case CourseApplication.Mos2021Word, CourseApplication.Mos2021WordExpert
            Case Else
                _vbaWarnings = Nothing
                _accessVBOM = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' 全ての設定を削除します。
    ''' </summary>
    Protected Overrides Sub RemoveSettingsInner()
        ' Resets to fixed numbers: PreferredView 0 and Ruler 1 for all courses, plus VBAWarnings 1
        ' and AccessVBOM 1 outside the two Word courses.
        WordRegistryValue(Of Integer).PreferredView.SetValueToRegistry(0)
        WordRegistryValue(Of Integer).Ruler.SetValueToRegistry(1)
        Select Case TestManager.Instance.CourseApplication
            Case CourseApplication.Mos2021Word, CourseApplication.Mos2021WordExpert
            Case Else
                WordRegistryValue(Of Integer).VBAWarnings.SetValueToRegistry(1)
                WordRegistryValue(Of Integer).AccessVBOM.SetValueToRegistry(1)
        End Select
    End Sub

    ''' <summary>
    ''' 設定をリストアします。
    ''' </summary>
    Protected Overrides Sub RestoreSettingsInner(ByVal mode As RestoreMode)
        ' If no backup ran since the fields were last cleared, these writes put 0 into the
        ' registry.
        If mode = RestoreMode.Work Then Return
        WordRegistryValue(Of Integer).PreferredView.SetValueToRegistry(_preferredView)
        WordRegistryValue(Of Integer).Ruler.SetValueToRegistry(_ruler)
        Select Case TestManager.Instance.CourseApplication
            Case CourseApplication.Mos2021Word, CourseApplication.Mos2021WordExpert
            Case Else
                WordRegistryValue(Of Integer).VBAWarnings.SetValueToRegistry(_vbaWarnings)
                WordRegistryValue(Of Integer).AccessVBOM.SetValueToRegistry(_accessVBOM)
        End Select
    End Sub
End Class
