Imports System.Windows.Forms
Imports System.Drawing

Public Class OtherNameSelectPanel
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' The gradient spans the whole panel while only the clip rectangle is filled, so partial
    ''' repaints match the full fade. A zero width or height would make the brush constructor throw.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' Prevent our background going out of bounds...
        If Me.Width > 0 And Me.Height > 0 Then
            ' Create our rectangle for the gradient
            Dim objRect As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)

            ' Create our brush
            Dim objBrush As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(objRect, Color.White, Color.FromArgb(225, 225, 225), Drawing2D.LinearGradientMode.Vertical)

            ' Paint to our clipping rectangle
            pevent.Graphics.FillRectangle(objBrush, pevent.ClipRectangle)

            ' Dispose of our brush
            objBrush.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Invalidating redraws the gradient for the new height.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal eventargs As System.EventArgs)
        MyBase.OnResize(eventargs)

        ' Redraw our control.
        Me.Invalidate()
    End Sub
End Class
