' Previews and prints item labels for the products form. RefreshLabelPreview ties the print button
' to the QR and barcode checkboxes and the item code, and when QR is ticked it draws a label
' preview over PictureBox1 using ItemCodes.DrawLabel. Both print helpers build content with
' LabelContent() and pass a copy count from NumericUpDown1 to ItemCodes.PrintLabels, logging any
' error and showing an error toast.
Partial Public Class Frm_Products
    Inherits PointOfSale_System.Frm_Design

    ' ── Label-printing state ───────────────────────────────────────

    'Required by the Windows Form Designer

#Region "Label UI  (checkbox + print button + toolbar)"

    ''' <summary>Reflects the QR / barcode checkbox state on the print button and the label preview.</summary>
    Private Sub RefreshLabelPreview()
        Try
            Dim hasCode As Boolean = txt_Code.Text.Trim().Length > 0

            If _cbQr.Checked Then
                Btn_PrintBarcodee.Enabled = hasCode
            ElseIf Not (CB_Barcode.Checked AndAlso CB_ItemName.Checked) OrElse Not hasCode Then
                Btn_PrintBarcodee.Enabled = False
            End If

            ' Attaches the preview once, to PictureBox1's container, so it can be laid over it.
            If _labelPreview.Parent Is Nothing AndAlso PictureBox1.Parent IsNot Nothing Then
                PictureBox1.Parent.Controls.Add(_labelPreview)
            End If

            _labelPreview.Visible = _cbQr.Checked AndAlso _labelPreview.Parent IsNot Nothing
            If Not _labelPreview.Visible Then Return

            _labelPreview.Bounds = PictureBox1.Bounds
            _labelPreview.BringToFront()

            Dim bmp As New Bitmap(210, 130)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                ' The 5-pixel inset leaves a white margin, a 200×120 label inside the 210×130
                ' bitmap.
                ItemCodes.DrawLabel(g, New Rectangle(5, 5, 200, 120), LabelContent())
            End Using
            Replace(_labelPreview, bmp)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "RefreshLabelPreview", ex)
        End Try
    End Sub

#End Region

#Region "Label print helpers"

    ''' <summary>Print a QR-enabled label using the dedicated QR print button.</summary>
    Private Sub PrintQr_Click(sender As Object, e As EventArgs)
        Try
            Dim c = LabelContent()
            ' Replaces the barcode and name from LabelContent, then forces QR on and bars off.
            c.Barcode   = _loadedBarcode
            c.ItemName  = Txt_ProductNameAr.Text.Trim()
            c.ShowQr    = True
            c.ShowBars  = False
            ' Math.Max keeps a count of 0 at one copy; False asks for printing rather than
            ' preview.
            ItemCodes.PrintLabels(c, Math.Max(1, CInt(NumericUpDown1.Value)), False, Me)
            Toast.Success(Me, UiText.T("أُرسل ملصق QR إلى الطابعة."))
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "PrintQr_Click", ex)
            Toast.[Error](Me, UiText.T("تعذّرت الطباعة — تأكّد من الطابعة في الإعدادات ← خيارات عامة."))
        End Try
    End Sub

    Private Sub PrintQrLabel(isPreview As Boolean)
        Try
            ' This path passes the count without clamping and uses LabelContent unchanged.
            ItemCodes.PrintLabels(LabelContent(), CInt(NumericUpDown1.Value), isPreview, Me)
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "PrintQrLabel", ex)
            Toast.[Error](Me, UiText.T("تعذّرت الطباعة — تأكّد من الطابعة في الإعدادات ← خيارات عامة."))
        End Try
    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally runs the base disposal even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
