''' <summary>
''' Creates verifiers by class name and caches one per task row until a factory is disposed.
''' </summary>
Public Class VerifierFactory
    Implements IDisposable

    Private Const VerifierClassNameFormat As String = "Verifier{0}_{1}_{2}"
    ''' <summary>
    ''' Keyed by test number, then project number, then the TaskRow object itself. A different
    ''' TaskRow instance for the same task gets its own entry.
    ''' </summary>
    Private Shared _verifiers As New Dictionary(Of Integer, Dictionary(Of Integer, Dictionary(Of MosDataSet.TaskRow, AbstractVerifier)))

    ''' <summary>
    ''' Returns Nothing when the task row, its project row or its test row is missing. A
    ''' verifier is created only on the first request for a row.
    ''' </summary>
    Public Shared Function GetVerifier(ByVal taskRow As MosDataSet.TaskRow) As AbstractVerifier
        If taskRow Is Nothing Then
            Return Nothing
        End If

        If taskRow.ProjectRow Is Nothing Then
            Return Nothing
        End If

        If taskRow.ProjectRow.TestRow Is Nothing Then
            Return Nothing
        End If

        Dim testNumber = taskRow.ProjectRow.TestRow.Number
        Dim projectNumber = taskRow.ProjectRow.Number

        If Not _verifiers.ContainsKey(testNumber) Then
            _verifiers.Add(testNumber, New Dictionary(Of Integer, Dictionary(Of MosDataSet.TaskRow, AbstractVerifier)))
        End If

        If Not _verifiers(testNumber).ContainsKey(projectNumber) Then
            _verifiers(testNumber).Add(projectNumber, New Dictionary(Of MosDataSet.TaskRow, AbstractVerifier))
        End If

        If Not _verifiers(testNumber)(projectNumber).ContainsKey(taskRow) Then
            ' For example, test 3, project 2, task 5 gives "Verifier3_2_5". The "0" format
            ' writes the number without padding.
            Dim className = String.Format(VerifierClassNameFormat, testNumber, projectNumber.ToString("0"), taskRow.Number.ToString("0"))
            Dim verifier = AssemblyUtility.GetVerifier(className)
            ' Whatever AssemblyUtility returns is cached, so the lookup by name runs once per
            ' task row.
            _verifiers(testNumber)(projectNumber).Add(taskRow, verifier)
        End If

        Return _verifiers(testNumber)(projectNumber)(taskRow)
    End Function

    ''' <summary>
    ''' Creates every verifier for the test in project and task order. A test without task rows
    ''' gets an empty result.
    ''' </summary>
    Public Shared Function GetVerifiers(ByVal testRow As MosDataSet.TestRow) As Dictionary(Of Integer, Dictionary(Of MosDataSet.TaskRow, AbstractVerifier))
        'テストをロードした直後に使われることを想定し、すべてのVerifierをインスタンス化する
        For Each projectRow In testRow.GetProjectRows.OrderBy(Function(p) p.Number)
            For Each taskRow In projectRow.GetTaskRows.OrderBy(Function(t) t.Number)
                GetVerifier(taskRow)
            Next
        Next
        If Not _verifiers.ContainsKey(testRow.Number) Then
            _verifiers.Add(testRow.Number, New Dictionary(Of Integer, Dictionary(Of MosDataSet.TaskRow, AbstractVerifier)))
        End If
        Return _verifiers(testRow.Number)
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The cache is Shared, so this disposes the cached verifiers of every test, not only
        ' those reached through this instance, and empties the cache.
        If Not Me.disposedValue Then
            If disposing Then
                For Each projectNumbers In _verifiers.Values
                    For Each tasks In projectNumbers.Values
                        For Each verifier In tasks.Values
                            verifier.Dispose()
                        Next
                    Next
                Next
                _verifiers.Clear()
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' .NET が廃棄パターンを実装するときに、コードを正しく並べ替えるためにのみ Visual Basic によって追加されたコード。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に入れます。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
