''' <summary>
''' Saves, resets and restores the Internet Explorer page-setup registry values through
''' PageSetupRegistry wrappers. BackupSettingsInner copies the registry into instance fields:
''' header, footer, font and the two flags as String, and the four margins as Decimal.
''' RestoreSettingsInner writes those fields back, so backup must run first on the same instance;
''' otherwise restore writes Nothing for the strings and 0 for the margins.
''' RemoveBackupSettingsInner only clears the fields and never touches the registry.
''' RemoveSettingsInner writes fixed values: empty header, footer and font, 0.75 for each margin,
''' and "yes" for background printing and shrink to fit. None of the four reads mode.
''' </summary>
Public Class PageSetupSettingsWorker
    Inherits AbstractSettingsWorker

    Const TrueValue As String = "yes"
    Const FalseValue As String = "no"

    ' レジストリ値保管用変数
    Dim _header As String
    Dim _footer As String
    Dim _marginBottom As Decimal
    Dim _marginLeft As Decimal
    Dim _marginRight As Decimal
    Dim _marginTop As Decimal
    Dim _printBackground As String
    Dim _shrinkToFit As String
    Dim _font As String

    Protected Overrides Sub BackupSettingsInner(ByVal mode As RestoreMode)
        '' レジストリ値保管
        _header = PageSetupRegistry(Of String).Header.GetValueByRegistry()
        _footer = PageSetupRegistry(Of String).Footer.GetValueByRegistry()
        _marginBottom = PageSetupRegistry(Of Decimal).MarginBottom.GetValueByRegistry()
        _marginLeft = PageSetupRegistry(Of Decimal).MarginLeft.GetValueByRegistry()
        _marginRight = PageSetupRegistry(Of Decimal).MarginRight.GetValueByRegistry()
        _marginTop = PageSetupRegistry(Of Decimal).MarginTop.GetValueByRegistry()
        _printBackground = PageSetupRegistry(Of String).PrintBackground.GetValueByRegistry()
        _shrinkToFit = PageSetupRegistry(Of String).ShrinkToFit.GetValueByRegistry()
        _font = PageSetupRegistry(Of String).Font.GetValueByRegistry()
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner(ByVal mode As RestoreMode)
        '' レジストリ値保管用変数クリア
        _header = Nothing
        _footer = Nothing
        _marginBottom = 0
        _marginLeft = 0
        _marginRight = 0
        _marginTop = 0
        _printBackground = Nothing
        _shrinkToFit = Nothing
        _font = Nothing
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
        PageSetupRegistry(Of String).Header.SetValueToRegistry(String.Empty)
        PageSetupRegistry(Of String).Footer.SetValueToRegistry(String.Empty)
        PageSetupRegistry(Of Decimal).MarginBottom.SetValueToRegistry(0.75D)
        PageSetupRegistry(Of Decimal).MarginLeft.SetValueToRegistry(0.75D)
        PageSetupRegistry(Of Decimal).MarginRight.SetValueToRegistry(0.75D)
        PageSetupRegistry(Of Decimal).MarginTop.SetValueToRegistry(0.75D)
        PageSetupRegistry(Of String).PrintBackground.SetValueToRegistry(TrueValue)
        PageSetupRegistry(Of String).ShrinkToFit.SetValueToRegistry(TrueValue)
        PageSetupRegistry(Of String).Font.SetValueToRegistry(String.Empty)
    End Sub

    Protected Overrides Sub RestoreSettingsInner(ByVal mode As RestoreMode)
        ' レジストリ値保管用変数から設定をリストア
        PageSetupRegistry(Of String).Header.SetValueToRegistry(_header)
        PageSetupRegistry(Of String).Footer.SetValueToRegistry(_footer)
        PageSetupRegistry(Of Decimal).MarginBottom.SetValueToRegistry(_marginBottom)
        PageSetupRegistry(Of Decimal).MarginLeft.SetValueToRegistry(_marginLeft)
        PageSetupRegistry(Of Decimal).MarginRight.SetValueToRegistry(_marginRight)
        PageSetupRegistry(Of Decimal).MarginTop.SetValueToRegistry(_marginTop)
        PageSetupRegistry(Of String).PrintBackground.SetValueToRegistry(_printBackground)
        PageSetupRegistry(Of String).ShrinkToFit.SetValueToRegistry(_shrinkToFit)
        PageSetupRegistry(Of String).Font.SetValueToRegistry(_font)
    End Sub
End Class
