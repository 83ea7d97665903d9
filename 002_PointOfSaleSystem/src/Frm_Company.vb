' Keeps company information records behind a Windows Forms screen. The user clicks a grid row to
' load it into the fields, then adds, edits or deletes it through DA_CompanyInformations. Each
' write calls AppEvents.NotifyCompanyChanged and then Clear, which blanks the fields and reloads
' the grid. The private _ID field ties these steps together: -1 means a new record, and any other
' value is the record loaded from the grid. On load the form takes its colors from settings, lays
' its fields out as cards and may prefill the name and tax number from an active license.
Imports SELNOLOR
Imports DA_POS
Imports System.IO

Public Class Frm_Company
    ''' <summary>
    ''' Holds the record currently loaded from the grid, or -1 when none is. Add inserts only at -1,
    ''' while Edit and Delete act only on other values. gv_data_CellClick sets it and Clear resets
    ''' it. The CrudBar lambda also reads it, each time it is called, to decide whether a record is
    ''' selected.
    ''' </summary>
    Private _ID As Integer = -1
    ''' <summary>
    ''' Only Pic_Logo_Click writes this field; nothing shown here reads it.
    ''' </summary>
    Dim imglocation As String

    Public Sub New()
        ' A LanguagID setting of 1 selects Arabic and any other value selects English. This is
        ' decided before ChangeLayoutForm and InitializeComponent run.
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If

        ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub Btn_AddImage_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Btn_ClearImage_Click(sender As Object, e As EventArgs) Handles Btn_ClearImage.Click
        ' Both the path and the image are cleared, so the box shows nothing and a later save
        ' stores an empty logo.
        Pic_Logo.ImageLocation = ""
        Pic_Logo.Image = Nothing
    End Sub

    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim bll As New SELNOLOR.BR_CompanyInformations
        Dim DA As New DA_POS.DA_CompanyInformations
        Try
            ' Validation runs first. For a new record it also includes the duplicate-name check,
            ' so nothing is built or written unless every check passes.
            If Not IsValid() Then
                Exit Sub
            End If
            ' The insert happens only when no grid row is loaded. With a row loaded, a click
            ' passes validation and then does nothing, so Edit must be used instead.
            If _ID = -1 Then
                bll.ArName = Txt_ArName.Text
                bll.EnName = Txt_EnName.Text
                bll.CompAddress = Txt_CompAddress.Text
                bll.Phone = Txt_Phone.Text
                bll.Fax = Txt_Fax.Text
                bll.Website = Txt_Website.Text
                bll.Email = Txt_Email.Text
                ' When there is no logo, nothing is written to the stream, and ToArray then gives
                ' a zero-length byte array rather than Nothing.
                Dim MS As New System.IO.MemoryStream

                If Not IsNothing(Pic_Logo.Image) Then
                    ImageFiles.WriteTo(MS, Pic_Logo.Image)
                End If

                bll.Logo = MS.ToArray
                bll.UnderTax = CB_UnderTax.Checked
                bll.TaxNumber = Txt_TaxNumber.Text
                bll.StartWorkDate = Dtp_StartWorkDate.Value
                bll.StartWork = Dtp_StartWork.Value
                bll.EndWork = Dtp_EndWork.Value
                bll.TaxDate = Dtp_TaxDate.Value

                ' _ID receives the value returned by Insert, but the Clear call below sets it back
                ' to -1 and reloads the grid. The form therefore always returns to a blank
                ' new-record state after a save.
                _ID = DA.Insert(bll)
                ' Listeners are told only after the database write succeeds. If Insert throws,
                ' control jumps to the catch block and no notification or success message appears.
                AppEvents.NotifyCompanyChanged()

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("SaveDone")
                Dim F_Message As New Frm_Message(ResManager.GetString("SaveDone"), ResManager.GetString("Save"), False, "", False)
                F_Message.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the Arabic name, the address and the phone in that order, then checks for a duplicate
    ''' name. It stops at the first failure: it sets the red label, shows a modal message, focuses
    ''' the offending box and returns False. Each test compares the text with an empty string
    ''' exactly, so a value made only of spaces passes.
    ''' </summary>
    Function IsValid() As Boolean
        Try


            If Txt_ArName.Text = "" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("PleaseEnterArName")
                Dim F_Message As New Frm_Message(ResManager.GetString("PleaseEnterArName"), ResManager.GetString("Save"), False, "", False)
                F_Message.ShowDialog()
                Txt_ArName.Focus()
                Return False
            End If

            If Txt_CompAddress.Text = "" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("CompAddress")
                Dim F_Message As New Frm_Message(ResManager.GetString("CompAddress"), ResManager.GetString("Add"), False, "", False)
                F_Message.ShowDialog()
                Txt_CompAddress.Focus()
                Return False
            End If

            If Txt_Phone.Text = "" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("PhoneNo")
                Dim F_Message As New Frm_Message(ResManager.GetString("PhoneNo"), ResManager.GetString("Add"), False, "", False)
                F_Message.ShowDialog()
                Txt_Phone.Focus()
                Return False
            End If

            ' The duplicate-name check applies only to new records. When editing a loaded record,
            ' its existing name is not compared against the table.
            If _ID = -1 Then
                Dim Bll As New SELNOLOR.BR_CompanyInformations
                Dim DA As New DA_POS.DA_CompanyInformations

                Bll.ArName = Txt_ArName.Text
                ' Only ArName is filled on the request object. Any nonzero result from the lookup
                ' is treated as the name already being taken.
                If DA.CheckCompanyNameIsExsist(Bll) <> 0 Then
                    lbl_Error.ForeColor = Color.Red
                    lbl_Error.Text = ResManager.GetString("CheckNameIsExsist")
                    Dim F_Message As New Frm_Message(ResManager.GetString("CheckNameIsExsist"), ResManager.GetString("Add"), False, "", False)
                    F_Message.ShowDialog()
                    Txt_ArName.Focus()
                    Return False
                End If

            End If
        Catch ex As Exception
            ' An exception during validation is shown to the user and counts as a failed check, so
            ' the caller stops before writing.
            ShowError(Me.Text, "IsValid", ex)
            Return False
        End Try
        Return True
    End Function


    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim bll As New SELNOLOR.BR_CompanyInformations
        Dim DA As New DA_POS.DA_CompanyInformations
        Try
            If Not IsValid() Then
                Exit Sub
            End If
            ' Updates run only for a record loaded from the grid, and the loaded _ID is sent as
            ' the key. With _ID at -1 the click passes validation and then does nothing.
            If _ID <> -1 Then
                bll.ID = _ID
                bll.ArName = Txt_ArName.Text
                bll.EnName = Txt_EnName.Text
                bll.CompAddress = Txt_CompAddress.Text
                bll.Phone = Txt_Phone.Text
                bll.Fax = Txt_Fax.Text
                bll.Website = Txt_Website.Text
                bll.Email = Txt_Email.Text
                Dim MS As New System.IO.MemoryStream

                If Not IsNothing(Pic_Logo.Image) Then
                    ImageFiles.WriteTo(MS, Pic_Logo.Image)
                End If

                ' As in Btn_Add_Click, clearing the logo and then saving stores a zero-length
                ' array in place of the previous image.
                bll.Logo = MS.ToArray
                bll.UnderTax = CB_UnderTax.Checked
                bll.TaxNumber = Txt_TaxNumber.Text
                bll.StartWorkDate = Dtp_StartWorkDate.Value
                bll.StartWork = Dtp_StartWork.Value
                bll.EndWork = Dtp_EndWork.Value
                bll.TaxDate = Dtp_TaxDate.Value

                _ID = DA.Update(bll)
                AppEvents.NotifyCompanyChanged()
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("EditDone")
                Dim F_Message As New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                F_Message.ShowDialog()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim bll As New SELNOLOR.BR_CompanyInformations
        Dim DA As New DA_POS.DA_CompanyInformations

        Try
            ' With no record loaded, a red "nothing to delete" message is shown instead. Both
            ' branches still reach the Clear call below, which resets the form and reloads the
            ' grid.
            If _ID <> -1 Then
                bll.ID = _ID
                DA.Delete(bll)
                AppEvents.NotifyCompanyChanged()

                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone")
                Dim F_Message As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                F_Message.ShowDialog()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("NoDataForDelete")
                Dim F_Message As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                F_Message.ShowDialog()
            End If
            Clear()
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Returns the form to new-record mode and reloads the grid, so the grid reflects the latest
    ''' insert, update or delete. Setting CB_UnderTax to False fires CB_UnderTax_CheckedChanged when
    ''' the box was checked. That handler clears and disables the tax number and tax date and calls
    ''' ChangeLang("AR") before the lines after it run.
    ''' </summary>
    Sub Clear()
        _ID = -1
        Txt_ArName.Text = ""
        Txt_EnName.Text = ""
        Txt_CompAddress.Text = ""
        Txt_Phone.Text = ""
        Txt_Fax.Text = ""
        Txt_Email.Text = ""
        Txt_Website.Text = ""
        CB_UnderTax.Checked = False
        Txt_TaxNumber.Text = ""
        ' All four pickers reset to the current moment. The same fallback is used for null dates
        ' in gv_data_CellClick.
        Dtp_StartWorkDate.Value = Date.Now
        Dtp_StartWork.Value = Date.Now
        Dtp_EndWork.Value = Date.Now
        Dtp_TaxDate.Value = Date.Now
        Pic_Logo.Image = Nothing
        Pic_Logo.ImageLocation = ""
        lbl_Error.Text = ""
        Txt_ArName.Focus()
        ' The grid is reloaded last, after the fields are reset.
        FillGV()
    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        ' GridGuard.IsDataRow screens out clicks that do not fall on a data row. The RowIndex test
        ' below also excludes the header row, which reports -1.
        If Not GridGuard.IsDataRow(sender, e) Then
            Exit Sub
        End If
        Try
            If e.RowIndex > -1 Then
                ' Each cell is tested for DBNull and replaced with a default: -1 for the ID, ""
                ' for text and Date.Now for dates. For example, a row whose Col_Fax is null leaves
                ' Txt_Fax empty. IIf evaluates both branches, but both read the same cell, so
                ' nothing extra runs.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)

                Txt_ArName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArName").Value)
                Txt_EnName.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnName").Value)
                Txt_CompAddress.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_CompAddress").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_CompAddress").Value)
                Txt_Phone.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Phone").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Phone").Value)
                Txt_Fax.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Fax").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Fax").Value)
                Txt_Website.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Website").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Website").Value)
                Txt_Email.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Email").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_Email").Value)
                Dtp_StartWorkDate.Value = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_StartWorkDate").Value), Date.Now, gv_data.Rows(e.RowIndex).Cells("Col_StartWorkDate").Value)
                Dtp_StartWork.Value = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_StartWork").Value), Date.Now, gv_data.Rows(e.RowIndex).Cells("Col_StartWork").Value)
                Dtp_EndWork.Value = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EndWork").Value), Date.Now, gv_data.Rows(e.RowIndex).Cells("Col_EndWork").Value)
                Dtp_TaxDate.Value = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_TaxDate").Value), Date.Now, gv_data.Rows(e.RowIndex).Cells("Col_TaxDate").Value)

                ' A null logo cell passes Nothing to StreamToImage; otherwise the stored bytes are
                ' turned back into an image. Me.Text is passed in along with the value.
                Pic_Logo.Image = StreamToImage(IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Logo").Value), Nothing, gv_data.Rows(e.RowIndex).Cells("Col_Logo").Value), Me.Text)

                ' A null tax flag defaults to checked. Setting Checked can fire
                ' CB_UnderTax_CheckedChanged, which on unchecking blanks and disables the tax
                ' number. That is why the tax number is assigned after this line: in the other
                ' order, the loaded number would be erased.
                CB_UnderTax.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_UnderTax").Value), True, gv_data.Rows(e.RowIndex).Cells("Col_UnderTax").Value)

                Txt_TaxNumber.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_TaxNumber").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_TaxNumber").Value)
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the full result of SelectAll to the grid. gv_data_CellClick reads cells by the Col_
    ''' names, so the grid must have columns with those names.
    ''' </summary>
    Sub FillGV()
        Dim Da As New DA_POS.DA_CompanyInformations
        Dim bll As New SELNOLOR.BR_CompanyInformations
        Dim Dt As DataTable = Da.SelectAll()
        gv_data.DataSource = Dt
    End Sub
    Public Sub FillColor()
        ' SystemColor and TextColor are stored as integer ARGB values in string form and parsed
        ' with CType. A setting that is not numeric throws here, and that exception is caught and
        ' logged by Frm_Company_Load.
        Label3.BackColor = Color.FromArgb(CType(My.Settings("SystemColor").ToString, Integer))
        Btn_ClearImage.BackColor = Color.FromArgb(CType(My.Settings("SystemColor").ToString, Integer))
        Label3.ForeColor = Color.FromArgb(CType(My.Settings("TextColor").ToString, Integer))
        Btn_ClearImage.ForeColor = Color.FromArgb(CType(My.Settings("TextColor").ToString, Integer))
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CType(My.Settings("SystemColor").ToString, Integer))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CType(My.Settings("TextColor").ToString, Integer))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Private Sub Frm_Company_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Clear runs before ApplyLicenseIdentity, so license values land in the freshly
            ' blanked fields instead of being wiped. Later calls to Clear, after a save or a
            ' refresh, do not reapply them.
            FillColor()
            Clear()
            ArabicTextLoad(Txt_ArName)
            EnglishTextLoad(Txt_EnName)
            ' The session starts in Arabic input, since focus goes to the Arabic name first.
            ChangeLang("AR")
            ApplyLicenseIdentity()
            ArrangeCard()
            Txt_ArName.Select()   ' cursor straight into the Arabic company name

        Catch ex As Exception
            Log_Error(Me.Text, "Frm_Company_Load", ex)
        End Try

        ' CrudBar is attached outside the Try block, so the toolbar is wired even if an earlier
        ' setup step failed. The lambda is evaluated on demand and reports whether a record is
        ' currently loaded.
        CrudBar.Attach(Me, ToolStrip1, Function() _ID <> -1, Txt_ArName, True, False)
    End Sub

    ' Company data laid out as labeled vertical cards (FieldCard) with Arabic labels.
    Private Sub ArrangeCard()
        ' The photo frame is wider, with the Clear-Logo button docked to its base
        ' and the logo zoomed to fill the rest of the frame.
        Panel9.Size = New Size(170, 190)
        ' The logo fills the frame and keeps its proportions, while the Clear-Logo button takes a
        ' fixed 34-pixel strip along the bottom.
        Pic_Logo.Dock = DockStyle.Fill
        Pic_Logo.SizeMode = PictureBoxSizeMode.Zoom
        Btn_ClearImage.Dock = DockStyle.Bottom
        Btn_ClearImage.Height = 34
        ' The cards follow the Enter-key chain from the Arabic name through the tax date. The two
        ' working-hours pickers at the end are not on that chain and can only be reached by mouse
        ' or Tab. Labels go through UiText.T before display.
        FieldCard.Arrange(GroupBox3, Nothing,
            {FieldCard.Field(UiText.T("الاسم العربي *"), Txt_ArName, Nothing, False),
             FieldCard.Field(UiText.T("الاسم الانجليزي"), Txt_EnName, Nothing, False),
             FieldCard.Field(UiText.T("العنوان"), Txt_CompAddress, Nothing, False),
             FieldCard.Field(UiText.T("رقم الهاتف"), Txt_Phone, Nothing, False),
             FieldCard.Field(UiText.T("فاكس"), Txt_Fax, Nothing, False),
             FieldCard.Field(UiText.T("الموقع"), Txt_Website, Nothing, False),
             FieldCard.Field(UiText.T("البريد الالكتروني"), Txt_Email, Nothing, False),
             FieldCard.Field(UiText.T("تاريخ التسجيل"), Dtp_StartWorkDate, Nothing, False),
             FieldCard.Heading(UiText.T("الضريبة")),
             FieldCard.Check(CB_UnderTax),
             FieldCard.Field(UiText.T("الرقم الضريبي"), Txt_TaxNumber, Nothing, False),
             FieldCard.Field(UiText.T("تاريخ التسجيل الضريبي"), Dtp_TaxDate, Nothing, False),
             FieldCard.Heading(UiText.T("أوقات العمل")),
             FieldCard.Field(UiText.T("بداية العمل"), Dtp_StartWork, Nothing, False),
             FieldCard.Field(UiText.T("نهاية العمل"), Dtp_EndWork, Nothing, False)},
            Panel9, Nothing, 2)
    End Sub

    ' When the license is active, fill the empty company name and tax number from it
    ' and show until when the identity is verified; in demo mode, show a notice.
    Private Sub ApplyLicenseIdentity()
        Try
            ' Only the Active and Demo states change the form. Any other state leaves the fields
            ' and the status label untouched.
            Select Case PointOfSale_System.Licensing.LicenseManager.State
                Case PointOfSale_System.Licensing.LicenseState.Active
                    Dim p = PointOfSale_System.Licensing.LicenseManager.Current
                    ' An active state with no license details is treated as having nothing to
                    ' apply.
                    If p Is Nothing Then Exit Sub
                    ' License values fill a field only when that field is blank after trimming and
                    ' the license value is not blank. Anything the user typed is never
                    ' overwritten.
                    If Txt_ArName.Text.Trim.Length = 0 AndAlso Not String.IsNullOrWhiteSpace(p.CompanyName) Then
                        Txt_ArName.Text = p.CompanyName
                    End If
                    If Txt_TaxNumber.Text.Trim.Length = 0 AndAlso Not String.IsNullOrWhiteSpace(p.TaxNumber) Then
                        Txt_TaxNumber.Text = p.TaxNumber
                    End If
                    lbl_Error.ForeColor = Color.FromArgb(16, 140, 90)
                    ' The expiry is stored in UTC. It is converted to local time before being
                    ' formatted as year/month/day for the status line.
                    lbl_Error.Text = UiText.T("منشأة مشتركة — الهوية موثّقة حتى ") & p.ExpiresAtUtc.ToLocalTime().ToString("yyyy/MM/dd")
                Case PointOfSale_System.Licensing.LicenseState.Demo
                    lbl_Error.ForeColor = Color.FromArgb(200, 140, 20) ' amber
                    lbl_Error.Text = UiText.T("نسخة تجريبية — تُوثَّق بيانات منشأتك رسمياً عند الاشتراك.")
            End Select
        Catch ex As Exception
            Log_Error(Me.Text, "ApplyLicenseIdentity", ex)
        End Try
    End Sub
    Private Sub Txt_ArName_TextChanged(sender As Object, e As EventArgs) Handles Txt_ArName.TextChanged
        ' The later If block decides the final visibility of Lbl_ErrArName. The marker is shown
        ' only when the box holds exactly the placeholder text for the current language, and
        ' lbl_Error ends up cleared in every case.
        If Txt_ArName.Text.Length > 0 Then
            Lbl_ErrArName.Visible = False
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = True
        End If
        lbl_Error.Text = ""
        ' ArabicTextTextChanged is called on every change, after the error label has been reset.
        ArabicTextTextChanged(Txt_ArName)
        If Txt_ArName.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
            Lbl_ErrArName.Visible = True
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = False
        End If
    End Sub

    Private Sub Txt_CompAddress_TextChanged(sender As Object, e As EventArgs) Handles Txt_CompAddress.TextChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_Phone_TextChanged(sender As Object, e As EventArgs) Handles Txt_Phone.TextChanged
        lbl_Error.Text = ""
    End Sub

    Private Sub Txt_ArName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_ArName.KeyDown
        ' Only Enter and Tab move on from the Arabic name, and both switch input to English for
        ' the next box. ArabicTextKeyDown still receives every key, including these two.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnName.Focus()
            ChangeLang("EN")
        End If
        ArabicTextKeyDown(Txt_ArName, e)
    End Sub

    Private Sub Txt_EnName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EnName.KeyDown
        ' Enter moves on to the address and switches input back to Arabic.
        If e.KeyData = Keys.Enter Then
            Txt_CompAddress.Focus()
            ChangeLang("AR")
        End If
        EnglishTextKeyDown(Txt_EnName, e)
    End Sub

    Private Sub Txt_CompAddress_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_CompAddress.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Phone.Focus()
        End If
    End Sub

    Private Sub Txt_Phone_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Phone.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Fax.Focus()
        End If
    End Sub

    Private Sub Txt_Fax_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Fax.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Website.Focus()
        End If
    End Sub

    Private Sub Txt_Website_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Website.KeyDown
        If e.KeyData = Keys.Enter Then
            Txt_Email.Focus()
        End If
    End Sub

    Private Sub Txt_Email_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Email.KeyDown
        If e.KeyData = Keys.Enter Then
            ' The chain continues to the registration date and then to the tax checkbox, skipping
            ' the logo.
            Dtp_StartWorkDate.Focus()
        End If

    End Sub

    Private Sub Dtp_StartWorkDate_KeyDown(sender As Object, e As KeyEventArgs) Handles Dtp_StartWorkDate.KeyDown
        If e.KeyData = Keys.Enter Then
            CB_UnderTax.Focus()
        End If
    End Sub

    Private Sub CB_UnderTax_KeyDown(sender As Object, e As KeyEventArgs) Handles CB_UnderTax.KeyDown
        If e.KeyData = Keys.Enter Then
            ' Enter on a checked box empties the tax number before focusing it, so the user types
            ' it fresh. Enter on an unchecked box goes back to the Arabic name.
            If CB_UnderTax.Checked = True Then
                Txt_TaxNumber.Text = ""
                Txt_TaxNumber.Focus()
            Else
                Txt_ArName.Focus()
            End If
        End If
    End Sub

    Private Sub Txt_TaxNumber_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_TaxNumber.KeyDown
        If e.KeyData = Keys.Enter Then
            Dtp_TaxDate.Focus()
        End If
    End Sub

    Private Sub Dtp_TaxDate_KeyDown(sender As Object, e As KeyEventArgs) Handles Dtp_TaxDate.KeyDown
        If e.KeyData = Keys.Enter Then
            ' Enter on the tax date ends the chain and wraps back to the Arabic name in Arabic
            ' input, ready for the next record.
            ChangeLang("AR")
            Txt_ArName.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Checking enables the tax number and tax date and moves focus there. Unchecking blanks and
    ''' disables both, so a record without tax cannot keep a stale tax number. Clear and
    ''' gv_data_CellClick also trigger this handler when they change Checked.
    ''' </summary>
    Private Sub CB_UnderTax_CheckedChanged(sender As Object, e As EventArgs) Handles CB_UnderTax.CheckedChanged
        If CB_UnderTax.Checked = True Then
            Txt_TaxNumber.Focus()
            Txt_TaxNumber.Enabled = True
            Dtp_TaxDate.Enabled = True
        Else
            Txt_ArName.Focus()
            ChangeLang("AR")
            Txt_TaxNumber.Text = ""
            Txt_TaxNumber.Enabled = False
            Dtp_TaxDate.Enabled = False
        End If
    End Sub
    Private Sub Txt_ArName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseDown
        ' The shared Drag flag is set on mouse down and mouse move and reset on mouse up. The
        ' Arabic and English name boxes keep it the same way around their helper calls.
        Drag = True
        ArabicTextMouseDown(Txt_ArName)
    End Sub

    Private Sub Txt_ArName_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseMove
        Drag = True
        ArabicTextMouseMove(Txt_ArName)
    End Sub

    Private Sub Txt_ArName_MouseUp(sender As Object, e As MouseEventArgs) Handles Txt_ArName.MouseUp
        Drag = False
    End Sub

    Private Sub Txt_EnName_TextChanged(sender As Object, e As EventArgs) Handles Txt_EnName.TextChanged
        EnglishTextTextChanged(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseDown
        Drag = True
        EnglishTextMouseDown(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseMove
        Drag = True
        EnglishTextMouseMove(Txt_EnName)
    End Sub

    Private Sub Txt_EnName_MouseUp(sender As Object, e As MouseEventArgs) Handles Txt_EnName.MouseUp
        Drag = False
    End Sub


    Private Sub Txt_ArName_Click(sender As Object, e As EventArgs) Handles Txt_ArName.Click
        ' Clicking a name box switches input to its language and selects the whole text, so typing
        ' replaces it.
        ChangeLang("AR")
        Txt_ArName.SelectAll()
    End Sub

    Private Sub Txt_EnName_Click(sender As Object, e As EventArgs) Handles Txt_EnName.Click
        ChangeLang("EN")
        Txt_EnName.SelectAll()
    End Sub

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    ' Lets the user pick a logo image and shows it in the logo frame.
    Private Sub Pic_Logo_Click(sender As Object, e As EventArgs) Handles Pic_Logo.Click
        Try
            ' Pick returns Nothing when no image is chosen, and the current logo is then kept.
            ' Clearing ImageLocation first stops the box from showing a file path instead of the
            ' picked image.
            Dim img = PointOfSale_System.ImageFiles.Pick(Me)
            If img IsNot Nothing Then
                Pic_Logo.ImageLocation = Nothing
                Pic_Logo.Image = img
                imglocation = "picked"
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_ChooseImage_Click", ex)
        End Try
    End Sub

    Private Sub Btn_CloseSol_Click_1(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        ' This is the Close handler wired to Btn_CloseSol.
        Me.Close()
    End Sub
End Class
