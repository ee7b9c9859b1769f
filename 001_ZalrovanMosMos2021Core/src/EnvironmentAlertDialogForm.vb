''' <summary>
''' Shows a modal alert styled with the application's icon, name and base color, with a help link
''' that opens the support site. Both buttons save the checkbox state as a Boolean string in
''' SettingUtility.Instance.UseStoreApp and then close. Yes closes with Cancel, which is also the
''' result preset in Initialize and so the result of any other close. No is the only path that
''' yields OK.
''' </summary>
Public Class EnvironmentAlertDialogForm

    ''' <summary>
    ''' Initialize must run after InitializeComponent because it sets properties on controls that
    ''' the designer creates.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Initialize()

    End Sub


    ''' <summary>
    ''' 初期化処理を行います。
    ''' </summary>
    Private Sub Initialize()

        ' フォームのタイトルとアイコンを設定します。
        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Me.Text = AssemblyUtility.GetApplicationName(Nothing)

        ' ヘッダー色などを設定します。
        Me.TopPanel.BackColor = AssemblyUtility.GetBaseColor(Nothing)

        ' タイトル部分を設定します。
        Me.TitleLabel.Text = AssemblyUtility.GetApplicationName(Nothing)

        ' アイコンを設定します。
        Me.TitlePictureBox.Image = AssemblyUtility.GetResourceMosIcon(Nothing).ToBitmap()

        ' デフォルトの結果を設定します。
        Me.DialogResult = DialogResult.Cancel

    End Sub


    ''' <summary >
    ''' ヘルプリンクのクリックハンドラです。
    ''' </summary >
    ''' <param name="sender">イベント発生元のオブジェクト</param >
    ''' <param name="e">イベントデータ</param >
    Private Sub HelpLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) _
        Handles HelpLinkLabel.LinkClicked

        ' Finally puts the cursor back even if Process.Start throws; this handler does not catch
        ' the exception itself.
        Try

            Me.Cursor = Cursors.WaitCursor

            ' ヘルプのサポートサイトURLを開きます。
            Process.Start(AssemblyUtility.GetResourceText(ResourceNames.StoreSupportSiteUrl))

        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub


    ''' <summary >
    ''' [はい]ボタンクリックイベントです。
    ''' </summary >
    ''' <param name="sender">イベント発生元のオブジェクト</param >
    ''' <param name="e">イベントデータ</param >
    Private Sub YesButton_Click(sender As Object, e As EventArgs) Handles YesButton.Click

        ' チェックボックスが、ストアアプリ版であるか情報を　設定します。
        SettingUtility.Instance.UseStoreApp = chkUseStoreApp.Checked.ToString()

        ' モーダルの結果を設定します。
        Me.DialogResult = DialogResult.Cancel
        ' Cancel is the same value preset in Initialize, so Yes cannot be told apart from closing
        ' the window.
        Me.Close()

    End Sub


    ''' <summary >
    ''' [いいえ]ボタンクリックイベントです。
    ''' </summary >
    ''' <param name="sender">イベント発生元のオブジェクト</param >
    ''' <param name="e">イベントデータ</param >
    Private Sub NoButton_Click(sender As Object, e As EventArgs) Handles NoButton.Click

        ' チェックボックスが、ストアアプリ版であるか情報を　設定します。
        SettingUtility.Instance.UseStoreApp = chkUseStoreApp.Checked.ToString()

        ' モーダルの結果を設定します。
        Me.DialogResult = DialogResult.OK
        ' OK here means No was chosen, so callers reading DialogResult.OK must treat it as the No
        ' answer.
        Me.Close()

    End Sub

End Class
