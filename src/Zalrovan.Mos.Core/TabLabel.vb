' Draws a tab outline before the base Label paints its text on top. The outline is a top edge
' between the padded left and right points plus two slanted sides that run down to the bottom
' corners.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing
Public Class TabLabel
  Inherits System.Windows.Forms.Label

  Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    Dim width As Integer = Me.Width - (Me.Padding.Left + Me.Padding.Right)
    e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
    e.Graphics.DrawLine(Pens.DimGray, New Point(Me.Padding.Left, 0), New Point(Me.Width - Me.Padding.Right, 0))
    e.Graphics.DrawLine(Pens.DimGray, New Point(0, Me.Height), New Point(Me.Padding.Left, 0))
    e.Graphics.DrawLine(Pens.DimGray, New Point(Me.Width - Me.Padding.Right, 0), New Point(Me.Width, Me.Height))
    MyBase.OnPaint(e)
  End Sub
End Class
