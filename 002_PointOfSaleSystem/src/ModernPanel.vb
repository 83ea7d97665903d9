''' <summary>
''' Panel that draws a one-pixel edge line in EdgeColor along one side (EdgeSide), used for
''' header, footer and summary bars that separate from the content beside them.
''' </summary>
Public Class ModernPanel
    Inherits Panel

    Private _edgeColor As Color = Color.Empty
    Private _edgeSide As DockStyle = DockStyle.None

    Public Sub New()
        Me.DoubleBuffered = True
        Me.ResizeRedraw = True
    End Sub

    Public Property EdgeColor As Color
        Get
            Return _edgeColor
        End Get
        Set(value As Color)
            _edgeColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>The side the edge line is drawn on; None or Fill draws no line.</summary>
    Public Property EdgeSide As DockStyle
        Get
            Return _edgeSide
        End Get
        Set(value As DockStyle)
            _edgeSide = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If _edgeColor.IsEmpty OrElse Width <= 0 OrElse Height <= 0 Then Return
        Using pen As New Pen(_edgeColor)
            Select Case _edgeSide
                Case DockStyle.Top : e.Graphics.DrawLine(pen, 0, 0, Width - 1, 0)
                Case DockStyle.Bottom : e.Graphics.DrawLine(pen, 0, Height - 1, Width - 1, Height - 1)
                Case DockStyle.Left : e.Graphics.DrawLine(pen, 0, 0, 0, Height - 1)
                Case DockStyle.Right : e.Graphics.DrawLine(pen, Width - 1, 0, Width - 1, Height - 1)
            End Select
        End Using
    End Sub
End Class
