''' <summary>
''' Pictures of the payment-method buttons. A method's Icon column holds an icon key: the name of
''' a LineIcons.Kind (e.g. "Cash", "Wallet", "Delivery"). Use from the UI thread only.
''' </summary>
Public NotInheritable Class PaymentIcons

    Private Shared ReadOnly _cache As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The key's icon drawn centred on a transparent width x height picture, or Nothing for an
    ''' empty or unknown key (the button then keeps its own picture). Shared: do not dispose.
    ''' </summary>
    Public Shared Function [Get](key As String, width As Integer, height As Integer) As Image
        If String.IsNullOrWhiteSpace(key) OrElse width <= 0 OrElse height <= 0 Then Return Nothing
        Dim kind As LineIcons.Kind
        If Not [Enum].TryParse(key.Trim(), True, kind) OrElse Not [Enum].IsDefined(GetType(LineIcons.Kind), kind) Then Return Nothing

        Dim cacheKey = kind.ToString() & "@" & width & "x" & height
        Dim img As Image = Nothing
        If _cache.TryGetValue(cacheKey, img) Then Return img

        Dim side = Math.Min(width, height)
        Dim bmp As New Bitmap(width, height)
        Using g = Graphics.FromImage(bmp)
            g.DrawImage(LineIcons.Get_(kind, side, ModernTheme.TextPrimary), (width - side) \ 2, (height - side) \ 2, side, side)
        End Using
        _cache(cacheKey) = bmp
        Return bmp
    End Function

End Class
