' Draws a trapezoid tab outline on a label: a top edge inset by the left and right padding, and
' two sides slanting down to the bottom corners.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class TabLabel
    Inherits Label

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        ' 上
        e.Graphics.DrawLine(Pens.DimGray, New Point(Me.Padding.Left, 0), New Point(Me.Width - Me.Padding.Right, 0))

        ' 左
        e.Graphics.DrawLine(Pens.DimGray, New Point(0, Me.Height), New Point(Me.Padding.Left, 0))

        ' 右
        e.Graphics.DrawLine(Pens.DimGray, New Point(Me.Width - Me.Padding.Right, 0), New Point(Me.Width, Me.Height))

        ' The base paint runs last so the text is drawn over the lines.
        MyBase.OnPaint(e)
    End Sub

End Class
