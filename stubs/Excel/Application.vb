' Stand-in for Microsoft Excel's automation object (ProgID Excel.Application), which this machine
' lacks. Where the runtime has no COM registry, CreateObject("Excel.Application") makes this class
' when its assembly lies beside the program. It has only the members that the project calls. It
' shows no window and no dialogs: the workbook is the file on disk, so Save and SaveAs write that
' file as it then stands, with the learner's edits made to it.
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' The application: its window values are kept as given; there is no window, so Hwnd is 0.
''' </summary>
<ProgId("Excel.Application")>
Public Class Application
    Public Property Visible As Boolean
    Public Property DisplayAlerts As Boolean = True
    Public Property DisplayFormulaBar As Boolean = True
    Public Property DisplayStatusBar As Boolean = True
    Public Property Top As Double
    Public Property Left As Double
    Public Property Width As Double
    Public Property Height As Double
    ''' <summary>xlNormal (-4143), xlMaximized (-4137) or xlMinimized (-4140).</summary>
    Public Property WindowState As Integer = -4143
    Public ReadOnly Property Hwnd As Integer
    ''' <summary>Without cell editing or dialogs, the stand-in is always ready for requests.</summary>
    Public ReadOnly Property Ready As Boolean = True
    Public ReadOnly Property Workbooks As New Workbooks()

    Public Sub Quit()
        Workbooks.Close()
    End Sub
End Class

''' <summary>
''' The open workbooks.
''' </summary>
Public Class Workbooks
    Private ReadOnly _books As New List(Of Workbook)

    ''' <summary>Opens the workbook at fileName; like Excel, a missing file is an error.</summary>
    Public Function Open(fileName As String) As Workbook
        Dim book As New Workbook(Me, Path.GetFullPath(fileName))
        If Not File.Exists(book.FullName) Then Throw New FileNotFoundException("Cannot find the workbook.", book.FullName)
        _books.Add(book)
        Return book
    End Function

    ''' <summary>The open workbook with the given file name.</summary>
    Default Public ReadOnly Property Item(name As String) As Workbook
        Get
            Return _books.First(Function(book) String.Equals(book.Name, name, StringComparison.OrdinalIgnoreCase))
        End Get
    End Property

    Public Sub Close()
        _books.Clear()
    End Sub

    Friend Sub Remove(book As Workbook)
        _books.Remove(book)
    End Sub
End Class

''' <summary>
''' An open workbook, which is its file on disk.
''' </summary>
Public Class Workbook
    Private ReadOnly _owner As Workbooks

    Private _fullName As String

    Friend Sub New(owner As Workbooks, fullName As String)
        _owner = owner
        _fullName = fullName
    End Sub

    Public ReadOnly Property FullName As String
        Get
            Return _fullName
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileName(FullName)
        End Get
    End Property

    ''' <summary>The workbook already stands in its file, so there is nothing more to write.</summary>
    Public Sub Save()
    End Sub

    ''' <summary>Writes the workbook as its file stands to fileName, which it then becomes, as in Excel.</summary>
    Public Sub SaveAs(fileName As String)
        Dim target As String = Path.GetFullPath(fileName)
        If Not String.Equals(target, FullName, StringComparison.OrdinalIgnoreCase) Then File.Copy(FullName, target, True)
        _fullName = target
    End Sub

    Public Sub Close()
        _owner.Remove(Me)
    End Sub
End Class
