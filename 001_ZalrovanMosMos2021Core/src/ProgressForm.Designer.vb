<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ProgressForm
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
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.LoadingPictureBox = New System.Windows.Forms.PictureBox()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.MenuPanel = New System.Windows.Forms.Panel()
        Me.TitlePictureBox = New System.Windows.Forms.PictureBox()
        Me.MainPanel.SuspendLayout()
        CType(Me.LoadingPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuPanel.SuspendLayout()
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.BackColor = System.Drawing.Color.White
        Me.MainPanel.Controls.Add(Me.LoadingPictureBox)
        Me.MainPanel.Controls.Add(Me.ProgressLabel)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(245, 0)
        Me.MainPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(406, 154)
        Me.MainPanel.TabIndex = 14
        '
        'LoadingPictureBox
        '
        Me.LoadingPictureBox.Location = New System.Drawing.Point(169, 30)
        Me.LoadingPictureBox.Name = "LoadingPictureBox"
        Me.LoadingPictureBox.Size = New System.Drawing.Size(69, 70)
        Me.LoadingPictureBox.TabIndex = 2
        Me.LoadingPictureBox.TabStop = False
        '
        'ProgressLabel
        '
        Me.ProgressLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ProgressLabel.Location = New System.Drawing.Point(12, 103)
        Me.ProgressLabel.Name = "ProgressLabel"
        Me.ProgressLabel.Size = New System.Drawing.Size(383, 42)
        Me.ProgressLabel.TabIndex = 1
        Me.ProgressLabel.Text = "試験の準備を行っています..."
        Me.ProgressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MenuPanel
        '
        Me.MenuPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.MenuPanel.Controls.Add(Me.TitlePictureBox)
        Me.MenuPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.MenuPanel.Location = New System.Drawing.Point(0, 0)
        Me.MenuPanel.Margin = New System.Windows.Forms.Padding(8)
        Me.MenuPanel.Name = "MenuPanel"
        Me.MenuPanel.Size = New System.Drawing.Size(245, 154)
        Me.MenuPanel.TabIndex = 13
        '
        'TitlePictureBox
        '
        Me.TitlePictureBox.BackColor = System.Drawing.Color.Transparent
        Me.TitlePictureBox.Location = New System.Drawing.Point(0, 0)
        Me.TitlePictureBox.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.TitlePictureBox.Name = "TitlePictureBox"
        Me.TitlePictureBox.Size = New System.Drawing.Size(245, 151)
        Me.TitlePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TitlePictureBox.TabIndex = 2
        Me.TitlePictureBox.TabStop = False
        '
        'ProgressForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(651, 154)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.MenuPanel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "ProgressForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ProgressForm"
        Me.TopMost = True
        Me.MainPanel.ResumeLayout(False)
        CType(Me.LoadingPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuPanel.ResumeLayout(False)
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MainPanel As Panel
    Friend WithEvents MenuPanel As Panel
    Friend WithEvents TitlePictureBox As PictureBox
    Friend WithEvents ProgressLabel As Label
    Friend WithEvents LoadingPictureBox As PictureBox
End Class
