Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.IO
Imports System.Text

''' <summary>
''' user32.dll の API のラッパとユーティリティメソッド
''' </summary>
Public Class User32APIUtility

#Region "定数"
    ' Windowメッセージ用定数
    Public Enum WindowsMessageCodes As Integer
        ''' <summary>
        ''' Values equal the native message numbers and are sent as is.
        ''' </summary>
        WM_CLOSE = 16
        WM_CHAR = 258
        WM_RBUTTONDOWN = 516
        WM_RBUTTONUP = 517
    End Enum

    ' 仮想キーコード
    Public Enum VirtualKeyCodes As Integer
        VK_ESCAPE = 27
    End Enum

    ''' <summary>
    ''' ウィンドウハンドルの位置を設定するための定数
    ''' </summary>
    Public Shared ReadOnly HWND_TOP As IntPtr = New IntPtr(0)
    ''' <summary>
    ''' Special hWndInsertAfter values for SetWindowPos. TOPMOST keeps a window above all
    ''' non-topmost windows until NOTOPMOST is applied.
    ''' </summary>
    Public Shared ReadOnly HWND_BOTTOM As IntPtr = New IntPtr(1)
    Public Shared ReadOnly HWND_TOPMOST As IntPtr = New IntPtr(-1)
    Public Shared ReadOnly HWND_NOTOPMOST As IntPtr = New IntPtr(-2)

    ' システムメニューの操作用定数
    Public Const SC_CLOSE As Long = &HF060
    ''' <summary>
    ''' Used with DeleteMenu: the position argument is a command ID, not an index.
    ''' </summary>
    Public Const MF_BYCOMMAND As Long = &H0

    ''' <summary>
    ''' 呼び出されたウィンドウと次の順位のウィンドウに関する情報を取得する
    ''' </summary>
    Public Enum GetWindow_Cmd As UInteger
        ''' <summary>
        ''' Values equal the native uCmd numbers and must not be renumbered.
        ''' </summary>
        GW_HWNDFIRST = 0
        GW_HWNDLAST = 1
        GW_HWNDNEXT = 2
        GW_HWNDPREV = 3
        GW_OWNER = 4
        GW_CHILD = 5
        GW_ENABLEDPOPUP = 6
        'To obtain a window handle to the topmost window in the Z order.
        'To obtain a window handle to the lowest window in the Z order.
        'To obtain a window handle to the window below the specified window.
        'To obtain a window handle to the window above the specified window.
        'To obtain a window handle to the specified window's owner window.
        'To obtain a window handle to the specified window's first child window.
        'To obtain a window handle to the specified window's first enabled pop-up window.
    End Enum

    ''' <summary>
    ''' ウィンドウハンドルの表示位置指定フラグ
    ''' </summary>
    Public Enum SetWindowPosFlags As Integer
        ' Retains the current position (ignores X and Y parameters).
        NOMOVE = &H2
        '	Retains the current size (ignores the cx and cy parameters).
        NOSIZE = &H1
        '	Does not activate the window.
        NOACTIVATE = &H10
        '	Displays the window.
        SHOWWINDOW = &H40
        '	Does not change the owner window’s position in the Z order.
        NOOWNERZORDER = &H200
    End Enum

    ''' <summary>
    ''' GetWindowLongPtr メソッドに渡す nIndex の値
    ''' </summary>
    Public Enum WindowLongFlags As Integer
        ' Sets a new extended window style.
        GWL_EXSTYLE = -20
        ' Sets a new application instance handle.
        GWLP_HINSTANCE = -6
        ' Sets a new parent window.
        ' Sets a new identifier of the window.
        GWLP_HWNDPARENT = -8
        ''' <summary>
        ''' Negative values are indices into window data. The DWLP entries are byte offsets into
        ''' dialog extra memory.
        ''' </summary>
        GWL_ID = -12
        ' Sets a new window style.
        GWL_STYLE = -16
        ' Sets the user data associated with the window. The system sets this value to zero before processing the WM_NCCREATE message. The lpInitParam member of the CREATESTRUCT structure pointed to by the WM_NCCREATE message contains the value of the nIndex parameter set by the application.
        GWL_USERDATA = -21
        ' Sets a new address for the window procedure.
        ' You cannot change this attribute if the window does not belong to the same process as the calling thread.
        GWL_WNDPROC = -4
        ' Sets new extra information that is private to the application.
        ' This information is placed immediately after the window's extra memory.
        DWLP_USER = 8
        ' Use "DLGPROC" type instead of "LONG" type for this index when setting the address of a dialog box procedure with the DWLP_DLGPROC index.
        ' Use DWLP_DLGPROC to set the new address of the dialog box procedure.
        ' Sets the return value of a message processed in the dialog box procedure.
        DWLP_MSGRESULT = 0
        DWLP_DLGPROC = 4
    End Enum

