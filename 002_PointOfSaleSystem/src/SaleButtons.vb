''' <summary>
''' Keeps the sale screen's button size as one integer in a per-machine text file and turns it into
''' pixel sizes for item and group buttons. Each measurement function reads the file again through
''' Current, so a size written by the setter applies to the next layout computed. ItemsAreaFor
''' estimates the container width that holds a given number of columns. Fit sets the buttons of an
''' existing FlowLayoutPanel to a common size, spreading the usable width over as many columns as
''' the minimum width allows.
''' </summary>
Public NotInheritable Class SaleButtons

    ''' <summary>
    ''' أحجام أزرار شاشة البيع. القيمة الصحيحة تُحفظ في ملف الإعداد، فلا تُغيَّر الأرقام.
    ''' </summary>
    Public Enum Sizes
        Small = 0
        Medium = 1
        Large = 2
    End Enum

    ''' <summary>المسافة بين الأزرار</summary>
    Public Const Gap As Integer = 6

    Private Sub New()
    End Sub

    Private Shared ReadOnly Property SettingFile() As String
        Get
            ' Kept in the shared machine data folder through AppPaths.DataFile, so every Windows
            ' account on the machine sees the same size.
            Return AppPaths.DataFile("sale-buttons.txt")
        End Get
    End Property

    ''' <summary>
    ''' الحجم المختار، محفوظ على مستوى الجهاز (الافتراضي: متوسط).
    ''' </summary>
    Public Shared Property Current() As Sizes
        Get
            Try
                If System.IO.File.Exists(SettingFile) Then
                    Dim v As Integer
                    ' Only 0 to 2 are accepted; a missing file, another number, text or a read
                    ' error all give Medium.
                    If Integer.TryParse(System.IO.File.ReadAllText(SettingFile).Trim(), v) _
                       AndAlso v >= 0 AndAlso v <= 2 Then
                        Return CType(v, Sizes)
                    End If
                End If
            Catch ex As System.Exception
                PublicFunctions.Log_Error("SaleButtons", "Current.Get", ex)
            End Try
            Return Sizes.Medium
        End Get
        Set(ByVal value As Sizes)
            Try
                ' Stored as the enum's integer text, for example "2" for Large.
                System.IO.File.WriteAllText(SettingFile, CInt(value).ToString())
            Catch ex As System.Exception
                PublicFunctions.Log_Error("SaleButtons", "Current.Set", ex)
            End Try
        End Set
    End Property

#Region "قياسات ثابتة (مجموعة الحجم الحالي)"
    Public Shared Function ItemMinWidth() As Integer
        ' Current reads the file on every call, so each measurement costs a file read.
        Select Case Current
            Case Sizes.Small : Return 110
            Case Sizes.Large : Return 150
            Case Else : Return 124
        End Select
    End Function

    Public Shared Function ItemHeight() As Integer
        Select Case Current
            Case Sizes.Small : Return 112
            Case Sizes.Large : Return 150
            Case Else : Return 128
        End Select
    End Function

    Public Shared Function GroupMinWidth() As Integer
        Select Case Current
            Case Sizes.Small : Return 110
            Case Sizes.Large : Return 150
            Case Else : Return 124
        End Select
    End Function

    Public Shared Function GroupHeight() As Integer
        Select Case Current
            Case Sizes.Small : Return 72
            Case Sizes.Large : Return 96
            Case Else : Return 84
        End Select
    End Function

    Public Shared Function NameFontSize() As Single
        Select Case Current
            Case Sizes.Large : Return 13.0!
            Case Else : Return 12.0!
        End Select
    End Function
#End Region

#Region "ملاءمة اللوحة"
    ''' <summary>
    ''' عرض تقديري لحاوية الأزرار يتّسع لعدد معيّن من الأعمدة.
    ''' </summary>
    Public Shared Function ItemsAreaFor(ByVal columns As Integer) As Integer
        ' With 4 columns at Medium: 4 × (124 + 6) + 6 = 526, plus the scroll bar width and 4.
        Return columns * (ItemMinWidth() + Gap) + Gap _
             + SystemInformation.VerticalScrollBarWidth + 4
    End Function

    ''' <summary>
    ''' يحسب عدد الأعمدة ضمن العرض المتاح ثم يوزّع العرض على الأزرار
    ''' بحيث لا يقلّ عرض الزر عن الحد الأدنى.
    ''' </summary>
    Public Shared Sub Fit(ByVal panel As FlowLayoutPanel, ByVal minWidth As Integer, ByVal height As Integer)
        If panel Is Nothing OrElse panel.IsDisposed Then Return

        ' The scroll bar width is always reserved, so the columns don't change when a vertical bar
        ' appears.
        Dim usable As Integer = panel.ClientSize.Width _
                               - panel.Padding.Horizontal _
                               - SystemInformation.VerticalScrollBarWidth - 2
        If usable <= 0 Then Return

        ' With 500 usable pixels and minWidth 124: 500 \ 130 = 3 columns, then w = 500 \ 3 − 6 =
        ' 160.
        Dim columns As Integer = usable \ (minWidth + Gap)
        If columns < 1 Then columns = 1

        Dim w As Integer = usable \ columns - Gap
        If w < minWidth Then w = minWidth

        panel.SuspendLayout()
        Try
            ' Widths are made to fit the usable width, so horizontal scrolling is switched off.
            panel.HorizontalScroll.Enabled = False
            panel.HorizontalScroll.Visible = False

            For Each c As Control In panel.Controls
                ' Gap \ 2 = 3 pixels on each side gives a gap of 6 between neighbours.
                c.Margin = New Padding(Gap \ 2)
                If c.Width <> w OrElse c.Height <> height Then c.Size = New Size(w, height)
            Next
        Finally
            ' ResumeLayout(True) performs the layout deferred since SuspendLayout, once for all
            ' resized controls.
            panel.ResumeLayout(True)
        End Try
    End Sub
#End Region

End Class
