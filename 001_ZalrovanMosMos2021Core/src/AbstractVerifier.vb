' Base for checks that decide whether a submitted office file matches an expected answer file. A
' caller passes a task, the submitted file, any extra files and a mode to isSuccess. It picks the
' files, opens each one through both subclass-supplied openers, runs the subclass checks and
' disposes what it opened before returning. Subclasses implement VerifyInner and may override
' VerifyRealInner, VerifyInnerMistake and IsNeedMistakeCheckAtReal; the document fields are usable
' only during isSuccess, since its Finally disposes them. The rest of the class holds shared
' comparison helpers for Open XML values and for integer point geometry.
Imports System.Drawing
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' Implements IDisposable over the open document fields, although isSuccess already disposes
''' everything it opened before it returns.
''' </summary>
Public MustInherit Class AbstractVerifier
    Implements IDisposable
    ''' <summary>
    ''' Set by isSuccess and used to locate answer files, including the lazily opened practice
    ''' answer.
    ''' </summary>
    Private _taskRow As MosDataSet.TaskRow
    Private _mode As TestMode

    ''' <summary>
    ''' Each work file is opened twice, once as an OpenXmlDocument and once as a ClosedXML workbook,
    ''' through the subclass openers.
    ''' </summary>
    Protected _workFile As FileInfo
    Protected _workDocument As OpenXmlDocument
    Protected _workOfficeDocument As ClosedXML.Excel.XLWorkbook
    Protected _workSubFiles As List(Of FileInfo)
    ''' <summary>
    ''' Keyed by FileInfo instance, so lookups need the same objects that were passed in as work
    ''' sub-files.
    ''' </summary>
    Protected _workSubDocuments As Dictionary(Of FileInfo, OpenXmlDocument)
    Protected _workSubOfficeDocuments As Dictionary(Of FileInfo, ClosedXML.Excel.XLWorkbook)

    Protected _answerFile As FileInfo
    Protected _answerDocument As OpenXmlDocument
    ''' <summary>
    ''' Opened on first use of AnswerDocumentForPractice, not by isSuccess; it stays Nothing unless
    ''' a subclass reads that property.
    ''' </summary>
    Private _answerDocumentForPractice As OpenXmlDocument
    Protected _answerOfficeDocument As ClosedXML.Excel.XLWorkbook

    Protected isDisposedValue As Boolean

    ''' <summary>
    ''' Subclass comparison of the opened work and answer documents; True means the task is judged
    ''' done.
    ''' </summary>
    Protected Overloads MustOverride Function VerifyInner() As Boolean
    ''' <summary>
    ''' Both openers are applied to the main work file, every sub-file and the answer file, so each
    ''' must accept every file type a task can use.
    ''' </summary>
    Protected MustOverride Function OpenOpenXmlDocument(file As FileInfo) As OpenXmlDocument
    Protected MustOverride Function OpenOfficeDocument(file As FileInfo) As ClosedXML.Excel.XLWorkbook

    Protected ReadOnly Property Mode() As TestMode
        Get
            Return _mode
        End Get
    End Property

    Protected ReadOnly Property WorkOfficeManager() As AbstractOfficeManager
        Get
            ' A manager is looked up from the work file name on every read; isSuccess uses its
            ' CanVerify to refuse verification before any subclass check runs.
            Return OfficeManagerFactory.GetManagerByFileName(_workFile.Name)
        End Get
    End Property


    ''' <summary>
    ''' When overridden to True, Real mode also runs VerifyInnerMistake after VerifyRealInner
    ''' passes, as Practice mode always does.
    ''' </summary>
    Protected Overridable ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected ReadOnly Property AnswerDocumentForPractice() As OpenXmlDocument
        Get
            ' Opens the task's practice answer file regardless of mode, so checks in Real mode can
            ' still compare against it; the result is cached and disposed at the end of isSuccess.
            If _answerDocumentForPractice Is Nothing Then
                _answerDocumentForPractice = OpenOpenXmlDocument(FileUtility.GetAnswerFileInfo(_taskRow))
            End If
            Return _answerDocumentForPractice
        End Get
    End Property

    Public ReadOnly Property WorkFile() As FileInfo
        Get
            Return _workFile
        End Get
    End Property

    Public ReadOnly Property WorkSubFiles() As List(Of FileInfo)
        Get
            Return _workSubFiles
        End Get
    End Property


    Public ReadOnly Property AnswerFile() As FileInfo
        Get
            Return _answerFile
        End Get
    End Property

    Protected ReadOnly Property TaskRow() As MosDataSet.TaskRow
        Get
            Return _taskRow
        End Get
    End Property


    ''' <summary>
    ''' Returns True only when every step succeeds; any exception while opening or verifying yields
    ''' False rather than propagating.
    ''' </summary>
    Public Function isSuccess(task As MosDataSet.TaskRow, workFile As FileInfo, workSubFiles As List(Of FileInfo), mode As TestMode) As Boolean
        _taskRow = task
        _mode = mode

        ' In Real mode a debug setting replaces the submitted file with its path when one is set,
        ' else with the task's last answer file; Practice mode with a debug setting but no path
        ' keeps the submitted file.
        If mode = TestMode.Real Then
            If TestManager.Instance.HasDebugFile Then
                If TestManager.Instance.DebugFilePath Is Nothing Then
                    _workFile = FileUtility.GetLastAnswerFileInfo(task)
                Else
                    _workFile = TestManager.Instance.DebugFilePath
                End If
            Else
                _workFile = workFile
            End If
        ElseIf mode = TestMode.Practice Then
            If TestManager.Instance.HasDebugFile Then
                If TestManager.Instance.DebugFilePath Is Nothing Then
                    _workFile = workFile
                Else
                    _workFile = TestManager.Instance.DebugFilePath
                End If
            Else
                _workFile = workFile
            End If
        Else
            _workFile = workFile
        End If
        ' A Nothing list makes the sub-file loops below throw, which the outer Catch turns into
        ' False.
        _workSubFiles = workSubFiles

        ' Practice compares against the task's answer file; every other mode compares against the
        ' last answer file.
        If mode = TestMode.Practice Then
            _answerFile = FileUtility.GetAnswerFileInfo(task)
        Else
            _answerFile = FileUtility.GetLastAnswerFileInfo(task)
        End If

        Try
            ' Documents are opened before any checking, so a file that cannot be opened makes the
            ' result False; whatever was opened before the failure is still disposed in the
            ' Finally.
            _workDocument = OpenOpenXmlDocument(_workFile)
            _workOfficeDocument = OpenOfficeDocument(_workFile)

            _workSubDocuments = New Dictionary(Of FileInfo, OpenXmlDocument)
            For Each subfile In _workSubFiles
                ' Adding the same FileInfo instance twice throws, which the outer Catch also turns
                ' into False.
                _workSubDocuments.Add(subfile, OpenOpenXmlDocument(subfile))
            Next

            _workSubOfficeDocuments = New Dictionary(Of FileInfo, ClosedXML.Excel.XLWorkbook)
            For Each subfile In _workSubFiles
                _workSubOfficeDocuments.Add(subfile, OpenOfficeDocument(subfile))
            Next

            _answerDocument = OpenOpenXmlDocument(_answerFile)
            _answerOfficeDocument = OpenOfficeDocument(_answerFile)

            ' The stopwatch covers only the checks, not the opening, and its time goes to debug
            ' output.
            Dim sw As New System.Diagnostics.Stopwatch
            sw.Start()
            Try
                If WorkOfficeManager.CanVerify = False Then
                    Return False
                End If

                ' Practice always runs both the main and mistake checks. Real runs the mistake
                ' check only when IsNeedMistakeCheckAtReal is True, and the second check runs only
                ' after the first passes.
                If mode = TestMode.Practice Then
                    If VerifyInner() = False Then
                        Return False
                    End If
                    Return VerifyInnerMistake()
                ElseIf IsNeedMistakeCheckAtReal Then
                    If VerifyRealInner() = False Then
                        Return False
                    End If
                    Return VerifyInnerMistake()
                Else
                    Return VerifyRealInner()
                End If

            Catch ex As Exception
                Return False
            Finally
                sw.Stop()
                Debug.WriteLine(String.Format("Verify Time:{0}", sw.Elapsed))
            End Try
        Catch ex As Exception
            Return False
        Finally
            ' Everything opened is released here whether the result is True, False or an
            ' exception, so subclasses must not keep these documents past isSuccess.
            If _workDocument IsNot Nothing Then
                _workDocument.Dispose()
            End If
            If _workSubDocuments IsNot Nothing Then
                For Each subdocument In _workSubDocuments.Values
                    If subdocument IsNot Nothing Then
                        subdocument.Dispose()
                    End If
                Next
                _workSubDocuments.Clear()
            End If
            If _workSubOfficeDocuments IsNot Nothing Then
                For Each subdocument In _workSubOfficeDocuments.Values
                    If subdocument IsNot Nothing Then
                        subdocument.Dispose()
                    End If
                Next
                _workSubOfficeDocuments.Clear()
            End If
            If _workOfficeDocument IsNot Nothing Then
                _workOfficeDocument.Dispose()
            End If

            If _answerDocument IsNot Nothing Then
                _answerDocument.Dispose()
            End If
            If _answerDocumentForPractice IsNot Nothing Then
                _answerDocumentForPractice.Dispose()
            End If
            If _answerOfficeDocument IsNot Nothing Then
                _answerOfficeDocument.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Default adds no extra condition; isSuccess calls it only after the main check has passed.
    ''' </summary>
    Protected Overridable Function VerifyInnerMistake() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Real mode uses the same comparison as Practice unless a subclass overrides this.
    ''' </summary>
    Protected Overridable Overloads Function VerifyRealInner() As Boolean
        Return VerifyInner()
    End Function


    ''' <summary>
    ''' Only the three OpenXmlDocument fields are released here; workbooks and sub-documents are
    ''' released only at the end of isSuccess. The flag is set even when disposing is False, so
    ''' later calls do nothing.
    ''' </summary>
    Protected Overloads Sub Dispose(disposing As Boolean)
        If Not Me.isDisposedValue Then
            If disposing Then
                If _workDocument IsNot Nothing Then
                    _workDocument.Dispose()
                End If
                If _answerDocument IsNot Nothing Then
                    _answerDocument.Dispose()
                End If
                If _answerDocumentForPractice IsNot Nothing Then
                    _answerDocumentForPractice.Dispose()
                End If
            End If


        End If
        Me.isDisposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#Region "共通判定関数"


    ''' <summary>
    ''' Compares only After, Line and LineRule; Before and other spacing attributes are not checked.
    ''' Both Nothing counts as equal, and one Nothing as different.
    ''' </summary>
    Protected Function IsSame(arg0 As SpacingBetweenLines, arg1 As SpacingBetweenLines) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        ElseIf IsSameVal_OpenXmlSimpleType(Of StringValue)(arg0.After, arg1.After) = False Then
            Return False
        ElseIf IsSameVal_OpenXmlSimpleType(Of StringValue)(arg0.Line, arg1.Line) = False Then
            Return False
        ElseIf IsSameVal_OpenXmlSimpleType(Of EnumValue(Of LineSpacingRuleValues))(arg0.LineRule, arg1.LineRule) = False Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Equal when both are Nothing or when Spelling and Grammar match through the simple-type
    ''' comparison.
    ''' </summary>
    Protected Function IsSame(arg0 As ProofState, arg1 As ProofState) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        ElseIf IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ProofingStateValues))(arg0.Spelling, arg1.Spelling) = False Then
            Return False
        ElseIf IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ProofingStateValues))(arg0.Grammar, arg1.Grammar) = False Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Checks that each item of arg0 has some match in arg1, not the reverse and not counts: {a}
    ''' against {a, b} gives True, and so does {a, a} against {a}. Cost is arg0 count times arg1
    ''' count calls to equals.
    ''' </summary>
    Protected Function IsSameCollection(Of T)(arg0 As IEnumerable(Of T), arg1 As IEnumerable(Of T), equals As Func(Of T, T, Boolean)) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        Else
            For Each node0 In arg0
                Dim exist = False
                For Each node1 In arg1
                    If equals(node0, node1) Then
                        exist = True
                        Exit For
                    End If
                Next
                If exist = False Then
                    Return False
                End If
            Next
            Return True
        End If
    End Function
    ''' <summary>
    ''' Without defaultValue, one missing object means different. With it, a missing or valueless
    ''' side takes the default text before comparing: arg0 Nothing, arg1 "240" and default "240"
    ''' give True. Two existing objects are compared by InnerText without the default, and both
    ''' valueless counts as equal.
    ''' </summary>
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(arg0 As T, arg1 As T, Optional defaultValue As String = Nothing) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            If defaultValue Is Nothing Then
                Return False
            End If
            Dim val0 As String = Nothing
            Dim val1 As String = Nothing
            If arg0 Is Nothing OrElse arg0.HasValue = False Then
                val0 = defaultValue
            Else
                val0 = arg0.InnerText
            End If
            If arg1 Is Nothing OrElse arg1.HasValue = False Then
                val1 = defaultValue
            Else
                val1 = arg1.InnerText
            End If
            Return val0 = val1
        Else
            If arg0.HasValue = False AndAlso arg1.HasValue = False Then
                Return True
            Else
                Return arg0.InnerText = arg1.InnerText
            End If
        End If
    End Function

    ''' <summary>
    ''' Integer tolerance: when both texts parse, val0 passes if it lies within permissibleRange of
    ''' val1, ends included, so val1 240 with range 20 accepts 220 to 260. If either text does not
    ''' parse as an integer, the result falls back to exact text equality.
    ''' </summary>
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(arg0 As T, arg1 As T, permissibleRange As Integer) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        Else
            If arg0.HasValue = False AndAlso arg1.HasValue = False Then
                Return True
            End If
            Dim result As Boolean = arg0.InnerText = arg1.InnerText
            Dim val0 As Integer
            If Integer.TryParse(arg0.InnerText, val0) = False Then
                Return result
            End If
            Dim val1 As Integer
            If Integer.TryParse(arg1.InnerText, val1) = False Then
                Return result
            End If
            Return (val1 - permissibleRange) <= val0 AndAlso val0 <= (val1 + permissibleRange)
        End If
    End Function

    ''' <summary>
    ''' Hex colors must be present on both or neither and then match. Percentage RGB is compared
    ''' only after that, and both absent ends the check as equal. Other color children of the type
    ''' are not compared.
    ''' </summary>
    Protected Function IsSameVal_Color2Type(Of T As DocumentFormat.OpenXml.Drawing.Color2Type)(arg0 As T, arg1 As T) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False

        ElseIf arg0.RgbColorModelHex Is Nothing Xor arg1.RgbColorModelHex Is Nothing Then
            Return False
        ElseIf arg0.RgbColorModelHex IsNot Nothing AndAlso IsSameVal_OpenXmlSimpleType(Of HexBinaryValue)(arg0.RgbColorModelHex.Val, arg1.RgbColorModelHex.Val) = False Then
            Return False

        ElseIf arg0.RgbColorModelPercentage Is Nothing AndAlso arg1.RgbColorModelPercentage Is Nothing Then
            Return True
        ElseIf arg0.RgbColorModelPercentage Is Nothing OrElse arg1.RgbColorModelPercentage Is Nothing Then
            Return False
        ElseIf IsSameInt32Value(Of Int32Value)(arg0.RgbColorModelPercentage.RedPortion, arg1.RgbColorModelPercentage.RedPortion) = False Then
            Return False
        ElseIf IsSameInt32Value(Of Int32Value)(arg0.RgbColorModelPercentage.GreenPortion, arg1.RgbColorModelPercentage.GreenPortion) = False Then
            Return False
        ElseIf IsSameInt32Value(Of Int32Value)(arg0.RgbColorModelPercentage.BluePortion, arg1.RgbColorModelPercentage.BluePortion) = False Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same tolerance rule as the Integer overload, using Double parsing: val1 1.5 with range 0.25
    ''' accepts 1.25 to 1.75.
    ''' </summary>
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(arg0 As T, arg1 As T, permissibleRange As Double) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        Else
            If arg0.HasValue = False AndAlso arg1.HasValue = False Then
                Return True
            End If
            Dim result As Boolean = arg0.InnerText = arg1.InnerText
            Dim val0 As Double
            If Double.TryParse(arg0.InnerText, val0) = False Then
                Return result
            End If
            Dim val1 As Double
            If Double.TryParse(arg1.InnerText, val1) = False Then
                Return result
            End If
            Return (val1 - permissibleRange) <= val0 AndAlso val0 <= (val1 + permissibleRange)
        End If
    End Function

    ''' <summary>
    ''' Same tolerance rule with unsigned parsing; negative text does not parse and falls back to
    ''' exact text equality.
    ''' </summary>
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(arg0 As T, arg1 As T, permissibleRange As UInteger) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        Else
            If arg0.HasValue = False AndAlso arg1.HasValue = False Then
                Return True
            End If
            Dim result As Boolean = arg0.InnerText = arg1.InnerText
            Dim val0 As UInt32
            If UInt32.TryParse(arg0.InnerText, val0) = False Then
                Return result
            End If
            Dim val1 As UInt32
            If UInt32.TryParse(arg1.InnerText, val1) = False Then
                Return result
            End If
            ' CLng lifts the bounds to Long, so a range larger than val1 gives a negative lower
            ' bound instead of unsigned underflow: val1 5 with range 10 accepts 0 to 15.
            Return (CLng(val1) - permissibleRange) <= val0 AndAlso val0 <= (CLng(val1) + permissibleRange)
        End If
    End Function

    ''' <summary>
    ''' Unlike the simple-type comparison, a value missing on just one side counts as equal; only
    ''' two present values are compared, by Value.
    ''' </summary>
    Protected Function IsSameValue(Of T As StringValue)(arg0 As T, arg1 As T) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        Else
            If arg0.HasValue = False AndAlso arg1.HasValue = False Then
                Return True
            ElseIf arg0.HasValue = False OrElse arg1.HasValue = False Then
                Return True
            End If
            Return arg0.Value = arg1.Value
        End If
    End Function

    ''' <summary>
    ''' Same rule as IsSameValue for Int32 values: a value present on only one side still counts as
    ''' a match.
    ''' </summary>
    Protected Function IsSameInt32Value(Of T As Int32Value)(arg0 As T, arg1 As T) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        Else
            If arg0.HasValue = False AndAlso arg1.HasValue = False Then
                Return True
            ElseIf arg0.HasValue = False OrElse arg1.HasValue = False Then
                Return True
            End If
            Return arg0.Value = arg1.Value
        End If
    End Function

    ''' <summary>
    ''' True when startPoint lies inside the polygon and, if secondPoint differs, secondPoint is
    ''' inside too and the segment between them passes IsIntersected. Equal points need only the
    ''' first test.
    ''' </summary>
    Protected Overloads Function IsPointInsideGeometry(startPoint As Point, secondPoint As Point, coordinateList As List(Of Point)) As Boolean
        If IsInsideGeometry(startPoint, coordinateList) = False Then
            Return False
        End If

        If startPoint.Equals(secondPoint) = False Then
            If (IsInsideGeometry(secondPoint, coordinateList) AndAlso IsIntersected(startPoint, secondPoint, coordinateList)) = False Then
                Return False
            End If
        End If

        Return True
    End Function

    'The function to return if the each coordinate  is inside the geometry
    Protected Overloads Function IsInsideGeometry(workPoint As Point, coordinateList As List(Of Point)) As Boolean
        ' Casts a ray from workPoint toward larger X and counts the edges it crosses; an odd count
        ' means inside. For the square (0,0) (10,0) (10,10) (0,10) and point (5,5), only the right
        ' edge is met, at X 10, so the count is 1 and the result is True.
        Dim intersectCount As Integer = 0

        For i As Integer = 0 To coordinateList.Count - 1
            'For each coordinate pair point
            Dim points1 As Point = coordinateList(i)
            Dim points2 As Point = Nothing
            If i = coordinateList.Count - 1 Then
                'For the last pair of coordinate points
                points2 = coordinateList(0)
            Else
                points2 = coordinateList(i + 1)
            End If

            ' An edge counts only when workPoint.Y lies in a half-open span, p1.Y <= Y < p2.Y
            ' going up or p2.Y <= Y < p1.Y going down. A ray through a vertex is therefore not
            ' counted twice, and horizontal edges never reach the division.
            If (points1.Y > workPoint.Y) OrElse (workPoint.Y >= points2.Y) Then
                If (workPoint.Y < points1.Y) AndAlso (points2.Y <= workPoint.Y) Then
                    ' ratio is how far along the edge workPoint.Y lies, and points1.X + ratio * dx
                    ' is the X where the edge meets the ray; the edge counts only when that X is
                    ' right of workPoint.
                    Dim ratio As Double = CDbl(workPoint.Y - points1.Y) / CDbl(points2.Y - points1.Y)
                    If workPoint.X < points1.X + ratio * (points2.X - points1.X) Then
                        intersectCount += 1
                    End If
                End If
                Continue For
            Else
                Dim ratio As Double = CDbl(workPoint.Y - points1.Y) / CDbl(points2.Y - points1.Y)
                If workPoint.X < points1.X + ratio * (points2.X - points1.X) Then
                    intersectCount += 1
                End If
            End If
        Next

        If intersectCount Mod 2 = 1 Then
            Return True
        End If
        Return False
    End Function

    'The function to check whether the work line goes through other shape's line between the start point and end point
    Protected Overloads Function IsIntersected(startWorkPoint As Point, secondWorkPoint As Point, coordinateList As List(Of Point)) As Boolean
        ' Returns False as soon as an edge properly crosses the segment or a midpoint check fails,
        ' and True otherwise; edges that merely touch the segment are not crossings.
        For i As Integer = 0 To coordinateList.Count - 1
            Dim point0 As Point = coordinateList(i)
            Dim point1 As Point = Nothing
            If i = coordinateList.Count - 1 Then
                'For the last coordinate pair
                point1 = coordinateList(0)
            Else
                point1 = coordinateList(i + 1)
            End If

            ' A segment lying along one edge is skipped for that edge, crossing test included.
            If IsPresenceOnLine(startWorkPoint, point0, point1) AndAlso IsPresenceOnLine(secondWorkPoint, point0, point1) Then
                Continue For
            ElseIf IsPresenceOnLine(startWorkPoint, point0, point1) AndAlso IsPresenceOnLine(secondWorkPoint, point0, point1) = False Then

                ' When only the start touches this edge, the other end is searched for on any
                ' edge. A segment whose ends both touch the outline can pass outside without any
                ' proper crossing, so its midpoint must be inside.
                For a As Integer = 0 To coordinateList.Count - 1
                    Dim point2 As Point = coordinateList(a)
                    Dim point3 As Point = Nothing
                    If a = coordinateList.Count - 1 Then
                        'For the last coordinate pair
                        point3 = coordinateList(0)
                    Else
                        point3 = coordinateList(a + 1)
                    End If

                    If IsPresenceOnLine(secondWorkPoint, point2, point3) Then

                        ' The midpoint of the segment is tested, since both of its ends lie on edges.
                        Dim targetPoint As Point = Nothing
                        ' Integer division truncates: ends (3,0) and (6,0) give the midpoint
                        ' (4,0).
                        targetPoint.X = (startWorkPoint.X + secondWorkPoint.X) \ 2
                        targetPoint.Y = (startWorkPoint.Y + secondWorkPoint.Y) \ 2
                        If IsInsideGeometry(targetPoint, coordinateList) = False Then
                            Return False
                        End If

                    End If
                Next
            End If

            ' Mirror of the case above, for when only the second point lies on this edge.
            If IsPresenceOnLine(startWorkPoint, point0, point1) = False AndAlso IsPresenceOnLine(secondWorkPoint, point0, point1) Then
                For b As Integer = 0 To coordinateList.Count - 1
                    Dim point2 As Point = coordinateList(b)
                    Dim point3 As Point = Nothing
                    If b = coordinateList.Count - 1 Then
                        'For the last coordinate pair
                        point3 = coordinateList(0)
                    Else
                        point3 = coordinateList(b + 1)
                    End If

                    If IsPresenceOnLine(startWorkPoint, point2, point3) Then

                        Dim targetPoint As Point = Nothing
                        targetPoint.X = (startWorkPoint.X + secondWorkPoint.X) \ 2
                        targetPoint.Y = (startWorkPoint.Y + secondWorkPoint.Y) \ 2
                        If IsInsideGeometry(targetPoint, coordinateList) = False Then
                            Return False
                        End If

                    End If
                Next
            End If

            ' Run for every edge not skipped above, after the touch checks.
            If IsCrossedLine(startWorkPoint, secondWorkPoint, point0, point1) Then
                Return False
            End If

        Next

        Return True
    End Function

    Protected Function IsPresenceOnLine(targetPoint As Point, firstLinePoint As Point, secondLinePoint As Point) As Boolean
        ' Rectangle.Contains excludes the right and bottom edges, hence the +1, so points at the
        ' larger end coordinates still count.
        Dim rect As Rectangle = Rectangle.FromLTRB(System.Math.Min(firstLinePoint.X, secondLinePoint.X), System.Math.Min(firstLinePoint.Y, secondLinePoint.Y), System.Math.Max(firstLinePoint.X, secondLinePoint.X) + 1, System.Math.Max(firstLinePoint.Y, secondLinePoint.Y) + 1)
        ' A zero cross product means the target is collinear with the two line points. The
        ' rectangle test, ends included, then bounds where it may lie.
        If (firstLinePoint.X - secondLinePoint.X) * (targetPoint.Y - firstLinePoint.Y) + (firstLinePoint.Y - secondLinePoint.Y) * (firstLinePoint.X - targetPoint.X) = 0 AndAlso rect.Contains(targetPoint) Then
            Return True
        Else
            Return False
        End If
    End Function

    'The function to decide whether two points cross each other
    Protected Function IsCrossedLine(startworkPoint As Point, secondWorkPoint As Point, startGeometryPoint As Point, secondGeometryPoint As Point) As Boolean
        ' crossFlag1 and crossFlag2 give the side of the geometry edge that each work point lies
        ' on; crossFlag3 and crossFlag4 give the side of the work segment that each edge end lies
        ' on.
        Dim crossFlag1 As Long = (startGeometryPoint.X - secondGeometryPoint.X) * (startworkPoint.Y - startGeometryPoint.Y) + (startGeometryPoint.Y - secondGeometryPoint.Y) * (startGeometryPoint.X - startworkPoint.X)
        Dim crossFlag2 As Long = (startGeometryPoint.X - secondGeometryPoint.X) * (secondWorkPoint.Y - startGeometryPoint.Y) + (startGeometryPoint.Y - secondGeometryPoint.Y) * (startGeometryPoint.X - secondWorkPoint.X)
        Dim crossFlag3 As Long = (startworkPoint.X - secondWorkPoint.X) * (startGeometryPoint.Y - startworkPoint.Y) + (startworkPoint.Y - secondWorkPoint.Y) * (startworkPoint.X - startGeometryPoint.X)
        Dim crossFlag4 As Long = (startworkPoint.X - secondWorkPoint.X) * (secondGeometryPoint.Y - startworkPoint.Y) + (startworkPoint.Y - secondWorkPoint.Y) * (startworkPoint.X - secondGeometryPoint.X)

        ' Both products must be strictly negative, so touching or collinear segments are not
        ' crossings. Work (0,0) to (10,10) against edge (0,10) to (10,0) gives flags 100, -100,
        ' -100 and 100, so the result is True.
        If crossFlag3 * crossFlag4 < 0 AndAlso crossFlag1 * crossFlag2 < 0 Then
            Return True
        End If

        Return False
    End Function

#End Region
End Class
