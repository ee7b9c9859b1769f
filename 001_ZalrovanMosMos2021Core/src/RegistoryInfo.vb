''' <summary>
''' レジストリ情報クラス
''' </summary>
Public Class RegistoryInfo(Of T)
    ''' <summary>
    ''' Immutable result: both flags and the value are fixed once in the constructor.
    ''' </summary>
    Public ReadOnly HasKey As Boolean
    Public ReadOnly HasName As Boolean
    Public ReadOnly Value As T

    Sub New(hasKey As Boolean, hasName As Boolean, value As T)
        Me.HasKey = hasKey
        Me.HasName = hasName
        Me.Value = value
    End Sub
End Class
