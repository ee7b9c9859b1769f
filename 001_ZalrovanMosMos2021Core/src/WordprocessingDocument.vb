Imports DPa = DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' Wordの文書(.docx)を読み取り専用で開きます。
''' </summary>
Public Class WordprocessingDocument
    Inherits OpenXmlDocument

    Sub New(file As IO.FileInfo)
        MyBase.New(file)
    End Sub

    Protected Overrides Function Open(file As IO.FileInfo) As DPa.OpenXmlPackage
        ' Opens by full path with isEditable False, so the package is only read and never written
        ' back to the file.
        Return DPa.WordprocessingDocument.Open(file.FullName, False)
    End Function

    ''' <summary>
    ''' 開いたパッケージ。開けなかった時はNothing。
    ''' </summary>
    Public Shadows ReadOnly Property Document As DPa.WordprocessingDocument
        Get
            ' Casts the base class's package field to the Word package type; Body and every other
            ' Word part are reached through this property.
            Return DirectCast(_document, DPa.WordprocessingDocument)
        End Get
    End Property

    ''' <summary>
    ''' 本文
    ''' </summary>
    Public ReadOnly Property Body As W.Body
        Get
            Return Document.MainDocumentPart.Document.Body
        End Get
    End Property

    ''' <summary>
    ''' 段落の文字列を読みます。直下の実行だけでなく、ハイパーリンクやフィールドの中の実行も含めます。
    ''' </summary>
    Public Class ParagraphWrapper
        Private ReadOnly _paragraph As W.Paragraph

        ''' <param name="document">段落を含む文書(文字列は段落だけから読みます)</param>
        Sub New(document As WordprocessingDocument, paragraph As W.Paragraph)
            _paragraph = paragraph
        End Sub

        ''' <summary>
        ''' 文書順の文字列。改行は改行に、タブはタブになります。
        ''' </summary>
        Public ReadOnly Property Text As String
            Get
                Dim sb As New System.Text.StringBuilder
                ' Descendants visits nested elements depth-first in document order, and each kind
                ' below is matched by its exact type, so field codes and deleted text, being other
                ' element types, add nothing.
                For Each element In _paragraph.Descendants
                    If TypeOf element Is W.Text Then
                        sb.Append(element.InnerText)
                    ElseIf TypeOf element Is W.Break OrElse TypeOf element Is W.CarriageReturn Then
                        ' Any break, whatever its type (line, page or column), and any carriage
                        ' return becomes Environment.NewLine; for example the sequence A, tab, B,
                        ' break, C reads as A, a tab, B, a newline, then C.
                        sb.AppendLine()
                    ElseIf TypeOf element Is W.TabChar Then
                        sb.Append(vbTab)
                    End If
                Next
                Return sb.ToString()
            End Get
        End Property
    End Class

End Class
