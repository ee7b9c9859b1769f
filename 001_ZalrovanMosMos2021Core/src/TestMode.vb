''' <summary>
''' 試験の実施モードです。
''' </summary>
Public Enum TestMode
    Practice
    Real
End Enum
