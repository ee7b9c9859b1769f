Imports DocumentFormat.OpenXml
Imports DP = DocumentFormat.OpenXml.Presentation
Imports DPa = DocumentFormat.OpenXml.Packaging
Imports DW = DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Mos2021.Core.PowerPoint2016Wrapper.Presentation

Public Class PresentationWrapperTests

    <Fact>
    Public Sub SlideReadsTitleAndShapesFromItsShapeTree()
        ' GetTempFileName creates an empty file; Create then writes a new presentation package
        ' over it.
        Dim path = IO.Path.GetTempFileName()
        Using package = DPa.PresentationDocument.Create(path, PresentationDocumentType.Presentation)
            Dim slidePart = package.AddPresentationPart().AddNewPart(Of DPa.SlidePart)()
            slidePart.Slide = New DP.Slide(New DP.CommonSlideData(New DP.ShapeTree(
                NewShape(2, "Arrow", Nothing, Nothing),
                NewShape(3, "Title 1", DP.PlaceholderValues.Title, "Sales"))))
            ' The slide gets a layout part with an empty shape tree, so the shapes asserted below
            ' can only be the two built here.
            slidePart.AddNewPart(Of DPa.SlideLayoutPart)().SlideLayout = New DP.SlideLayout(New DP.CommonSlideData(New DP.ShapeTree()))
        End Using

        ' The package is opened only after the Using above has closed and saved it.
        Using document As New PresentationDocument(New IO.FileInfo(path))
            Dim package = DirectCast(document.Document, DPa.PresentationDocument)
            Dim slide As New Slide(document, package.PresentationPart.SlideParts.First().Slide)

            Assert.Equal("Sales", slide.SlideTitle)
            ' Only a Title placeholder is built, so the centered-title lookup finds nothing.
            Assert.Null(slide.CenteredTitle)
            ' The fragment Sal is enough to find the shape whose text is Sales.
            Assert.Equal("Title 1", slide.GetShapeByText("Sal", True).Name)
            ' Shape ids are looked up as strings; the arrow was given id 2.
            Assert.Equal("Arrow", slide.ShapeTree.GetShapeById("2").Name)
            Assert.Equal("Arrow", slide.ShapeTree.GetByPresetGeometry(DW.ShapeTypeValues.RightArrow).Single().Name)
        End Using
        IO.File.Delete(path)
    End Sub

    ''' <summary>
    ''' Builds a slide shape. Placeholder shapes get a placeholder element and no preset geometry,
    ''' while other shapes get a RightArrow geometry. A text body is added only when text is given.
    ''' </summary>
    Private Function NewShape(id As UInteger, name As String, placeholder As DP.PlaceholderValues?, text As String) As DP.Shape
        Dim appProperties As New DP.ApplicationNonVisualDrawingProperties()
        If placeholder.HasValue Then
            appProperties.Append(New DP.PlaceholderShape() With {.Type = placeholder.Value})
        End If
        Dim shape As New DP.Shape(
            New DP.NonVisualShapeProperties(New DP.NonVisualDrawingProperties() With {.Id = id, .Name = name}, New DP.NonVisualShapeDrawingProperties(), appProperties),
            New DP.ShapeProperties(If(placeholder.HasValue, Nothing, New DW.PresetGeometry() With {.Preset = DW.ShapeTypeValues.RightArrow})))
        If text IsNot Nothing Then
            shape.Append(New DP.TextBody(New DW.BodyProperties(), New DW.Paragraph(New DW.Run(New DW.Text(text)))))
        End If
        Return shape
    End Function

End Class
