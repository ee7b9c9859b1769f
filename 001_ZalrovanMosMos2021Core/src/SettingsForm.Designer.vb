<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SettingsForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ResultFolderLabel = New System.Windows.Forms.Label()
        Me.ResultFolderTextBox = New System.Windows.Forms.TextBox()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.UserNameLabel = New System.Windows.Forms.Label()
        Me.UserNameTextBox = New System.Windows.Forms.TextBox()
        Me.WaitTimeLabel = New System.Windows.Forms.Label()
        Me.WaitTimeNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        CType(Me.WaitTimeNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ResultFolderLabel
        '
        Me.ResultFolderLabel.AutoSize = True
        Me.ResultFolderLabel.Location = New System.Drawing.Point(20, 20)
        Me.ResultFolderLabel.Name = "ResultFolderLabel"
        Me.ResultFolderLabel.TabIndex = 0
        Me.ResultFolderLabel.Text = "結果の保存先"
        '
        'ResultFolderTextBox
        '
        Me.ResultFolderTextBox.Location = New System.Drawing.Point(20, 48)
        Me.ResultFolderTextBox.Name = "ResultFolderTextBox"
        Me.ResultFolderTextBox.Size = New System.Drawing.Size(420, 28)
        Me.ResultFolderTextBox.TabIndex = 1
        '
        'BrowseButton
        '
        Me.BrowseButton.Location = New System.Drawing.Point(450, 46)
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.Size = New System.Drawing.Size(90, 32)
        Me.BrowseButton.TabIndex = 2
        Me.BrowseButton.Text = "参照"
        '
        'UserNameLabel
        '
        Me.UserNameLabel.AutoSize = True
        Me.UserNameLabel.Location = New System.Drawing.Point(20, 92)
        Me.UserNameLabel.Name = "UserNameLabel"
        Me.UserNameLabel.TabIndex = 3
        Me.UserNameLabel.Text = "利用者名"
        '
        'UserNameTextBox
        '
        Me.UserNameTextBox.Location = New System.Drawing.Point(20, 120)
        Me.UserNameTextBox.Name = "UserNameTextBox"
        Me.UserNameTextBox.Size = New System.Drawing.Size(420, 28)
        Me.UserNameTextBox.TabIndex = 4
        '
        'WaitTimeLabel
        '
        Me.WaitTimeLabel.AutoSize = True
        Me.WaitTimeLabel.Location = New System.Drawing.Point(20, 164)
        Me.WaitTimeLabel.Name = "WaitTimeLabel"
        Me.WaitTimeLabel.TabIndex = 5
        Me.WaitTimeLabel.Text = "待ち時間（秒）"
        '
        'WaitTimeNumericUpDown
        '
        Me.WaitTimeNumericUpDown.Location = New System.Drawing.Point(20, 192)
        Me.WaitTimeNumericUpDown.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.WaitTimeNumericUpDown.Name = "WaitTimeNumericUpDown"
        Me.WaitTimeNumericUpDown.Size = New System.Drawing.Size(120, 28)
        Me.WaitTimeNumericUpDown.TabIndex = 6
        '
        'OkButton
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Location = New System.Drawing.Point(330, 240)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(100, 36)
        Me.OkButton.TabIndex = 7
        Me.OkButton.Text = "OK"
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(440, 240)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(100, 36)
        Me.CancelButton.TabIndex = 8
        Me.CancelButton.Text = "キャンセル"
        '
        'SettingsForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 292)
        Me.Controls.Add(Me.ResultFolderLabel)
        Me.Controls.Add(Me.ResultFolderTextBox)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.UserNameLabel)
        Me.Controls.Add(Me.UserNameTextBox)
        Me.Controls.Add(Me.WaitTimeLabel)
        Me.Controls.Add(Me.WaitTimeNumericUpDown)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SettingsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定"
        CType(Me.WaitTimeNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ResultFolderLabel As Label
    Friend WithEvents ResultFolderTextBox As TextBox
    Friend WithEvents BrowseButton As Button
    Friend WithEvents UserNameLabel As Label
    Friend WithEvents UserNameTextBox As TextBox
    Friend WithEvents WaitTimeLabel As Label
    Friend WithEvents WaitTimeNumericUpDown As NumericUpDown
    Friend WithEvents OkButton As Button
    Friend WithEvents CancelButton As Button
End Class
