<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
Global.System.Runtime.InteropServices.ComVisibleAttribute(True)> _
Partial Class ReportPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ResultPointLabel = New System.Windows.Forms.Label()
        Me.PointBarPictureBox = New System.Windows.Forms.PictureBox()
        Me.ResultTextLabel = New System.Windows.Forms.Label()
        Me.ResultPictureBox = New System.Windows.Forms.PictureBox()
        Me.SNSFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.MainWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.TestResultBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.CommandsFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.RetryImageButtonLabel = New Zalrovan.Mos.Mos2021.Core.ImageButtonLabel()
        Me.ViewMovieImageButtonLabel = New Zalrovan.Mos.Mos2021.Core.ImageButtonLabel()
        Me.ViewAnswerImageButtonLabel = New Zalrovan.Mos.Mos2021.Core.ImageButtonLabel()
        Me.ResultPointBar = New Zalrovan.Mos.Mos2021.Core.PointBar()
        CType(Me.PointBarPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResultPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestResultBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CommandsFlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'ResultPointLabel
        '
        Me.ResultPointLabel.AutoSize = True
        Me.ResultPointLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResultPointLabel.Location = New System.Drawing.Point(15, 70)
        Me.ResultPointLabel.Name = "ResultPointLabel"
        Me.ResultPointLabel.Size = New System.Drawing.Size(42, 20)
        Me.ResultPointLabel.TabIndex = 32
        Me.ResultPointLabel.Text = "130"
        Me.ResultPointLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PointBarPictureBox
        '
        Me.PointBarPictureBox.BackgroundImage = Global.Zalrovan.Mos.Mos2021.Core.My.Resources.Resources.PointBar_BackgroundImage
        Me.PointBarPictureBox.Image = Global.Zalrovan.Mos.Mos2021.Core.My.Resources.Resources.PointBar_BackgroundImage
        Me.PointBarPictureBox.Location = New System.Drawing.Point(52, 35)
        Me.PointBarPictureBox.Name = "PointBarPictureBox"
        Me.PointBarPictureBox.Size = New System.Drawing.Size(684, 95)
        Me.PointBarPictureBox.TabIndex = 33
        Me.PointBarPictureBox.TabStop = False
        '
        'ResultTextLabel
        '
        Me.ResultTextLabel.AutoSize = True
        Me.ResultTextLabel.Location = New System.Drawing.Point(82, 13)
        Me.ResultTextLabel.Name = "ResultTextLabel"
        Me.ResultTextLabel.Size = New System.Drawing.Size(246, 20)
        Me.ResultTextLabel.TabIndex = 31
        Me.ResultTextLabel.Text = "不合格です。次回がんばってください。"
        '
        'ResultPictureBox
        '
        Me.ResultPictureBox.Image = Global.Zalrovan.Mos.Mos2021.Core.My.Resources.Resources.Invalid
        Me.ResultPictureBox.Location = New System.Drawing.Point(21, 5)
        Me.ResultPictureBox.Name = "ResultPictureBox"
        Me.ResultPictureBox.Padding = New System.Windows.Forms.Padding(6)
        Me.ResultPictureBox.Size = New System.Drawing.Size(36, 36)
        Me.ResultPictureBox.TabIndex = 30
        Me.ResultPictureBox.TabStop = False
        '
        'SNSFlowLayoutPanel
        '
        Me.SNSFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.SNSFlowLayoutPanel.Location = New System.Drawing.Point(360, 5)
        Me.SNSFlowLayoutPanel.Name = "SNSFlowLayoutPanel"
        Me.SNSFlowLayoutPanel.Size = New System.Drawing.Size(376, 28)
        Me.SNSFlowLayoutPanel.TabIndex = 43
        Me.SNSFlowLayoutPanel.Visible = False
        '
        'MainWebBrowser
        '
        Me.MainWebBrowser.AllowNavigation = False
        Me.MainWebBrowser.AllowWebBrowserDrop = False
        Me.MainWebBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainWebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.MainWebBrowser.Location = New System.Drawing.Point(34, 147)
        Me.MainWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.MainWebBrowser.Name = "MainWebBrowser"
        Me.MainWebBrowser.ScriptErrorsSuppressed = True
        Me.MainWebBrowser.Size = New System.Drawing.Size(702, 520)
        Me.MainWebBrowser.TabIndex = 44
        Me.MainWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'CommandsFlowLayoutPanel
        '
        Me.CommandsFlowLayoutPanel.AllowDrop = True
        Me.CommandsFlowLayoutPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommandsFlowLayoutPanel.Controls.Add(Me.RetryImageButtonLabel)
        Me.CommandsFlowLayoutPanel.Controls.Add(Me.ViewMovieImageButtonLabel)
        Me.CommandsFlowLayoutPanel.Controls.Add(Me.ViewAnswerImageButtonLabel)
        Me.CommandsFlowLayoutPanel.Location = New System.Drawing.Point(45, 679)
        Me.CommandsFlowLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.CommandsFlowLayoutPanel.Name = "CommandsFlowLayoutPanel"
        Me.CommandsFlowLayoutPanel.Size = New System.Drawing.Size(684, 44)
        Me.CommandsFlowLayoutPanel.TabIndex = 46
        '
        'RetryImageButtonLabel
        '
        Me.RetryImageButtonLabel.BackColor = System.Drawing.Color.Transparent
        Me.RetryImageButtonLabel.ButtonText = "この問題に再挑戦"
        Me.RetryImageButtonLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RetryImageButtonLabel.Image = Global.Zalrovan.Mos.Mos2021.Core.My.Resources.Resources.Redo_24x
        Me.RetryImageButtonLabel.IsActive = False
        Me.RetryImageButtonLabel.Location = New System.Drawing.Point(3, 3)
        Me.RetryImageButtonLabel.Name = "RetryImageButtonLabel"
        Me.RetryImageButtonLabel.Size = New System.Drawing.Size(168, 41)
        Me.RetryImageButtonLabel.TabIndex = 50
        '
        'ViewMovieImageButtonLabel
        '
        Me.ViewMovieImageButtonLabel.BackColor = System.Drawing.Color.Transparent
        Me.ViewMovieImageButtonLabel.ButtonText = "動画解答を見る"
        Me.ViewMovieImageButtonLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ViewMovieImageButtonLabel.Image = Global.Zalrovan.Mos.Mos2021.Core.My.Resources.Resources.Media_24x
        Me.ViewMovieImageButtonLabel.IsActive = False
        Me.ViewMovieImageButtonLabel.Location = New System.Drawing.Point(177, 3)
        Me.ViewMovieImageButtonLabel.Name = "ViewMovieImageButtonLabel"
        Me.ViewMovieImageButtonLabel.Size = New System.Drawing.Size(168, 41)
        Me.ViewMovieImageButtonLabel.TabIndex = 51
        '
        'ViewAnswerImageButtonLabel
        '
        Me.ViewAnswerImageButtonLabel.BackColor = System.Drawing.Color.Transparent
        Me.ViewAnswerImageButtonLabel.ButtonText = "解答を見る"
        Me.ViewAnswerImageButtonLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ViewAnswerImageButtonLabel.Image = Global.Zalrovan.Mos.Mos2021.Core.My.Resources.Resources.CompileMSHelpFile_24x
        Me.ViewAnswerImageButtonLabel.IsActive = False
        Me.ViewAnswerImageButtonLabel.Location = New System.Drawing.Point(351, 3)
        Me.ViewAnswerImageButtonLabel.Name = "ViewAnswerImageButtonLabel"
        Me.ViewAnswerImageButtonLabel.Size = New System.Drawing.Size(133, 41)
        Me.ViewAnswerImageButtonLabel.TabIndex = 52
        '
        'ResultPointBar
        '
        Me.ResultPointBar.BackColor = System.Drawing.Color.Transparent
        Me.ResultPointBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ResultPointBar.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResultPointBar.Location = New System.Drawing.Point(65, 70)
        Me.ResultPointBar.MaxValue = 1000
        Me.ResultPointBar.MaxWidth = 650
        Me.ResultPointBar.Name = "ResultPointBar"
        Me.ResultPointBar.Size = New System.Drawing.Size(32, 20)
        Me.ResultPointBar.TabIndex = 34
        Me.ResultPointBar.ValidPoint = 700
        Me.ResultPointBar.Value = 50
        '
        'ReportPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.CommandsFlowLayoutPanel)
        Me.Controls.Add(Me.MainWebBrowser)
        Me.Controls.Add(Me.SNSFlowLayoutPanel)
        Me.Controls.Add(Me.ResultPointLabel)
        Me.Controls.Add(Me.ResultPointBar)
        Me.Controls.Add(Me.PointBarPictureBox)
        Me.Controls.Add(Me.ResultTextLabel)
        Me.Controls.Add(Me.ResultPictureBox)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(763, 0)
        Me.Name = "ReportPanel"
        Me.Size = New System.Drawing.Size(763, 730)
        CType(Me.PointBarPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResultPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestResultBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CommandsFlowLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ResultPointLabel As Label
    Friend WithEvents ResultPointBar As PointBar
    Friend WithEvents PointBarPictureBox As PictureBox
    Friend WithEvents ResultTextLabel As Label
    Friend WithEvents ResultPictureBox As PictureBox
    Friend WithEvents SNSFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents MainWebBrowser As WebBrowser
    Friend WithEvents TestResultBindingSource As BindingSource
    Friend WithEvents CommandsFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents RetryImageButtonLabel As ImageButtonLabel
    Friend WithEvents ViewMovieImageButtonLabel As ImageButtonLabel
    Friend WithEvents ViewAnswerImageButtonLabel As ImageButtonLabel
End Class
