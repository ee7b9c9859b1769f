<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SectionBar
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

    'Windows フォーム デザイナーで必要です
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SkillNumberLabel = New System.Windows.Forms.Label()
        Me.SkillNameLabel = New System.Windows.Forms.Label()
        Me.PointBarPictureBox = New System.Windows.Forms.PictureBox()
        Me.StudyButton = New System.Windows.Forms.Button()
        Me.ResultPointBar = New Zalrovan.Mos.Mos2021.Core.PointBar()
        CType(Me.PointBarPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SkillNumberLabel
        '
        Me.SkillNumberLabel.AutoSize = True
        Me.SkillNumberLabel.Font = New System.Drawing.Font("Meiryo UI", 28.0!, System.Drawing.FontStyle.Bold)
        Me.SkillNumberLabel.ForeColor = System.Drawing.Color.Navy
        Me.SkillNumberLabel.Location = New System.Drawing.Point(13, 9)
        Me.SkillNumberLabel.Name = "SkillNumberLabel"
        Me.SkillNumberLabel.Size = New System.Drawing.Size(46, 48)
        Me.SkillNumberLabel.TabIndex = 0
        Me.SkillNumberLabel.Text = "3"
        '
        'SkillNameLabel
        '
        Me.SkillNameLabel.Location = New System.Drawing.Point(56, 0)
        Me.SkillNameLabel.Name = "SkillNameLabel"
        Me.SkillNameLabel.Size = New System.Drawing.Size(137, 70)
        Me.SkillNameLabel.TabIndex = 1
        Me.SkillNameLabel.Text = "文書の変更履歴と参考資料"
        Me.SkillNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PointBarPictureBox
        '
        Me.PointBarPictureBox.BackgroundImage = My.Resources.Resources.SectionBar_bar
        Me.PointBarPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PointBarPictureBox.Location = New System.Drawing.Point(189, 0)
        Me.PointBarPictureBox.Name = "PointBarPictureBox"
        Me.PointBarPictureBox.Size = New System.Drawing.Size(424, 70)
        Me.PointBarPictureBox.TabIndex = 28
        Me.PointBarPictureBox.TabStop = False
        '
        'StudyButton
        '
        Me.StudyButton.BackColor = System.Drawing.SystemColors.Control
        Me.StudyButton.Location = New System.Drawing.Point(616, 12)
        Me.StudyButton.Name = "StudyButton"
        Me.StudyButton.Size = New System.Drawing.Size(122, 48)
        Me.StudyButton.TabIndex = 29
        Me.StudyButton.Text = "このセクションの重点学習"
        Me.StudyButton.UseVisualStyleBackColor = False
        Me.StudyButton.Visible = False
        '
        'ResultPointBar
        '
        Me.ResultPointBar.BackColor = System.Drawing.Color.Transparent
        Me.ResultPointBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ResultPointBar.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResultPointBar.Location = New System.Drawing.Point(197, 25)
        Me.ResultPointBar.MaxValue = 1000
        Me.ResultPointBar.MaxWidth = 404
        Me.ResultPointBar.Name = "ResultPointBar"
        Me.ResultPointBar.Size = New System.Drawing.Size(20, 20)
        Me.ResultPointBar.TabIndex = 30
        Me.ResultPointBar.ValidPoint = 700
        Me.ResultPointBar.Value = 50
        '
        'SectionBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.ResultPointBar)
        Me.Controls.Add(Me.StudyButton)
        Me.Controls.Add(Me.PointBarPictureBox)
        Me.Controls.Add(Me.SkillNameLabel)
        Me.Controls.Add(Me.SkillNumberLabel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "SectionBar"
        Me.Size = New System.Drawing.Size(758, 70)
        CType(Me.PointBarPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SkillNumberLabel As Label
    Friend WithEvents SkillNameLabel As Label
    Friend WithEvents PointBarPictureBox As PictureBox
    Friend WithEvents StudyButton As Button
    Friend WithEvents ResultPointBar As PointBar
End Class
