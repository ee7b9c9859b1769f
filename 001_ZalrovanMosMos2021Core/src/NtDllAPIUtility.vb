' Reads the OS major and minor version directly from ntdll's RtlGetVersion through P/Invoke,
' filling a sequential Unicode structure passed in and out.
Imports System.Runtime.InteropServices

''' <summary>
''' ntdll.dll の API のラッパとユーティリティメソッド
''' </summary>
Public Class NtDllAPIUtility

    ''' <summary>
    ''' RtlGetVersion をコールし OsVersion を取得する
    ''' </summary>
    Public Shared Function GetOsVersionByRtlGetVersion() As Version
        Dim osInfo = New RTL_OSVERSIONINFOEXW
        ' The size field must hold the marshaled size before the call so the function knows which
        ' structure layout it is filling.
        osInfo.dwOSVersionInfoSize = CType(Marshal.SizeOf(osInfo), UInt32)
        Dim status As Integer = RtlGetVersion(osInfo)

        ' Status 0 means success, and any other status yields Nothing. The build number and
        ' service pack fields are filled but not used.
        Return If(status = 0, New Version(CInt(osInfo.dwMajorVersion), CInt(osInfo.dwMinorVersion)), Nothing)
    End Function

    ''' <summary>
    ''' RtlGetVersion メソッド
    ''' </summary>
    <DllImport("ntdll.dll", SetLastError:=False, ExactSpelling:=True)>
    Private Shared Function RtlGetVersion(<[In], Out> PRTL_OSVERSIONINFOW As RTL_OSVERSIONINFOEXW
                                            ) As Integer : End Function

    ''' <summary>
    ''' RtlGetVersion メソッドで利用する RTL_OSVERSIONINFOEXW クラス
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Class RTL_OSVERSIONINFOEXW
        Public dwOSVersionInfoSize As UInteger
        Public dwMajorVersion As UInteger
        Public dwMinorVersion As UInteger
        Public dwBuildNumber As UInteger
        Public dwPlatformId As UInteger
        ''' <summary>
        ''' Fixed 128-character inline buffer. ByValTStr with the Unicode charset matches the native
        ''' WCHAR array.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> Public szCSDVersion As String
        Public wServicePackMajor As UShort
        Public wServicePackMinor As UShort
        Public wSuiteMask As UShort
        Public bProductType As Byte
        Public bReserved As Byte
    End Class

End Class
