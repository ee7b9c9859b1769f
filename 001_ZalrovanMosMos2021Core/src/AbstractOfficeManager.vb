' Drives an Office application through COM. Subclasses supply the open, save, quit, status and
' window members, and this base class fixes the order in which they are called. Open and
' OpenWithOutFile let the subclass open the document, take a StartingStatus snapshot, then apply
' either an earlier status or the subclass defaults. Save and SaveWithOutFile take a LastStatus
' snapshot and restore StartingStatus before handing off to the subclass save. The other members
' query the Windows registry and top-level windows: whether the ProgID is registered, whether
' extensions are associated, whether other or older office installations exist, and whether a
' dialog of the application's process is open.
Imports System.IO

#Region "Foundation"
''' <summary>
''' Officeの写し身を制御する基本クラスです。
''' </summary>
Public MustInherit Class AbstractOfficeManager
    Implements IDisposable


#Region "Dispose"

    ''' <summary>
    ''' Subclasses put their cleanup here; the public Dispose always passes True.
    ''' </summary>
    Protected MustOverride Sub Dispose(ByVal disposing As Boolean)

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Cleanup has already run, so the runtime is told to skip any finalizer a subclass may
        ' declare.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' Holds the last value set through Visible; the getter never queries the application itself.
    ''' </summary>
    Private _isVisible As Boolean

    ''' <summary>
    ''' Officeアプリケーションの可視状態
    ''' </summary>
    Public Property Visible As Boolean
        Get
            Return Me._isVisible
        End Get
        Set(value As Boolean)
            ' The field is written before ChangeVisible, so if ChangeVisible throws, Visible still
            ' reports the new value.
            Me._isVisible = value
            Me.ChangeVisible(value)
        End Set
    End Property
    Protected MustOverride Sub ChangeVisible(ByVal isVisible As Boolean)

    ''' <summary>
    ''' IsInstalledApplication looks this ProgID up in the COM registration.
    ''' </summary>
    Protected MustOverride ReadOnly Property ApplicationProgID As String

    Public MustOverride ReadOnly Property ApplicationType As ApplicationType

    ''' <summary>
    ''' 起動時ステータスです。
    ''' </summary>
    Private _startingStatus As AbstractStatus
    ''' <summary>
    ''' Captured right after each open. Save restores it before writing, so the file is saved with
    ''' the settings the application had when it opened, not the ones applied afterwards.
    ''' </summary>
    Public Property StartingStatus As AbstractStatus
        Get
            Return Me._startingStatus
        End Get
        Protected Set(value As AbstractStatus)
            Me._startingStatus = value
        End Set
    End Property

    ''' <summary>
    ''' 最後のステータスです。
    ''' </summary>
    Private _lastStatus As AbstractStatus
    ''' <summary>
    ''' Snapshot taken just before each save with isMark True; a caller can pass it back as
    ''' beforeStatus or lastStatus on a later open.
    ''' </summary>
    Public Property LastStatus As AbstractStatus
        Get
            Return Me._lastStatus
        End Get
        Protected Set(value As AbstractStatus)
            Me._lastStatus = value
        End Set
    End Property

    Public MustOverride Property Top As Integer
    Public MustOverride Property Left As Integer
    Public MustOverride Property Width As Integer
    Public MustOverride Property Height As Integer

    Public MustOverride Property WindowState As System.Windows.Forms.FormWindowState
    ''' <summary>
    ''' GetChildWindowHandle uses this window to find the application's process id.
    ''' </summary>
    Public MustOverride ReadOnly Property HWnd As Integer

    Public MustOverride ReadOnly Property TargetFile As IO.FileInfo

    Public MustOverride ReadOnly Property CanVerify As Boolean


    ''' <summary>
    ''' Only stored here; no member of this class reads it.
    ''' </summary>
    Public Property IsSuppressClosingMessage As Boolean = False

#End Region

#Region "ドキュメントの操作"

    ''' <summary>
    ''' Order matters: NewCurrentStatus must run after OpenInner so it reads the opened application,
    ''' and before SetStatus, or the starting snapshot would hold the defaults. When
    ''' isNeedDefaultStatus is False, beforeStatus is ignored and the application keeps its own
    ''' settings.
    ''' </summary>
    Public Sub Open(ByVal fileName As String, Optional beforeStatus As AbstractStatus = Nothing, Optional ByVal isNeedDefaultStatus As Boolean = True)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "Start", TraceEventType.Information)

        'OfficeのAPIを呼び出してドキュメントを開く
        OpenInner(fileName)

        '起動時状態を記録
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "Officeアプリケーション設定取得", TraceEventType.Information)
        ' isMark False marks this as an open-time snapshot.
        Me.StartingStatus = NewCurrentStatus(False)

        If isNeedDefaultStatus = True Then
            '初期状態を設定
            LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "Officeアプリケーションデフォルト値を設定", TraceEventType.Information)
            If beforeStatus Is Nothing Then
                SetStatus(NewDefaultStatus())
            Else
                SetStatus(beforeStatus)
            End If
        End If
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "End", TraceEventType.Information)
    End Sub

    ''' <summary>
    ''' アプリケーションにドキュメントを新規で追加します。
    ''' </summary>
    Public Sub OpenSubFile(ByVal subFileName As String)
        ' No snapshot or status change happens here, so StartingStatus still belongs to the first
        ' document and a later Save restores that one.
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "Start", TraceEventType.Information)
        OpenInner(subFileName)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "End", TraceEventType.Information)
    End Sub

    ''' <summary>
    ''' アプリケーション起動時にドキュメントが開いていない時(無題の場合)はドキュメントを開く
    ''' </summary>
    Public Sub OpenWithOutFile(Optional ByVal lastStatus As AbstractStatus = Nothing)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "Start", TraceEventType.Information)

        ' Unlike Open, setting a status cannot be skipped here: either lastStatus or the defaults
        ' are always applied.
        OpenWithOutFileInner()

        'Officeアプリケーションの起動時状態を記録
        Me.StartingStatus = NewCurrentStatus(False)

        ' A status from an earlier session replaces the defaults, as in Open.
        SetStatus(If(lastStatus, NewDefaultStatus()))

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "End", TraceEventType.Information)
    End Sub

    ''' <summary>
    ''' ドキュメントを保存します。
    ''' </summary>
    ''' <param name="fileName">保存するファイルのフルパス</param>
    Public Sub Save(ByVal fileName As String)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "Start", TraceEventType.Information)

        'ステータスを記録
        Me.LastStatus = NewCurrentStatus(True)

        '起動時状態に設定
        SetStatus(Me.StartingStatus)
        ' After restoring the status, pending window messages are processed and the thread waits
        ' 500 ms before the subclass save runs.
        System.Windows.Forms.Application.DoEvents()
        Threading.Thread.Sleep(500)

        ' The application is still in StartingStatus when this runs; nothing here reapplies
        ' LastStatus afterwards.
        SaveInner(fileName)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "End", TraceEventType.Information)
    End Sub
    Protected MustOverride Sub SaveInner(ByVal fileName As String)

    ''' <summary>
    ''' ドキュメントを保存します。
    ''' </summary>
    Public Function SaveWithOutFile() As List(Of FileInfo)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "Start", TraceEventType.Information)

        'Officeアプリケーションのステータスを記録
        Me.LastStatus = NewCurrentStatus(True)

        '起動時状態に設定
        SetStatus(Me.StartingStatus)

        System.Windows.Forms.Application.DoEvents()
        Threading.Thread.Sleep(500)

        ' The list comes straight from SaveWithOutFileInner; its contents are defined by the
        ' subclass.
        SaveWithOutFile = SaveWithOutFileInner()
    End Function
    Protected MustOverride Function SaveWithOutFileInner() As List(Of FileInfo)

    Public Sub Quit(Optional ByVal withoutSave As Boolean = False)
        QuitInner(withoutSave)
    End Sub
    Protected MustOverride Sub QuitInner(Optional ByVal withoutSave As Boolean = False)

    ''' <summary>
    ''' The base version does no work and reports True; subclasses may override it.
    ''' </summary>
    Public Overridable Function Refresh() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Officeアプリケーションを非表示にする
    ''' </summary>
    Public Sub Hide()
        ' Calls ChangeVisible directly, so the value reported by Visible stays as it was.
        Me.ChangeVisible(False)
    End Sub

    Public MustOverride Sub Close(ByVal fileName As String)
    Public MustOverride Sub CloseAll()

    Public MustOverride Function IsNeedReTile() As Boolean

