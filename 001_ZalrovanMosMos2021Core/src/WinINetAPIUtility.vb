Imports System.Runtime.InteropServices

''' <summary>
''' wininet.dll の API のラッパ
''' </summary>
Public Class WinINetAPIUtility

    ''' <summary>
    ''' インターネットへの接続状態を取得する
    ''' </summary>
    <DllImport("wininet.dll", EntryPoint:="InternetGetConnectedState")>
    Public Shared Function InternetGetConnectedState(ByRef lpdwFlags As Integer, ByVal dwReserved As Integer) As Boolean
    End Function

End Class
