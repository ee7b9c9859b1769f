Imports System.IO

''' <summary>
''' プログラムの起動処理。環境とライセンスを確認し、データを読み込んでメイン画面を表示します。
''' </summary>
Public Class Main

    ''' <summary>
    ''' ライセンス認証の成否を記録する、Application.UserAppDataRegistry の値の名前。
    ''' The key is per company, product and version, so a new version asks again.
    ''' </summary>
    Private Const AuthenticationKeyName As String = "AuthenticationKey"

    Private Shared _isTrial As Boolean

    ''' <summary>
    ''' 体験版かどうか
    ''' </summary>
    Public Shared ReadOnly Property IsTrial As Boolean
        Get
            Return _isTrial
        End Get
    End Property

    ''' <summary>
    ''' The arguments "/debug [file]" set TestManager's debug file: the file named is graded instead
    ''' of the work file. testPartSettings is the test-parts XML of SettingUtility, "" for none.
    ''' </summary>
    Public Shared Sub Main(args As IList(Of String), isTrial As Boolean, testPartSettings As String)
        _isTrial = isTrial
        TestManager.Instance.HasDebugFile = args.Count > 0 AndAlso args(0) = "/debug"
        If TestManager.Instance.HasDebugFile AndAlso args.Count > 1 Then TestManager.Instance.DebugFilePath = New FileInfo(args(1))
        If Not String.IsNullOrEmpty(testPartSettings) Then SettingUtility.Instance.SetTestPartSettings(testPartSettings)

        Application.EnableVisualStyles()
        If Not OsVersionChecker.CompatibilityCheck() Then Return
        ' The store-app warning ends the program on Yes; its check box asks not to warn again.
        If OfficeInstallTypeChecker.Check() = OfficeInstallTypeChecker.InstallType.Store AndAlso Not Boolean.TrueString.Equals(SettingUtility.Instance.UseStoreApp) Then
            Using dialog As New EnvironmentAlertDialogForm
                If dialog.ShowDialog() = DialogResult.Cancel Then Return
            End Using
        End If

        ' The licence check runs until it has once succeeded.
        If Not AuthenticationChecker.SetAuthenticationKeyOK.Equals(Application.UserAppDataRegistry.GetValue(AuthenticationKeyName)) Then
            Dim authenticated = AuthenticationChecker.Check()
            Application.UserAppDataRegistry.SetValue(AuthenticationKeyName, If(authenticated, AuthenticationChecker.SetAuthenticationKeyOK, AuthenticationChecker.SetAuthenticationKeyNG))
            If Not authenticated Then Return
        End If

        Dim dataSet As New MosDataSet
        Using progress As New ProgressForm
            progress.Show()
            Application.DoEvents()
            dataSet.ReadXml(FileUtility.GetSourceFileInfo("MosDataSet.xml").FullName)
            DataSetUtility.ReadResultData(dataSet)
            UpdateManager.Instance.ReloadUpdateInfoBySupportSite()
        End Using
        Application.Run(New MainForm(dataSet))
    End Sub

End Class
