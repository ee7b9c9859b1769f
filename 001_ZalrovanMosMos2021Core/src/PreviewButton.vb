''' <summary>
''' テストのサムネイルボタンです。Padding の内側に画像を、下の余白に文字列を描きます。
''' 押すと、実施するモードを選ぶ ContextMenuStrip を開きます。
''' </summary>
Public Class PreviewButton
    Inherits Control

    ''' <summary>
    ''' Set on mouse enter and cleared on mouse leave; OnPaint reads it to decide whether to draw
    ''' the hover background.
    ''' </summary>
    Private _isMouseOver As Boolean

    Public Sub New()
        ' UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer sends all drawing through
        ' OnPaint without flicker, and ResizeRedraw repaints the whole control on resize.
        ' SupportsTransparentBackColor is what allows the transparent BackColor set next.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                    ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Me.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' サムネイル画像です。
    ''' </summary>
    Public Property Image As Image

    ''' <summary>
    ''' マウスが乗っている間の背景色です。
    ''' </summary>
    Public Property MouseOverBackColor As Color

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        _isMouseOver = True
        ' Invalidate forces a repaint so the hover color appears immediately rather than at the
        ' next unrelated redraw.
        Me.Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        _isMouseOver = False
        Me.Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' Click handlers run first, then the menu opens at the cursor, converted from screen to
        ' control coordinates.
        MyBase.OnClick(e)
        If Me.ContextMenuStrip IsNot Nothing Then
            Me.ContextMenuStrip.Show(Me, Me.PointToClient(Cursor.Position))
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If _isMouseOver Then
            Using brush As New SolidBrush(Me.MouseOverBackColor)
                e.Graphics.FillRectangle(brush, Me.ClientRectangle)
            End Using
        End If
        If Me.Image IsNot Nothing Then
            ' The image is stretched into the area inside Padding. For example, a 120x150 control
            ' with Padding 10,10,10,40 draws a 100x100 image at (10,10).
            e.Graphics.DrawImage(Me.Image, New Rectangle(Me.Padding.Left, Me.Padding.Top, Me.Width - Me.Padding.Horizontal, Me.Height - Me.Padding.Vertical))
        End If
        ' The caption gets the bottom Padding strip at full width, so Padding.Bottom decides how
        ' much room the text has; WordBreak wraps long captions inside it.
        TextRenderer.DrawText(e.Graphics, Me.Text, Me.Font, New Rectangle(0, Me.Height - Me.Padding.Bottom, Me.Width, Me.Padding.Bottom),
                              Me.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        MyBase.OnPaint(e)
    End Sub

End Class
