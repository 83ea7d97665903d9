''' <summary>A single labelled point on a chart axis.</summary>
Public Class ChartPoint
    Public Property Label As String
    Public Property Value As Double
    Public Sub New(ByVal label As String, ByVal value As Double)
        Me.Label = label
        Me.Value = value
    End Sub
End Class

''' <summary>A named, coloured value series (one x-axis category per value).</summary>
Public Class ChartSeries
    Public Property Name As String
    Public Property Values As Double()
    Public Property Color As Color
    Public Sub New(ByVal name As String, ByVal values() As Double,
                   ByVal color As Color)
        Me.Name = name
        ' The array is kept by reference, so later changes by the caller appear in the series.
        Me.Values = values
        Me.Color = color
    End Sub
    ''' <summary>A stable series colour from a fixed palette, cycling by index.</summary>
    Public Shared Function PaletteColor(ByVal index As Integer) As Color
        Dim palette() As Color = {
            ModernTheme.Accent,
            Color.FromArgb(16, 140, 90),
            Color.FromArgb(217, 119, 6),
            Color.FromArgb(220, 38, 38),
            Color.FromArgb(124, 58, 237),
            Color.FromArgb(8, 145, 178),
            Color.FromArgb(190, 24, 93),
            Color.FromArgb(101, 163, 13)}
        ' Colours repeat every 8 indexes, e.g. index 9 gives palette(1). A negative index yields a
        ' negative remainder outside the array.
        Return palette(index Mod palette.Length)
    End Function
End Class
