' Stand-in for the Shell32 interop assembly (the Windows shell's automation objects), which this
' machine lacks. It holds only what Shell32APIUtility calls: a folder of the file system, the file
' items in it and their detail columns (name, size, type and date modified).

''' <summary>
''' The shell's automation object.
''' </summary>
Public Interface IShellDispatch5
    Function [NameSpace](vDir As Object) As Folder
End Interface

''' <summary>
''' A folder and the detail columns of its items.
''' </summary>
Public Interface Folder
    Function ParseName(bName As String) As FolderItem
    ''' <summary>
    ''' The column's name when vItem is Nothing, else the item's value in that column; empty past the last column.
    ''' </summary>
    Function GetDetailsOf(vItem As Object, iColumn As Integer) As String
End Interface

''' <summary>
''' An item of a folder.
''' </summary>
Public Interface FolderItem
    ReadOnly Property Path As String
End Interface

Public Class Shell
    Implements IShellDispatch5

    Public Function [NameSpace](vDir As Object) As Folder Implements IShellDispatch5.NameSpace
        Return New FileSystemFolder(New IO.DirectoryInfo(CStr(vDir)))
    End Function

    Private Class FileSystemFolder
        Implements Folder

        Private Shared ReadOnly ColumnNames As String() = {"名前", "サイズ", "項目の種類", "更新日時"}
        Private ReadOnly _directory As IO.DirectoryInfo

        Public Sub New(directory As IO.DirectoryInfo)
            _directory = directory
        End Sub

        Public Function ParseName(bName As String) As FolderItem Implements Folder.ParseName
            Dim file As New IO.FileInfo(IO.Path.Combine(_directory.FullName, bName))
            Return If(file.Exists, New FileItem(file), Nothing)
        End Function

        Public Function GetDetailsOf(vItem As Object, iColumn As Integer) As String Implements Folder.GetDetailsOf
            If iColumn < 0 OrElse ColumnNames.Length <= iColumn Then Return String.Empty
            If vItem Is Nothing Then Return ColumnNames(iColumn)
            Dim file As New IO.FileInfo(CType(vItem, FolderItem).Path)
            Select Case iColumn
                Case 0
                    Return file.Name
                Case 1
                    Return String.Format("{0:N0} バイト", file.Length)
                Case 2
                    Return file.Extension
                Case Else
                    Return file.LastWriteTime.ToString("yyyy/MM/dd H:mm")
            End Select
        End Function
    End Class

    Private Class FileItem
        Implements FolderItem

        Private ReadOnly _file As IO.FileInfo

        Public Sub New(file As IO.FileInfo)
            _file = file
        End Sub

        Public ReadOnly Property Path As String Implements FolderItem.Path
            Get
                Return _file.FullName
            End Get
        End Property
    End Class

End Class
