' Stand-in for the signature pad's control: no pad is attached here, so the mouse stands in
' for the pad's pen. Only the members that SigCapture calls are present.
Namespace Topaz
    Public Class SigPlusNET
        Inherits Control

        Private ReadOnly strokes As New List(Of List(Of Point))
        Private tabletState, imageXSize, imageYSize, justifyMode As Integer

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Public Sub SetTabletState(state As Integer)
            tabletState = state
        End Sub

        Public Sub ClearTablet()
            strokes.Clear()
            Invalidate()
        End Sub

        Public Sub SetImageXSize(size As Integer)
            imageXSize = size
        End Sub

        Public Sub SetImageYSize(size As Integer)
            imageYSize = size
        End Sub

        Public Sub SetJustifyMode(mode As Integer)
            justifyMode = mode
        End Sub

        ''' <summary>
        ''' The kept strokes in black on white, scaled from the control; a justify mode other
        ''' than 0 fits the signature's bounds into the image instead.
        ''' </summary>
        Public Function GetSigImage() As Image
            Dim image As New Bitmap(imageXSize, imageYSize)
            Dim source As New Rectangle(Point.Empty, Size)
            If justifyMode <> 0 AndAlso strokes.Count > 0 Then
                Dim all = strokes.SelectMany(Function(stroke) stroke).ToList()
                Dim left = all.Min(Function(p) p.X), top = all.Min(Function(p) p.Y)
                source = New Rectangle(left, top, all.Max(Function(p) p.X) - left + 1, all.Max(Function(p) p.Y) - top + 1)
            End If
            Dim scale = Math.Min(imageXSize / source.Width, imageYSize / source.Height)
            Using g = Graphics.FromImage(image)
                g.Clear(Color.White)
                g.TranslateTransform(CSng((imageXSize - source.Width * scale) / 2), CSng((imageYSize - source.Height * scale) / 2))
                g.ScaleTransform(CSng(scale), CSng(scale))
                g.TranslateTransform(-source.X, -source.Y)
                DrawStrokes(g, Color.Black)
            End Using
            Return image
        End Function

        ''' <summary>"0" when nothing was drawn, else the number of points in the strokes.</summary>
        Public Function GetSigReceiptAscii() As String
            Return strokes.Sum(Function(stroke) stroke.Count).ToString()
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If tabletState = 1 Then
                strokes.Add(New List(Of Point) From {e.Location})
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If tabletState = 1 AndAlso e.Button = MouseButtons.Left AndAlso strokes.Count > 0 Then
                strokes(strokes.Count - 1).Add(e.Location)
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            DrawStrokes(e.Graphics, ForeColor)
        End Sub

        Private Sub DrawStrokes(g As Graphics, color As Color)
            Using pen As New Pen(color, 2)
                For Each stroke In strokes
                    If stroke.Count > 1 Then g.DrawLines(pen, stroke.ToArray()) Else g.DrawRectangle(pen, stroke(0).X, stroke(0).Y, 1, 1)
                Next
            End Using
        End Sub
    End Class
End Namespace