#End Region

#Region "判定"

    Public Function IsInstalledApplication() As Boolean
        Dim t As Type = Nothing
        Try
            ' GetTypeFromProgID returns Nothing for an unregistered ProgID, and any exception
            ' is also read as not installed. Only the registration is checked. Mono has no COM
            ' registry, so there a class that CreateObject makes for the ProgID counts.
            t = If(Type.GetType("Mono.Runtime") Is Nothing, Type.GetTypeFromProgID(Me.ApplicationProgID), CreateObject(Me.ApplicationProgID).GetType())
        Catch ex As Exception

        End Try
        Return Not t Is Nothing
    End Function
#End Region

#Region "関連付け"

    ''' <summary>
    ''' OSに登録されているオフィスドキュメントの関連付けのチェック
    ''' </summary>
    Public Function IsAssociatedExtension(ByVal extensions As List(Of String)) As Boolean
        ' Every extension must be associated: the first one that is not returns False, and an
        ' empty list returns True.
        For Each ext As String In extensions
            If IsAssociatedExtension(ext) = False Then
                Return False
            End If
        Next
        Return True
    End Function
    Protected MustOverride Function IsAssociatedExtension(ByVal [extension] As String) As Boolean

    ''' <summary>
    ''' OSに登録されているオフィスドキュメントに関連づけれている実行ファイルの取得
    ''' </summary>
    ''' <param name="extName">ドキュメントの拡張子</param>
    ''' <remarks>関連づけられていない場合は空文字を返す</remarks>
    Public Shared Function FindAssociatedExecutableFile(ByVal extName As String, ByVal extra As String) As String
        Dim fileName As String = String.Empty

        ' Two-step lookup under HKEY_CLASSES_ROOT. The extension key's default value names a file
        ' type, and that type's shell\verb\command default value is returned. For example, extName
        ' ".xyz" with default value "T" and extra "open" reads "T\shell\open\command". The result
        ' is the stored command line as it stands, not a parsed path.
        Dim kindKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(extName)
        If kindKey Is Nothing = True Then
            Return String.Empty
        End If

        ' If the extension key has no default value, CStr(Nothing) gives an empty string, and the
        ' next lookup becomes "\shell\{verb}\command".
        Dim shellCommandKey As String = CStr(kindKey.GetValue(String.Empty))
        kindKey.Close()

        Dim appReg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(String.Format("{0}\shell\{1}\command", shellCommandKey, extra))
        If appReg Is Nothing = True Then
            Return String.Empty
        End If

        ' A command key without a default value also yields an empty string, the same result as no
        ' association.
        fileName = CStr(appReg.GetValue(String.Empty))
        appReg.Close()

        Return fileName
    End Function

    ''' <summary>
    ''' Convenience overload that uses the "open" verb.
    ''' </summary>
    Public Shared Function FindAssociatedExecutableFile(ByVal extName As String) As String
        Return FindAssociatedExecutableFile(extName, "open")
    End Function

#End Region

#Region "モーダル"
    Protected MustOverride Sub OpenInner(ByVal fileName As String)
    Protected MustOverride Sub OpenWithOutFileInner()
    Public MustOverride Function HasModalWindow() As Boolean
    ''' <summary>
    ''' Looks only at the first window of className that belongs to the application's process. It
    ''' returns True when that window has an owner and either the owner is disabled or the exact
    ''' title is in stopCaptions. A window without a title or without an owner gives False.
    ''' </summary>
    Protected Function HasNonModalWindow(ByVal className As String, ByVal stopCaptions As List(Of String)) As Boolean
        Dim currentChild As IntPtr = GetChildWindowHandle(className)
        If Not currentChild = IntPtr.Zero Then
            Dim length As Integer = User32APIUtility.GetWindowTextLength(currentChild) '文字列長さ
            If 0 < length Then
                ' The buffer and count are length + 1 so GetWindowText has room for the
                ' terminating null and copies the whole title.
                Dim winTitle As New System.Text.StringBuilder(length + 1)
                User32APIUtility.GetWindowText(currentChild, winTitle, length + 1)
                Debug.WriteLine(winTitle.ToString())

                Dim title As String = winTitle.ToString
                '親ウィンドウをチェックして終了できないダイアログであればtrue
                Dim owner As IntPtr = User32APIUtility.GetWindow(currentChild, User32APIUtility.GetWindow_Cmd.GW_OWNER) ' gets owner window
                If Not owner = IntPtr.Zero Then
                    If User32APIUtility.IsWindowEnabled(owner) = False Then
                        Return True
                    End If
                    If stopCaptions.Contains(title) = True Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Searches top-level windows of className, since the parent passed is IntPtr.Zero, until one
    ''' has the same process id as the HWnd window. It returns IntPtr.Zero when none matches.
    ''' </summary>
    Protected Function GetChildWindowHandle(ByVal className As String) As IntPtr
        Dim currentChild As IntPtr = IntPtr.Zero
        Dim processId As Integer = 0
        User32APIUtility.GetWindowThreadProcessId(New IntPtr(Me.HWnd), processId)

        ' Passing the previous hit as the starting handle makes each call return the next window
        ' of the class, so the loop visits each one once.
        currentChild = User32APIUtility.FindWindowEx(IntPtr.Zero, currentChild, className, Nothing)
        Dim childWindowProcessId As Integer = 0
        Do Until currentChild = IntPtr.Zero
            User32APIUtility.GetWindowThreadProcessId(currentChild, childWindowProcessId)
            If childWindowProcessId = processId Then
                Exit Do
            End If
            currentChild = User32APIUtility.FindWindowEx(IntPtr.Zero, currentChild, className, Nothing)
        Loop
        Return currentChild



    End Function
