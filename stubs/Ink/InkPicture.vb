' Stand-in for Microsoft.Ink.InkPicture of the Tablet PC SDK: a picture box that, while InkEnabled,
' collects the strokes drawn on it with the mouse (or pen) into its Ink and draws them over its Image.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace Microsoft.Ink

    Public Class InkPicture
        Inherits PictureBox

        Private mInk As New Ink
        Private mStroke As List(Of Point)

        Public Property MarginX As Integer
        Public Property MarginY As Integer
        Public Property InkEnabled As Boolean = True

        Public Property Ink As Ink
            Get
                Return mInk
            End Get
            Set(ByVal value As Ink)
                mInk = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Not InkEnabled OrElse e.Button <> MouseButtons.Left Then Return
            mStroke = New List(Of Point) From {e.Location}
            mInk.Strokes.Add(mStroke)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If mStroke Is Nothing Then Return
            mStroke.Add(e.Location)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            mStroke = Nothing
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            mInk.Draw(e.Graphics)
        End Sub

    End Class

End Namespace
