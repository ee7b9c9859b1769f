''' <summary>
''' Excel の <see cref="IRegistryValue" /> を表現します。
''' </summary>
''' <typeparam name="T"><see cref="Me" /> の値の型を指定します。</typeparam>
Public Class ExcelRegistry(Of T)
    Inherits AbstractRegistry(Of T)

    ''' <summary>
    ''' VBAWarnings and AccessVBOM both live under this Excel Security key.
    ''' </summary>
    Private Const SecurityKey As String =
        "Software\Microsoft\Office\16.0\Excel\Security"
    ''' <summary>
    ''' AutoSaveByDefaultUserChoice and ViewFixedFormat live under Options, and the Quick Access
    ''' Toolbar's style under Excel's toolbar key.
    ''' </summary>
    Private Const OptionKey As String =
        "Software\Microsoft\Office\16.0\Excel\Options"
    Private Const ToolbarKey As String =
        "Software\Microsoft\Office\16.0\Common\Toolbars\Excel"
    Private Shared values As Dictionary(Of String, ExcelRegistry(Of T)) =
        New Dictionary(Of String, ExcelRegistry(Of T))()

    Private Sub New(key As String, name As String)
        MyBase.New(key, name)
    End Sub

    Private Shared Function GetRegistryValue(name As String) As ExcelRegistry(Of T)
        Return GetRegistryValue(SecurityKey, name)
    End Function

    Private Shared Function GetRegistryValue(key As String, name As String) As ExcelRegistry(Of T)
        name = ToPropertyName(name)
        ' The cache is keyed by the converted name, not by key, so the key of the first
        ' request for a name wins.
        If Not values.ContainsKey(name) Then
            values.Add(name, New ExcelRegistry(Of T)(key, name))
        End If
        Return values(name)
    End Function

    ''' <summary>
    ''' VBAWarnings を表現します。
    ''' </summary>
    ''' <returns><see cref="ExcelRegistry(Of T)" />。</returns>
    Public Shared ReadOnly Property VBAWarnings As ExcelRegistry(Of T)
        Get
            ' Inside a getter the current method is the accessor, named get_VBAWarnings.
            ' ToPropertyName receives that name, and renaming the property changes the value
            ' name used.
            Return GetRegistryValue(SecurityKey, Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

    ''' <summary>
    ''' AccessVBOM を表現します。
    ''' </summary>
    ''' <returns><see cref="ExcelRegistry(Of T)" />。</returns>
    Public Shared ReadOnly Property AccessVBOM As ExcelRegistry(Of T)
        Get
            Return GetRegistryValue(SecurityKey, Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

    ''' <summary>
    ''' 既定で自動保存するかの選択を表現します。
    ''' </summary>
    ''' <returns><see cref="ExcelRegistry(Of T)" />。</returns>
    Public Shared ReadOnly Property AutoSaveByDefaultUserChoice As ExcelRegistry(Of T)
        Get
            Return GetRegistryValue(OptionKey, Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

    ''' <summary>
    ''' 発行後にファイルを開くかを表現します。
    ''' </summary>
    ''' <returns><see cref="ExcelRegistry(Of T)" />。</returns>
    Public Shared ReadOnly Property ViewFixedFormat As ExcelRegistry(Of T)
        Get
            Return GetRegistryValue(OptionKey, Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

    ''' <summary>
    ''' クイックアクセスツールバーの表示形式を表現します。
    ''' </summary>
    ''' <returns><see cref="ExcelRegistry(Of T)" />。</returns>
    Public Shared ReadOnly Property QuickAccessToolbarStyle As ExcelRegistry(Of T)
        Get
            Return GetRegistryValue(ToolbarKey, Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
End Class
