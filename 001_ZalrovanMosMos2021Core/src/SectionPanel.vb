' Builds a vertical stack of section bars for one test result and fills each bar with how many of
' that section's tasks were fully passed. Setting DataSource and TestResultId in either order
' triggers the rebuild once both are present, and setting either again rebuilds from scratch. The
' rebuild first lays out one bar per section row, then counts task outcomes into those bars, found
' by section Id. Study-button clicks from any bar are re-raised with the panel as sender.
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Zalrovan.Mos.Mos2021.Core.MosDataSet

Public Class SectionPanel

    Public Class StudyButtonClickEventArgs
        Inherits EventArgs

        Private ReadOnly _test As MosDataSet.TestRow
        Private ReadOnly _section As MosDataSet.SectionRow

        Public Sub New(test As MosDataSet.TestRow, section As MosDataSet.SectionRow)
            _test = test
            _section = section
        End Sub

        Public ReadOnly Property Test As MosDataSet.TestRow
            Get
                Return _test
            End Get
        End Property

        Public ReadOnly Property Section As MosDataSet.SectionRow
            Get
                Return _section
            End Get
        End Property
    End Class

    Public Event StudyButton_Clicked(sender As Object, e As StudyButtonClickEventArgs)

    Private _testResultId As Integer = 0
    Private _dataSource As MosDataSet = Nothing
    Private _bars As Dictionary(Of Integer, SectionBar)

    Public Property TestResultId As Integer
        Get
            Return _testResultId
        End Get
        Set(value As Integer)
            _testResultId = value
            ' Nothing is built until a data set is assigned. Layout must run before binding, since
            ' binding writes into the bars that layout creates.
            If DataSource Is Nothing Then Return
            Call SetupSectionBars(_dataSource)
            Call BindDataSource(_dataSource, TestResultId)
        End Set
    End Property

    Public Property DataSource As MosDataSet
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet)
            _dataSource = value
            ' A TestResultId of 0 means no result is chosen yet, so assigning the data set alone
            ' builds nothing.
            If TestResultId = 0 Then Return
            Call SetupSectionBars(_dataSource)
            Call BindDataSource(_dataSource, TestResultId)
        End Set
    End Property

    Private ReadOnly Property BarsAreaHeight As Integer
        Get
            Return 400
        End Get
    End Property

    Private ReadOnly Property BarsAreaLocation As Point
        Get
            ' The first bar is placed at this point, and each following bar is moved down from it.
            Static location As Point = New Point(1, 53)
            Return location
        End Get
    End Property

    Private ReadOnly Property Sections As SectionRow()
        Get
            ' Returns all section rows, because the filter is empty, sorted by Number so the bars
            ' run top to bottom in ascending section number.
            Return DataSource.Section.Select("", "Number ASC")
        End Get
    End Property

    Private ReadOnly Property TestResult As TestResultRow
        Get
            ' Looked up anew on each access. It is Nothing when no row has this Id, which stops
            ' both the layout and the binding.
            Return DataSource.TestResult.FindById(TestResultId)
        End Get
    End Property

    ''' <summary>
    ''' セクション一覧の表示位置を設定する
    ''' </summary>
    ''' <param name="source"></param>
    Private Sub SetupSectionBars(source As MosDataSet)
        ' The bars of an earlier result are disposed, which also removes them from Controls.
        If _bars IsNot Nothing Then _bars.Values.ToList().ForEach(Sub(oldBar) oldBar.Dispose())
        If source Is Nothing Then Return
        If TestResult Is Nothing Then Return

        _bars = New Dictionary(Of Integer, SectionBar)
        Dim sectionRows = Sections
        ' Each bar gets an equal share of the 400-pixel area. For example, 3 sections give
        ' CInt(133.33) = 133 pixels each.
        Dim barHeight = CInt(BarsAreaHeight / sectionRows.Count)

        Dim location = New Point(BarsAreaLocation.X, BarsAreaLocation.Y)

        For Each section As SectionRow In sectionRows
            ' Point is a structure, so each bar keeps its own copy of location before Y is
            ' advanced below.
            Dim bar = NewSectionBar(TestResult.TestRow, section, location)

            AddHandler bar.StudyButton_Clicked, AddressOf StudyButton_Click

            ' Keys are section Ids, which BindDataSource later uses to find each bar.
            _bars.Add(section.Id, bar)
            Me.Controls.Add(bar)
            ' Brought to the front so the new bars draw over the panel's other child controls.
            bar.BringToFront()
            location.Y = location.Y + barHeight
        Next

    End Sub

    ''' <summary>
    ''' セクションバーを生成する
    ''' </summary>
    ''' <param name="test"></param>
    ''' <param name="section"></param>
    ''' <param name="location"></param>
    ''' <returns></returns>
    Private Function NewSectionBar(test As TestRow, section As SectionRow, location As Point) As SectionBar
        Dim bar = New SectionBar()
        bar.Test = test
        bar.Section = section
        bar.Location = location
        Return bar
    End Function

    ''' <summary>
    ''' 試験結果からセクションバーを生成する
    ''' </summary>
    ''' <param name="source">利用するデータセット</param>
    ''' <param name="resultId">試験結果ID</param>
    Private Sub BindDataSource(source As MosDataSet, resultId As Integer)
        Dim result = TestResult
        If result Is Nothing Then Return
        Dim test = result.TestRow

        ' タスクの成否判定
        Dim taskResults = New Dictionary(Of TaskRow, Boolean) '  <タスクマスタ, 成否>の辞書
        ' A task passes only if every result row for it succeeded. For example, rows True, False,
        ' True for one task leave it False.
        For Each taskResult As TaskResultRow In result.GetTaskResultRows()
            If (taskResult.TaskRow Is Nothing) Then
                Continue For
            End If
            Dim task = taskResult.TaskRow
            If (task Is Nothing) Then
                Continue For
            End If
            If (Not taskResults.ContainsKey(task)) Then
                taskResults.Add(task, True)
            End If
            If (taskResult.IsSuccess = False) Then
                taskResults(task) = False
            End If
        Next

        ' カウンタの辞書
        Dim totalCounts = New Dictionary(Of Integer, Integer)
        Dim successCounts = New Dictionary(Of Integer, Integer)

        ' セクションバーの生成
        For Each taskResult As KeyValuePair(Of TaskRow, Boolean) In taskResults
            Dim task = taskResult.Key
            If (task.SectionRow Is Nothing) Then
                Continue For
            End If
            Dim section = task.SectionRow
            If (section Is Nothing) Then
                Continue For
            End If

            ' セクションIDに対応するカウンタがまだ作られていない場合は作っておく
            If (Not totalCounts.ContainsKey(section.Id)) Then
                totalCounts.Add(section.Id, 0)
            End If
            If (Not successCounts.ContainsKey(section.Id)) Then
                successCounts.Add(section.Id, 0)
            End If

            ' カウントを加算する
            If (taskResult.Value) Then
                successCounts(section.Id) += 1
            End If
            totalCounts(section.Id) += 1
        Next

        ' 各セクションバーに値を設定する
        For Each section As SectionRow In Sections
            ' _bars holds a bar for every section here because the same Sections list was laid out
            ' just before.
            Dim sectionId = section.Id
            ' 部分正解を考慮しない、単純な説問正解数/説問数
            If (successCounts.ContainsKey(sectionId)) Then
                _bars(sectionId).Value = successCounts(sectionId)
                _bars(sectionId).MaxValue = totalCounts(sectionId)
                _bars(sectionId).ValidPoint = 0
            Else
                _bars(sectionId).Value = 0
                _bars(sectionId).MaxValue = 0
                _bars(sectionId).ValidPoint = 0
            End If
        Next
    End Sub

    Private Sub StudyButton_Click(sender As Object, e As SectionBar.StudyButtonClickEventArgs)
        ' The bar's arguments are copied into this panel's own argument type, so listeners see the
        ' panel as sender.
        RaiseEvent StudyButton_Clicked(Me, New StudyButtonClickEventArgs(e.Test, e.Section))
    End Sub

End Class
