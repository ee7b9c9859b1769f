''' <summary>
''' Word の <see cref="IRegistryValue" /> を表現します。
''' </summary>
''' <typeparam name="T"><see cref="Me" /> の値の型を指定します。</typeparam>
Public Class WordRegistryValue(Of T)
    Inherits AbstractRegistry(Of T)

    ''' <summary>
    ''' VBAWarnings and AccessVBOM are read under this Security key; PreferredView and Ruler are
    ''' read under the Options key below.
    ''' </summary>
    Private Const SecurityKey As String =
        "Software\Microsoft\Office\16.0\Word\Security"
    Private Const OptionKey As String =
        "Software\Microsoft\Office\16.0\Word\Options"
    ''' <summary>
    ''' One cache exists per closed type, so WordRegistryValue(Of Integer) and WordRegistryValue(Of
    ''' String) never share instances.
    ''' </summary>
    Private Shared values As Dictionary(Of String, WordRegistryValue(Of T)) =
        New Dictionary(Of String, WordRegistryValue(Of T))()

    Private Sub New(key As String, name As String)
        MyBase.New(key, name)
    End Sub

    Private Shared Function GetRegistryValue(name As String) As WordRegistryValue(Of T)
        Return GetRegistryValue(SecurityKey, name)
    End Function

    ''' <summary>
    ''' The normalized name is both the cache key and the wrapper's name. The first request creates
    ''' the wrapper and later requests return it unchanged.
    ''' </summary>
    Private Shared Function GetRegistryValue(key As String, name As String) As WordRegistryValue(Of T)
        name = ToPropertyName(name)
        If Not values.ContainsKey(name) Then
            values.Add(name, New WordRegistryValue(Of T)(key, name))
        End If
        Return values(name)
    End Function

    ''' <summary>
    ''' VBAWarnings を表現します。
    ''' </summary>
    ''' <returns><see cref="WordRegistryValue(Of T)" />。</returns>
    Public Shared ReadOnly Property VBAWarnings As WordRegistryValue(Of T)
        Get
            ' Inside a property getter, GetCurrentMethod names the getter method itself, so the
            ' registry value name is derived from the property name through ToPropertyName;
            ' renaming the property changes which value is read.
            Return GetRegistryValue(SecurityKey, Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

    ''' <summary>
    ''' AccessVBOM を表現します。
    ''' </summary>
    ''' <returns><see cref="WordRegistryValue(Of T)" />。</returns>
    Public Shared ReadOnly Property AccessVBOM As WordRegistryValue(Of T)
        Get
            Return GetRegistryValue(SecurityKey, Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

    ''' <summary>
    ''' 画面モードの変更を抑制するを表現します。
    ''' </summary>
    ''' <returns><see cref="WordRegistryValue(Of T)" />。</returns>
    Public Shared ReadOnly Property PreferredView As WordRegistryValue(Of T)
        Get
            ' Unlike the two security values, this value is looked up under OptionKey.
            Return GetRegistryValue(OptionKey, Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

    ''' <summary>
    ''' 定規を表現します。
    ''' </summary>
    ''' <returns><see cref="WordRegistryValue(Of T)" />。</returns>
    Public Shared ReadOnly Property Ruler As WordRegistryValue(Of T)
        Get
            Return GetRegistryValue(OptionKey, Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
End Class
