''' <summary>
''' Loads the small content data set that the tests share, or the one the program ships.
''' </summary>
Friend Module TestData

    Friend Function LoadDataSet() As MosDataSet
        Dim ds As New MosDataSet()
        ds.ReadXml(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "MosDataSet.xml"))
        Return ds
    End Function

    Friend Function LoadShippedDataSet() As MosDataSet
        Dim ds As New MosDataSet()
        ds.ReadXml(FileUtility.GetSourceFileInfo("MosDataSet.xml").FullName)
        Return ds
    End Function

End Module