#End Region

#Region "レジストリチェック"
    ''' <summary>
    ''' cb対応別のオフィスがインストールされているかチェックする
    ''' </summary>
    Public Function HasCompatibleOffice() As Boolean
        ' Two other office suites are checked in turn; the first with a recorded install path that
        ' exists on disk returns True.
        If HasKingSoftOffice() = True Then
            Return True
        ElseIf HasOpenOfficeOrg() = True Then
            Return True
        End If
        Return False
    End Function

    Protected Function HasKingSoftOffice() As Boolean
        ' The Wow6432Node path is tried before the native one. Under each version subkey, the
        ' common key's InstallRoot value must name an existing file or folder.
        If Me.HasRegistryValueChildren("SOFTWARE\Wow6432Node\Kingsoft\Office", "SOFTWARE\Wow6432Node\Kingsoft\Office\{0}\common", "InstallRoot") = True Then
            Return True
        ElseIf Me.HasRegistryValueChildren("SOFTWARE\Kingsoft\Office", "SOFTWARE\Kingsoft\Office\{0}\common", "InstallRoot") Then
            Return True
        End If
        Return False
    End Function

    Protected Function HasOpenOfficeOrg() As Boolean
        If Me.HasRegistryValueChildren("SOFTWARE\Wow6432Node\OpenOffice\OpenOffice", "SOFTWARE\Wow6432Node\OpenOffice\OpenOffice\{0}", "Path") = True Then
            Return True
        ElseIf Me.HasRegistryValueChildren("SOFTWARE\OpenOffice\OpenOffice", "SOFTWARE\OpenOffice\OpenOffice\{0}", "Path") Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Filled on the first call and then kept for the lifetime of the instance.
    ''' </summary>
    Private _versions As List(Of String)
    Public Overridable Function HasOldOffice() As Boolean
        If Me._versions Is Nothing = True Then
            Me._versions = New List(Of String)
            Me._versions.Add("7.0")
            Me._versions.Add("8.0")
            Me._versions.Add("9.0")
            Me._versions.Add("10.0")
            Me._versions.Add("11.0")
            Me._versions.Add("12.0")
            Me._versions.Add("14.0")
        End If
        ' For each listed version, the Wow6432Node key is checked before the native one, and the
        ' first existing path wins. With ApplicationKeyName "K" and version "9.0", the keys are
        ' SOFTWARE\Wow6432Node\Microsoft\Office\9.0\K\InstallRoot and then
        ' SOFTWARE\Microsoft\Office\9.0\K\InstallRoot.
        For Each version As String In Me._versions

            Dim key As String = String.Format("SOFTWARE\Wow6432Node\Microsoft\Office\{0}\{1}\InstallRoot", version, Me.ApplicationKeyName)
            If Me.HasRegistryValue(key, "Path") = True Then
                Return True
            End If

            key = String.Format("SOFTWARE\Microsoft\Office\{0}\{1}\InstallRoot", version, Me.ApplicationKeyName)
            If Me.HasRegistryValue(key, "Path") = True Then
                Return True
            End If

        Next
        Return False
    End Function
    ''' <summary>
    ''' HasOldOffice inserts this name after the version segment of each registry path.
    ''' </summary>
    Protected MustOverride ReadOnly Property ApplicationKeyName As String

    ''' <summary>
    ''' Opens the key read-only under HKEY_LOCAL_MACHINE and counts the value only if it names
    ''' something on disk. A value with an extension is tested as a file, otherwise as a directory:
    ''' "C:\App\app.exe" gets a file check, "C:\App" a directory check. A missing key or value
    ''' returns False, and Using closes the key on every return.
    ''' </summary>
    Protected Function HasRegistryValue(ByVal key As String, ByVal name As String) As Boolean
        Using hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key, False)
            If hklm Is Nothing = False Then
                Dim value As Object = hklm.GetValue(name)
                If value Is Nothing = False Then
                    If IO.Path.HasExtension(value.ToString) = True Then
                        Return New FileInfo(value.ToString).Exists
                    Else
                        Return New DirectoryInfo(value.ToString).Exists
                    End If
                End If
            End If
            Return False
        End Using
    End Function

    ''' <summary>
    ''' Each subkey name under root is placed into format at {0} and checked with HasRegistryValue,
    ''' stopping at the first hit. For example, subkeys "2" and "3" with format "X\{0}\common" check
    ''' "X\2\common" and then "X\3\common".
    ''' </summary>
    Protected Function HasRegistryValueChildren(ByVal root As String, ByVal format As String, ByVal name As String) As Boolean
        Using hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(root, False)
            If hklm Is Nothing = False Then
                For Each version As String In hklm.GetSubKeyNames
                    Dim key As String = String.Format(format, version)
                    If Me.HasRegistryValue(key, name) = True Then
                        Return True
                    End If
                Next
            End If
            Return False
        End Using
    End Function
