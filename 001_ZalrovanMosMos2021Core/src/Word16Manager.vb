Imports System.IO

''' <summary>
''' Word を制御するクラスです。Word is driven by late binding in the terms of its object model,
''' and started on first use, so checking for it starts nothing.
''' </summary>
Public Class Word16Manager
    Inherits AbstractOfficeManager

    ''' <summary>
    ''' Values of Word's window-state and save-option constants, passed to Word through late
    ''' binding.
    ''' </summary>
    Private Const WdWindowStateNormal As Integer = 0
    Private Const WdWindowStateMaximize As Integer = 1
    Private Const WdWindowStateMinimize As Integer = 2
    Private Const WdDoNotSaveChanges As Integer = 0
    Private Const WdPromptToSaveChanges As Integer = -2

    ''' <summary>
    ''' One shared instance, so every caller works with the same Word process.
    ''' </summary>
    Public Shared ReadOnly Property Instance As New Word16Manager()

    ''' <summary>
    ''' Nothing until first use and again after QuitInner.
    ''' </summary>
    Private _application As Object
    ''' <summary>
    ''' The document that Open opened. Documents opened after it through OpenSubFile don't replace it.
    ''' </summary>
    Private _document As Object

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Word の Application オブジェクトです。
    ''' </summary>
    Public ReadOnly Property Application As Object
        Get
            ' Starts Word on first access; after QuitInner clears the field, the next access
            ' starts a new Word.
            If _application Is Nothing Then _application = CreateObject(ApplicationProgID)
            Return _application
        End Get
    End Property

    Protected Overrides ReadOnly Property ApplicationProgID As String = "Word.Application"
    Public Overrides ReadOnly Property ApplicationType As ApplicationType = ApplicationType.Word
    Protected Overrides ReadOnly Property ApplicationKeyName As String = "Word"

    Protected Overrides Sub ChangeVisible(isVisible As Boolean)
        Application.Visible = isVisible
    End Sub

    Public Overrides Property Top As Integer
        Get
            Return CInt(Application.Top)
        End Get
        Set(value As Integer)
            Application.Top = value
        End Set
    End Property

    Public Overrides Property Left As Integer
        Get
            Return CInt(Application.Left)
        End Get
        Set(value As Integer)
            Application.Left = value
        End Set
    End Property

    Public Overrides Property Width As Integer
        Get
            Return CInt(Application.Width)
        End Get
        Set(value As Integer)
            Application.Width = value
        End Set
    End Property

    Public Overrides Property Height As Integer
        Get
            Return CInt(Application.Height)
        End Get
        Set(value As Integer)
            Application.Height = value
        End Set
    End Property

    Public Overrides Property WindowState As FormWindowState
        Get
            ' Any value other than maximized or minimized is reported as Normal.
            Select Case CInt(Application.WindowState)
                Case WdWindowStateMaximize
                    Return FormWindowState.Maximized
                Case WdWindowStateMinimize
                    Return FormWindowState.Minimized
                Case Else
                    Return FormWindowState.Normal
            End Select
        End Get
        Set(value As FormWindowState)
            ' Maps Maximized and Minimized to Word's values; any other state becomes Normal.
            Application.WindowState = If(value = FormWindowState.Maximized, WdWindowStateMaximize, If(value = FormWindowState.Minimized, WdWindowStateMinimize, WdWindowStateNormal))
        End Set
    End Property

    ''' <summary>
    ''' Word gives the handle of its document window.
    ''' </summary>
    Public Overrides ReadOnly Property HWnd As Integer
        Get
            Return CInt(Application.ActiveWindow.Hwnd)
        End Get
    End Property

    Public Overrides ReadOnly Property TargetFile As FileInfo
        Get
            ' Nothing when no document has been opened or after it was closed.
            Return If(_document Is Nothing, Nothing, New FileInfo(CStr(_document.FullName)))
        End Get
    End Property

    ''' <summary>
    ''' Word can't save its document for grading while a dialog holds it.
    ''' </summary>
    Public Overrides ReadOnly Property CanVerify As Boolean
        Get
            Return Not Me.HasModalWindow()
        End Get
    End Property

    Protected Overrides Sub OpenInner(fileName As String)
        Dim document As Object = Application.Documents.Open(fileName)
        ' Only the first opened document is kept, so sub files opened later don't change what Save
        ' and TargetFile use.
        If _document Is Nothing Then _document = document
    End Sub

    Protected Overrides Sub OpenWithOutFileInner()
        _document = Application.Documents.Add()
    End Sub

    Protected Overrides Sub SaveInner(fileName As String)
        ' Saves the tracked document under fileName.
        _document.SaveAs2(fileName)
    End Sub

    Protected Overrides Function SaveWithOutFileInner() As List(Of FileInfo)
        _document.Save()
        ' Returns the tracked document's file as Word reports it after saving.
        Return New List(Of FileInfo) From {New FileInfo(CStr(_document.FullName))}
    End Function

    ''' <summary>
    ''' Without withoutSave, Word asks about unsaved documents as it quits. Nothing happens when Word was never started.
    ''' </summary>
    Protected Overrides Sub QuitInner(Optional withoutSave As Boolean = False)
        If _application Is Nothing Then Return
        ' Chooses discard or prompt. The references are dropped afterwards, so the next use starts
        ' a new Word.
        _application.Quit(If(withoutSave, WdDoNotSaveChanges, WdPromptToSaveChanges))
        _application = Nothing
        _document = Nothing
    End Sub

    Public Overrides Sub Close(fileName As String)
        ' The document is looked up by file name alone, without its folder.
        Dim document As Object = Application.Documents.Item(Path.GetFileName(fileName))
        ' The tracked document is forgotten before it closes, so TargetFile no longer points at
        ' it.
        If document Is _document Then _document = Nothing
        document.Close()
    End Sub

    Public Overrides Sub CloseAll()
        Application.Documents.Close()
        ' No document is tracked after all are closed.
        _document = Nothing
    End Sub

    ''' <summary>
    ''' The window beside the command bar was maximized or minimized.
    ''' </summary>
    Public Overrides Function IsNeedReTile() As Boolean
        Return Me.WindowState <> FormWindowState.Normal
    End Function

    ''' <summary>
    ''' Word's own dialogs and the standard ones. Without a window Word has no dialog either.
    ''' </summary>
    Public Overrides Function HasModalWindow() As Boolean
        ' When there is no window, AndAlso skips the dialog search.
        Return Me.HWnd <> 0 AndAlso (HasNonModalWindow("bosa_sdm_msword", New List(Of String)) OrElse HasNonModalWindow("#32770", New List(Of String)))
    End Function

    Protected Overrides Function IsAssociatedExtension([extension] As String) As Boolean
        ' True when the executable registered for the extension contains WINWORD.EXE, in any
        ' letter case.
        Return FindAssociatedExecutableFile([extension]).IndexOf("WINWORD.EXE", StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    Public Overrides Sub BringToFront()
        User32APIUtility.BringWindowToTop(New IntPtr(Me.HWnd))
    End Sub

    Public Overrides Sub Activate()
        User32APIUtility.SetForegroundWindow(New IntPtr(Me.HWnd))
    End Sub

    Protected Overrides Function NewCurrentStatus(isMark As Boolean) As AbstractStatus
        ' The status records the status bar and scroll bar settings, which SetStatus later applies
        ' back.
        Return New WordStatus With {.DisplayStatusBar = CBool(Application.DisplayStatusBar), .DisplayScrollBars = CBool(Application.DisplayScrollBars)}
    End Function

    Protected Overrides Sub SetStatus(status As AbstractStatus)
        Dim wordStatus As WordStatus = DirectCast(status, WordStatus)
        Application.DisplayStatusBar = wordStatus.DisplayStatusBar
        Application.DisplayScrollBars = wordStatus.DisplayScrollBars
    End Sub

    Protected Overrides Function NewDefaultStatus() As AbstractStatus
        ' The default shows both the status bar and the scroll bars.
        Return New WordStatus With {.DisplayStatusBar = True, .DisplayScrollBars = True}
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' On Dispose, Word quits without saving, and only when disposing is True.
        If disposing Then QuitInner(True)
    End Sub

    ''' <summary>
    ''' Word の表示設定です。
    ''' </summary>
    Public Class WordStatus
        Inherits AbstractStatus
        Public DisplayStatusBar As Boolean
        Public DisplayScrollBars As Boolean
    End Class
End Class
