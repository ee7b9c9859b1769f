''' <summary>
''' 起動したプログラムのリソースから AssemblyUtility.GetResourceText で読む文字列の名前です。
''' </summary>
Public Enum ResourceNames
    AuthenticationFileName
    FirstReleaseDate
    ModeForm_PracticeLabel_Text
    ModeForm_RandamLabel_Text
    ModeForm_RealModeLabel_Text
    StoreSupportSiteUrl
    SupportSiteUrl
    ''' <summary>
    ''' UpdateInfoFileUrls and UpdateInfoFileUrls_dl are separate members, so each names its own
    ''' string.
    ''' </summary>
    UpdateInfoFileUrls
    UpdateInfoFileUrls_dl
End Enum
