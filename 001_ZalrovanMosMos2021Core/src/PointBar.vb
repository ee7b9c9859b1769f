''' <summary>
''' 得点を横棒で表示するラベルです。
''' 幅は MaxWidth を満点とした Value / MaxValue の割合で、ValidPoint 以上なら合格の色、未満なら不合格の色で塗ります。
''' </summary>
Public Class PointBar
    Inherits Label

    ''' <summary>
    ''' Backing fields for the four properties. Each setter stores its value and then calls
    ''' UpdateBar, so the width and color follow any change at once.
    ''' </summary>
    Private _value As Integer
    Private _maxValue As Integer
    Private _validPoint As Integer
    Private _maxWidth As Integer

    ''' <summary>
    ''' 得点です。
    ''' </summary>
    Public Property Value As Integer
        Get
            Return _value
        End Get
        Set(value As Integer)
            _value = value
            UpdateBar()
        End Set
    End Property

    ''' <summary>
    ''' 満点です。
    ''' </summary>
    Public Property MaxValue As Integer
        Get
            Return _maxValue
        End Get
        Set(value As Integer)
            _maxValue = value
            UpdateBar()
        End Set
    End Property

    ''' <summary>
    ''' 合格点です。
    ''' </summary>
    Public Property ValidPoint As Integer
        Get
            Return _validPoint
        End Get
        Set(value As Integer)
            _validPoint = value
            UpdateBar()
        End Set
    End Property

    ''' <summary>
    ''' 満点のときの幅です。
    ''' </summary>
    Public Property MaxWidth As Integer
        Get
            Return _maxWidth
        End Get
        Set(value As Integer)
            _maxWidth = value
            UpdateBar()
        End Set
    End Property

    ''' <summary>
    ''' 幅を得点に合わせます。満点が 0 のとき（設問のないセクション）は幅 0 です。
    ''' </summary>
    Private Sub UpdateBar()
        ' Integer division truncates. For example, MaxWidth 200, Value 7 and MaxValue 10 give 200
        ' * 7 \ 10 = 140. A MaxValue of 0 or less gives width 0 instead of a division by zero.
        Me.Width = If(_maxValue <= 0, 0, _maxWidth * _value \ _maxValue)
        ' Invalidate requests a repaint so OnPaint picks the color for the current Value and
        ' ValidPoint, even when the width is unchanged.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Reaching the pass mark counts as passing: Value 70 with ValidPoint 70 paints SteelBlue,
        ' and 69 paints IndianRed.
        Using brush As New SolidBrush(If(_validPoint <= _value, Color.SteelBlue, Color.IndianRed))
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        End Using
        ' Base painting runs after the fill, so the label's text is drawn on top of the bar.
        MyBase.OnPaint(e)
    End Sub

End Class
