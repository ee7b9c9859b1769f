''' <summary>
''' 実施中の試験内容を表します。
''' </summary>
Public Interface ITestContent
    ''' <summary>
    ''' DataSource and TestMode can only be read here; the current file, its file lists and the
    ''' backup flag can be replaced.
    ''' </summary>
    ReadOnly Property DataSource As MosDataSet
    ReadOnly Property TestMode As TestMode
    Property CurrentFile As IO.FileInfo
    Property CurrentSubFiles As List(Of IO.FileInfo)
    Property CurrentSavedFiles As List(Of IO.FileInfo)
    Property IsAlreadyBackupOfficeUiSettings As Boolean
End Interface
