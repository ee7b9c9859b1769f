''' <summary>
''' A license-check dialog built from a table where column 0 holds question text and column 1 holds
''' the expected hash of the answer. It picks one row at random and shows an intro message. The
''' first AuthButton click reveals the question, and the second hashes the typed answer and compares
''' it. DialogFlg only moves from StartUp to Authentication, while the outcome is kept in
''' isAuthenticationOK. Both CloseButton_Click and FormClosing turn that flag into DialogResult, so
''' the caller gets OK only after a matching answer.
''' </summary>
Public Class AuthenticationForm
    Private Enum DialogFlgType
        StartUp = 0
        Authentication = 1
        AuthenticationOK = 2
        AuthenticationNG = 3
    End Enum
    ''' <summary>
    ''' Chooses the branch in AuthButton_Click; it is set to StartUp at the end of Initialize and
    ''' advanced only by the first AuthButton click.
    ''' </summary>
    Private DialogFlg As DialogFlgType
    ''' <summary>
    ''' Rows are read by DebugComboBox.SelectedIndex, so the question shown and the hash compared
    ''' always come from the same row.
    ''' </summary>
    Private dtAuth As DataTable

    ''' <summary>
    ''' Public so the caller can read it, and every close path derives DialogResult from it.
    ''' </summary>
    Public isAuthenticationOK As Boolean = False


    Public Sub New(ByVal dt As DataTable)


        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        dtAuth = dt
        ' Runs after InitializeComponent and the dtAuth assignment because Initialize uses both
        ' the controls and the table.
        Call Initialize()
    End Sub

    ' InitializeComponent() 呼び出しの後で初期化を追加します。
    Private Sub Initialize()
        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Me.Text = AssemblyUtility.GetApplicationName(Nothing)

        TopPanel.BackColor = AssemblyUtility.GetBaseColor(Nothing)

        Me.DialogResult = DialogResult.Cancel

        AnswerText.Text = String.Empty
        PanelQuestion.Visible = True

        CloseButton.Visible = False

        Dim r As New Random()
        ' Next(n) returns 0 to n-1; for example, 5 rows give an index from 0 to 4, so the table
        ' needs at least one row.
        Dim selectedIndex As Integer = r.Next(dtAuth.Rows.Count)
        DebugComboBox.MaxDropDownItems = dtAuth.Rows.Count
        ' Setting the index raises SelectedIndexChanged, which already fills QuestionLabel; the
        ' next line sets the same text directly.
        DebugComboBox.SelectedIndex = selectedIndex

        QuestionLabel.Text = dtAuth.Rows(DebugComboBox.SelectedIndex).Item(0).ToString
        ' The combo box stays hidden, so the randomly chosen row is the one checked.
        DebugComboBox.Visible = False
        PanelQuestion.Visible = False


        ' The %Title% placeholder is replaced with the book name.
        Message1Label.Text = message_StartUp.Replace("%Title%", AssemblyUtility.GetBookName())
        CancelButton.Text = CancelButtonCaption_Close

        Me.ActiveControl = AnswerText

        DialogFlg = DialogFlgType.StartUp

    End Sub

#Region "Message"

#Region "DialogFlg = StartUp"
    Private Const message_StartUp As String = _
        "MOS模擬テストをご利用いただくには、ライセンス認証が必要です。" & vbCrLf & _
        "MOS模擬テストの起動には対応する書籍（または電子書籍）をご購入いただく必要があります。" & vbCrLf & _
        "お手元に購入した『%Title%』をご用意ください。" & vbCrLf & _
        "なお、初回起動時にのみ認証が必要で、次回以降は必要ありません。" & vbCrLf & _
        "※模擬テストプログラムをバージョンアップした場合には再び認証が必要になることがあります" & vbCrLf & vbCrLf & _
        "「次へ」ボタンを押すと認証画面に進みます。"
#End Region


#Region "DialogFlg = Authentication"
    Private Const message_Authentication As String = _
            "ライセンス認証を行います。" & vbCrLf & _
            "MOS攻略問題集本書を参照し質問にお答えください。"
#End Region

#Region "DialogFlg = AuthenticationOK"
    Private Const message_AuthenticationOK As String = _
    "ライセンス認証に成功しました。" & vbCrLf & _
    "模擬テストプログラムを起動します。"
#End Region

#Region "DialogFlg = AuthenticationNG"
    Private Const message_AuthenticationNG As String = _
    "ライセンス認証に失敗しました。" & vbCrLf & vbCrLf & _
    "MOS模擬テストを終了します。" & vbCrLf & _
    "模擬テストをご利用になる場合は、再度起動し、ライセンス認証を行ってください。"
#End Region

    Private Const CloseButtonCaption_Starup As String = "起動する"
    Private Const CloseButtonCaption_Close As String = "閉じる"
    Private Const CancelButtonCaption_Close As String = "閉じる"
    Private Const CanCelButtonCaption_Cancel As String = "キャンセル"

#End Region


    'サポートサイトを開くボタン
    Private Sub HelpLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Try
            Me.Cursor = Cursors.WaitCursor

            ' The Finally block restores the cursor even if Process.Start throws.
            System.Diagnostics.Process.Start(AssemblyUtility.GetResourceText(ResourceNames.StoreSupportSiteUrl))

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    'ボタンはシーケンスに応じて「次へ」と「キャンセル」と「閉じる」、またサポートサイトを開くを切り替える。「次へ」ボタンのテキストは常に「次へ」を維持する。
    Private Sub AuthButton_Click(sender As Object, e As EventArgs) Handles AuthButton.Click

        Dim AuthanPassword As String = String.Empty
        Dim DialogCode As String = String.Empty

        ' Each click advances the sequence; there is no case for the later states because
        ' AuthButton is hidden after the check.
        Select Case Me.DialogFlg
            Case DialogFlgType.StartUp

                PanelQuestion.Visible = True
                QuestionLabel.Visible = True
                AuthButton.Visible = True
                CancelButton.Visible = True
                CloseButton.Visible = False
                OpenSupportUrlButton.Visible = True

                DialogFlg = DialogFlgType.Authentication
                Message1Label.Text = message_Authentication

            Case DialogFlgType.Authentication
                ' The answer is uppercased and converted to narrow characters before hashing, so
                ' full-width "ａｂｃ" and "ABC" produce the same hash.
                AuthanPassword = AuthenticationChecker.GetHashValue(StrConv(AnswerText.Text, VbStrConv.Uppercase Or VbStrConv.Narrow))
                DialogCode = dtAuth.Rows(DebugComboBox.SelectedIndex).Item(1).ToString

                ' This is an exact string comparison, so GetHashValue must produce text in the
                ' same form as column 1.
                If AuthanPassword = DialogCode Then

                    Message1Label.Text = message_AuthenticationOK
                    Me.isAuthenticationOK = True
                    CloseButton.Text = CloseButtonCaption_Starup
                Else

                    Message1Label.Text = message_AuthenticationNG
                    Me.isAuthenticationOK = False
                    CloseButton.Text = CloseButtonCaption_Close
                End If

                ' After either outcome only CloseButton stays visible, so each dialog allows a
                ' single attempt.
                PanelQuestion.Visible = False
                AuthButton.Visible = False
                CancelButton.Visible = False
                CloseButton.Visible = True
                OpenSupportUrlButton.Visible = False

        End Select

    End Sub
    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        ' FormClosing runs after this and overwrites the result from isAuthenticationOK.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub OpenSupportUrlButton_Clicked(sender As Object, e As EventArgs) Handles OpenSupportUrlButton.Click

        Try
            Me.Cursor = Cursors.WaitCursor

            ' The URL from resources is passed to the shell, which opens it with the default
            ' handler.
            System.Diagnostics.Process.Start(AssemblyUtility.GetResourceText(ResourceNames.SupportSiteUrl))

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DebugComboBox_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles DebugComboBox.SelectedIndexChanged
        ' Keeps the label in step with the row that AuthButton_Click will check against.
        QuestionLabel.Text = dtAuth.Rows(DebugComboBox.SelectedIndex).Item(0).ToString
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        ' Uses the same rule as FormClosing, so the button and the window's own close give the
        ' same result.
        If Me.isAuthenticationOK Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub AuthenticationForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including the title-bar close, so DialogResult depends only on
        ' isAuthenticationOK.
        If Me.isAuthenticationOK Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub
End Class
