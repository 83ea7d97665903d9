' Draws the header strip of a document detail form: a status-coloured top bar, a bold
' type-and-number title, a secondary line with party and date, and a right-hand amount block, with
' a child status badge beside the secondary line. Each property setter stores its value and
' invalidates, and OnPaint rebuilds every string from the stored fields, so callers may set
' properties in any order. Status also pushes its value into the badge and forces a layout pass.
' Positions are worked out in left-based coordinates and passed through ModernRtl.Logical before
' use.
Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

''' <summary>Pure presentation panel for a document's detail-form header.</summary>
Public Class DocumentHeaderPanel
    Inherits Panel

    ''' <summary>
    ''' The setters map Nothing to an empty string, so these text fields are never null and OnPaint
    ''' can test .Length directly.
    ''' </summary>
    Private _documentType As String = String.Empty
    Private _documentNumber As String = String.Empty
    Private _status As DocStatus = DocStatus.Draft
    Private _partyLabel As String = String.Empty
    Private _partyName As String = String.Empty
    Private _dateText As String = String.Empty
    Private _amountLabel As String = String.Empty
    Private _amountText As String = String.Empty
    ''' <summary>
    ''' The one child control; its bounds are set only in OnLayout.
    ''' </summary>
    Private ReadOnly _badge As New StatusBadge()

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or
                 ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        BackColor = ModernTheme.Surface
        Dock = DockStyle.Top
        ' 92 px fits the 3 px tone bar, the title row at y 14–42, the badge and info row at y
        ' 46–72, the amount block at y 20–72 and the 1 px bottom divider.
        Height = 92
        Padding = New Padding(0)
        _badge.Parent = Me
        Controls.Add(_badge)
    End Sub

    Public Property DocumentType As String
        Get
            Return _documentType
        End Get
        Set(ByVal value As String)
            _documentType = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Public Property DocumentNumber As String
        Get
            Return _documentNumber
        End Get
        Set(ByVal value As String)
            _documentNumber = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Public Property Status As DocStatus
        Get
            Return _status
        End Get
        Set(ByVal value As DocStatus)
            ' The badge's measured width can change with its status, so PerformLayout lets
            ' OnLayout resize it, and the next paint moves the info text to match.
            _status = value
            _badge.Status = value
            PerformLayout()
            Invalidate()
        End Set
    End Property

    Public Property PartyLabel As String
        Get
            Return _partyLabel
        End Get
        Set(ByVal value As String)
            _partyLabel = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Public Property PartyName As String
        Get
            Return _partyName
        End Get
        Set(ByVal value As String)
            _partyName = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Public Property DateText As String
        Get
            Return _dateText
        End Get
        Set(ByVal value As String)
            _dateText = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Public Property AmountLabel As String
        Get
            Return _amountLabel
        End Get
        Set(ByVal value As String)
            _amountLabel = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Public Property AmountText As String
        Get
            Return _amountText
        End Get
        Set(ByVal value As String)
            _amountText = If(value, String.Empty)
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        ' The badge sits at logical x 24, y 46, 26 px tall and at least 90 px wide. OnPaint
        ' repeats the same Math.Max(90, …) so the info text starts 16 px past the badge, e.g. a
        ' measured width of 110 gives infoX = 24 + 110 + 16 = 150.
        Dim logical As New Rectangle(24, 46, Math.Max(90, _badge.MeasuredWidth()), 26)
        Dim physical As Rectangle = ModernRtl.Logical(Me, logical)
        _badge.SetBounds(physical.X, physical.Y, physical.Width, physical.Height)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        ModernTheme.PrepareGraphics(g)

        ' Top status tone bar + bottom divider.
        Dim tone As Color = DocStatusInfo.Tone(_status)
        Using b As New SolidBrush(tone)
            g.FillRectangle(b, 0, 0, Me.Width, 3)
        End Using
        Using b As New SolidBrush(ModernTheme.Border)
            g.FillRectangle(b, 0, Me.Height - 1, Me.Width, 1)
        End Using

        Dim leftX As Integer = 24

        ' Row 1 : document type + number.
        Dim title As String = _documentType
        ' Type and number are joined by two spaces. If only one is present it is used alone, and
        ' if neither is present the title is empty.
        If _documentNumber.Length > 0 Then
            title = If(title.Length > 0, title & "  " & _documentNumber, _documentNumber)
        End If
        Using f As Font = ModernTheme.GetFont(15, FontStyle.Bold),
              b As New SolidBrush(ModernTheme.TextPrimary),
              sf As StringFormat = ModernRtl.Format(Me, ModernRtl.Near(Me), False)
            ' Width reserves about 200 px for the amount block. At Width 800 the title gets 800 −
            ' 48 − 200 = 552 px, and it never gets less than 60.
            g.DrawString(title, f, b, ModernRtl.Logical(Me, New RectangleF(leftX, 14, Math.Max(60, Me.Width - leftX * 2 - 200), 28)), sf)
        End Using

        ' Row 2 : party + date.
        Dim badgeWidth As Integer = Math.Max(90, _badge.MeasuredWidth())
        Dim infoX As Integer = leftX + badgeWidth + 16
        Dim bits As New List(Of String)()
        ' The label is only a prefix: without a name nothing is shown, and a name without a label
        ' appears bare. A date alone still produces the line.
        If _partyName.Length > 0 Then
            bits.Add(If(_partyLabel.Length > 0, _partyLabel & ": " & _partyName, _partyName))
        End If
        If _dateText.Length > 0 Then bits.Add(_dateText)
        If bits.Count > 0 Then
            Dim info As String = String.Join("   •   ", bits.ToArray())
            Using f As Font = ModernTheme.BodyFont,
                  b As New SolidBrush(ModernTheme.TextSecondary),
                  sf As StringFormat = ModernRtl.Format(Me, ModernRtl.Near(Me), False)
                ' At Width 800 with a 90 px badge, infoX is 130 and the text gets 800 − 130 − 24 −
                ' 190 = 456 px, floored at 40.
                g.DrawString(info, f, b, ModernRtl.Logical(Me, New RectangleF(infoX, 46, Math.Max(40, Me.Width - infoX - leftX - 190), 26)), sf)
            End Using
        End If

        ' Right side : amount.
        If _amountText.Length > 0 Then
            Const amountAreaWidth As Integer = 180
            ' The 180 × 52 area ends 24 px from the logical right edge. It is mapped once, and the
            ' label and amount rectangles are cut from the mapped area without mapping them again.
            Dim area As Rectangle = ModernRtl.Logical(Me, New Rectangle(Me.Width - leftX - amountAreaWidth, 20, amountAreaWidth, 52))
            If _amountLabel.Length > 0 Then
                Using f As Font = ModernTheme.CaptionFont,
                      b As New SolidBrush(ModernTheme.TextSecondary),
                      sf As StringFormat = ModernRtl.Format(Me, ModernRtl.Far(Me), False)
                    ' The label takes the top 16 px and the amount starts 18 px down in a 30 px
                    ' band. Both use Far alignment, so they share an edge. The amount is drawn
                    ' even when there is no label.
                    g.DrawString(_amountLabel, f, b, New RectangleF(area.X, area.Y, area.Width, 16), sf)
                End Using
            End If
            Using f As Font = ModernTheme.GetFont(17, FontStyle.Bold),
                  b As New SolidBrush(ModernTheme.TextPrimary),
                  sf As StringFormat = ModernRtl.Format(Me, ModernRtl.Far(Me), False)
                g.DrawString(_amountText, f, b, New RectangleF(area.X, area.Y + 18, area.Width, 30), sf)
            End Using
        End If
    End Sub
End Class
