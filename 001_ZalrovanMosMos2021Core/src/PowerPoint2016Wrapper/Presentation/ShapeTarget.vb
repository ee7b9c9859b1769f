' Wraps an animation shape target and resolves what it points at: the raw shape id, a graphic
' element, a paragraph index range inside the target's text element, or the actual Shape on the
' slide. Unlike the cached properties elsewhere, each of these getters builds a fresh wrapper on
' every read.
Imports DW = DocumentFormat.OpenXml.Drawing
Imports DP = DocumentFormat.OpenXml.Presentation
Imports DPa = DocumentFormat.OpenXml.Packaging
Imports System.Linq

Namespace PowerPoint2016Wrapper.Presentation

    Public Class ShapeTarget
        Inherits Wrapper(Of DP.ShapeTarget)

        Public Sub New(document As PresentationDocument, source As DP.ShapeTarget)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property ShapeId As String
            Get
                If Me.Source.ShapeId Is Nothing Then
                    Return Nothing
                End If
                Return Me.Source.ShapeId.Value
            End Get
        End Property

        Public ReadOnly Property GraphicElement As GraphicElement
            Get
                If Me.Source.GraphicElement Is Nothing Then
                    Return Nothing
                End If
                Return New GraphicElement(Me.Document, Me.Source.GraphicElement)
            End Get
        End Property

        Public ReadOnly Property ParagraphIndexRange As ParagraphIndexRange
            Get
                If Me.Source.TextElement Is Nothing Then
                    Return Nothing
                End If

                ' Only the first paragraph index range child of the text element is used, and any
                ' later ones are ignored.
                If Me.Source.TextElement.Elements(Of DP.ParagraphIndexRange).FirstOrDefault Is Nothing Then
                    Return Nothing
                End If
                Return New ParagraphIndexRange(Me.Document, Me.Source.TextElement.Elements(Of DP.ParagraphIndexRange).FirstOrDefault)
            End Get
        End Property


        Public ReadOnly Property Shape As Shape
            Get
                If Me.Source.ShapeId Is Nothing Then
                    Return Nothing
                End If

                ' Finds the enclosing slide by walking the target's ancestors and wraps it, which
                ' rebuilds that slide's whole shape tree. It then looks the shape up by comparing
                ' the target's id with each shape's AnimationId.
                Return New Slide(Me.Document, (Me.Source.Ancestors(Of DP.Slide)).FirstOrDefault).ShapeTree.GetShapeById(Me.Source.ShapeId)
            End Get
        End Property

    End Class

End Namespace
