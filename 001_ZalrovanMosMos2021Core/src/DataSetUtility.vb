Imports System.IO
Imports System.Xml
Imports System.Xml.Xsl

''' <summary>
''' データセットユーティリティクラス
''' </summary>
Public Class DataSetUtility

    ''' <summary>
    ''' 1件の試験結果のデータ: 結果の行と、その試験、プロジェクト、問題の行
    ''' </summary>
    ''' <remarks>An unknown id gives an empty data set, and so an empty report.</remarks>
    Public Shared Function NewTestResultDataSet(source As MosDataSet, testResultId As Integer) As MosDataSet
        Dim testResult = source.TestResult.FindById(testResultId)
        Dim ds As New MosDataSet
        If testResult Is Nothing Then Return ds
        ' Each parent row (test, project, task) is imported before the result row that points to
        ' it, so the copy holds both ends of every relation the result rows use.
        ds.Test.ImportRow(testResult.TestRow)
        ds.TestResult.ImportRow(testResult)
        For Each projectResult In testResult.GetProjectResultRows()
            ds.Project.ImportRow(projectResult.ProjectRow)
            ds.ProjectResult.ImportRow(projectResult)
        Next
        For Each taskResult In testResult.GetTaskResultRows()
            ds.Task.ImportRow(taskResult.TaskRow)
            ds.TaskResult.ImportRow(taskResult)
        Next
        Return ds
    End Function

    ''' <summary>
    ''' 1件のプロジェクトのデータ: プロジェクトの行と、その試験と問題の行
    ''' </summary>
    Public Shared Function NewProjectDataSet(source As MosDataSet, projectId As Integer) As MosDataSet
        ' An unknown id leaves project as Nothing, and reading its TestRow then throws.
        Dim project = source.Project.FindById(projectId)
        Dim ds As New MosDataSet
        ds.Test.ImportRow(project.TestRow)
        ds.Project.ImportRow(project)
        ' Only the task rows follow the project; answer methods and results aren't copied.
        For Each task In project.GetTaskRows()
            ds.Task.ImportRow(task)
        Next
        Return ds
    End Function

    ''' <summary>
    ''' データセットを XSLT で変換して HTML ファイルに書き出します。
    ''' </summary>
    Public Shared Sub OutputHtmlFile(ds As MosDataSet, template As FileInfo, dest As FileInfo)
        Dim xslt As New XslCompiledTransform()
        xslt.Load(template.FullName)
        ' Create does nothing when the folder exists, so the output folder is made only when
        ' missing.
        dest.Directory.Create()
        Using reader = XmlReader.Create(New StringReader(ds.GetXml()))
            ' FileInfo.Create overwrites an existing page. The Nothing argument means the
            ' transform gets no XSLT parameters.
            Using stream = dest.Create()
                xslt.Transform(reader, Nothing, stream)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' 試験結果（TestResult, ProjectResult, TaskResult）を結果保存フォルダに書き出します。
    ''' </summary>
    Public Shared Sub WriteResultData(source As MosDataSet)
        Dim file = FileUtility.GetResultDataFileInfo()
        file.Directory.Create()
        Using ds As New MosDataSet
            ' Only the three result tables go into a fresh set, so the tests, projects and tasks
            ' shipped as content aren't written into the result file.
            ds.Merge(source.TestResult)
            ds.Merge(source.ProjectResult)
            ds.Merge(source.TaskResult)
            ds.WriteXml(file.FullName)
        End Using
    End Sub

    ''' <summary>
    ''' 結果保存フォルダの試験結果をデータセットに読み込みます。結果データがなければ何もしません。
    ''' </summary>
    Public Shared Sub ReadResultData(target As MosDataSet)
        Dim file = FileUtility.GetResultDataFileInfo()
        If Not file.Exists Then Return
        Using ds As New MosDataSet
            ' The file is read into an empty set first, then merged: rows whose key matches one
            ' already in target take the file's values, and the others are added.
            ds.ReadXml(file.FullName)
            target.Merge(ds)
        End Using
    End Sub

End Class
