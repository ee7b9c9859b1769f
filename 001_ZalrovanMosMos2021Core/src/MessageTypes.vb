''' <summary>
''' 起動したプログラムのリソースから AssemblyUtility.GetMessageText で読むメッセージの名前です。
''' </summary>
Public Enum MessageTypes
    MessageDoubleBoot
    MessageIsNotInstalledOfficeApplication
End Enum
