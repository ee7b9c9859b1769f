<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnvironmentAlertDialogForm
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
        Me.Message2Label = New System.Windows.Forms.Label()
        Me.HelpLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.Message3Label = New System.Windows.Forms.Label()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.CaptionLabel = New System.Windows.Forms.Label()
        Me.TitlePictureBox = New System.Windows.Forms.PictureBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.chkUseStoreApp = New System.Windows.Forms.CheckBox()
        Me.Message4Label = New System.Windows.Forms.Label()
        Me.NoButton = New System.Windows.Forms.Button()
        Me.YesButton = New System.Windows.Forms.Button()
        Me.TopPanel.SuspendLayout()
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BottomPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Message1Label
        '
        Me.Message1Label.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Message1Label.Location = New System.Drawing.Point(34, 180)
        Me.Message1Label.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Message1Label.Name = "Message1Label"
        Me.Message1Label.Size = New System.Drawing.Size(568, 47)
        Me.Message1Label.TabIndex = 3
        Me.Message1Label.Text = "模擬テストをご利用いただく際、ストアアプリ版では実行できないことがあります。その場合、" &
    "デスクトップアプリ版をインストールする必要があります。"
        Me.Message1Label.UseCompatibleTextRendering = True
        '
        'Message2Label
        '
        Me.Message2Label.AutoSize = True
        Me.Message2Label.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Message2Label.Location = New System.Drawing.Point(34, 221)
        Me.Message2Label.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Message2Label.Name = "Message2Label"
        Me.Message2Label.Size = New System.Drawing.Size(635, 31)
        Me.Message2Label.TabIndex = 4
        Me.Message2Label.Text = "ストアアプリ版からデスクトップアプリ版への切り替えについては、こちらをご覧くだ" &
    "さい。"
        Me.Message2Label.UseCompatibleTextRendering = True
        '
        'HelpLinkLabel
        '
        Me.HelpLinkLabel.AutoSize = True
        Me.HelpLinkLabel.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HelpLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.HelpLinkLabel.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.HelpLinkLabel.Location = New System.Drawing.Point(38, 257)
        Me.HelpLinkLabel.Name = "HelpLinkLabel"
        Me.HelpLinkLabel.Size = New System.Drawing.Size(537, 31)
        Me.HelpLinkLabel.TabIndex = 5
        Me.HelpLinkLabel.TabStop = True
        Me.HelpLinkLabel.Text = "2018 年以降のパソコンで模擬テストがエラーになる場合の対策について"
        Me.HelpLinkLabel.UseCompatibleTextRendering = True
        Me.HelpLinkLabel.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(216, Byte), Integer))
        '
        'Message3Label
        '
        Me.Message3Label.AutoSize = True
        Me.Message3Label.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Message3Label.Location = New System.Drawing.Point(34, 300)
        Me.Message3Label.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Message3Label.Name = "Message3Label"
        Me.Message3Label.Size = New System.Drawing.Size(699, 56)
        Me.Message3Label.TabIndex = 7
        Me.Message3Label.Text = "デスクトップアプリ版に切り替えるためには、模擬テストプログラムを終了する必要があ" &
    "ります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "終了しますか。※「いいえ」を選ぶと起動を続行し、メイン画面を表示します。"
        Me.Message3Label.UseCompatibleTextRendering = True
        '
        'TopPanel
        '
        Me.TopPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.TopPanel.Controls.Add(Me.CaptionLabel)
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(642, 81)
        Me.TopPanel.TabIndex = 11
        '
        'CaptionLabel
        '
        Me.CaptionLabel.AutoSize = True
        Me.CaptionLabel.Font = New System.Drawing.Font("Yu Gothic UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CaptionLabel.ForeColor = System.Drawing.Color.White
        Me.CaptionLabel.Location = New System.Drawing.Point(21, 28)
        Me.CaptionLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.CaptionLabel.Name = "CaptionLabel"
        Me.CaptionLabel.Size = New System.Drawing.Size(572, 38)
        Me.CaptionLabel.TabIndex = 3
        Me.CaptionLabel.Text = "お使いの Office がストアアプリ版であることを検出しました。"
        Me.CaptionLabel.UseCompatibleTextRendering = True
        '
        'TitlePictureBox
        '
        Me.TitlePictureBox.Location = New System.Drawing.Point(34, 114)
        Me.TitlePictureBox.Name = "TitlePictureBox"
        Me.TitlePictureBox.Size = New System.Drawing.Size(32, 32)
        Me.TitlePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.TitlePictureBox.TabIndex = 12
        Me.TitlePictureBox.TabStop = False
        '
        'TitleLabel
        '
        Me.TitleLabel.Font = New System.Drawing.Font("Yu Gothic UI", 14.0!)
        Me.TitleLabel.Location = New System.Drawing.Point(82, 115)
        Me.TitleLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(509, 28)
        Me.TitleLabel.TabIndex = 13
        Me.TitleLabel.Text = "MOS模擬テストプログラム 2019 Excel 体験版"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TitleLabel.UseCompatibleTextRendering = True
        '
        'BottomPanel
        '
        Me.BottomPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.BottomPanel.Controls.Add(Me.Message4Label)
        Me.BottomPanel.Controls.Add(Me.NoButton)
        Me.BottomPanel.Controls.Add(Me.YesButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(0, 402)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Size = New System.Drawing.Size(642, 75)
        Me.BottomPanel.TabIndex = 14
        '
        'chkUseStoreApp
        '
        Me.chkUseStoreApp.AutoSize = True
        Me.chkUseStoreApp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkUseStoreApp.Font = New System.Drawing.Font("Yu Gothic UI", 11.25!)
        Me.chkUseStoreApp.Location = New System.Drawing.Point(34, 360)
        Me.chkUseStoreApp.Name = "chkUseStoreApp"
        Me.chkUseStoreApp.Size = New System.Drawing.Size(292, 29)
        Me.chkUseStoreApp.TabIndex = 15
        Me.chkUseStoreApp.Text = "次回からこのメッセージを表示しない"
        Me.chkUseStoreApp.UseVisualStyleBackColor = True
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
        'NoButton
        '
        Me.NoButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.NoButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.NoButton.FlatAppearance.BorderSize = 0
        Me.NoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NoButton.Font = New System.Drawing.Font("Yu Gothic UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NoButton.Location = New System.Drawing.Point(466, 18)
        Me.NoButton.Name = "NoButton"
        Me.NoButton.Size = New System.Drawing.Size(150, 38)
        Me.NoButton.TabIndex = 13
        Me.NoButton.Text = "いいえ"
        Me.NoButton.UseCompatibleTextRendering = True
        Me.NoButton.UseVisualStyleBackColor = False
        '
        'YesButton
        '
        Me.YesButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer), CType(CType(184, Byte), Integer))
        Me.YesButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.YesButton.FlatAppearance.BorderSize = 0
        Me.YesButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.YesButton.Font = New System.Drawing.Font("Yu Gothic UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.YesButton.Location = New System.Drawing.Point(310, 18)
        Me.YesButton.Name = "YesButton"
        Me.YesButton.Size = New System.Drawing.Size(150, 38)
        Me.YesButton.TabIndex = 12
        Me.YesButton.Text = "はい"
        Me.YesButton.UseCompatibleTextRendering = True
        Me.YesButton.UseVisualStyleBackColor = False
        '
        'EnvironmentAlertDialogForm
        '
        Me.AcceptButton = Me.YesButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(642, 477)
        Me.Controls.Add(Me.chkUseStoreApp)
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.TitlePictureBox)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.Message3Label)
        Me.Controls.Add(Me.HelpLinkLabel)
        Me.Controls.Add(Me.Message2Label)
        Me.Controls.Add(Me.Message1Label)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EnvironmentAlertDialogForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MOS模擬テストプログラム"
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Message1Label As Label
    Friend WithEvents Message2Label As Label
    Friend WithEvents HelpLinkLabel As LinkLabel
    Friend WithEvents Message3Label As Label
    Friend WithEvents TopPanel As Panel
    Friend WithEvents CaptionLabel As Label
    Friend WithEvents TitlePictureBox As PictureBox
    Friend WithEvents TitleLabel As Label
    Friend WithEvents BottomPanel As Panel
    Friend WithEvents Message4Label As Label
    Friend WithEvents NoButton As Button
    Friend WithEvents YesButton As Button
    Friend WithEvents chkUseStoreApp As CheckBox
End Class
