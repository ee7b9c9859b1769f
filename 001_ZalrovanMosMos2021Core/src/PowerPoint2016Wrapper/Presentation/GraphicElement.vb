' Wraps a presentation graphic element so callers can reach its diagram as a wrapped
' Drawing.Diagram. The constructor creates the diagram wrapper at once when the source has one,
' and the Diagram property builds it only if the cached field is still empty.
Imports DW = DocumentFormat.OpenXml.Drawing
Imports DP = DocumentFormat.OpenXml.Presentation
Imports DPa = DocumentFormat.OpenXml.Packaging
Imports ID = DocumentFormat.OpenXml.Drawing.Diagrams

Namespace PowerPoint2016Wrapper.Presentation

    Public Class GraphicElement
        Inherits Wrapper(Of DP.GraphicElement)

        Public Sub New(document As PresentationDocument, source As DP.GraphicElement)
            MyBase.New(document, source)
            If Not source.Diagram Is Nothing Then
                _diagram = New Drawing.Diagram(document, source.Diagram)
            End If
        End Sub

        Private _diagram As Drawing.Diagram
        Public ReadOnly Property Diagram As Drawing.Diagram
            Get
                ' Checked before the cache, so a source without a diagram always yields Nothing.
                If Me.Source.Diagram Is Nothing Then
                    Return Nothing
                End If

                If _diagram Is Nothing Then
                    _diagram = New Drawing.Diagram(Me.Document, Me.Source.Diagram)
                End If

                Return _diagram
            End Get
        End Property
End Class

End Namespace
