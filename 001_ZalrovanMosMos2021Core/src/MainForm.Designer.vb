<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainForm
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
        Me.MenuPanel = New System.Windows.Forms.Panel()
        Me.TitlePictureBox = New System.Windows.Forms.PictureBox()
        Me.TestListButton = New ImageButtonLabel()
        Me.ResultListLabel = New System.Windows.Forms.Label()
        Me.ResultListBox = New System.Windows.Forms.ListBox()
        Me.SettingsButton = New ImageButtonLabel()
        Me.UpdateLabel = New System.Windows.Forms.Label()
        Me.UpdateButton = New ImageButtonLabel()
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.TestPanel = New TestPanel()
        Me.ResultFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ReportPanel = New ReportPanel()
        Me.SectionPanel = New SectionPanel()
        Me.MenuPanel.SuspendLayout()
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainPanel.SuspendLayout()
        Me.ResultFlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuPanel
        '
        Me.MenuPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.MenuPanel.Controls.Add(Me.TitlePictureBox)
        Me.MenuPanel.Controls.Add(Me.TestListButton)
        Me.MenuPanel.Controls.Add(Me.ResultListLabel)
        Me.MenuPanel.Controls.Add(Me.ResultListBox)
        Me.MenuPanel.Controls.Add(Me.SettingsButton)
        Me.MenuPanel.Controls.Add(Me.UpdateLabel)
        Me.MenuPanel.Controls.Add(Me.UpdateButton)
        Me.MenuPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.MenuPanel.Location = New System.Drawing.Point(0, 0)
        Me.MenuPanel.Name = "MenuPanel"
        Me.MenuPanel.Size = New System.Drawing.Size(245, 700)
        Me.MenuPanel.TabIndex = 0
        '
        'TitlePictureBox
        '
        Me.TitlePictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.TitlePictureBox.Location = New System.Drawing.Point(0, 0)
        Me.TitlePictureBox.Name = "TitlePictureBox"
        Me.TitlePictureBox.Size = New System.Drawing.Size(245, 151)
        Me.TitlePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TitlePictureBox.TabIndex = 0
        Me.TitlePictureBox.TabStop = False
        '
        'TestListButton
        '
        Me.TestListButton.Location = New System.Drawing.Point(20, 166)
        Me.TestListButton.Name = "TestListButton"
        Me.TestListButton.Size = New System.Drawing.Size(205, 36)
        Me.TestListButton.TabIndex = 1
        Me.TestListButton.Text = "テスト一覧"
        Me.TestListButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ResultListLabel
        '
        Me.ResultListLabel.Location = New System.Drawing.Point(20, 214)
        Me.ResultListLabel.Name = "ResultListLabel"
        Me.ResultListLabel.Size = New System.Drawing.Size(205, 28)
        Me.ResultListLabel.TabIndex = 2
        Me.ResultListLabel.Text = "過去の結果"
        '
        'ResultListBox
        '
        Me.ResultListBox.DisplayMember = "Text"
        Me.ResultListBox.Font = New System.Drawing.Font("Meiryo UI", 10.0!)
        Me.ResultListBox.Location = New System.Drawing.Point(20, 245)
        Me.ResultListBox.Name = "ResultListBox"
        Me.ResultListBox.Size = New System.Drawing.Size(205, 260)
        Me.ResultListBox.TabIndex = 3
        '
        'SettingsButton
        '
        Me.SettingsButton.Location = New System.Drawing.Point(20, 520)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Size = New System.Drawing.Size(205, 36)
        Me.SettingsButton.TabIndex = 4
        Me.SettingsButton.Text = "設定"
        Me.SettingsButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UpdateLabel
        '
        Me.UpdateLabel.Font = New System.Drawing.Font("Meiryo UI", 10.0!)
        Me.UpdateLabel.Location = New System.Drawing.Point(20, 580)
        Me.UpdateLabel.Name = "UpdateLabel"
        Me.UpdateLabel.Size = New System.Drawing.Size(205, 60)
        Me.UpdateLabel.TabIndex = 5
        Me.UpdateLabel.Visible = False
        '
        'UpdateButton
        '
        Me.UpdateButton.Location = New System.Drawing.Point(20, 642)
        Me.UpdateButton.Name = "UpdateButton"
        Me.UpdateButton.Size = New System.Drawing.Size(205, 36)
        Me.UpdateButton.TabIndex = 6
        Me.UpdateButton.Text = "更新する"
        Me.UpdateButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UpdateButton.Visible = False
        '
        'MainPanel
        '
        Me.MainPanel.BackColor = System.Drawing.Color.White
        Me.MainPanel.Controls.Add(Me.TestPanel)
        Me.MainPanel.Controls.Add(Me.ResultFlowLayoutPanel)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(245, 0)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(785, 700)
        Me.MainPanel.TabIndex = 1
        '
        'TestPanel
        '
        Me.TestPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TestPanel.Location = New System.Drawing.Point(0, 0)
        Me.TestPanel.Name = "TestPanel"
        Me.TestPanel.Size = New System.Drawing.Size(785, 700)
        Me.TestPanel.TabIndex = 0
        '
        'ResultFlowLayoutPanel
        '
        Me.ResultFlowLayoutPanel.AutoScroll = True
        Me.ResultFlowLayoutPanel.Controls.Add(Me.ReportPanel)
        Me.ResultFlowLayoutPanel.Controls.Add(Me.SectionPanel)
        Me.ResultFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.ResultFlowLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.ResultFlowLayoutPanel.Name = "ResultFlowLayoutPanel"
        Me.ResultFlowLayoutPanel.Size = New System.Drawing.Size(785, 700)
        Me.ResultFlowLayoutPanel.TabIndex = 1
        Me.ResultFlowLayoutPanel.Visible = False
        Me.ResultFlowLayoutPanel.WrapContents = False
        '
        'ReportPanel
        '
        Me.ReportPanel.Name = "ReportPanel"
        Me.ReportPanel.TabIndex = 0
        '
        'SectionPanel
        '
        Me.SectionPanel.Name = "SectionPanel"
        Me.SectionPanel.TabIndex = 1
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1030, 700)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.MenuPanel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MainForm"
        Me.MenuPanel.ResumeLayout(False)
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainPanel.ResumeLayout(False)
        Me.ResultFlowLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MenuPanel As Panel
    Friend WithEvents TitlePictureBox As PictureBox
    Friend WithEvents TestListButton As ImageButtonLabel
    Friend WithEvents ResultListLabel As Label
    Friend WithEvents ResultListBox As ListBox
    Friend WithEvents SettingsButton As ImageButtonLabel
    Friend WithEvents UpdateLabel As Label
    Friend WithEvents UpdateButton As ImageButtonLabel
    Friend WithEvents MainPanel As Panel
    Friend WithEvents TestPanel As TestPanel
    Friend WithEvents ResultFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents ReportPanel As ReportPanel
    Friend WithEvents SectionPanel As SectionPanel
End Class
