' Wraps one slide and assembles the objects callers use to inspect it: comments, shape tree,
' graphic frames, layout, transition, common slide data, timing and alternate content. Most of
' these are built in the constructor from the slide's XML and its slide part, while the notes
' slide is created lazily on first read. Text helpers such as SlideTitle, CenteredTitle,
' SlideNumber and GetShapeByText search the shape tree built here. They therefore see only shapes
' directly under the tree, not those inside groups.
Imports DW = DocumentFormat.OpenXml.Drawing
Imports DP = DocumentFormat.OpenXml.Presentation
Imports DPa = DocumentFormat.OpenXml.Packaging
Imports System.Linq
Imports Zalrovan.Mos.Mos2021.Core.PowerPoint2016Wrapper.P14
Imports Zalrovan.Mos.Mos2021.Core.PowerPoint2016Wrapper.OpenXml

Namespace PowerPoint2016Wrapper.Presentation

    Public Class Slide
        Inherits Wrapper(Of DP.Slide)


        Private ReadOnly _commentList As CommentList
        Private ReadOnly _shapeTree As ShapeTree
        Private ReadOnly _graphicFrames As GraphicFrames
        Private ReadOnly _slideLayout As SlideLayout
        Private ReadOnly _commonSlideData As CommonSlideData
        Private ReadOnly _alternateContent As AlternateContent
        Private ReadOnly _timing As Timing



        ''' <summary>
        ''' The wrapper passes itself to the comment list, shape tree and graphic frames, so these
        ''' are created after the base constructor has set Source. The shape tree reads
        ''' Source.CommonSlideData.ShapeTree and expects both elements to exist.
        ''' </summary>
        Public Sub New(document As PresentationDocument, slide As DP.Slide)
            MyBase.New(document, slide)

            Me._commentList = New CommentList(document, Me)
            Me._shapeTree = New ShapeTree(document, Me)
            Me._graphicFrames = New GraphicFrames(document, Me)
            ' The layout is reached through the slide part's layout part, so the slide must belong
            ' to a package that has a layout relationship.
            Me._slideLayout = New SlideLayout(document, GetSlideLayoutSource(slide))
            Me._transition = New Transition(document, Me.Source.Transition)
            Me._commonSlideData = New CommonSlideData(document, Me.Source.CommonSlideData)
            ' Only the first alternate content child is wrapped. This field stays Nothing when
            ' there is none, as does the timing field below.
            If Source.Elements(Of DocumentFormat.OpenXml.AlternateContent).Count > 0 Then
                _alternateContent = New AlternateContent(document, Source.Elements(Of DocumentFormat.OpenXml.AlternateContent).FirstOrDefault())
            End If

            If Me.Source.Timing IsNot Nothing Then
                _timing = New Timing(document, Me.Source.Timing)
            End If


        End Sub

        Public ReadOnly Property CommentList As CommentList
            Get
                Return Me._commentList
            End Get
        End Property

        Public ReadOnly Property ShapeTree As ShapeTree
            Get
                Return _shapeTree
            End Get
        End Property

        Public ReadOnly Property GraphicFrames As GraphicFrames
            Get
                Return _graphicFrames
            End Get
        End Property

        Public ReadOnly Property CommonSlideData As CommonSlideData
            Get
                Return _commonSlideData
            End Get
        End Property

        Public ReadOnly Property SlideLayout As SlideLayout
            Get
                Return _slideLayout
            End Get
        End Property

        Public ReadOnly Property AlternateContent As AlternateContent
            Get
                Return _alternateContent
            End Get
        End Property

        Public ReadOnly Property Timing As Timing
            Get
                Return _timing
            End Get
        End Property

        Public ReadOnly Property Show As Boolean
            Get
                ' An absent show attribute means the slide is shown, so the default is True;
                ' show="0" yields False.
                If Me.Source.Show Is Nothing Then
                    Return True
                End If
                Return Me.Source.Show.Value
            End Get
        End Property

        Public ReadOnly Property ShowMasterShapes As Boolean
            Get
                ' Master shapes are likewise shown unless the attribute is present and false.
                If Me.Source.ShowMasterShapes Is Nothing Then
                    Return True
                End If

                Return Me.Source.ShowMasterShapes.Value
            End Get
        End Property

        Private _transition As Transition

        Public ReadOnly Property Transition As Transition
            Get
                Return _transition
            End Get
        End Property

        Private _notesSlide As NotesSlide

        Public ReadOnly Property NotesSlide As NotesSlide
            Get
                ' Notes exist only when the slide part has a notes slide part; the wrapper is
                ' built once and then cached.
                If Me.Source.SlidePart.NotesSlidePart Is Nothing Then
                    Return Nothing
                End If

                If _notesSlide Is Nothing Then
                    _notesSlide = New NotesSlide(Me.Document, Me.Source.SlidePart.NotesSlidePart.NotesSlide)
                End If
                Return _notesSlide
            End Get
        End Property

        Public ReadOnly Property SlideTitle As String
            Get
                If Me.ShapeTree Is Nothing Then
                    Return Nothing
                End If

                Dim shape As Shape = Nothing
                ' Walks the shapes in tree order and stops at the first whose placeholder type is
                ' explicitly Title. Placeholders with no type attribute and centered titles are
                ' skipped, so a slide whose title is a centered title returns Nothing here and
                ' needs CenteredTitle instead.
                For Each s As Shape In Me.ShapeTree
                    If s.Source.NonVisualShapeProperties Is Nothing Then
                        Continue For
                    End If

                    If s.Source.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties Is Nothing Then
                        Continue For
                    End If

                    If s.Source.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape Is Nothing Then
                        Continue For
                    End If

                    If s.Source.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape.Type Is Nothing Then
                        Continue For
                    End If

                    If s.Source.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape.Type.Value = DP.PlaceholderValues.Title Then
                        shape = s
                        Exit For
                    End If


                Next

                If shape Is Nothing Then
                    Return Nothing
                End If

                Return shape.Text

            End Get
        End Property

        Public ReadOnly Property CenteredTitle As String
            Get
                If Me.ShapeTree Is Nothing Then
                    Return Nothing
                End If

                ' Picks the first shape whose placeholder type is CenteredTitle, or returns
                ' Nothing when the slide has none.
                Dim title As Shape = Me.ShapeTree.GetByPlaceHolderType(DP.PlaceholderValues.CenteredTitle).FirstOrDefault
                If title Is Nothing Then
                    Return Nothing
                End If

                Return title.Text
            End Get
        End Property

        Public ReadOnly Property SlideNumber As String
            Get
                If Me.ShapeTree Is Nothing Then
                    Return Nothing
                End If
                Dim slideNumberShape As Shape = Me.ShapeTree.GetByPlaceHolderType(DP.PlaceholderValues.SlideNumber).FirstOrDefault
                If slideNumberShape Is Nothing Then
                    Return Nothing
                End If
                ' Returns the shape's InnerText rather than the Text property that the title
                ' getters use.
                Return slideNumberShape.InnerText
            End Get
        End Property

        Public ReadOnly Property ExtendedParts As IEnumerable(Of DPa.ExtendedPart)
            Get
                Dim lst As New List(Of DPa.ExtendedPart)
                ' Parts enumerates the slide part's direct relationship targets. Only ExtendedPart
                ' instances are kept, and a new list is built on every read.
                For Each p In Me.Source.SlidePart.Parts
                    If TypeOf p.OpenXmlPart Is DPa.ExtendedPart Then
                        lst.Add(p.OpenXmlPart)
                    End If
                Next
                Return lst
            End Get
        End Property

        Private Function GetSlideLayoutSource(slide As DP.Slide) As DP.SlideLayout
            Return slide.SlidePart.SlideLayoutPart.RootElement
        End Function

        Public Function GetShapeByText(text As String, isLike As Boolean) As Shape
            If Me.ShapeTree Is Nothing Then
                Return Nothing
            End If
            ' With isLike True a substring match is used, so "Sales" finds a shape whose text is
            ' "Q3 Sales Report"; with False the text must equal "Sales" exactly. Both comparisons
            ' are case-sensitive and return the first matching shape in tree order.
            If isLike Then
                Return Me.ShapeTree.FirstOrDefault(Function(s) s.Text.Contains(text))
            Else
                Return Me.ShapeTree.FirstOrDefault(Function(s) s.Text.Equals(text))
            End If

        End Function

    End Class

End Namespace
