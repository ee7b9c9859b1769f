<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuthenticationForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Message1Label = New System.Windows.Forms.Label()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.OpenSupportUrlButton = New System.Windows.Forms.Button()
        Me.Message4Label = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.AuthButton = New System.Windows.Forms.Button()
        Me.PanelQuestion = New System.Windows.Forms.Panel()
        Me.AnswerText = New System.Windows.Forms.TextBox()
        Me.DebugComboBox = New System.Windows.Forms.ComboBox()
        Me.Message3Label = New System.Windows.Forms.Label()
        Me.QuestionLabel = New System.Windows.Forms.Label()
        Me.Message2Label = New System.Windows.Forms.Label()
        Me.TopPanel.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
        Me.PanelQuestion.SuspendLayout()
        Me.SuspendLayout()
        '
        'Message1Label
        '
        Me.Message1Label.AutoSize = True
        Me.Message1Label.Font = New System.Drawing.Font("Yu Gothic UI", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Message1Label.Location = New System.Drawing.Point(23, 72)
        Me.Message1Label.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Message1Label.Name = "Message1Label"
        Me.Message1Label.Size = New System.Drawing.Size(526, 68)
        Me.Message1Label.TabIndex = 3
        Me.Message1Label.Text = "ライセンス認証を行います。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "MOS攻略問題集本書を参照し質問にお答えください。"
        Me.Message1Label.UseCompatibleTextRendering = True
        '
        'TopPanel
        '
        Me.TopPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.TopPanel.Controls.Add(Me.TitleLabel)
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(772, 63)
        Me.TopPanel.TabIndex = 11
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Yu Gothic UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.White
        Me.TitleLabel.Location = New System.Drawing.Point(8, 14)
        Me.TitleLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(148, 38)
        Me.TitleLabel.TabIndex = 3
        Me.TitleLabel.Text = "ライセンス認証"
        Me.TitleLabel.UseCompatibleTextRendering = True
        '
        'BottomPanel
        '
        Me.BottomPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.BottomPanel.Controls.Add(Me.CancelButton)
        Me.BottomPanel.Controls.Add(Me.OpenSupportUrlButton)
        Me.BottomPanel.Controls.Add(Me.Message4Label)
        Me.BottomPanel.Controls.Add(Me.AuthButton)
        Me.BottomPanel.Controls.Add(Me.CloseButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(0, 364)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Size = New System.Drawing.Size(772, 75)
        Me.BottomPanel.TabIndex = 14
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.CloseButton.FlatAppearance.BorderSize = 0
        Me.CloseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CloseButton.Font = New System.Drawing.Font("Yu Gothic UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CloseButton.Location = New System.Drawing.Point(607, 25)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(150, 38)
        Me.CloseButton.TabIndex = 3
        Me.CloseButton.Text = "起動する"
        Me.CloseButton.UseCompatibleTextRendering = True
        Me.CloseButton.UseVisualStyleBackColor = False
        '
        'OpenSupportUrlButton
        '
        Me.OpenSupportUrlButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.OpenSupportUrlButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OpenSupportUrlButton.FlatAppearance.BorderSize = 0
        Me.OpenSupportUrlButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OpenSupportUrlButton.Font = New System.Drawing.Font("Yu Gothic UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.OpenSupportUrlButton.Location = New System.Drawing.Point(21, 25)
        Me.OpenSupportUrlButton.Name = "OpenSupportUrlButton"
        Me.OpenSupportUrlButton.Size = New System.Drawing.Size(172, 38)
        Me.OpenSupportUrlButton.TabIndex = 4
        Me.OpenSupportUrlButton.Text = "サポートサイトを開く"
        Me.OpenSupportUrlButton.UseCompatibleTextRendering = True
        Me.OpenSupportUrlButton.UseVisualStyleBackColor = False
        '
        'Message4Label
        '
        Me.Message4Label.AutoSize = True
        Me.Message4Label.Font = New System.Drawing.Font("Yu Gothic UI Semilight", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Message4Label.Location = New System.Drawing.Point(149, 81)
        Me.Message4Label.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Message4Label.Name = "Message4Label"
        Me.Message4Label.Size = New System.Drawing.Size(612, 31)
        Me.Message4Label.TabIndex = 14
        Me.Message4Label.Text = "（「いいえ」を選ぶとメイン画面が表示されますが、模擬テストは利用できません）"
        Me.Message4Label.UseCompatibleTextRendering = True
        Me.Message4Label.Visible = False
        '
        'CancelButton
        '
        Me.CancelButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CancelButton.FlatAppearance.BorderSize = 0
        Me.CancelButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CancelButton.Font = New System.Drawing.Font("Yu Gothic UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CancelButton.Location = New System.Drawing.Point(604, 25)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(150, 38)
        Me.CancelButton.TabIndex = 1
        Me.CancelButton.Text = "キャンセル"
        Me.CancelButton.UseCompatibleTextRendering = True
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'AuthButton
        '
        Me.AuthButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.AuthButton.FlatAppearance.BorderSize = 0
        Me.AuthButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AuthButton.Font = New System.Drawing.Font("Yu Gothic UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AuthButton.Location = New System.Drawing.Point(454, 25)
        Me.AuthButton.Name = "AuthButton"
        Me.AuthButton.Size = New System.Drawing.Size(150, 38)
        Me.AuthButton.TabIndex = 2
        Me.AuthButton.Text = "次へ"
        Me.AuthButton.UseCompatibleTextRendering = True
        Me.AuthButton.UseVisualStyleBackColor = False
        '
        'PanelQuestion
        '
        Me.PanelQuestion.Controls.Add(Me.AnswerText)
        Me.PanelQuestion.Controls.Add(Me.DebugComboBox)
        Me.PanelQuestion.Controls.Add(Me.Message3Label)
        Me.PanelQuestion.Controls.Add(Me.QuestionLabel)
        Me.PanelQuestion.Controls.Add(Me.Message2Label)
        Me.PanelQuestion.Location = New System.Drawing.Point(0, 140)
        Me.PanelQuestion.Name = "PanelQuestion"
        Me.PanelQuestion.Size = New System.Drawing.Size(761, 222)
        Me.PanelQuestion.TabIndex = 19
        '
        'AnswerText
        '
        Me.AnswerText.Font = New System.Drawing.Font("Yu Gothic UI", 12.0!)
        Me.AnswerText.Location = New System.Drawing.Point(39, 151)
        Me.AnswerText.MaxLength = 30
        Me.AnswerText.Name = "AnswerText"
        Me.AnswerText.Size = New System.Drawing.Size(611, 34)
        Me.AnswerText.TabIndex = 1
        Me.AnswerText.Text = "１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０"
        '
        'DebugComboBox
        '
        Me.DebugComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DebugComboBox.Font = New System.Drawing.Font("Meiryo UI", 10.0!)
        Me.DebugComboBox.FormattingEnabled = True
        Me.DebugComboBox.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.DebugComboBox.Location = New System.Drawing.Point(519, 189)
        Me.DebugComboBox.Name = "DebugComboBox"
        Me.DebugComboBox.Size = New System.Drawing.Size(169, 30)
        Me.DebugComboBox.TabIndex = 23
        Me.DebugComboBox.TabStop = False
        Me.DebugComboBox.Visible = False
        '
        'Message3Label
        '
        Me.Message3Label.AutoSize = True
        Me.Message3Label.Font = New System.Drawing.Font("Yu Gothic UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Message3Label.Location = New System.Drawing.Point(18, 122)
        Me.Message3Label.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Message3Label.Name = "Message3Label"
        Me.Message3Label.Size = New System.Drawing.Size(59, 30)
        Me.Message3Label.TabIndex = 22
        Me.Message3Label.Text = "答え："
        Me.Message3Label.UseCompatibleTextRendering = True
        '
        'QuestionLabel
        '
        Me.QuestionLabel.Font = New System.Drawing.Font("Yu Gothic UI", 11.0!)
        Me.QuestionLabel.Location = New System.Drawing.Point(28, 35)
        Me.QuestionLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.QuestionLabel.Name = "QuestionLabel"
        Me.QuestionLabel.Size = New System.Drawing.Size(728, 87)
        Me.QuestionLabel.TabIndex = 21
        Me.QuestionLabel.Text = "１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０１２３４５６７８９０１２３４" & _
    "５６７８９０１２３４５"
        Me.QuestionLabel.UseCompatibleTextRendering = True
        '
        'Message2Label
        '
        Me.Message2Label.AutoSize = True
        Me.Message2Label.Font = New System.Drawing.Font("Yu Gothic UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Message2Label.Location = New System.Drawing.Point(18, 4)
        Me.Message2Label.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Message2Label.Name = "Message2Label"
        Me.Message2Label.Size = New System.Drawing.Size(63, 30)
        Me.Message2Label.TabIndex = 20
        Me.Message2Label.Text = "質問："
        Me.Message2Label.UseCompatibleTextRendering = True
        '
        'AuthenticationForm
        '
        Me.AcceptButton = Me.AuthButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(772, 439)
        Me.Controls.Add(Me.Message1Label)
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.PanelQuestion)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AuthenticationForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MOS模擬テストプログラム"
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        Me.PanelQuestion.ResumeLayout(False)
        Me.PanelQuestion.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Message1Label As Label
    Friend WithEvents TopPanel As Panel
    Friend WithEvents TitleLabel As Label
    Friend WithEvents BottomPanel As Panel
    Friend WithEvents Message4Label As Label
    Friend WithEvents CancelButton As Button
    Friend WithEvents AuthButton As Button
    Friend WithEvents OpenSupportUrlButton As Button
    Friend WithEvents PanelQuestion As Panel
    Friend WithEvents AnswerText As TextBox
    Friend WithEvents DebugComboBox As ComboBox
    Friend WithEvents Message3Label As Label
    Friend WithEvents QuestionLabel As Label
    Friend WithEvents Message2Label As Label
    Friend WithEvents CloseButton As Button


End Class