#End Region

#Region "外部メソッド"
    ''' <summary>
    ''' Returns the thread ID. The process ID is written to lpdwProcessId.
    ''' </summary>
    Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    ''' <summary>
    ''' Windows may refuse to move the foreground when the calling process does not own it. The
    ''' result shows whether it changed.
    ''' </summary>
    Declare Function SetForegroundWindow Lib "user32" (ByVal HWnd As IntPtr) As Boolean
    Declare Function BringWindowToTop Lib "user32" (ByVal HWnd As IntPtr) As Boolean

    ''' <summary>
    ''' With SetLastError, Marshal.GetLastWin32Error gives the failure reason when this returns
    ''' False.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True)>
    Public Shared Function SetWindowPos(hWnd As IntPtr,
                                  hWndInsertAfter As IntPtr,
                                  X As Integer,
                                  Y As Integer,
                                  cx As Integer,
                                  cy As Integer,
                                  uFlags As SetWindowPosFlags) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="SetWindowLong")>
    Private Shared Function SetWindowLong32(hWnd As IntPtr,
                                            <MarshalAs(UnmanagedType.I4)> nIndex As WindowLongFlags,
                                            dwNewLong As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="SetWindowLongPtr")>
    Private Shared Function SetWindowLongPtr64(hWnd As IntPtr,
                                               <MarshalAs(UnmanagedType.I4)> nIndex As WindowLongFlags,
                                               dwNewLong As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' プラトフォームに応じて SetWindowLongPtr の呼び出し先を調整するためのラッパメソッド
    ''' </summary>
    Public Shared Function SetWindowLongPtr(hWnd As IntPtr,
                                                   nIndex As WindowLongFlags,
                                                   dwNewLong As IntPtr) As IntPtr
        ' user32 exports SetWindowLongPtr only in 64-bit builds. In 32-bit builds,
        ' SetWindowLong is the entry point and handles 32-bit values.
        If IntPtr.Size = 8 Then
            SetWindowLongPtr = SetWindowLongPtr64(hWnd, nIndex, dwNewLong)
        Else
            ' In a 32-bit process a pointer fits in Int32, so ToInt32 loses nothing.
            SetWindowLongPtr = New IntPtr(SetWindowLong32(hWnd, nIndex, dwNewLong.ToInt32()))
        End If
    End Function

    ' http://www.vbforums.com/showthread.php?518176-VB-Copy-Shield-Icon-From-Shell32-dll-Resources
    <DllImport("shell32.dll", EntryPoint:="SHGetStockIconInfo")>
    Private Shared Function SHGetStockIconInfo(ByVal siid As UInteger, ByVal uFlags As UInteger, ByRef sii As SHSTOCKICONINFO) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="DestroyIcon")>
    Public Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' SendMessage waits until the target window handles the message, so a hung target blocks
    ''' the caller.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' PostMessage queues the message and returns at once. True only means it was queued.
    ''' </summary>
    Public Declare Auto Function PostMessage Lib "user32.dll" (ByVal hWnd As IntPtr,
                                                        ByVal Msg As UInteger,
                                                        ByVal wParam As IntPtr,
                                                        ByVal lParam As IntPtr) As Boolean

    ''' <summary>
    ''' Gives the length without the terminator. A buffer for GetWindowText needs one more
    ''' character.
    ''' </summary>
    Friend Declare Auto Function GetWindowTextLength Lib "user32.dll" (ByVal hwnd As IntPtr) As Integer
    ''' <summary>
    ''' cch counts the terminator. The result is the number of characters copied, and 0 means no
    ''' text or failure.
    ''' </summary>
    Friend Declare Auto Function GetWindowText Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal lpString As System.Text.StringBuilder, ByVal cch As Integer) As Integer
    ''' <summary>
    ''' Nothing for class or title matches any window. IntPtr.Zero as childAfter starts from the
    ''' first child.
    ''' </summary>
    Friend Declare Auto Function FindWindowEx Lib "user32.dll" (ByVal parentHandle As IntPtr, ByVal childAfter As IntPtr, ByVal lclassName As String, ByVal windowTitle As String) As IntPtr
    ''' <summary>
    ''' Auto picks the Unicode entry point on NT systems.
    ''' </summary>
    Public Declare Auto Function FindWindow Lib "user32.dll" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr

    ''' <summary>
    ''' IntPtr.Zero asks for the top window of the desktop's Z order.
    ''' </summary>
    <DllImport("USER32.dll")>
    Public Shared Function GetTopWindow(ByVal hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Public Shared Function IsWindowEnabled(ByVal hWnd As IntPtr
                                ) As Boolean
    End Function

    ''' <summary>
    ''' Strings are marshalled as ANSI, so characters outside the system code page cannot match.
    ''' </summary>
    Declare Function FindWindowA Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr

    ''' <summary>
    ''' With bRevert False, this returns the window's own copy of the menu, which can be
    ''' changed.
    ''' </summary>
    Declare Function GetSystemMenu Lib "user32" (ByVal hwnd As IntPtr, ByVal bRevert As Boolean) As IntPtr

    Declare Function DeleteMenu Lib "user32" (ByVal hMenu As IntPtr, ByVal nPosition As UInteger, ByVal wFlags As UInteger) As Boolean

    ''' <summary>
    ''' The frame keeps showing the old state until DrawMenuBar runs after a menu change.
    ''' </summary>
    Declare Function DrawMenuBar Lib "user32" (ByVal hwnd As IntPtr) As Boolean
#End Region


    ''' <summary>
    ''' 指定されたウィンドウの情報を取得する
    ''' </summary>
    Declare Auto Function GetWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal uCmd As GetWindow_Cmd) As IntPtr

    ' Shield Icon を取得する
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure SHSTOCKICONINFO
        '   Member Name   Description 
        Public cbSize As UInteger                '  Specifies the size, in bytes, of the SHSTOCKICONINFO structure. 
        ''' <summary>
        ''' hIcon is filled only when SHGSI_ICON is passed.
        ''' </summary>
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
        ' cbSize must be set before the call or the call fails.
        sii.cbSize = CType(Runtime.InteropServices.Marshal.SizeOf(GetType(SHSTOCKICONINFO)), UInteger)
        Dim hr As Integer = SHGetStockIconInfo(SIID_SHIELD, SHGSI_ICON Or (If(smallSize, SHGSI_SMALLICON, SHGSI_LARGEICON)), sii)
        If (hr <> 0) Then
            ' Non-zero HRESULTs become exceptions.
            Marshal.ThrowExceptionForHR(hr)
        End If

        ' FromHandle does not take ownership, so the Icon returned is an owned copy and the
        ' native handle is destroyed here.
        Dim shieldIcon = CType(Icon.FromHandle(sii.hIcon).Clone(), Icon)
        DestroyIcon(sii.hIcon)
        Return shieldIcon
    End Function

    ' Kill the ControlBox (the little x in the corner) and all associated menu items.
    Public Shared Sub UserForm_Initialize(ByVal hwnd As Long)
        Dim hMenu As IntPtr

        ' The Long handle becomes an IntPtr. In a 32-bit process, values outside the Int32
        ' range throw OverflowException.
        hMenu = GetSystemMenu(New IntPtr(hwnd), False)
        ' Removing SC_CLOSE from the system menu also disables the title bar close button.
        DeleteMenu(hMenu, SC_CLOSE, MF_BYCOMMAND)
        ' Redraws the frame so the close button shows its new state.
        DrawMenuBar(New IntPtr(hwnd))
    End Sub

End Class
