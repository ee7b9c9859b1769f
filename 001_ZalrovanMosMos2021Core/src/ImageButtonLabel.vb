''' <summary>
''' 左に画像、右に文字列を表示するボタンとして機能するラベルです。
''' </summary>
Public Class ImageButtonLabel
    Inherits ButtonLabel

    ''' <summary>
    ''' The image sits on the left and the text on the right of the same label area, and the hand
    ''' cursor marks the label as clickable.
    ''' </summary>
    Public Sub New()
        Me.ImageAlign = ContentAlignment.MiddleLeft
        Me.TextAlign = ContentAlignment.MiddleRight
        Me.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' ボタンの文字列です。
    ''' </summary>
    Public Property ButtonText As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' 選択中として太字で表示するかを指定します。
    ''' </summary>
    Public Property IsActive As Boolean
        Get
            ' IsActive is another name for the inherited IsBold, so setting either one changes
            ' both.
            Return Me.IsBold
        End Get
        Set(value As Boolean)
            Me.IsBold = value
        End Set
    End Property

End Class
