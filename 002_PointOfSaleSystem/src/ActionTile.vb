' Draws a clickable launcher tile on top of the rounded card that ModernCard paints. Mouse enter,
' leave, down and up events set two flags and request a repaint. OnPaint reads those flags to pick
' the card and border colours, then lets the base draw the surface. After that it draws a
' tone-tinted icon medallion and the text. Tiles shorter than 84px get a one-line compact layout;
' taller tiles get a medallion in the top-right corner with a title and subtitle.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

' Big clickable launcher tile: icon medallion + title + subtitle.
' Hover tints the card toward the tone; press deepens the tint.
Public Class ActionTile
    Inherits ModernCard

    ''' <summary>
    ''' One ToolTip is shared by every ActionTile, and SetToolTip stores the text separately for
    ''' each control.
    ''' </summary>
    Private Shared ReadOnly _tips As New ToolTip()

    Private _hover As Boolean
    Private _pressed As Boolean
    Private _title As String = ""
    Private _subtitle As String = ""
    Private _icon As Image
    Private _tone As Color = ModernTheme.Info

    Public Sub New()
        CornerRadius = 12
        Me.Cursor = Cursors.Hand
        Me.Height = 108
    End Sub

    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            ' A null value is stored as "", so the Length checks in OnPaint never see Nothing.
            _title = If(value, "")
            Me.Invalidate()
        End Set
    End Property

    Public Property Subtitle() As String
        Get
            Return _subtitle
        End Get
        Set(ByVal value As String)
            _subtitle = If(value, "")
            ' The subtitle is clipped with an ellipsis in OnPaint -
            ' expose the full text as a tooltip.
            _tips.SetToolTip(Me, If(_subtitle.Length > 0, _subtitle, Nothing))
            Me.Invalidate()
        End Set
    End Property

    ' Image drawn inside the medallion.
    Public Property Icon() As Image
        Get
            Return _icon
        End Get
        Set(ByVal value As Image)
            _icon = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Tone() As Color
        Get
            Return _tone
        End Get
        Set(ByVal value As Color)
            _tone = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        _hover = True
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        _hover = False
        ' Pressed state is also cleared here, so the tile does not keep the deep tint after the
        ' pointer leaves.
        _pressed = False
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        _pressed = True
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        _pressed = False
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Swap the card colors based on interaction state, then let
        ' the base draw the rounded surface + optional stripe.
        If _pressed Then
            ' The colours are set before MyBase.OnPaint because the base fills and outlines with
            ' CardColor and BorderColor. These are plain auto-properties, so setting them here
            ' does not trigger another repaint.
            CardColor = ModernTheme.Mix(ModernTheme.Surface, _tone, 0.16F)
            BorderColor = _tone
        ElseIf _hover Then
            CardColor = ModernTheme.Mix(ModernTheme.Surface, _tone, 0.07F)
            BorderColor = ModernTheme.Mix(ModernTheme.Border, _tone, 0.55F)
        Else
            CardColor = ModernTheme.Surface
            BorderColor = ModernTheme.Border
        End If
        MyBase.OnPaint(e)

        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)

        ' Compact layout for short tiles.
        If Me.Height < 84 Then
            ' The size is capped at 38, at Height-14 and at Width\4, with a floor of 24. For
            ' Height 60 and Width 200: min(38,46)=38, then min(38,50)=38, so the result is 38. For
            ' Height 30 and Width 80: min(38,16)=16, then min(16,20)=16, and the floor raises it
            ' to 24.
            Dim miniSize As Integer = Math.Max(24, Math.Min(Math.Min(38, Me.Height - 14), Me.Width \ 4))
            ' The square sits 12px from the right edge and is centred vertically; with Width 200
            ' and size 38 it lands at X=150, Y=11.
            Dim miniRect As New Rectangle(Me.Width - miniSize - 12, (Me.Height - miniSize) \ 2, miniSize, miniSize)
            ModernTheme.FillRounded(g, ModernTheme.Mix(ModernTheme.Surface, _tone, 0.16F), miniRect, 10)
            If _icon IsNot Nothing Then
                ' The icon fills 58% of the medallion and is centred; a 38px medallion gives
                ' CInt(22.04)=22 with an 8px inset on each side.
                Dim ip As Integer = CInt(miniSize * 0.58)
                g.DrawImage(_icon, New Rectangle(miniRect.X + (miniSize - ip) \ 2, miniRect.Y + (miniSize - ip) \ 2, ip, ip))
            End If
            Using lsf As New StringFormat()
                lsf.Alignment = StringAlignment.Far
                lsf.LineAlignment = StringAlignment.Center
                lsf.Trimming = StringTrimming.EllipsisCharacter
                lsf.FormatFlags = StringFormatFlags.NoWrap
                ' The label runs from x=8 to 8px short of the medallion; with the medallion at
                ' X=150 the width is 134.
                Dim labelW As Single = Math.Max(20, miniRect.X - 16)
                Using lf As Font = ModernTheme.FitFont(g, _title, labelW, 10.5F, 8.0F, FontStyle.Bold)
                    Using lb As New SolidBrush(ModernTheme.TextPrimary)
                        g.DrawString(_title, lf, lb, New RectangleF(8, 0, labelW, Me.Height), lsf)
                    End Using
                End Using
            End Using
            ' The compact layout ends here, so the full-size medallion and subtitle are never
            ' drawn on short tiles.
            Return
        End If

        ' Icon medallion, pinned to the top-right corner
        Dim iconBox As New Rectangle(Me.Width - 74, 20, 50, 50)
        ModernTheme.FillRounded(g, ModernTheme.Mix(ModernTheme.Surface, _tone, 0.16F), iconBox, 14)
        If _icon IsNot Nothing Then
            Dim ip As Integer = 28
            ' (50-28)/2 = 11, so the 28px icon is centred in the 50px box.
            Dim iconRect As New Rectangle(iconBox.X + CInt((iconBox.Width - ip) / 2), iconBox.Y + CInt((iconBox.Height - ip) / 2), ip, ip)
            g.DrawImage(_icon, iconRect)
        End If

        ' ── Title + subtitle, truncated so nothing overflows ──────
        Dim textLeft As Integer = 18
        ' The text width keeps clear of the medallion, which starts at Width-74. For Width 300:
        ' 300-86-18=196, so the text ends at x=214, 12px before the medallion at 226.
        Dim available As Integer = Math.Max(20, Me.Width - 86 - textLeft)
        Using sf As New StringFormat()
            sf.Alignment = StringAlignment.Far
            sf.Trimming = StringTrimming.EllipsisCharacter
            sf.FormatFlags = StringFormatFlags.NoWrap

            Using tf As Font = ModernTheme.GetFont(12.0F, FontStyle.Bold)
                Using tb As New SolidBrush(ModernTheme.TextPrimary)
                    g.DrawString(_title, tf, tb, New RectangleF(textLeft, 26, available, 26), sf)
                End Using
            End Using

            ' An empty subtitle draws nothing and leaves the area under the title blank.
            If _subtitle.Length > 0 Then
                Using sf2 As Font = ModernTheme.CaptionFont
                    Using sb As New SolidBrush(ModernTheme.TextSecondary)
                        g.DrawString(_subtitle, sf2, sb, New RectangleF(textLeft, 54, available, 20), sf)
                    End Using
                End Using
            End If
        End Using
    End Sub


End Class
