Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.IO
Imports System.Text

''' <summary>
''' shell32 DLL の API をラップするクラス
''' </summary>
Public Class Shell32APIUtility

    ''' <summary>
    ''' ファイルのプロパティ情報を取得する
    ''' </summary>
    Public Shared Function GetFileProperty(file As FileInfo, propertyName As String) As String
        ' シェルを呼び出す
        Dim shellObject As Object
        Dim folder As Shell32.Folder
        ' Tries the early-bound Shell object first.
        Try
            shellObject = New Shell32.Shell
            folder = CType(shellObject, Shell32.IShellDispatch5).NameSpace(file.DirectoryName)
        Catch ex As InvalidCastException
            ' If the interface cast fails, the same shell is reached late-bound through its
            ' ProgID.
            Dim shellType = System.Type.GetTypeFromProgID("Shell.Application")
            shellObject = Activator.CreateInstance(shellType)
            folder = CType(shellType.InvokeMember("NameSpace", System.Reflection.BindingFlags.InvokeMethod, Nothing, shellObject, New Object() {file.DirectoryName}), Shell32.Folder)
        End Try

        ' シェル情報を取得
        Dim item = folder.ParseName(file.Name)

        ' 情報を１つずつ取得し、文字列に変換
        Dim shellInfo = New StringBuilder()
        Dim result As String = String.Empty

        shellInfo.AppendLine("File Properties Is : ")
        ' Columns are probed up to 1000. The first empty header ends the loop.
        For i = 0 To 999

            ' A Nothing item returns the column header name, which the shell localizes.
            ' propertyName must match that text exactly, since Equals is case-sensitive.
            Dim propertyValue As String = folder.GetDetailsOf(Nothing, i)
            If String.IsNullOrEmpty(propertyValue) Then
                Exit For
            End If

            ' 一覧生成(任意)
            shellInfo.AppendLine($"{propertyValue} : {folder.GetDetailsOf(item, i)}")

            ' 取得していれば、その値を結果にセット
            If propertyName.Equals(propertyValue) Then
                ' When headers repeat, the first matching column wins.
                If String.IsNullOrEmpty(result) Then
                    result = folder.GetDetailsOf(item, i)
                End If
            End If
        Next

        ' An empty string means no header matched or the value was blank.
        Return result
    End Function

    ' http://www.vbforums.com/showthread.php?518176-VB-Copy-Shield-Icon-From-Shell32-dll-Resources
    <DllImport("shell32.dll", EntryPoint:="SHGetStockIconInfo")>
    Private Shared Function SHGetStockIconInfo(ByVal siid As UInteger, ByVal uFlags As UInteger, ByRef sii As SHSTOCKICONINFO) As Integer
    End Function

    ''' <summary>
    ''' Unicode layout: szPath holds 260 UTF-16 characters inline. Field order must match the
    ''' native structure.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure SHSTOCKICONINFO

        '   Member Name   Description 
        Public cbSize As UInteger                '  Specifies the size, in bytes, of the SHSTOCKICONINFO structure. 
        Public hIcon As IntPtr                        '  (out) Handle to the icon. 
        Public iSysIconIndex As Integer                ' (out) Index of the icon within the system image list. 
        Public iIcon As Integer                        ' (out) Index of the icon, within the Shell32.dll module. 
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> Public szPath As String    '(out) Path to the Shell32.dll module that contains the icon.
    End Structure

    Private Const MAX_PATH As Integer = 260

    Private Const SIID_SHIELD As UInteger = 77
    Private Const SHGSI_ICON As UInteger = &H100
    Private Const SHGSI_LARGEICON As UInteger = &H0
    Private Const SHGSI_SMALLICON As UInteger = &H1

    ''' <summary>
    ''' Get the resource Shield Icon from Shell32.Dll
    ''' </summary>
    Public Shared Function GetShieldIcon(ByVal smallSize As Boolean) As Icon
        ' Stock icons need NT version 6 or later. Earlier systems get Nothing.
        If (Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse Environment.OSVersion.Version.Major < 6) Then Return Nothing

        Dim sii As SHSTOCKICONINFO = New SHSTOCKICONINFO
        ' cbSize must hold the marshalled size before the call.
        sii.cbSize = CType(Runtime.InteropServices.Marshal.SizeOf(GetType(SHSTOCKICONINFO)), UInteger)
        ' SHGSI_ICON asks for a handle. The size flag picks small or large.
        Dim hr As Integer = SHGetStockIconInfo(SIID_SHIELD, SHGSI_ICON Or (If(smallSize, SHGSI_SMALLICON, SHGSI_LARGEICON)), sii)
        If (hr <> 0) Then
            ' Any non-zero HRESULT becomes an exception, so no icon is returned on failure.
            Marshal.ThrowExceptionForHR(hr)
        End If

        ' FromHandle does not take ownership, so the Icon returned is an owned copy and the
        ' native handle is destroyed here.
        Dim shieldIcon = CType(Icon.FromHandle(sii.hIcon).Clone(), Icon)
        User32APIUtility.DestroyIcon(sii.hIcon)
        Return shieldIcon
    End Function

End Class
