' Wraps a shape style element and exposes its line, fill, effect and font references as wrapped
' Drawing objects. Each property follows the same pattern. It returns Nothing when the underlying
' reference element is absent. Otherwise it creates the wrapper on the first read and hands back
' that same cached instance on later reads. Every wrapper is built with the owning document passed
' to the constructor.
Imports DW = DocumentFormat.OpenXml.Drawing
Imports DP = DocumentFormat.OpenXml.Presentation
Imports DPa = DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation

    Public Class ShapeStyle
        Inherits Wrapper(Of DP.ShapeStyle)

        Public Sub New(document As PresentationDocument, source As DP.ShapeStyle)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' Cache for the line reference wrapper, filled on the first LineReference read that finds
        ''' a source element.
        ''' </summary>
        Private _lineReference As Drawing.LineReference

        Public ReadOnly Property LineReference As Drawing.LineReference
            Get
                ' The source is checked on every read before the cache. If the reference element
                ' is later removed from the style, the property returns Nothing even though an
                ' older wrapper is still cached.
                If Me.Source.LineReference Is Nothing Then
                    Return Nothing
                End If

                If _lineReference Is Nothing Then
                    _lineReference = New Drawing.LineReference(Me.Document, Me.Source.LineReference)
                End If

                Return _lineReference
            End Get
        End Property

        Private _fillReference As Drawing.FillReference

        Public ReadOnly Property FillReference As Drawing.FillReference
            Get
                If Me.Source.FillReference Is Nothing Then
                    Return Nothing
                End If

                If _fillReference Is Nothing Then
                    _fillReference = New Drawing.FillReference(Me.Document, Me.Source.FillReference)
                End If

                Return _fillReference
            End Get
        End Property

        Private _effectReference As Drawing.EffectReference

        Public ReadOnly Property EffectReference As Drawing.EffectReference
            Get
                If Me.Source.EffectReference Is Nothing Then
                    Return Nothing
                End If

                If _effectReference Is Nothing Then
                    _effectReference = New Drawing.EffectReference(Me.Document, Me.Source.EffectReference)
                End If
                Return _effectReference

            End Get
        End Property

        Private _fontReference As Drawing.FontReference

        Public ReadOnly Property FontReference As Drawing.FontReference
            Get
                If Me.Source.FontReference Is Nothing Then
                    Return Nothing
                End If


                If _fontReference Is Nothing Then
                    _fontReference = New Drawing.FontReference(Me.Document, Me.Source.FontReference)
                End If

                Return _fontReference
            End Get
        End Property

    End Class

End Namespace
