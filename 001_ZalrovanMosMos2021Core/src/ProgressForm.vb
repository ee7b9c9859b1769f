''' <summary>
''' Progress window that, after designer setup, applies the shared icon, caption, base background
''' color and title image, then shows the loading animation.
''' </summary>
Public Class ProgressForm
    Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Initialize()
    End Sub

    Private Sub Initialize()
        Me.Icon = AssemblyUtility.GetResourceMosIcon()
        Me.Text = AssemblyUtility.GetFormText(Me)
        Me.MenuPanel.BackColor = AssemblyUtility.GetBaseColor()
        Me.BackColor = AssemblyUtility.GetBaseColor()
        Me.TitlePictureBox.Image = AssemblyUtility.GetResourceBitmap(ResourcePropertyName.Title)
        Me.LoadingPictureBox.Image = My.Resources.loading
    End Sub
End Class
