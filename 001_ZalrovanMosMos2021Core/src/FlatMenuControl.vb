''' <summary>
''' FlatMenuItem に載せる項目です。左に画像、右に太字の Text とその下に Description を描き、
''' マウスが乗っている間は背景を薄い灰色にします。
''' </summary>
Public Class FlatMenuControl
    Inherits Control

    ''' <summary>
    ''' モード選択メニューの標準の大きさと書式の項目を作ります。
    ''' </summary>
    Public Shared Function NewStandardFlatMenuControl() As FlatMenuControl
        ' 360×72 fits the layout in OnPaint: a 56-pixel image at (8, 8) and text starting at x =
        ' 72.
        Return New FlatMenuControl With {
            .Size = New Size(360, 72),
            .Font = New Font("Meiryo UI", 12.0!),
            .BackColor = Color.White,
            .ForeColor = Color.FromArgb(64, 64, 64),
            .Cursor = Cursors.Hand
        }
    End Function

    ''' <summary>
    ''' 項目の画像です。
    ''' </summary>
    Public Property Image As Image

    ''' <summary>
    ''' 項目の説明です。
    ''' </summary>
    Public Property Description As String

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        ' MouseLeave always restores White, so any other BackColor given by the caller is lost
        ' after the first hover.
        Me.BackColor = Color.Gainsboro
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        Me.BackColor = Color.White
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' 画像は高さに合わせた正方形に描き、その右に文字を並べます。
        Dim imageSize = Me.Height - 16
        If Me.Image IsNot Nothing Then
            e.Graphics.DrawImage(Me.Image, New Rectangle(8, 8, imageSize, imageSize))
        End If
        ' The image's left margin plus its width plus an 8-pixel gap: 8 + 56 + 8 = 72.
        Dim textLeft = imageSize + 16
        ' Both fonts are made for this paint only and disposed after it; the description is three
        ' quarters of the base size, so 12 pt gives 9 pt.
        Using boldFont As New Font(Me.Font, FontStyle.Bold), smallFont As New Font(Me.Font.FontFamily, Me.Font.Size * 0.75!)
            TextRenderer.DrawText(e.Graphics, Me.Text, boldFont, New Point(textLeft, 6), Me.ForeColor)
            ' With 360×72 the box is 280×36 below the bold title, and WordBreak wraps the
            ' description inside it.
            TextRenderer.DrawText(e.Graphics, Me.Description, smallFont, New Rectangle(textLeft, 32, Me.Width - textLeft - 8, Me.Height - 36),
                                  Me.ForeColor, TextFormatFlags.WordBreak)
        End Using
        ' The base call raises Paint after this drawing, so handlers draw on top of it.
        MyBase.OnPaint(e)
    End Sub

End Class
