<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommandForm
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
        Me.components = New System.ComponentModel.Container()
        Me.CourseNameLabel = New System.Windows.Forms.Label()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.RequiredTimeLabel = New System.Windows.Forms.Label()
        Me.ButtonsFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.TileLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.FinishLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.ResetLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.ViewReviewPageLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.PauseTestLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.AbortTestLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.ViewAnswerLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.ViewMovieAnswerLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.ProgressFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.MinimizeLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.ProjectNameLabel = New System.Windows.Forms.Label()
        Me.IntstructionsWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.YellowBarPanel = New System.Windows.Forms.Panel()
        Me.WebBrowserContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonsFlowLayoutPanel.SuspendLayout()
        Me.ProgressFlowLayoutPanel.SuspendLayout()
        Me.WebBrowserContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'CourseNameLabel
        '
        Me.CourseNameLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CourseNameLabel.AutoSize = True
        Me.CourseNameLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.CourseNameLabel.Location = New System.Drawing.Point(43, 4)
        Me.CourseNameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CourseNameLabel.Name = "CourseNameLabel"
        Me.CourseNameLabel.Size = New System.Drawing.Size(64, 20)
        Me.CourseNameLabel.TabIndex = 0
        Me.CourseNameLabel.Text = "Project"
        '
        'ProgressLabel
        '
        Me.ProgressLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressLabel.AutoSize = True
        Me.ProgressLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.ProgressLabel.Location = New System.Drawing.Point(115, 4)
        Me.ProgressLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ProgressLabel.Name = "ProgressLabel"
        Me.ProgressLabel.Size = New System.Drawing.Size(54, 20)
        Me.ProgressLabel.TabIndex = 0
        Me.ProgressLabel.Text = "2 of 7"
        '
        'RequiredTimeLabel
        '
        Me.RequiredTimeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequiredTimeLabel.BackColor = System.Drawing.Color.Transparent
        Me.RequiredTimeLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.RequiredTimeLabel.Location = New System.Drawing.Point(0, 9)
        Me.RequiredTimeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RequiredTimeLabel.Name = "RequiredTimeLabel"
        Me.RequiredTimeLabel.Size = New System.Drawing.Size(1601, 24)
        Me.RequiredTimeLabel.TabIndex = 1
        Me.RequiredTimeLabel.Text = "00:00:00"
        Me.RequiredTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonsFlowLayoutPanel
        '
        Me.ButtonsFlowLayoutPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonsFlowLayoutPanel.AutoSize = True
        Me.ButtonsFlowLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.TileLinkLabel)
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.FinishLinkLabel)
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.ResetLinkLabel)
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.ViewReviewPageLinkLabel)
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.PauseTestLinkLabel)
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.AbortTestLinkLabel)
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.ViewAnswerLinkLabel)
        Me.ButtonsFlowLayoutPanel.Controls.Add(Me.ViewMovieAnswerLinkLabel)
        Me.ButtonsFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.ButtonsFlowLayoutPanel.Location = New System.Drawing.Point(891, 9)
        Me.ButtonsFlowLayoutPanel.Name = "ButtonsFlowLayoutPanel"
        Me.ButtonsFlowLayoutPanel.Size = New System.Drawing.Size(705, 24)
        Me.ButtonsFlowLayoutPanel.TabIndex = 2
        '
        'TileLinkLabel
        '
        Me.TileLinkLabel.ActiveLinkColor = System.Drawing.SystemColors.Window
        Me.TileLinkLabel.AutoSize = True
        Me.TileLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.TileLinkLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.TileLinkLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.TileLinkLabel.Image = My.Resources.Resources.Tile
        Me.TileLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.TileLinkLabel.LinkColor = System.Drawing.SystemColors.Window
        Me.TileLinkLabel.Location = New System.Drawing.Point(669, 0)
        Me.TileLinkLabel.Name = "TileLinkLabel"
        Me.TileLinkLabel.Padding = New System.Windows.Forms.Padding(2)
        Me.TileLinkLabel.Size = New System.Drawing.Size(33, 24)
        Me.TileLinkLabel.TabIndex = 16
        Me.TileLinkLabel.TabStop = True
        Me.TileLinkLabel.Text = "    "
        Me.TileLinkLabel.VisitedLinkColor = System.Drawing.SystemColors.Window
        '
        'FinishLinkLabel
        '
        Me.FinishLinkLabel.ActiveLinkColor = System.Drawing.SystemColors.Window
        Me.FinishLinkLabel.AutoSize = True
        Me.FinishLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.FinishLinkLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.FinishLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.FinishLinkLabel.LinkColor = System.Drawing.SystemColors.Window
        Me.FinishLinkLabel.Location = New System.Drawing.Point(552, 0)
        Me.FinishLinkLabel.Name = "FinishLinkLabel"
        Me.FinishLinkLabel.Padding = New System.Windows.Forms.Padding(2)
        Me.FinishLinkLabel.Size = New System.Drawing.Size(111, 24)
        Me.FinishLinkLabel.TabIndex = 15
        Me.FinishLinkLabel.TabStop = True
        Me.FinishLinkLabel.Text = "次のプロジェクト"
        Me.FinishLinkLabel.VisitedLinkColor = System.Drawing.SystemColors.Window
        '
        'ResetLinkLabel
        '
        Me.ResetLinkLabel.ActiveLinkColor = System.Drawing.SystemColors.Window
        Me.ResetLinkLabel.AutoSize = True
        Me.ResetLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.ResetLinkLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.ResetLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.ResetLinkLabel.LinkColor = System.Drawing.SystemColors.Window
        Me.ResetLinkLabel.Location = New System.Drawing.Point(491, 0)
        Me.ResetLinkLabel.Name = "ResetLinkLabel"
        Me.ResetLinkLabel.Padding = New System.Windows.Forms.Padding(2)
        Me.ResetLinkLabel.Size = New System.Drawing.Size(55, 24)
        Me.ResetLinkLabel.TabIndex = 14
        Me.ResetLinkLabel.TabStop = True
        Me.ResetLinkLabel.Text = "リセット"
        Me.ResetLinkLabel.VisitedLinkColor = System.Drawing.SystemColors.Window
        '
        'ViewReviewPageLinkLabel
        '
        Me.ViewReviewPageLinkLabel.ActiveLinkColor = System.Drawing.SystemColors.Window
        Me.ViewReviewPageLinkLabel.AutoSize = True
        Me.ViewReviewPageLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.ViewReviewPageLinkLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.ViewReviewPageLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.ViewReviewPageLinkLabel.LinkColor = System.Drawing.SystemColors.Window
        Me.ViewReviewPageLinkLabel.Location = New System.Drawing.Point(386, 0)
        Me.ViewReviewPageLinkLabel.Name = "ViewReviewPageLinkLabel"
        Me.ViewReviewPageLinkLabel.Padding = New System.Windows.Forms.Padding(2)
        Me.ViewReviewPageLinkLabel.Size = New System.Drawing.Size(99, 24)
        Me.ViewReviewPageLinkLabel.TabIndex = 13
        Me.ViewReviewPageLinkLabel.TabStop = True
        Me.ViewReviewPageLinkLabel.Text = "レビューページ"
        Me.ViewReviewPageLinkLabel.VisitedLinkColor = System.Drawing.SystemColors.Window
        '
        'PauseTestLinkLabel
        '
        Me.PauseTestLinkLabel.ActiveLinkColor = System.Drawing.SystemColors.Window
        Me.PauseTestLinkLabel.AutoSize = True
        Me.PauseTestLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.PauseTestLinkLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.PauseTestLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.PauseTestLinkLabel.LinkColor = System.Drawing.SystemColors.Window
        Me.PauseTestLinkLabel.Location = New System.Drawing.Point(303, 0)
        Me.PauseTestLinkLabel.Name = "PauseTestLinkLabel"
        Me.PauseTestLinkLabel.Padding = New System.Windows.Forms.Padding(2)
        Me.PauseTestLinkLabel.Size = New System.Drawing.Size(77, 24)
        Me.PauseTestLinkLabel.TabIndex = 12
        Me.PauseTestLinkLabel.TabStop = True
        Me.PauseTestLinkLabel.Text = "一時停止"
        Me.PauseTestLinkLabel.VisitedLinkColor = System.Drawing.SystemColors.Window
        '
        'AbortTestLinkLabel
        '
        Me.AbortTestLinkLabel.ActiveLinkColor = System.Drawing.SystemColors.Window
        Me.AbortTestLinkLabel.AutoSize = True
        Me.AbortTestLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.AbortTestLinkLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.AbortTestLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.AbortTestLinkLabel.LinkColor = System.Drawing.SystemColors.Window
        Me.AbortTestLinkLabel.Location = New System.Drawing.Point(217, 0)
        Me.AbortTestLinkLabel.Name = "AbortTestLinkLabel"
        Me.AbortTestLinkLabel.Padding = New System.Windows.Forms.Padding(2)
        Me.AbortTestLinkLabel.Size = New System.Drawing.Size(80, 24)
        Me.AbortTestLinkLabel.TabIndex = 11
        Me.AbortTestLinkLabel.TabStop = True
        Me.AbortTestLinkLabel.Text = "テスト中止"
        Me.AbortTestLinkLabel.VisitedLinkColor = System.Drawing.SystemColors.Window
        '
        'ViewAnswerLinkLabel
        '
        Me.ViewAnswerLinkLabel.ActiveLinkColor = System.Drawing.SystemColors.Window
        Me.ViewAnswerLinkLabel.AutoSize = True
        Me.ViewAnswerLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.ViewAnswerLinkLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.ViewAnswerLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.ViewAnswerLinkLabel.LinkColor = System.Drawing.SystemColors.Window
        Me.ViewAnswerLinkLabel.Location = New System.Drawing.Point(126, 0)
        Me.ViewAnswerLinkLabel.Name = "ViewAnswerLinkLabel"
        Me.ViewAnswerLinkLabel.Padding = New System.Windows.Forms.Padding(2)
        Me.ViewAnswerLinkLabel.Size = New System.Drawing.Size(85, 24)
        Me.ViewAnswerLinkLabel.TabIndex = 10
        Me.ViewAnswerLinkLabel.TabStop = True
        Me.ViewAnswerLinkLabel.Text = "解答を見る"
        Me.ViewAnswerLinkLabel.VisitedLinkColor = System.Drawing.SystemColors.Window
        '
        'ViewMovieAnswerLinkLabel
        '
        Me.ViewMovieAnswerLinkLabel.ActiveLinkColor = System.Drawing.SystemColors.Window
        Me.ViewMovieAnswerLinkLabel.AutoSize = True
        Me.ViewMovieAnswerLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.ViewMovieAnswerLinkLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.ViewMovieAnswerLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.ViewMovieAnswerLinkLabel.LinkColor = System.Drawing.SystemColors.Window
        Me.ViewMovieAnswerLinkLabel.Location = New System.Drawing.Point(3, 0)
        Me.ViewMovieAnswerLinkLabel.Name = "ViewMovieAnswerLinkLabel"
        Me.ViewMovieAnswerLinkLabel.Padding = New System.Windows.Forms.Padding(2)
        Me.ViewMovieAnswerLinkLabel.Size = New System.Drawing.Size(117, 24)
        Me.ViewMovieAnswerLinkLabel.TabIndex = 9
        Me.ViewMovieAnswerLinkLabel.TabStop = True
        Me.ViewMovieAnswerLinkLabel.Text = "動画解答を見る"
        Me.ViewMovieAnswerLinkLabel.VisitedLinkColor = System.Drawing.SystemColors.Window
        '
        'ProgressFlowLayoutPanel
        '
        Me.ProgressFlowLayoutPanel.Controls.Add(Me.MinimizeLinkLabel)
        Me.ProgressFlowLayoutPanel.Controls.Add(Me.CourseNameLabel)
        Me.ProgressFlowLayoutPanel.Controls.Add(Me.ProgressLabel)
        Me.ProgressFlowLayoutPanel.Controls.Add(Me.ProjectNameLabel)
        Me.ProgressFlowLayoutPanel.Location = New System.Drawing.Point(10, 9)
        Me.ProgressFlowLayoutPanel.Name = "ProgressFlowLayoutPanel"
        Me.ProgressFlowLayoutPanel.Size = New System.Drawing.Size(464, 24)
        Me.ProgressFlowLayoutPanel.TabIndex = 1
        '
        'MinimizeLinkLabel
        '
        Me.MinimizeLinkLabel.ActiveLinkColor = System.Drawing.SystemColors.Window
        Me.MinimizeLinkLabel.AutoSize = True
        Me.MinimizeLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.MinimizeLinkLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.MinimizeLinkLabel.Image = My.Resources.Resources.Minimize
        Me.MinimizeLinkLabel.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.MinimizeLinkLabel.LinkColor = System.Drawing.SystemColors.Window
        Me.MinimizeLinkLabel.Location = New System.Drawing.Point(3, 0)
        Me.MinimizeLinkLabel.Name = "MinimizeLinkLabel"
        Me.MinimizeLinkLabel.Padding = New System.Windows.Forms.Padding(2)
        Me.MinimizeLinkLabel.Size = New System.Drawing.Size(33, 24)
        Me.MinimizeLinkLabel.TabIndex = 17
        Me.MinimizeLinkLabel.TabStop = True
        Me.MinimizeLinkLabel.Text = "    "
        Me.MinimizeLinkLabel.VisitedLinkColor = System.Drawing.SystemColors.Window
        '
        'ProjectNameLabel
        '
        Me.ProjectNameLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProjectNameLabel.AutoSize = True
        Me.ProjectNameLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.ProjectNameLabel.Location = New System.Drawing.Point(177, 4)
        Me.ProjectNameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ProjectNameLabel.Name = "ProjectNameLabel"
        Me.ProjectNameLabel.Size = New System.Drawing.Size(114, 20)
        Me.ProjectNameLabel.TabIndex = 1
        Me.ProjectNameLabel.Text = "Project Name"
        '
        'IntstructionsWebBrowser
        '
        Me.IntstructionsWebBrowser.AllowWebBrowserDrop = False
        Me.IntstructionsWebBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IntstructionsWebBrowser.ContextMenuStrip = Me.WebBrowserContextMenuStrip
        Me.IntstructionsWebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.IntstructionsWebBrowser.Location = New System.Drawing.Point(7, 36)
        Me.IntstructionsWebBrowser.Margin = New System.Windows.Forms.Padding(5)
        Me.IntstructionsWebBrowser.MinimumSize = New System.Drawing.Size(33, 33)
        Me.IntstructionsWebBrowser.Name = "IntstructionsWebBrowser"
        Me.IntstructionsWebBrowser.ScriptErrorsSuppressed = True
        Me.IntstructionsWebBrowser.Size = New System.Drawing.Size(1587, 213)
        Me.IntstructionsWebBrowser.TabIndex = 3
        Me.IntstructionsWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'YellowBarPanel
        '
        Me.YellowBarPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YellowBarPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.YellowBarPanel.Location = New System.Drawing.Point(0, 0)
        Me.YellowBarPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.YellowBarPanel.Name = "YellowBarPanel"
        Me.YellowBarPanel.Size = New System.Drawing.Size(1601, 6)
        Me.YellowBarPanel.TabIndex = 18
        '
        'WebBrowserContextMenuStrip
        '
        Me.WebBrowserContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem})
        Me.WebBrowserContextMenuStrip.Name = "WebBrowserContextMenuStrip"
        Me.WebBrowserContextMenuStrip.Size = New System.Drawing.Size(155, 26)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.CopyToolStripMenuItem.Text = "コピー(&C)"
        '
        'CommandForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(1601, 256)
        Me.Controls.Add(Me.IntstructionsWebBrowser)
        Me.Controls.Add(Me.YellowBarPanel)
        Me.Controls.Add(Me.ProgressFlowLayoutPanel)
        Me.Controls.Add(Me.ButtonsFlowLayoutPanel)
        Me.Controls.Add(Me.RequiredTimeLabel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(16, 43)
        Me.Name = "CommandForm"
        Me.Padding = New System.Windows.Forms.Padding(7, 44, 7, 7)
        Me.Text = "TestForm"
        Me.TopMost = True
        Me.ButtonsFlowLayoutPanel.ResumeLayout(False)
        Me.ButtonsFlowLayoutPanel.PerformLayout()
        Me.ProgressFlowLayoutPanel.ResumeLayout(False)
        Me.ProgressFlowLayoutPanel.PerformLayout()
        Me.WebBrowserContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CourseNameLabel As Label
    Friend WithEvents ProgressLabel As Label
    Friend WithEvents RequiredTimeLabel As Label
    Friend WithEvents ButtonsFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents ProgressFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents IntstructionsWebBrowser As WebBrowser
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ProjectNameLabel As Label
    Friend WithEvents ViewMovieAnswerLinkLabel As LinkLabel
    Friend WithEvents ViewAnswerLinkLabel As LinkLabel
    Friend WithEvents AbortTestLinkLabel As LinkLabel
    Friend WithEvents PauseTestLinkLabel As LinkLabel
    Friend WithEvents ViewReviewPageLinkLabel As LinkLabel
    Friend WithEvents ResetLinkLabel As LinkLabel
    Friend WithEvents FinishLinkLabel As LinkLabel
    Friend WithEvents TileLinkLabel As LinkLabel
    Friend WithEvents YellowBarPanel As Panel
    Friend WithEvents MinimizeLinkLabel As LinkLabel
    Friend WithEvents WebBrowserContextMenuStrip As ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
End Class
