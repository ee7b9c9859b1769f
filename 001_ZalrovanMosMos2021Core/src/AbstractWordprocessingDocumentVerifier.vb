''' <summary>
''' Base class for verifiers that grade Word tasks. It opens both the trainee's document and the
''' answer document as WordprocessingDocument and adds text, style, margin and border helpers.
''' </summary>
Public MustInherit Class AbstractWordprocessingDocumentVerifier
    Inherits AbstractVerifier

    Protected Overrides Function OpenOpenXmlDocument(ByVal [file] As IO.FileInfo) As OpenXmlDocument
        Return New WordprocessingDocument([file])
    End Function

    ''' <summary>
    ''' Word tasks have no workbook, so this always returns Nothing.
    ''' </summary>
    Protected Overrides Function OpenOfficeDocument(ByVal [file] As IO.FileInfo) As ClosedXML.Excel.XLWorkbook
        Return Nothing
    End Function

    ''' <summary>
    ''' 作業ドキュメントを取得する
    ''' </summary>
    ''' <returns>作業ドキュメント</returns>
    Protected Shadows ReadOnly Property WorkDocument As WordprocessingDocument
        Get
            ' Shadows hides the base property with one typed as WordprocessingDocument, so derived
            ' verifiers can reach Body and Document without casting.
            Return _workDocument
        End Get
    End Property

    ''' <summary>
    ''' 解答ドキュメントを取得する
    ''' </summary>
    ''' <returns>解答ドキュメント</returns>
    Protected Shadows ReadOnly Property AnswerDocument As WordprocessingDocument
        Get
            Return _answerDocument
        End Get
    End Property
    ''' <summary>
    ''' 作業(Practice)ドキュメントを取得する
    ''' </summary>
    ''' <returns>解答ドキュメント</returns>
    Protected Shadows ReadOnly Property AnswerDocumentForPractice As WordprocessingDocument
        Get
            ' The base value is handed back under the Word-specific type, as with WorkDocument and
            ' AnswerDocument above.
            Return MyBase.AnswerDocumentForPractice
        End Get
    End Property

    ''' <summary>
    ''' Microsoft Office オブジェクトライブラリ
    ''' </summary>
    ''' <returns>Microsoft Office オブジェクトライブラリ</returns>
    Protected Shadows ReadOnly Property WorkOfficeManager As Word16Manager
        Get
            ' The base manager is returned as Word16Manager, so callers get the Word-specific
            ' members directly.
            Return MyBase.WorkOfficeManager
        End Get
    End Property


    ''' <summary>
    ''' 指示文を抜き出す
    ''' </summary>
    ''' <param name="docuemnt">Wordドキュメント</param>
    ''' <returns>指示文</returns>
    Protected Function GetInstructionText(ByVal docuemnt As WordprocessingDocument) As String
        ' Visits only direct children of the body, in document order. Each paragraph contributes
        ' the first Text of each of its runs, followed by one newline. For example, a body holding
        ' paragraphs "A" and "B", then a table, then "C" yields "A", newline, "B", newline.
        Dim sb As New System.Text.StringBuilder

        For Each element In docuemnt.Body.ChildElements
            '説明文は、表形式
            If TypeOf element Is DocumentFormat.OpenXml.Wordprocessing.Table Then
                ' The instruction block ends at the first table, so nothing after it is read,
                ' including later paragraphs. A body that starts with a table yields an empty
                ' string.
                Exit For
            ElseIf TypeOf element Is DocumentFormat.OpenXml.Wordprocessing.Paragraph Then
                For Each run In element.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Run)
                    ' Only the first Text element of a run is read. A run split into several Text
                    ' elements loses all but its first piece, and Break elements are not turned
                    ' into newlines here.
                    Dim tx = run.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Text).FirstOrDefault
                    If tx IsNot Nothing Then
                        sb.Append(tx.InnerText)
                    End If
                Next
                ' A newline is added even for a paragraph with no text, so empty paragraphs show
                ' up as blank lines.
                sb.AppendLine()
            End If
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' T must have a public constructor that takes a single String, which receives the
    ''' element's outer XML. Otherwise GetConstructor returns Nothing and the Invoke call
    ''' throws. A Nothing input returns the default value of T.
    ''' </summary>
    Protected Function CreateNew(Of T)(ByVal unknownElement As DocumentFormat.OpenXml.OpenXmlUnknownElement) As T
        If unknownElement Is Nothing Then
            Return Nothing
        Else
            Dim ciTList As New List(Of Type)
            ciTList.Add(GetType(String))
            Dim ci = GetType(T).GetConstructor(ciTList.ToArray)
            ' Invoke returns Object, and that value is converted to T on return.
            Return ci.Invoke(New Object() {unknownElement.OuterXml})
        End If
    End Function

    ''' <summary>
    ''' Returns the first related file whose extension equals the requested one exactly and
    ''' whose name contains the requested name without its extension. String.Equals is ordinal
    ''' here, so ".docx" does not match ".DOCX". For example, "report.docx" matches
    ''' "report_v2.docx". An empty or extension-only name returns Nothing.
    ''' </summary>
    Public Shared Function GetSubDocumentFileInfo(ByVal subDocFileName As String) As System.IO.FileInfo
        Dim subDocFileNameWithoutExtension = System.IO.Path.GetFileNameWithoutExtension(subDocFileName)
        Dim subDocExtension = System.IO.Path.GetExtension(subDocFileName)

        If String.IsNullOrEmpty(subDocFileNameWithoutExtension) Then
            Return Nothing
        End If

        ' サブドキュメントは一つずつでなくてはいけない。
        For Each fi In GetRelFiles(TestManager.Instance.CurrentTestContent.CurrentFile)
            Dim fiNameWithoutExtension = System.IO.Path.GetFileNameWithoutExtension(fi.Name)
            Dim fiExtension = System.IO.Path.GetExtension(fi.Name)

            ' 書体演習問題(word)演習･模擬試験･本試験(frame)html.docx
            ' をsubDocument(1).docxとして読み込む
            If String.Equals(fiExtension, subDocExtension) Then
                ' Contains is a case-sensitive ordinal substring test, so a short name such as
                ' "doc" matches any related file whose name holds "doc".
                If fiNameWithoutExtension.Contains(subDocFileNameWithoutExtension) Then
                    Return fi
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The debugger steps over this method rather than into it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Shared Function GetRelFiles(ByVal workFile As IO.FileInfo) As List(Of System.IO.FileInfo)
        Dim relFiles As New List(Of System.IO.FileInfo)
        ' The Using block closes the document once the list is built. The returned FileInfo
        ' objects don't depend on it staying open.
        Using wp = New WordprocessingDocument(workFile)
            For i = 1 To 50
                Try
                    ' If a number does not name a reference relationship, this throws. The empty
                    ' Catch then moves on to the next number, which is why the probe can run over
                    ' gaps.
                    Dim uri = wp.Document.MainDocumentPart.GetReferenceRelationship(String.Format("rId{0}", i)).Uri
                    Dim filePath = uri.OriginalString
                    If filePath.StartsWith("file://") Then
                        Continue For
                    End If

                    ' A relative target such as "sub\a.docx" resolves against the folder of the
                    ' work file. Path.Combine returns a rooted target unchanged.
                    Dim fullpath = IO.Path.Combine(workFile.DirectoryName, filePath)
                    Dim fi = New System.IO.FileInfo(fullpath)
                    ' Targets that do not exist on disk are dropped silently.
                    If fi.Exists Then
                        relFiles.Add(fi)
                    End If
                Catch ex As Exception

                End Try
            Next
        End Using
        Return relFiles
    End Function

    ''' <summary>
    ''' ヘッダーを取得する
    ''' </summary>
    ''' <param name="document">対象のWordprocessingDocument</param>
    ''' <param name="id">ヘッダーのID</param>
    ''' <returns></returns>
    Protected Function GetHeader(ByVal document As WordprocessingDocument, ByVal id As String) As DocumentFormat.OpenXml.Wordprocessing.Header
        ' The id is a relationship id of the main document part, for example one taken from a
        ' header reference. An unknown id makes GetPartById throw, and a part that is not a
        ' HeaderPart makes DirectCast throw.
        Return DirectCast(document.Document.MainDocumentPart.GetPartById(id), DocumentFormat.OpenXml.Packaging.HeaderPart).Header
    End Function

    ''' <summary>
    ''' フッターを取得する
    ''' </summary>
    ''' <param name="document">対象のWordprocessingDocument</param>
    ''' <param name="id">フッターのID</param>
    ''' <returns></returns>
    Protected Function GetFooter(ByVal document As WordprocessingDocument, ByVal id As String) As DocumentFormat.OpenXml.Wordprocessing.Footer
        ' Same lookup as GetHeader, but the part must be a FooterPart.
        Return DirectCast(document.Document.MainDocumentPart.GetPartById(id), DocumentFormat.OpenXml.Packaging.FooterPart).Footer
    End Function

    ''' <summary>
    ''' 2つのページマージンを比較する
    ''' </summary>
    ''' <param name="arg0">比較元</param>
    ''' <param name="arg1">比較対象</param>
    ''' <param name="allowTop">上の省略を許す幅</param>
    ''' <param name="allowBottom">下の省略を許す幅</param>
    ''' <param name="allowLeft">左の省略を許す幅</param>
    ''' <param name="allowRight">右の省略を許す幅</param>
    ''' <returns>一致する時、true</returns>        
    Protected Function ComparePageMargin(ByVal arg0 As DocumentFormat.OpenXml.Wordprocessing.PageMargin, ByVal arg1 As DocumentFormat.OpenXml.Wordprocessing.PageMargin, ByVal allowTop As Integer, ByVal allowBottom As Integer, ByVal allowLeft As Integer, ByVal allowRight As Integer) As Boolean
        ' Two missing margins are equal, and exactly one missing means they differ. After that,
        ' each side passes when the two values are no more than its allowance apart. The sides are
        ' checked top, bottom, left, right, and the first failure returns False.
        If arg0 Is Nothing Then
            If arg1 Is Nothing Then
                Return True
            Else
                Return False
            End If
        ElseIf arg1 Is Nothing Then
            Return False
        Else
            ' The four sides must all be present on both margins, because each Value is read
            ' directly.
            Dim top0 = arg0.Top.Value
            Dim top1 = arg1.Top.Value
            ' Together the two tests keep top0 within top1 ± allowTop, with both ends included.
            ' With top0=1440, top1=1400 and allowTop=50 the side passes. With allowTop=30 it
            ' fails, because 1440 > 1430.
            If top0 > top1 + allowTop OrElse top1 - allowTop > top0 Then
                Return False
            End If

            Dim bottom0 = arg0.Bottom.Value
            Dim bottom1 = arg1.Bottom.Value
            If bottom0 > bottom1 + allowBottom OrElse bottom1 - allowBottom > bottom0 Then
                Return False
            End If

            Dim left0 = arg0.Left.Value
            Dim left1 = arg1.Left.Value
            If left0 > left1 + allowLeft OrElse left1 - allowLeft > left0 Then
                Return False
            End If

            Dim right0 = arg0.Right.Value
            Dim right1 = arg1.Right.Value
            If right0 > right1 + allowRight OrElse right1 - allowRight > right0 Then
                Return False
            End If

            Return True
        End If
    End Function

    ''' <summary>
    ''' パラグラフ内のテキストを返す
    ''' </summary>
    ''' <param name="hyperlink">Hyperlinkオブジェクト</param>
    ''' <returns>テキスト</returns>
    Protected Function GetText(ByVal hyperlink As DocumentFormat.OpenXml.Wordprocessing.Hyperlink) As String
        ' Only runs that are direct children of the hyperlink are read. Within each run, all its
        ' Text comes first, then one newline per Break. So a run holding "a", a break and "b"
        ' gives "ab" followed by a newline, not "a", newline, "b".
        Dim sb = New System.Text.StringBuilder()
        For Each run In hyperlink.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Run)
            For Each text As DocumentFormat.OpenXml.Wordprocessing.Text In run.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Text)()
                sb.Append(text.Text)
            Next
            For Each lineBreak As DocumentFormat.OpenXml.Wordprocessing.Break In run.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Break)()
                sb.AppendLine()
            Next
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' パラグラフ内のテキストを返す
    ''' </summary>
    ''' <param name="paragraph">Paragraphオブジェクト</param>
    ''' <returns>テキスト</returns>
    Protected Function GetText(ByVal paragraph As DocumentFormat.OpenXml.Wordprocessing.Paragraph) As String
        ' Runs nested inside a hyperlink or other container are not direct children, so their text
        ' is left out. Use the ParagraphWrapper overload below or GetText(hyperlink) for those.
        ' Within a run, breaks are appended after all its text.
        Dim sb = New System.Text.StringBuilder()
        For Each run In paragraph.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Run)
            For Each text As DocumentFormat.OpenXml.Wordprocessing.Text In run.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Text)()
                sb.Append(text.Text)
            Next
            For Each lineBreak As DocumentFormat.OpenXml.Wordprocessing.Break In run.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Break)()
                sb.AppendLine()
            Next
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Same as GetInstructionText, except it does not stop at tables. Paragraphs inside tables
    ''' are still skipped, because only direct children of the body are visited.
    ''' </summary>
    Protected Function GetText(ByVal docuemnt As WordprocessingDocument) As String
        Dim sb As New System.Text.StringBuilder

        For Each element In docuemnt.Body.ChildElements
            If TypeOf element Is DocumentFormat.OpenXml.Wordprocessing.Paragraph Then
                For Each run In element.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Run)
                    ' As in GetInstructionText, only the first Text of each run counts, and each
                    ' paragraph ends with a newline.
                    Dim tx = run.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Text).FirstOrDefault
                    If tx IsNot Nothing Then
                        sb.Append(tx.InnerText)
                    End If
                Next
                sb.AppendLine()
            End If
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Delegates to ParagraphWrapper, which takes the document as well as the paragraph.
    ''' </summary>
    Protected Function GetText(document As WordprocessingDocument, ByVal paragraph As DocumentFormat.OpenXml.Wordprocessing.Paragraph) As String
        Return New WordprocessingDocument.ParagraphWrapper(document, paragraph).Text
    End Function


    ''' <summary>
    ''' スタイルが利用されているかどうか
    ''' </summary>
    ''' <param name="document"></param>
    ''' <param name="workStyle">チェック対象のスタイル</param>
    ''' <param name="exclusionParagraphs">チェックしないパラグラフ</param>
    ''' <returns>利用されている場合はTrue。利用されていなければFalse</returns>
    Protected Function IsUsedStyle(ByVal document As WordprocessingDocument, ByVal workStyle As DocumentFormat.OpenXml.Wordprocessing.Style, ByVal exclusionParagraphs As List(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph)) As Boolean
        ' Looks for the style id among every paragraph-style and run-style reference in the body,
        ' including those inside tables. Headers and footers are not searched. The match is
        ' case-sensitive, so StyleId "Heading1" does not match "heading1". An empty exclusion list
        ' gives the same result as Nothing.
        If exclusionParagraphs Is Nothing Then
            ' Paragraph-style references are checked first, then run-style references. Any single
            ' match is enough.
            If document.Body.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.ParagraphStyleId).Where(Function(pprs) workStyle.StyleId.Value.Equals(pprs.Val.Value)).Count <> 0 Then
                Return True
            ElseIf document.Body.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.RunStyle).Where(Function(pprs) workStyle.StyleId.Value.Equals(pprs.Val.Value)).Count <> 0 Then
                Return True
            Else
                Return False
            End If
        Else
            ' A reference is skipped only when its nearest enclosing paragraph is one of the
            ' excluded paragraphs. The exclusions must be paragraph objects from this same
            ' document. The first reference that is not excluded returns True.
            For Each workParagraphStyle In document.Body.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.ParagraphStyleId).Where(Function(pprs) workStyle.StyleId.Value.Equals(pprs.Val.Value))
                Dim paragraph = workParagraphStyle.Ancestors(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph).FirstOrDefault
                If paragraph IsNot Nothing AndAlso exclusionParagraphs.Contains(paragraph) Then
                    Continue For
                End If
                Return True
            Next
            For Each workRunStyle In document.Body.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.RunStyle).Where(Function(rprs) workStyle.StyleId.Value.Equals(rprs.Val.Value))
                ' The run style is traced to its nearest paragraph, so excluding a paragraph also
                ' hides the run styles inside it. A reference with no enclosing paragraph is never
                ' excluded.
                Dim paragraph = workRunStyle.Ancestors(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph).FirstOrDefault
                If paragraph IsNot Nothing AndAlso exclusionParagraphs.Contains(paragraph) Then
                    Continue For
                End If
                Return True
            Next
            Return False
        End If
    End Function


#Region "Compareツール"
    ''' <summary>
    ''' Two missing border sets are equal, and exactly one missing means they differ. Otherwise
    ''' all six sides must match.
    ''' </summary>
    Protected Function IsSameParagraphBorders(ByVal workPBdr As DocumentFormat.OpenXml.Wordprocessing.ParagraphBorders, ByVal answerPBdr As DocumentFormat.OpenXml.Wordprocessing.ParagraphBorders) As Boolean
        If (workPBdr Is Nothing) Xor (answerPBdr Is Nothing) Then
            Return False
        ElseIf (workPBdr Is Nothing) AndAlso (answerPBdr Is Nothing) Then
            Return True
        End If

        ' The sides are compared in the order bar, between, bottom, left, right, top, and the
        ' first mismatch returns False.
        If Not IsSameBorder(workPBdr.BarBorder, answerPBdr.BarBorder) Then
            Return False
        End If
        If Not IsSameBorder(workPBdr.BetweenBorder, answerPBdr.BetweenBorder) Then
            Return False
        End If
        If Not IsSameBorder(workPBdr.BottomBorder, answerPBdr.BottomBorder) Then
            Return False
        End If
        If Not IsSameBorder(workPBdr.LeftBorder, answerPBdr.LeftBorder) Then
            Return False
        End If
        If Not IsSameBorder(workPBdr.RightBorder, answerPBdr.RightBorder) Then
            Return False
        End If
        If Not IsSameBorder(workPBdr.TopBorder, answerPBdr.TopBorder) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Two missing borders are equal, and exactly one missing means they differ. Every
    ''' attribute listed must match for the borders to be the same.
    ''' </summary>
    Protected Function IsSameBorder(Of T As DocumentFormat.OpenXml.Wordprocessing.BorderType)(ByVal arg0 As T, ByVal arg1 As T) As Boolean
        If (arg0 Is Nothing) Xor (arg1 Is Nothing) Then
            Return False
        ElseIf (arg0 Is Nothing) AndAlso (arg1 Is Nothing) Then
            Return True
        End If

        ' Passing Nothing as the default sends each attribute through the shadowed comparison
        ' below without a substitute value.
        If Not IsSameVal_OpenXmlSimpleType(arg0.Color, arg1.Color, Nothing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(arg0.Frame, arg1.Frame, Nothing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(arg0.Shadow, arg1.Shadow, Nothing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(arg0.Size, arg1.Size, Nothing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(arg0.Space, arg1.Space, Nothing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(arg0.ThemeColor, arg1.ThemeColor, Nothing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(arg0.ThemeShade, arg1.ThemeShade, Nothing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(arg0.ThemeTint, arg1.ThemeTint, Nothing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(arg0.Val, arg1.Val, Nothing) Then
            Return False
        End If
        Return True
    End Function
#End Region

    ''' <summary>
    ''' 3 番目の引数に Nothing を渡す比較を、AbstractVerifier の既定値なしの比較に向けます。
    ''' </summary>
    Protected Shadows Function IsSameVal_OpenXmlSimpleType(Of T As DocumentFormat.OpenXml.OpenXmlSimpleType)(arg0 As T, arg1 As T, Optional defaultValue As String = Nothing) As Boolean
        ' Forwards all three arguments unchanged. It exists so that calls from this class resolve
        ' to a member visible under the Word verifier.
        Return MyBase.IsSameVal_OpenXmlSimpleType(arg0, arg1, defaultValue)
    End Function

End Class
