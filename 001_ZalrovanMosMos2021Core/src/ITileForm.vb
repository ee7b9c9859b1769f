''' <summary>
''' Office のウィンドウの横に並べて表示するフォームを表します。
''' </summary>
Public Interface ITileForm
End Interface
