''' <summary>
''' コースの試験科目です。
''' </summary>
Public Enum CourseApplication
    Mos2021Excel
    Mos2021Word
    Mos2021WordExpert
End Enum
