''' <summary>
''' Officeアプリケーションの種類です。
''' </summary>
Public Enum ApplicationType
    Excel
    Word
End Enum
