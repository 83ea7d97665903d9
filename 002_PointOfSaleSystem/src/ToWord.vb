''' <summary>
''' An amount in Jordanian dinars (1000 fils) written out in words, for vouchers and invoices:
''' "فقط مائة وخمسة وعشرون ديناراً وخمسمائة فلس لا غير" / "One Hundred Twenty Five Dinars and Five Hundred Fils Only".
''' </summary>
Public Class ToWord
    ''' <summary>
    ''' Whole dinars, always below a trillion. It stays 0 when the amount is written in digits
    ''' instead.
    ''' </summary>
    Private ReadOnly _dinars As Long
    ''' <summary>
    ''' Thousandths of a dinar, from 0 to 999, taken after rounding to three places.
    ''' </summary>
    Private ReadOnly _fils As Integer
    ''' <summary>
    ''' The sign is kept apart so the words are built from the absolute value and the minus word is
    ''' added once at the front.
    ''' </summary>
    Private ReadOnly _negative As Boolean
    ' Amounts of a trillion or more are written in digits.
    Private ReadOnly _digits As String

    Private Shared ReadOnly ArOnes As String() = {"", "واحد", "اثنان", "ثلاثة", "أربعة", "خمسة", "ستة", "سبعة", "ثمانية", "تسعة", "عشرة"}
    Private Shared ReadOnly ArTens As String() = {"", "", "عشرون", "ثلاثون", "أربعون", "خمسون", "ستون", "سبعون", "ثمانون", "تسعون"}
    Private Shared ReadOnly ArHundreds As String() = {"", "مائة", "مائتان", "ثلاثمائة", "أربعمائة", "خمسمائة", "ستمائة", "سبعمائة", "ثمانمائة", "تسعمائة"}
    ' Per scale: one, two, 3-10, 11-99, other.
    Private Shared ReadOnly ArScales As String()() = {
        New String() {"ألف", "ألفان", "آلاف", "ألفاً", "ألف"},
        New String() {"مليون", "مليونان", "ملايين", "مليوناً", "مليون"},
        New String() {"مليار", "ملياران", "مليارات", "ملياراً", "مليار"}}
    Private Shared ReadOnly ArDinar As String() = {"دينار", "ديناران", "دنانير", "ديناراً", "دينار"}
    Private Shared ReadOnly ArFils As String() = {"فلس", "فلسان", "فلوس", "فلساً", "فلس"}

    Private Shared ReadOnly EnOnes As String() = {"", "One", "Two", "Three", "Four", "Five", "Six", "Seven", "Eight", "Nine", "Ten",
        "Eleven", "Twelve", "Thirteen", "Fourteen", "Fifteen", "Sixteen", "Seventeen", "Eighteen", "Nineteen"}
    Private Shared ReadOnly EnTens As String() = {"", "", "Twenty", "Thirty", "Forty", "Fifty", "Sixty", "Seventy", "Eighty", "Ninety"}
    Private Shared ReadOnly EnScales As String() = {"", "Thousand", "Million", "Billion"}

    Private Const Limit As Decimal = 1000000000000D

    Public Sub New(amount As Decimal)
        _negative = amount < 0
        ' Math.Round's default midpoint rule rounds to even, so 1.2345 becomes 1.234 while 1.2355
        ' becomes 1.236.
        Dim a As Decimal = Math.Round(Math.Abs(amount), 3)
        ' At or above Limit only _digits is set. Both converters then print the number as digits,
        ' for example "1500000000000.5", followed by a currency word.
        If a >= Limit Then
            _digits = a.ToString("0.###", Globalization.CultureInfo.InvariantCulture)
            Return
        End If
        _dinars = CLng(Math.Floor(a))
        ' The fraction is exact after rounding. For example, 125.5 gives 125 dinars and 500 fils.
        _fils = CInt((a - Math.Floor(a)) * 1000D)
    End Sub

    Public Function ConvertToArabic() As String
        Dim parts As New List(Of String)
        If _digits IsNot Nothing Then parts.Add(_digits & " " & ArDinar(0))
        If _dinars > 0 Then parts.Add(ArCounted(_dinars, ArDinar))
        If _fils > 0 Then parts.Add(ArCounted(_fils, ArFils))
        ' An amount that is zero, or rounds to zero, still yields a phrase: the zero word followed
        ' by the singular dinar.
        If parts.Count = 0 Then parts.Add("صفر " & ArDinar(0))
        ' Dinar and fils parts are joined with " و", and the whole phrase is wrapped in "فقط ...
        ' لا غير".
        Return "فقط " & If(_negative, "سالب ", "") & String.Join(" و", parts) & " لا غير"
    End Function

    Public Function ConvertToEnglish() As String
        Dim parts As New List(Of String)
        If _digits IsNot Nothing Then parts.Add(_digits & " Dinars")
        ' The singular is used only for exactly one dinar. Fils always takes "Fils".
        If _dinars > 0 Then parts.Add(EnNumber(_dinars) & If(_dinars = 1, " Dinar", " Dinars"))
        If _fils > 0 Then parts.Add(EnNumber(_fils) & " Fils")
        If parts.Count = 0 Then parts.Add("Zero Dinars")
        Return If(_negative, "Minus ", "") & String.Join(" and ", parts) & " Only"
    End Function

    ' Form of a counted noun: 1 "دينار واحد", 2 "ديناران", 3-10 "... دنانير", 11-99 "... ديناراً", else "... دينار".
    Private Shared Function ArCounted(n As Long, forms As String()) As String
        ' For 1 and 2 the noun stands alone, with واحد after it for 1. The dual form ديناران
        ' already carries the count.
        If n = 1 Then Return forms(0) & " " & ArOnes(1)
        If n = 2 Then Return forms(1)
        ' Example: 125 gives ArNumber "مائة وخمسة وعشرون". ArForm sees 25 and picks forms(3),
        ' giving "ديناراً".
        Return ArNumber(n) & " " & ArForm(n, forms)
    End Function

    Private Shared Function ArForm(n As Long, forms As String()) As String
        ' Only the last two digits choose the form. 103 has remainder 3 and takes forms(2), 115
        ' takes forms(3), and 100, 101 and 102 take forms(4).
        Dim r As Long = n Mod 100
        If r >= 3 AndAlso r <= 10 Then Return forms(2)
        If r >= 11 Then Return forms(3)
        Return forms(4)
    End Function

    Private Shared Function ArNumber(n As Long) As String
        Dim groups As New List(Of String)
        For scale As Integer = 3 To 0 Step -1
            ' The three-digit group at this scale, from billions (3) down to units (0). For
            ' example, 15500 gives 15 at scale 1 and 500 at scale 0.
            Dim g As Integer = CInt((n \ CLng(Math.Pow(1000, scale))) Mod 1000)
            If g = 0 Then Continue For
            If scale = 0 Then
                groups.Add(ArBelowThousand(g))
            ElseIf g = 1 Then
                ' A group of exactly one or two uses the scale word alone, such as "ألف" or
                ' "ألفان".
                groups.Add(ArScales(scale - 1)(0))
            ElseIf g = 2 Then
                groups.Add(ArScales(scale - 1)(1))
            ElseIf n Mod CLng(Math.Pow(1000, scale)) = 0 AndAlso g Mod 100 >= 11 Then
                ' Directly before the currency word: "خمسة عشر ألف دينار", not "ألفاً".
                groups.Add(ArBelowThousand(g) & " " & ArScales(scale - 1)(4))
            Else
                ' For 15500 the thousands group 15 is followed by 500, not zeros, so it reads
                ' "خمسة عشر ألفاً". The joined result is "خمسة عشر ألفاً وخمسمائة".
                groups.Add(ArBelowThousand(g) & " " & ArForm(g, ArScales(scale - 1)))
            End If
        Next
        Return String.Join(" و", groups)
    End Function

    Private Shared Function ArBelowThousand(n As Integer) As String
        Dim parts As New List(Of String)
        ' The hundreds word comes first, for example 315 gives "ثلاثمائة" followed by "وخمسة عشر".
        If n >= 100 Then parts.Add(ArHundreds(n \ 100))
        Dim r As Integer = n Mod 100
        If r = 11 Then
            parts.Add("أحد عشر")
        ElseIf r = 12 Then
            parts.Add("اثنا عشر")
        ElseIf r > 12 AndAlso r < 20 Then
            ' From 13 to 19 the unit comes before عشر, for example 15 gives "خمسة عشر".
            parts.Add(ArOnes(r - 10) & " عشر")
        ElseIf r >= 20 Then
            ' The unit comes before the tens, for example 25 gives "خمسة وعشرون". Round tens use
            ' the tens word alone.
            parts.Add(If(r Mod 10 = 0, ArTens(r \ 10), ArOnes(r Mod 10) & " و" & ArTens(r \ 10)))
        ElseIf r > 0 Then
            parts.Add(ArOnes(r))
        End If
        Return String.Join(" و", parts)
    End Function

    Private Shared Function EnNumber(n As Long) As String
        Dim groups As New List(Of String)
        For scale As Integer = 3 To 0 Step -1
            Dim g As Integer = CInt((n \ CLng(Math.Pow(1000, scale))) Mod 1000)
            If g = 0 Then Continue For
            ' Each nonzero group gets its scale word, with no "and" between groups. For example,
            ' 1,005,020 gives "One Million Five Thousand Twenty".
            groups.Add(EnBelowThousand(g) & If(scale > 0, " " & EnScales(scale), ""))
        Next
        Return String.Join(" ", groups)
    End Function

    Private Shared Function EnBelowThousand(n As Integer) As String
        Dim parts As New List(Of String)
        If n >= 100 Then parts.Add(EnOnes(n \ 100) & " Hundred")
        Dim r As Integer = n Mod 100
        If r >= 20 Then
            ' For example, 305 gives "Three Hundred Five" and 40 gives "Forty".
            parts.Add(EnTens(r \ 10) & If(r Mod 10 = 0, "", " " & EnOnes(r Mod 10)))
        ElseIf r > 0 Then
            parts.Add(EnOnes(r))
        End If
        Return String.Join(" ", parts)
    End Function
End Class
