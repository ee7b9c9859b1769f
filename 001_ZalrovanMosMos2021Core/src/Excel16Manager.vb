Imports System.IO

''' <summary>
''' Excel を制御するクラスです。Excel is driven by late binding in the terms of its object model,
''' and started on first use, so checking for it starts nothing.
''' </summary>
Public Class Excel16Manager
    Inherits AbstractOfficeManager

    Private Const XlMaximized As Integer = -4137
    Private Const XlMinimized As Integer = -4140
    Private Const XlNormal As Integer = -4143

    Public Shared ReadOnly Property Instance As New Excel16Manager()

    Private _application As Object
    ''' <summary>
    ''' The workbook that Open opened. Workbooks opened after it through OpenSubFile don't replace it.
    ''' </summary>
    Private _workbook As Object

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Excel の Application オブジェクトです。
    ''' </summary>
    Public ReadOnly Property Application As Object
        Get
            If _application Is Nothing Then _application = CreateObject(ApplicationProgID)
            Return _application
        End Get
    End Property

    Protected Overrides ReadOnly Property ApplicationProgID As String = "Excel.Application"
    Public Overrides ReadOnly Property ApplicationType As ApplicationType = ApplicationType.Excel
    Protected Overrides ReadOnly Property ApplicationKeyName As String = "Excel"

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
            Select Case CInt(Application.WindowState)
                Case XlMaximized
                    Return FormWindowState.Maximized
                Case XlMinimized
                    Return FormWindowState.Minimized
                Case Else
                    Return FormWindowState.Normal
            End Select
        End Get
        Set(value As FormWindowState)
            Application.WindowState = If(value = FormWindowState.Maximized, XlMaximized, If(value = FormWindowState.Minimized, XlMinimized, XlNormal))
        End Set
    End Property

    Public Overrides ReadOnly Property HWnd As Integer
        Get
            Return CInt(Application.Hwnd)
        End Get
    End Property

    Public Overrides ReadOnly Property TargetFile As FileInfo
        Get
            Return If(_workbook Is Nothing, Nothing, New FileInfo(CStr(_workbook.FullName)))
        End Get
    End Property

    ''' <summary>
    ''' Excel takes no requests while a cell is being edited, so its workbook can't be saved for grading.
    ''' </summary>
    Public Overrides ReadOnly Property CanVerify As Boolean
        Get
            Return CBool(Application.Ready)
        End Get
    End Property

    Protected Overrides Sub OpenInner(fileName As String)
        Dim book As Object = Application.Workbooks.Open(fileName)
        If _workbook Is Nothing Then _workbook = book
    End Sub

    Protected Overrides Sub OpenWithOutFileInner()
        _workbook = Application.Workbooks.Add()
    End Sub

    ''' <summary>
    ''' Alerts are off so that Excel writes over an existing file without asking.
    ''' </summary>
    Protected Overrides Sub SaveInner(fileName As String)
        Application.DisplayAlerts = False
        _workbook.SaveAs(fileName)
        Application.DisplayAlerts = True
    End Sub

    Protected Overrides Function SaveWithOutFileInner() As List(Of FileInfo)
        _workbook.Save()
        Return New List(Of FileInfo) From {New FileInfo(CStr(_workbook.FullName))}
    End Function

    ''' <summary>
    ''' Without withoutSave, Excel asks about unsaved workbooks as it quits. Nothing happens when Excel was never started.
    ''' </summary>
    Protected Overrides Sub QuitInner(Optional withoutSave As Boolean = False)
        If _application Is Nothing Then Return
        If withoutSave Then _application.DisplayAlerts = False
        _application.Quit()
        _application = Nothing
        _workbook = Nothing
    End Sub

    Public Overrides Sub Close(fileName As String)
        Dim book As Object = Application.Workbooks.Item(Path.GetFileName(fileName))
        If book Is _workbook Then _workbook = Nothing
        book.Close()
    End Sub

    Public Overrides Sub CloseAll()
        Application.Workbooks.Close()
        _workbook = Nothing
    End Sub

    ''' <summary>
    ''' The window beside the command bar was maximized or minimized.
    ''' </summary>
    Public Overrides Function IsNeedReTile() As Boolean
        Return Me.WindowState <> FormWindowState.Normal
    End Function

    ''' <summary>
    ''' Excel's own dialogs and the standard ones. Without a window Excel has no dialog either.
    ''' </summary>
    Public Overrides Function HasModalWindow() As Boolean
        Return Me.HWnd <> 0 AndAlso (HasNonModalWindow("bosa_sdm_XL9", New List(Of String)) OrElse HasNonModalWindow("#32770", New List(Of String)))
    End Function

    Protected Overrides Function IsAssociatedExtension([extension] As String) As Boolean
        Return FindAssociatedExecutableFile([extension]).IndexOf("EXCEL.EXE", StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    Public Overrides Sub BringToFront()
        User32APIUtility.BringWindowToTop(New IntPtr(Me.HWnd))
    End Sub

    Public Overrides Sub Activate()
        User32APIUtility.SetForegroundWindow(New IntPtr(Me.HWnd))
    End Sub

    Protected Overrides Function NewCurrentStatus(isMark As Boolean) As AbstractStatus
        Return New ExcelStatus With {.DisplayFormulaBar = CBool(Application.DisplayFormulaBar), .DisplayStatusBar = CBool(Application.DisplayStatusBar)}
    End Function

    Protected Overrides Sub SetStatus(status As AbstractStatus)
        Dim excelStatus As ExcelStatus = DirectCast(status, ExcelStatus)
        Application.DisplayFormulaBar = excelStatus.DisplayFormulaBar
        Application.DisplayStatusBar = excelStatus.DisplayStatusBar
    End Sub

    Protected Overrides Function NewDefaultStatus() As AbstractStatus
        Return New ExcelStatus With {.DisplayFormulaBar = True, .DisplayStatusBar = True}
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then QuitInner(True)
    End Sub

    ''' <summary>
    ''' Excel の表示設定です。
    ''' </summary>
    Public Class ExcelStatus
        Inherits AbstractStatus
        Public DisplayFormulaBar As Boolean
        Public DisplayStatusBar As Boolean
    End Class
End Class
