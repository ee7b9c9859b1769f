Imports DW = DocumentFormat.OpenXml.Drawing
Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' One shape of a shape tree, read by name, id, placeholder type and text.
    ''' </summary>
    Public Class Shape
        Inherits Wrapper(Of DP.Shape)

        ''' <param name="owner">The slide, notes slide or common slide data whose tree holds the shape.</param>
        Public Sub New(document As PresentationDocument, owner As Object, source As DP.Shape)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Me.Source.NonVisualShapeProperties?.NonVisualDrawingProperties?.Name?.Value
            End Get
        End Property

        ''' <summary>
        ''' The shape's drawing id as text, which is what an animation's shape target names.
        ''' </summary>
        Public ReadOnly Property AnimationId As String
            Get
                Return Me.Source.NonVisualShapeProperties?.NonVisualDrawingProperties?.Id?.InnerText
            End Get
        End Property

        ''' <summary>
        ''' The placeholder type; -1, no member of the enumeration, when the shape is no placeholder,
        ''' so that it matches no type. A placeholder without a type is an object placeholder, the
        ''' schema's default.
        ''' </summary>
        Public ReadOnly Property PlaceHolderType As DP.PlaceholderValues
            Get
                Dim placeholder = Me.Source.NonVisualShapeProperties?.ApplicationNonVisualDrawingProperties?.PlaceholderShape
                If placeholder Is Nothing Then
                    Return CType(-1, DP.PlaceholderValues)
                End If
                If placeholder.Type Is Nothing Then
                    Return DP.PlaceholderValues.Object
                End If
                Return placeholder.Type.Value
            End Get
        End Property

        Public ReadOnly Property ShapeProperties As ShapeProperties
            Get
                Return New ShapeProperties(Me.Document, Me.Source.ShapeProperties)
            End Get
        End Property

        ''' <summary>
        ''' The text of the shape, its paragraphs joined by line breaks. Empty when it has no text.
        ''' </summary>
        Public ReadOnly Property Text As String
            Get
                If Me.Source.TextBody Is Nothing Then
                    Return String.Empty
                End If
                Return String.Join(Environment.NewLine, Me.Source.TextBody.Elements(Of DW.Paragraph).Select(
                    Function(p) String.Concat(p.Descendants(Of DW.Text).Select(Function(t) t.Text))))
            End Get
        End Property

        Public ReadOnly Property InnerText As String
            Get
                Return Me.Source.InnerText
            End Get
        End Property

    End Class

End Namespace