#End Region


#Region "イベント"

    ''' <summary>
    ''' Subclasses call this to raise DocumentBeforeCloseCanceled with this object as sender and
    ''' empty arguments.
    ''' </summary>
    Protected Sub OnDocumentBeforeCloseCanceled()
        RaiseEvent DocumentBeforeCloseCanceled(Me, New EventArgs)
    End Sub

    Public Event DocumentBeforeCloseCanceled(ByVal sender As Object, ByVal e As EventArgs)

#End Region

    Public MustOverride Sub BringToFront()
    Public MustOverride Sub Activate()
    ''' <summary>
    ''' Officeアプリケーションのステータスを生成します。
    ''' </summary>
    ''' <param name="isMark">状態を開くときはFalse. 閉じるときの状態を取得する場合はTrue</param>
    Protected MustOverride Function NewCurrentStatus(ByVal isMark As Boolean) As AbstractStatus
    ''' <summary>
    ''' Save and SaveWithOutFile pass StartingStatus here; if no open method ran first, that value
    ''' is Nothing.
    ''' </summary>
    Protected MustOverride Sub SetStatus(ByVal status As AbstractStatus)
    ''' <summary>
    ''' Used only when no earlier status is supplied to Open or OpenWithOutFile.
    ''' </summary>
    Protected MustOverride Function NewDefaultStatus() As AbstractStatus
    ''' <summary>
    ''' Officeアプリケーションのステータスを表します。
    ''' </summary>
    Public MustInherit Class AbstractStatus
    End Class
End Class
#End Region
