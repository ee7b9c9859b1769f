''' <summary>
''' 起動したプログラムのリソースから AssemblyUtility.GetResourceBitmap で読む画像の名前です。
''' </summary>
Public Enum ResourcePropertyName
    Title
End Enum
