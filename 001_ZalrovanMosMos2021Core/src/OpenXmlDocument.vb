' Wraps an Open XML package that a derived class opens in its Open override, which the base
' constructor calls once. Any exception during opening is swallowed and leaves Document as
' Nothing, so callers must check it. Derived classes compare attribute values through the
' protected IsSameVal_OpenXmlSimpleType helpers, and the package is released through Close or
' Dispose.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports System.IO

Public MustInherit Class OpenXmlDocument
    Implements IDisposable

    'メソッドではopen/closeを行わないこと。呼び出し元で最適なwatingを確保しておくため。

#Region "member"
    Protected ReadOnly _document As OpenXmlPackage
    Public Overridable ReadOnly Property Document As OpenXmlPackage
        Get
            Return _document
        End Get
    End Property
#End Region

#Region "constructors"
    ''' <summary>
    ''' Open runs inside the base constructor, before the derived class's field initializers and
    ''' constructor body, so an override cannot depend on state they set.
    ''' </summary>
    Sub New(file As FileInfo)
        Try
            _document = Open(file)
        Catch ex As Exception
            _document = Nothing
        End Try
    End Sub
#End Region

#Region "method"
    Protected MustOverride Function Open(file As FileInfo) As OpenXmlPackage
    Public Sub [Close]()
        _document.Close()
    End Sub
    ''' <summary>
    ''' Two absent values, or two present but valueless ones, count as equal; otherwise the
    ''' InnerText strings are compared exactly.
    ''' </summary>
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(ByVal arg0 As T, ByVal arg1 As T) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        ElseIf Not arg0.HasValue AndAlso Not arg1.HasValue Then
            Return True
        Else
            Return arg0.InnerText = arg1.InnerText
        End If
    End Function
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(ByVal arg0 As T, ByVal arg1 As T, permissibleRange As Integer) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        ElseIf Not arg0.HasValue AndAlso Not arg1.HasValue Then
            Return True
        Else
            ' Text equality is only the fallback when either value is not an integer; when both
            ' parse, the inclusive range test alone decides.
            Dim result As Boolean = (arg0.InnerText = arg1.InnerText)

            Dim suggestedValue As Integer
            If Integer.TryParse(arg0.InnerText, suggestedValue) = False Then
                Return result
            End If

            Dim correctAnswerValue As Integer
            If Integer.TryParse(arg1.InnerText, correctAnswerValue) = False Then
                Return result
            End If

            ' For example, with a correct value of "100" and a range of 5, "95" through "105" pass
            ' but "106" fails.
            Return (correctAnswerValue - permissibleRange <= suggestedValue AndAlso
                suggestedValue <= correctAnswerValue + permissibleRange)
        End If
    End Function
#End Region

#Region "Implements IDisposable.Dispose"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If _document IsNot Nothing Then
                    _document.Dispose()
                End If
            End If
        End If
        ' Set even when disposing is False, so any later call skips disposing the package.
        Me.disposedValue = True
    End Sub

    ' Visual Basic では、Overrides の代わりに implements キーワードを使用して IDisposable.Dispose を実装できます。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
