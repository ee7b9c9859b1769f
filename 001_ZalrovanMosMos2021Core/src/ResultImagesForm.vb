''' <summary>
''' Tile form tied to an office manager: it takes its caption from the shared utility, and when the
''' manager raises DocumentBeforeCloseCanceled it closes itself.
''' </summary>
Public Class ResultImagesForm
    Implements ITileForm

    ''' <summary>
    ''' 処理対象のOfficeManager
    ''' </summary>
    Public WithEvents OfficeManager As AbstractOfficeManager

    ''' <summary>
    ''' 　コンストラクタ
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ApplyResources()
    End Sub

    ''' <summary>
    ''' リソースの取得、適用
    ''' </summary>
    Private Sub ApplyResources()
        Me.Text = AssemblyUtility.GetFormText(Me)
    End Sub


    ''' <summary>
    ''' OfficeApplicationのWorkbook(Powerpoint.Presentation)Close時にCalledされるEventHandler
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub OfficeManager_DocumentBeforeCloseCanceled(sender As Object, e As EventArgs) Handles OfficeManager.DocumentBeforeCloseCanceled

        '基本的に外部(Main)で閉じる事を期待している.
        'Myに対するClose処理
        InvokeClose()

    End Sub

    ''' <summary>
    ''' クロススレッド用Close()
    ''' </summary>
    Private Sub InvokeClose()
        ' The event may arrive on a thread other than the form's; Invoke re-runs this method on
        ' the form's thread, where the Else branch closes the form.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf InvokeClose))
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes GWLP_HWNDPARENT so this form becomes the owner of the window at OfficeManager.HWnd,
    ''' so OfficeManager must already be assigned when the form loads.
    ''' </summary>
    Private Sub ResultImagesForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        'HWnd設定
        User32APIUtility.SetWindowLongPtr(New IntPtr(OfficeManager.HWnd), User32APIUtility.WindowLongFlags.GWLP_HWNDPARENT, Me.Handle)
    End Sub
End Class
