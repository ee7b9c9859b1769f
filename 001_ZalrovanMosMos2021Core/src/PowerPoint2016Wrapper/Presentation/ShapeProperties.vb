Imports DW = DocumentFormat.OpenXml.Drawing
Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' The visual properties of a shape.
    ''' </summary>
    Public Class ShapeProperties
        Inherits Wrapper(Of DP.ShapeProperties)

        Public Sub New(document As PresentationDocument, source As DP.ShapeProperties)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' Nothing when the shape has a custom geometry or no properties.
        ''' </summary>
        Public ReadOnly Property PresetGeometry As Drawing.PresetGeometry
            Get
                Dim geometry = Me.Source?.GetFirstChild(Of DW.PresetGeometry)
                If geometry Is Nothing Then
                    Return Nothing
                End If
                Return New Drawing.PresetGeometry(Me.Document, geometry)
            End Get
        End Property

    End Class

End Namespace
