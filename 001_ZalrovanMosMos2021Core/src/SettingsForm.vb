''' <summary>
''' 設定画面。プログラムが保存する設定（結果の保存先、利用者名、待ち時間）を変更します。
''' </summary>
Public Class SettingsForm

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = AssemblyUtility.GetResourceMosIcon()
        ' The fields start from SettingUtility.Instance, so the dialog opens showing the saved
        ' values.
        ResultFolderTextBox.Text = SettingUtility.Instance.ResultDatSavePath
        UserNameTextBox.Text = SettingUtility.Instance.UserName
        ' WaitTime is stored as text. Val reads its leading number and CDec converts it for the
        ' NumericUpDown; for example, "12" gives 12.
        WaitTimeNumericUpDown.Value = CDec(Val(SettingUtility.Instance.WaitTime))
    End Sub

    Private Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
        ' The dialog starts at the folder currently in the text box, and the text changes only
        ' when the user confirms with OK.
        Using dialog As New FolderBrowserDialog With {.SelectedPath = ResultFolderTextBox.Text}
            If dialog.ShowDialog(Me) = DialogResult.OK Then ResultFolderTextBox.Text = dialog.SelectedPath
        End Using
    End Sub

    ''' <summary>
    ''' Only changed values are set: each set is saved, and a new result folder moves the results.
    ''' </summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        With SettingUtility.Instance
            If .ResultDatSavePath <> ResultFolderTextBox.Text Then .ResultDatSavePath = ResultFolderTextBox.Text
            If .UserName <> UserNameTextBox.Text Then .UserName = UserNameTextBox.Text
            ' WaitTime is compared and saved in the decimal's ToString() form, matching the text
            ' that the constructor parses back with Val.
            If .WaitTime <> WaitTimeNumericUpDown.Value.ToString() Then .WaitTime = WaitTimeNumericUpDown.Value.ToString()
        End With
    End Sub

End Class
