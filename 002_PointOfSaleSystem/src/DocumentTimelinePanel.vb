' Paints a vertical, scrollable timeline of document lifecycle steps. TimelineStep only holds
' data. DocumentTimelinePanel takes a batch of steps through SetSteps and sizes its scroll area
' from per-step row heights. OnPaint then walks the steps top to bottom, drawing for each a rail
' segment to the next step, a dot, and the title, meta line and optional comment. Future steps are
' greyed, the current step gets a halo ring, and the rail moves to the right edge when ModernRtl
' reports right-to-left.
Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

''' <summary>One step of a document's lifecycle timeline.</summary>
Public Class TimelineStep
    Public Property Title() As String
    Public Property UserName() As String
    Public Property [When]() As Nullable(Of DateTime)
    Public Property Comment() As String
    Public Property Tone() As Color
    Public Property IsFuture() As Boolean
    Public Property IsCurrent() As Boolean

    ''' <summary>
    ''' Defaults keep the strings non-null and leave When empty so no date or time is shown.
    ''' Color.Empty marks "no tone", which OnPaint replaces with the accent colour.
    ''' </summary>
    Public Sub New()
        Title = String.Empty
        UserName = String.Empty
        [When] = Nothing
        Comment = String.Empty
        Tone = Color.Empty
        IsFuture = False
        IsCurrent = False
    End Sub
End Class

''' <summary>Vertical lifecycle timeline - a mirrored rail with meta + comment per step.</summary>
Public Class DocumentTimelinePanel
    Inherits Panel

    ''' <summary>
    ''' Holds the steps in display order; it changes only through SetSteps.
    ''' </summary>
    Private ReadOnly _steps As New List(Of TimelineStep)

    Private Const PadTop As Integer = 16
    Private Const RailX As Integer = 26
    Private Const DotSize As Integer = 14

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or
                 ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        BackColor = ModernTheme.Surface
        AutoScroll = True
    End Sub

    Public Sub SetSteps(ByVal steps As IEnumerable(Of TimelineStep))
        _steps.Clear()
        ' Passing Nothing empties the timeline. The scroll size is recomputed here because each
        ' row's height depends on whether its step has a comment.
        If steps IsNot Nothing Then _steps.AddRange(steps)
        AutoScrollMinSize = New Size(0, RequiredHeight())
        Invalidate()
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return _steps.Count
        End Get
    End Property

    Private Function StepHeight(ByVal item As TimelineStep) As Integer
        ' 62 px fits the title and meta lines. A comment adds the 26 px quote block drawn at y +
        ' 48, so the row grows to 86 px and the quote ends at y + 74.
        Return If(String.IsNullOrWhiteSpace(item.Comment), 62, 86)
    End Function

    Private Function RequiredHeight() As Integer
        ' 32 covers the 16 px top padding plus 16 px below the last row. For example, three steps
        ' with one comment need 32 + 62 + 62 + 86 = 242 px.
        Dim h As Integer = 32
        For Each s As TimelineStep In _steps
            h += StepHeight(s)
        Next
        Return h
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If _steps.Count = 0 Then Return

        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)
        ' AutoScrollPosition.Y is zero or negative, so shifting by it lets the loop draw in
        ' unscrolled content coordinates.
        g.TranslateTransform(0, CSng(Me.AutoScrollPosition.Y))

        Dim y As Integer = PadTop
        For i As Integer = 0 To _steps.Count - 1
            Dim item As TimelineStep = _steps(i)
            Dim rowHeight As Integer = StepHeight(item)
            Dim tone As Color = If(item.Tone.IsEmpty, ModernTheme.Accent, item.Tone)
            ' A future step draws in the strong border colour whatever tone it carries.
            If item.IsFuture Then tone = ModernTheme.BorderStrong

            Dim centerY As Integer = y + DotSize

            ' Rail segment towards the next step.
            If i < _steps.Count - 1 Then
                Dim nextStep As TimelineStep = _steps(i + 1)
                ' The segment's style follows the next step: a dotted plain border when that step
                ' is future, otherwise the border half-blended with this step's tone.
                Dim lineTone As Color = If(nextStep.IsFuture,
                    ModernTheme.Border,
                    ModernTheme.Mix(ModernTheme.Border, tone, 0.5F))
                Using p As New Pen(lineTone, 2)
                    If nextStep.IsFuture Then p.DashStyle = DashStyle.Dot
                    Dim rx As Integer = RailPoint()
                    ' The segment runs from 3 px under this dot to y + rowHeight + 8. That is one
                    ' pixel inside the next dot, whose top is at the next row's top + 7, and the
                    ' next iteration paints that dot over the end. The last step gets no segment.
                    g.DrawLine(p, rx, centerY + DotSize \ 2 + 3, rx, y + rowHeight + 8)
                End Using
            End If

            DrawDot(g, centerY, tone, item)
            DrawText(g, y, rowHeight, item, tone)
            y += rowHeight
        Next
    End Sub

    Private Function RailPoint() As Integer
        ' In right-to-left layouts the rail sits RailX from the right edge. DrawDot uses the same
        ' point, so the dots stay on the rail.
        Return If(ModernRtl.IsRtl(Me), Me.Width - RailX, RailX)
    End Function

    Private Sub DrawDot(ByVal g As Graphics, ByVal centerY As Integer, ByVal tone As Color, ByVal item As TimelineStep)
        Dim rx As Integer = RailPoint()
        Dim dotBounds As New Rectangle(rx - DotSize \ 2, centerY - DotSize \ 2, DotSize, DotSize)

        If item.IsCurrent Then
            ' The current step gets a ring 5 px outside the dot, 24 px across, in a light mix of
            ' its tone.
            Dim haloR As Rectangle = Rectangle.Inflate(dotBounds, 5, 5)
            Using p As New Pen(ModernTheme.Mix(ModernTheme.Surface, tone, 0.45F), 2)
                g.DrawEllipse(p, haloR)
            End Using
        End If

        ' Future steps are hollow: a surface-coloured fill with a strong border ring. Other steps
        ' are filled with their tone and ringed in the surface colour to set them off from the
        ' rail.
        If item.IsFuture Then
            Using b As New SolidBrush(ModernTheme.Surface)
                g.FillEllipse(b, dotBounds)
            End Using
            Using p As New Pen(ModernTheme.BorderStrong, 2)
                g.DrawEllipse(p, dotBounds)
            End Using
        Else
            Using b As New SolidBrush(tone)
                g.FillEllipse(b, dotBounds)
            End Using
            Using p As New Pen(ModernTheme.Surface, 2)
                g.DrawEllipse(p, dotBounds)
            End Using
        End If
    End Sub

    Private Sub DrawText(ByVal g As Graphics, ByVal y As Integer, ByVal rowHeight As Integer, ByVal item As TimelineStep, ByVal tone As Color)
        Const textLeft As Integer = 48
        ' Text starts 48 px in, past the rail and dot, and keeps 20 px from the far edge. The 60
        ' px floor keeps a very narrow panel drawable.
        Dim maxWidth As Integer = Math.Max(60, Me.Width - textLeft - 20)

        ' Title.
        Using f As Font = ModernTheme.GetFont(10, FontStyle.Bold),
              b As New SolidBrush(If(item.IsFuture, ModernTheme.TextSecondary, ModernTheme.TextPrimary)),
              sf As StringFormat = ModernRtl.Format(Me, ModernRtl.Near(Me), False)
            g.DrawString(item.Title, f, b, ModernRtl.Logical(Me, New RectangleF(textLeft, y + 4, maxWidth, 20)), sf)
        End Using

        ' Meta: user - date - time.
        Dim meta As New List(Of String)()
        If Not String.IsNullOrWhiteSpace(item.UserName) Then meta.Add(item.UserName)
        ' Date and time become separate meta items. In a custom format string, "/" is replaced by
        ' the current culture's date separator.
        If item.When IsNot Nothing Then
            meta.Add(CDate(item.When).ToString("yyyy/MM/dd"))
            meta.Add(CDate(item.When).ToString("HH:mm"))
        End If
        If meta.Count > 0 Then
            Using f As Font = ModernTheme.CaptionFont,
                  b As New SolidBrush(ModernTheme.TextSecondary),
                  sf As StringFormat = ModernRtl.Format(Me, ModernRtl.Near(Me), False)
                g.DrawString(String.Join("  •  ", meta.ToArray()), f,
                             b, ModernRtl.Logical(Me, New RectangleF(textLeft, y + 26, maxWidth, 18)), sf)
            End Using
        End If

        ' Comment in a soft quote block.
        If Not String.IsNullOrWhiteSpace(item.Comment) Then
            ' The quote is a single 26 px band, capped at 420 px wide. Its 3 px tone bar goes on
            ' the start edge, which is the right side in right-to-left layouts.
            Dim quoteRect As New Rectangle(textLeft, y + 48, Math.Min(maxWidth, 420), 26)
            Dim quoteLogical As Rectangle = ModernRtl.Logical(Me, quoteRect)
            ModernTheme.FillRounded(g, ModernTheme.SurfaceAlt, quoteLogical, 6)
            Using toneBar As New SolidBrush(ModernTheme.Mix(ModernTheme.SurfaceAlt, tone, 0.5F))
                If ModernRtl.IsRtl(Me) Then
                    g.FillRectangle(toneBar, quoteLogical.Right - 3, quoteLogical.Y, 3, quoteLogical.Height)
                Else
                    g.FillRectangle(toneBar, quoteLogical.X, quoteLogical.Y, 3, quoteLogical.Height)
                End If
            End Using
            Using f As Font = ModernTheme.CaptionFont,
                  b As New SolidBrush(ModernTheme.TextPrimary),
                  sf As StringFormat = ModernRtl.Format(Me, ModernRtl.Near(Me), False)
                ' The text is inset 10 px on each side of the mapped block, so it clears the tone
                ' bar on either edge.
                Dim textRect As New RectangleF(quoteLogical.X + 10, quoteLogical.Y, quoteLogical.Width - 20, quoteLogical.Height)
                g.DrawString(item.Comment, f, b, textRect, sf)
            End Using
        End If
    End Sub
End Class
