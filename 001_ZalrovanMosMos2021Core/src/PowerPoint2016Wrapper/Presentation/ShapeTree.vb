' Builds a list of Shape wrappers for the shape tree of a slide, a notes slide or a common slide
' data block. It also keeps side lists of pictures, group shapes and alternate content found
' directly under that tree. Each constructor fills the main list through the matching Initialize
' overload, then scans the tree's direct children for the other element kinds. Lookups by name,
' id, placeholder type and preset geometry run over those lists, and only the slide constructor
' gathers group shapes and alternate content.
Imports DW = DocumentFormat.OpenXml.Drawing
Imports DP = DocumentFormat.OpenXml.Presentation
Imports DPa = DocumentFormat.OpenXml.Packaging
Imports System.Linq
Imports Zalrovan.Mos.Mos2021.Core.PowerPoint2016Wrapper.OpenXml

Namespace PowerPoint2016Wrapper.Presentation
    Public Class ShapeTree
        Inherits ListWrapper(Of DP.ShapeTree, Shape)

        ''' <summary>
        ''' Only the field for the owner the tree was built from is set; the other two stay Nothing.
        ''' </summary>
        Private ReadOnly _slide As Slide
        Private ReadOnly _notesSlide As NotesSlide
        Private ReadOnly _commonSlideData As CommonSlideData

        Public Sub New(document As PresentationDocument, slide As Slide)
            MyBase.New(document, slide.Source.CommonSlideData.ShapeTree)

            Me._slide = slide

            Me.Initialize(slide)

            ' The picture list is created only when at least one picture exists. For a tree with
            ' no pictures, Pictures therefore returns Nothing rather than an empty sequence.
            If Me.Source.Elements(Of DP.Picture).Count > 0 Then
                _pictures = New List(Of Picture)
                For Each p In Me.Source.Elements(Of DP.Picture)
                    _pictures.Add(New Picture(document, p))
                Next
            End If

            ' Group shapes are wrapped with the slide as well as the document. Trees built for
            ' notes slides or common slide data never fill this list, so GroupShapes stays Nothing
            ' for them.
            If Me.Source.Elements(Of DP.GroupShape).Count > 0 Then
                _groupShapes = New List(Of GroupShape)
                For Each g In Me.Source.Elements(Of DP.GroupShape)
                    _groupShapes.Add(New GroupShape(document, slide, g))
                Next
            End If

            If Me.Source.Elements(Of DocumentFormat.OpenXml.AlternateContent).Count > 0 Then
                _alternateContent = New List(Of AlternateContent)
                For Each a In Me.Source.Elements(Of DocumentFormat.OpenXml.AlternateContent)
                    _alternateContent.Add(New AlternateContent(document, a))
                Next
            End If

        End Sub

        Public Sub New(document As PresentationDocument, notesSlide As NotesSlide)
            MyBase.New(document, notesSlide.Source.CommonSlideData.ShapeTree)

            Me._notesSlide = notesSlide

            Me.Initialize(notesSlide)

            If Me.Source.Elements(Of DP.Picture).Count > 0 Then
                _pictures = New List(Of Picture)
                For Each p In Me.Source.Elements(Of DP.Picture)
                    _pictures.Add(New Picture(document, p))
                Next
            End If

        End Sub

        Public Sub New(document As PresentationDocument, commonSlideData As CommonSlideData)
            MyBase.New(document, commonSlideData.Source.ShapeTree)

            Me._commonSlideData = commonSlideData

            Me.Initialize(commonSlideData)

            If Me.Source.Elements(Of DP.Picture).Count > 0 Then
                _pictures = New List(Of Picture)
                For Each p In Me.Source.Elements(Of DP.Picture)
                    _pictures.Add(New Picture(document, p))
                Next
            End If

        End Sub

        ''' <summary>
        ''' Only direct DP.Shape children are added to the main list. Pictures, groups and other
        ''' elements under the same tree are kept out of it.
        ''' </summary>
        Private Sub Initialize(slide As Slide)
            For Each s In Me.Source.Elements(Of DP.Shape)
                Me.Add(New Shape(Me.Document, slide, s))
            Next
        End Sub

        Private Sub Initialize(notesSlide As NotesSlide)
            For Each s In Me.Source.Elements(Of DP.Shape)
                Me.Add(New Shape(Me.Document, notesSlide, s))
            Next
        End Sub

        Private Sub Initialize(commonSlideData As CommonSlideData)
            For Each s In Me.Source.Elements(Of DP.Shape)
                Me.Add(New Shape(Me.Document, commonSlideData, s))
            Next
        End Sub

        Public Function GetByPresetGeometry(preset As DW.ShapeTypeValues) As IEnumerable(Of Shape)
            ' Shapes without preset geometry are skipped before the preset is compared.
            Return Me.Where(Function(s) (Not (s.ShapeProperties.PresetGeometry Is Nothing)) AndAlso s.ShapeProperties.PresetGeometry.Preset = preset)
        End Function

        Public Function GetByPlaceHolderType(type As DP.PlaceholderValues) As IEnumerable(Of Shape)
            Return Me.Where(Function(s) s.PlaceHolderType = type)
        End Function

        Public Function GetShapeByName(name As String) As Shape
            ' The comparison is called on the argument, so name must not be Nothing. It is
            ' case-sensitive, and the first match in tree order wins.
            Return Me.FirstOrDefault(Function(s) name.Equals(s.Name))
        End Function

        Public Function GetPictureByName(name As String) As Picture
            ' This guard is needed because the picture list stays Nothing when the tree holds no
            ' pictures.
            If Me.Pictures Is Nothing Then
                Return Nothing
            End If
            Return Me.Pictures.FirstOrDefault(Function(p) name.Equals(p.Name))
        End Function

        Public Function GetShapeById(AnimationId As String) As Shape
            ' Matches against each shape's AnimationId with a case-sensitive comparison and
            ' returns Nothing when no shape matches. ShapeTarget.Shape uses this lookup to resolve
            ' an animation target.
            Return Me.FirstOrDefault(Function(s) AnimationId.Equals(s.AnimationId))
        End Function

        Public Function GetPictureById(AnimationId As String) As Picture
            If Me.Pictures Is Nothing Then
                Return Nothing
            End If
            Return Me.Pictures.FirstOrDefault(Function(p) AnimationId.Equals(p.AnimationId))
        End Function
        Public Function GetAlternateContent() As IEnumerable(Of AlternateContent)
            Return Me.AlternateContent
        End Function

        Private _pictures As List(Of Picture)

        Public ReadOnly Property Pictures As IEnumerable(Of Picture)
            Get
                Return _pictures
            End Get
        End Property

        Private _groupShapes As List(Of GroupShape)

        Public ReadOnly Property GroupShapes As IEnumerable(Of GroupShape)
            Get
                Return _groupShapes
            End Get
        End Property

        Private _alternateContent As List(Of AlternateContent)

        Public ReadOnly Property AlternateContent As IEnumerable(Of AlternateContent)
            Get
                Return _alternateContent
            End Get
        End Property

    End Class

End Namespace
