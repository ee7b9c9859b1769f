' Decides whether Windows is version 6.2 (Windows 8) or later by calling RtlGetVersion directly,
' which reports the actual OS version independent of application compatibility manifests.
' CompatibilityCheck shows an error dialog titled with the product name and returns False on older
' systems.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Public Class OsVersionChecker

#Region " Pinvoke "

    <DllImport("ntdll.dll")> _
    Private Shared Function RtlGetVersion(ByRef versionInfo As OSVERSIONINFOEX) As Integer
    End Function
    
    ''' <summary>
    ''' Unicode marshalling matches the wide-character native structure, so szCSDVersion occupies
    ''' 128 two-byte characters.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure OSVERSIONINFOEX
        Public dwOSVersionInfoSize As UInteger
        Public dwMajorVersion As UInteger
        Public dwMinorVersion As UInteger
        Public dwBuildNumber As UInteger
        Public dwPlatformId As UInteger
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)> Public szCSDVersion As String
        Public wServicePackMajor As UShort
        Public wServicePackMinor As UShort
        Public wSuiteMask As UShort
        Public wProductType As Byte
        Public wReserved As Byte
    End Structure

#End Region ' Pinvoke

    Private Shared Function IsWindows8OrHigher() As Boolean
        Dim versionInfo As New OSVERSIONINFOEX()
        ' The native call reads this size field to know which structure layout it was given, so it
        ' must be set first.
        versionInfo.dwOSVersionInfoSize = CType(Marshal.SizeOf(GetType(OSVERSIONINFOEX)), UInteger)
        RtlGetVersion(versionInfo)
        Dim majorVersion = versionInfo.dwMajorVersion
        Dim minorVersion = versionInfo.dwMinorVersion
        ' Version 6.1 gives False, 6.2 and 6.3 give True, and 10.0 passes through the
        ' major-version test.
        Return (6 < majorVersion) OrElse (majorVersion = 6 AndAlso 2 <= minorVersion)
    End Function

    Public Shared Function CompatibilityCheck() As Boolean
        If Not IsWindows8OrHigher() Then
            MessageBox.Show(My.Resources.MessageOsVersion, AssemblyUtility.GetApplicationName(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function
End Class
