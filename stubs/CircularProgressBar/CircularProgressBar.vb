' Stand-in for the CircularProgressBar control package, which is not served here. Only the members
' that the callers use (Value, Maximum, ProgressColor, Text, ForeColor): it draws the progress as an
' arc with the text in the middle.
Imports System.Drawing
Imports System.Windows.Forms

Namespace CircularProgressBar
    Public Class CircularProgressBar
        Inherits Control

        Private miValue As Integer = 0
        Private miMaximum As Integer = 100
        Private mcProgressColor As Color = Color.Green

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property Value As Integer
            Get
                Return miValue
            End Get
            Set(value As Integer)
                ' Out-of-range values are clamped here, unlike the package's ProgressBar-based
                ' control, which throws ArgumentOutOfRangeException.
                miValue = Math.Max(0, Math.Min(value, miMaximum))
                Invalidate()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return miMaximum
            End Get
            Set(value As Integer)
                ' Forced to at least 1 here, where ProgressBar accepts 0 and throws on negative
                ' values.
                miMaximum = Math.Max(1, value)
                If miValue > miMaximum Then miValue = miMaximum
                Invalidate()
            End Set
        End Property

        Public Property ProgressColor As Color
            Get
                Return mcProgressColor
            End Get
            Set(value As Color)
                mcProgressColor = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim rect As New Rectangle(4, 4, Math.Max(1, Width - 9), Math.Max(1, Height - 9))
            Using pen As New Pen(Color.LightGray, 6)
                e.Graphics.DrawEllipse(pen, rect)
            End Using
            Using pen As New Pen(mcProgressColor, 6)
                e.Graphics.DrawArc(pen, rect, -90, 360.0F * miValue / miMaximum)
            End Using
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class
End Namespace
