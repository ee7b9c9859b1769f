<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TestPanel
    Inherits System.Windows.Forms.UserControl

    'ユーザー コントロールがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.TestListFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.TestListTitleLabel = New System.Windows.Forms.Label()
        Me.LineShapeLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TestListFlowLayoutPanel
        '
        Me.TestListFlowLayoutPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TestListFlowLayoutPanel.Font = New System.Drawing.Font("メイリオ", 18.0!)
        Me.TestListFlowLayoutPanel.Location = New System.Drawing.Point(23, 104)
        Me.TestListFlowLayoutPanel.Name = "TestListFlowLayoutPanel"
        Me.TestListFlowLayoutPanel.Size = New System.Drawing.Size(715, 459)
        Me.TestListFlowLayoutPanel.TabIndex = 5
        '
        'TestListTitleLabel
        '
        Me.TestListTitleLabel.AutoSize = True
        Me.TestListTitleLabel.Font = New System.Drawing.Font("メイリオ", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TestListTitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TestListTitleLabel.Location = New System.Drawing.Point(23, 24)
        Me.TestListTitleLabel.Name = "TestListTitleLabel"
        Me.TestListTitleLabel.Size = New System.Drawing.Size(399, 36)
        Me.TestListTitleLabel.TabIndex = 4
        Me.TestListTitleLabel.Text = "実施するテストを選択してください"
        '
        'LineShapeLabel
        '
        Me.LineShapeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShapeLabel.BackColor = System.Drawing.Color.DimGray
        Me.LineShapeLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LineShapeLabel.Font = New System.Drawing.Font("メイリオ", 12.0!)
        Me.LineShapeLabel.Location = New System.Drawing.Point(23, 64)
        Me.LineShapeLabel.Name = "LineShapeLabel"
        Me.LineShapeLabel.Size = New System.Drawing.Size(715, 1)
        Me.LineShapeLabel.TabIndex = 6
        '
        'TestPanel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.LineShapeLabel)
        Me.Controls.Add(Me.TestListFlowLayoutPanel)
        Me.Controls.Add(Me.TestListTitleLabel)
        Me.Name = "TestPanel"
        Me.Size = New System.Drawing.Size(763, 585)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TestListFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents TestListTitleLabel As System.Windows.Forms.Label
    Friend WithEvents LineShapeLabel As System.Windows.Forms.Label
End Class
