Public NotInheritable Class VoucherAmount
    ' money vouchers keep fils (1/1000 KD); this is the only rule the
    ' screens must agree on, so it lives in one place
    Public Const Decimals As Integer = 3

    Private Sub New()
    End Sub

    ' key filter for an amount box:
    '  - ',' and the Arabic decimal separator are turned into '.', and only
    '    one '.' is allowed;
    '  - only digits otherwise, and no digit past the third decimal place;
    '  - control keys (ctrl+a/c/x/v, enter, backspace) always pass.
    Public Shared Sub FilterKey(ByVal box As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Char.IsControl(e.KeyChar) Then Return
        If e.KeyChar = ","c OrElse e.KeyChar = ChrW(&H66B) Then e.KeyChar = "."c
        If e.KeyChar = "."c Then
            ' A second '.' is refused unless the selected text it replaces contains the existing
            ' one.
            If box.Text.Contains(".") AndAlso Not box.SelectedText.Contains(".") Then e.Handled = True
        ElseIf Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        Else
            ' digits past the third decimal place don't exist
            Dim dot = box.Text.IndexOf("."c)
            ' Only blocks typing with the caret after the dot and nothing selected: for "12.345"
            ' with the caret at the end, 6 - 2 - 1 = 3 decimals, so the key is dropped.
            If dot >= 0 AndAlso box.SelectionStart > dot AndAlso box.SelectionLength = 0 AndAlso
               box.Text.Length - dot - 1 >= Decimals Then e.Handled = True
        End If
    End Sub

    ' period or comma as decimal point, rounded to fils; unreadable text is 0
    Public Shared Function Value(ByVal text As String) As Decimal
        Dim d As Decimal
        ' Commas become periods before parsing, so "1,5" reads 1.5, while "1,234.5" becomes
        ' "1.234.5" and yields 0.
        If Decimal.TryParse((If(text, "")).Trim().Replace(","c, "."c), System.Globalization.NumberStyles.Number,
                System.Globalization.CultureInfo.InvariantCulture, d) Then
            ' Math.Round defaults to banker's rounding, so 1.2345 becomes 1.234 and 1.2355 becomes
            ' 1.236.
            Return Math.Round(d, VoucherAmount.Decimals)
        End If
        Return 0D
    End Function

    ' one text format with an invariant period, whatever the PC's regional culture
    Public Shared Function Normalize(ByVal text As String) As String
        Return Value(text).ToString("0.###", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ' fils kept, no trailing zeros ("" for Nothing or DBNull)
    Public Shared Function Display(ByVal amount As Object) As String
        If amount Is Nothing OrElse IsDBNull(amount) Then Return ""
        Return Math.Round(Convert.ToDecimal(amount), VoucherAmount.Decimals).ToString(
            "0.###", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ' whole KD part
    Public Shared Function Whole(ByVal amount As Decimal) As Int32
        ' Floor rounds down for negatives too: -1.250 gives -2 here and 750 from Fils.
        Return Convert.ToInt32(Math.Floor(amount))
    End Function

    Public Shared Function Fils(ByVal amount As Decimal) As Int32
        ' For 12.345 this is (12.345 - 12) * 1000 = 345.
        Return Convert.ToInt32(Math.Round((amount - Math.Floor(amount)) * 1000D))
    End Function
End Class
