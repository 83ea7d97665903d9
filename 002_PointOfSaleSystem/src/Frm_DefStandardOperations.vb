' A Windows Forms screen for keeping standard operations (tasks) tied to a service product, each
' with Arabic and English names, an order number, text and image placement, size, an optional
' image and a video file. The grid lists the saved rows, and clicking a row copies it into the
' fields and sets _ID. Add, Edit and Delete read those fields, call DA_DefStandardOperations, and
' then call Clear, which resets the fields and rebinds the grid. Each grid rebind raises
' DataBindingComplete, which rebuilds the "previous task" dropdown. Picking from that dropdown
' runs the same row-loading path as a grid click.
#Region "Imports"
Imports System.Data.SqlClient
Imports System.IO
Imports SELNOLOR
Imports DA_POS
#End Region

Public Class Frm_DefStandardOperations

    #Region "Attributes"
    ''' <summary>
    ''' Key of the record now loaded into the fields, with -1 meaning none. Grid clicks and
    ''' Insert/Update results set it, Clear sets it back to -1, and Edit and Delete do nothing
    ''' useful while it is -1.
    ''' </summary>
    Dim _ID As Integer = -1
#End Region

    #Region "Properties"
    ''' <summary>
    ''' Set to "picked" when an image is chosen from the picture box. Nothing shown here reads it.
    ''' </summary>
    Private imglocation As String
#End Region

    ''' <summary>
    ''' The language is chosen before InitializeComponent runs. A LanguagID setting of 1 gives
    ''' Arabic, and any other value gives English.
    ''' </summary>
    Public Sub New()
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Check if all data entered are valid
    ''' </summary>
    Public Function IsValid() As Boolean
        ' Checks the Arabic name, then the service, then the order, and returns False at the first
        ' failure after focusing that field. An exception is logged, and control then reaches the
        ' final Return True.
        Try
            Dim ordered As Integer

            ' Text that equals the watermark placeholder counts as blank. For example, "Arabic
            ' Name" in the English UI fails here even though it is not empty.
            If txt_ArDescription.Text.Trim = "" OrElse txt_ArDescription.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
                lbl_Error.Text = ResManager.GetString("PleaseEnterArDescription") ''  "من فضلك ادخل  الاسم بالعربى"
                lbl_Error.ForeColor = Color.Red
                Dim frm As New Frm_Message(ResManager.GetString("PleaseEnterArDescription"), ResManager.GetString("Save"), False, "", False)
                frm.ShowDialog()
                txt_ArDescription.Focus()
                Return False
            End If

            ' SelectedValue is Nothing when FillServiceName bound nothing or no item is selected.
            ' This check only sets the label and shows no dialog box.
            If Cmb_ServiceName.SelectedValue Is Nothing Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = UiText.T("اختر الخدمة أولاً")
                Cmb_ServiceName.Focus()
                Return False
            End If

            ' The order must parse as a whole number above zero. For example, "3" passes, while
            ' "0", "-2", "abc" and "" all fail.
            If Not Integer.TryParse(Txt_Ordered.Text.Trim(), ordered) OrElse ordered <= 0 Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("PleaseEnterOrdered")  '"من فضلك ادخل  الترتيب أكبر من الصفر"
                Dim frm As New Frm_Message(ResManager.GetString("PleaseEnterOrdered"), ResManager.GetString("Save"), False, "", False)
                frm.ShowDialog()
                Txt_Ordered.Focus()
                Return False
            End If

        Catch ex As Exception
            Log_Error(Me.Text, "IsValid", ex)

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds a BR_DefStandardOperations from the fields, inserts it, reports success and resets
    ''' the form.
    ''' </summary>
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim BR As New BR_DefStandardOperations
        Dim DA As New DA_DefStandardOperations
        Try
            If IsValid() Then
                ' When there is no picture, the stream stays empty, so StandardImage is saved as a
                ' zero-length byte array rather than Nothing.
                Dim sm As New System.IO.MemoryStream
                If Not IsNothing(Pic_StandardImage.Image) Then
                    ImageFiles.WriteTo(sm, Pic_StandardImage.Image)
                End If
                BR.StandardImage = sm.ToArray
                BR.IsActive = Cb_IsActive.Checked
                BR.ArDescription = txt_ArDescription.Text
                BR.EnDescription = Txt_EnDescription.Text
                ' Assigns the text as-is and lets VB convert it. IsValid has already confirmed it
                ' parses as a positive integer.
                BR.Ordered = Me.Txt_Ordered.Text
                BR.ServiceID = Cmb_ServiceName.SelectedValue
                ' Location and LocationText store the combo's item position, not a value. The grid
                ' click restores them with SelectedIndex, so the order of the combo items must not
                ' change.
                BR.Location = Me.Cmb_Location.SelectedIndex
                BR.LocationText = Me.Cmb_LocationText.SelectedIndex
                ' NumericUpDown values are Decimal. Convert.ToInt32 rounds halves to even, so 10.5
                ' becomes 10 and 11.5 becomes 12.
                BR.Width = Convert.ToInt32(ND_Width.Value)
                BR.hight = Convert.ToInt32(ND_hight.Value)
                BR.VideoPath = txtVideoPath.Text 'add this line for VedioPath
                ' The new key is stored, but Clear below resets _ID to -1, so no record stays
                ' selected after adding.
                _ID = DA.Insert(BR)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("SaveDone") '"تم الاضافة بنجاح"
                Dim frm As New Frm_Message(ResManager.GetString("SaveDone"), ResManager.GetString("Save"), False, "", False)
                frm.ShowDialog()
                Clear()


            End If

        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the record in _ID with the current fields. If no row has been picked (_ID = -1), it
    ''' passes validation and then does nothing, with no message.
    ''' </summary>
    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim BR As New BR_DefStandardOperations
        Dim DA As New DA_DefStandardOperations
        Try
            If IsValid() Then
                If Not _ID = -1 Then
                    BR.ID = _ID
                    BR.ArDescription = Txt_ArDescription.Text
                    BR.EnDescription = Txt_EnDescription.Text
                    BR.ServiceID = Cmb_ServiceName.SelectedValue
                    BR.Ordered = Me.Txt_Ordered.Text
                    BR.LocationText = Me.Cmb_LocationText.SelectedIndex
                    BR.Location = Me.Cmb_Location.SelectedIndex
                    BR.Width = Convert.ToInt32(ND_Width.Value)
                    BR.hight = Convert.ToInt32(ND_hight.Value)
                    BR.VideoPath = txtVideoPath.Text 'add this line for VedioPath
                    Dim sm As New System.IO.MemoryStream
                    If Not IsNothing(Pic_StandardImage.Image) Then
                        ImageFiles.WriteTo(sm, Pic_StandardImage.Image)
                    End If
                    ' The image is taken again from the picture box. A picture removed with
                    ' Btn_ClearImage is therefore saved as an empty byte array.
                    BR.StandardImage = sm.ToArray
                    BR.IsActive = Cb_IsActive.Checked

                    ' Update's return value goes into _ID, but Clear resets it to -1 straight
                    ' after.
                    _ID = DA.Update(BR)
                    lbl_Error.ForeColor = Color.Green
                    lbl_Error.Text = ResManager.GetString("EditDone") '"تم التعديل  بنجاح"
                    Dim frm As New Frm_Message(ResManager.GetString("EditDone"), ResManager.GetString("Edit"), False, "", False)
                    frm.ShowDialog()
                    Clear()


                End If
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim BR As New BR_DefStandardOperations
        Dim DA As New DA_DefStandardOperations
        Try
            ' Delete needs a loaded row. Otherwise the else branch reports that there is nothing
            ' to delete and still resets the form.
            If Not _ID = -1 Then
                ' The Yes/No prompt is skipped when RowActions.ConfirmedByRow is True. Button2
                ' (No) is the default, so pressing Enter cancels.
                If Not RowActions.ConfirmedByRow AndAlso MessageBox.Show(
                        UiText.T("حذف المهمة «") & txt_ArDescription.Text.Trim & UiText.T("»؟"), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

                BR.ID = _ID
                DA.Delete(BR)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = ResManager.GetString("DeleteDone")  '"تم الحذف  بنجاح"
                Dim frm As New Frm_Message(ResManager.GetString("DeleteDone"), ResManager.GetString("Delete"), False, "", False)
                frm.ShowDialog()
                Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = ResManager.GetString("NoDataForDelete") '" لا يوجد بيانات للحذف"
                Dim frm As New Frm_Message(ResManager.GetString("NoDataForDelete"), ResManager.GetString("Delete"), False, "", False)
                frm.ShowDialog()
                Clear()
            End If


        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Delete_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs) Handles Btn_Refresh.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Resets every field to its new-entry state and sets _ID back to -1. It ends with FillGV,
    ''' which rebinds the grid and, through DataBindingComplete, rebuilds the previous-task
    ''' dropdown.
    ''' </summary>
    Public Sub Clear()
        _ID = -1
        ' Emptying the Arabic box raises its TextChanged handler, which shows the required-name
        ' marker again.
        txt_ArDescription.Text = ""
        Txt_EnDescription.Text = ""
        Txt_Ordered.Text = ""
        lbl_Error.Text = ""
        SafeUI.SelectFirst(Cmb_Location)
        ND_Width.Value = 0
        ND_hight.Value = 0
        SafeUI.SelectFirst(Cmb_ServiceName)
        SafeUI.SelectFirst(Cmb_LocationText)
        txt_ArDescription.Focus()
        Pic_StandardImage.Image = Nothing
        Pic_StandardImage.ImageLocation = ""
        ' New entries default to active.
        Cb_IsActive.Checked = True
        txtVideoPath.Text = ""
        FillGV()
    End Sub

    ''' <summary>
    ''' Clears both the path and the bitmap so the picture box neither shows nor reloads the old
    ''' image.
    ''' </summary>
    Private Sub Btn_ClearImage_Click(sender As Object, e As EventArgs) Handles Btn_ClearImage.Click
        Pic_StandardImage.ImageLocation = ""
        Pic_StandardImage.Image = Nothing
    End Sub

    ''' <summary>
    ''' The SystemColor and TextColor settings hold ARGB integers stored as text. A value that
    ''' cannot convert throws here, and the caller's Try catches and logs it.
    ''' </summary>
    Public Sub FillColor()
        Label3.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString))
        Btn_ClearImage.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString))
        btn_vedio.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString))
        Label3.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString))
        Btn_ClearImage.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString))
        btn_vedio.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString))
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings.Item("SystemColor").ToString))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings.Item("TextColor").ToString))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' FillServiceName must run before Clear, because Clear selects the first service. Clear also
    ''' fills the grid for the first time.
    ''' </summary>
    Private Sub Frm_DefStandardOperations_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            FillServiceName()
            FillColor()
            Clear()
            ArabicTextLoad(txt_ArDescription)
            EnglishTextLoad(Txt_EnDescription)
            ChangeLang("AR")
            txt_ArDescription.Select()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_DefStandardOperations_Load", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Binds the service combo to every product. KeepServicesOnly later narrows the list. With zero
    ''' rows the combo stays unbound, and IsValid's service check then fails.
    ''' </summary>
    Public Sub FillServiceName()
        Dim DA As New DA_Products

        Try
            Dim dt As DataTable
            dt = DA.SelectAll("Select")
            If dt.Rows.Count > 0 Then
                ' ValueMember and DisplayMember are set before DataSource, so the binding uses the
                ' ID and ProductName columns straight away.
                Me.Cmb_ServiceName.ValueMember = "ID"
                Me.Cmb_ServiceName.DisplayMember = "ProductName"
                Me.Cmb_ServiceName.DataSource = dt
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "FillService", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the grid's data with a fresh SelectAll result. This raises DataBindingComplete,
    ''' which is hooked to FillPreviousTasks in Tasks_Load.
    ''' </summary>
    Public Sub FillGV()

        Dim DA As New DA_DefStandardOperations
        Dim BR As New BR_DefStandardOperations
        Dim dt As DataTable = DA.SelectAll
        gv_data.DataSource = dt
    End Sub

    ''' <summary>
    ''' Copies the clicked row into the fields and sets _ID. PrevTask_Picked also calls it directly
    ''' with a column-0 event for a chosen row.
    ''' </summary>
    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then Exit Sub
        Try
            If e.RowIndex > -1 Then
                ' IIf evaluates both branches, so each cell is read twice. A DBNull ID gives -1,
                ' which leaves the form in "nothing selected" mode.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                txt_ArDescription.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ArDescription").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ArDescription").Value)
                Txt_EnDescription.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_EnDescription").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_EnDescription").Value)
                ' A missing order shows as 0, which IsValid rejects if the user saves without
                ' changing it.
                Txt_Ordered.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Ordered").Value), 0, gv_data.Rows(e.RowIndex).Cells("Col_Ordered").Value)
                ' A null service sets SelectedValue to -1. That value is not expected in the
                ' product list, so the combo shows no matching service.
                Cmb_ServiceName.SelectedValue = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ServiceID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ServiceID").Value)
                ' The stored numbers are item positions saved by Add and Edit, and they go
                ' straight back into SelectedIndex.
                Cmb_LocationText.SelectedIndex = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_LocationText").Value), 0, gv_data.Rows(e.RowIndex).Cells("Col_LocationText").Value)
                Cmb_Location.SelectedIndex = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Location").Value), 0, gv_data.Rows(e.RowIndex).Cells("Col_Location").Value)
                ND_Width.Value = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_Width").Value), 0, gv_data.Rows(e.RowIndex).Cells("Col_Width").Value)
                ND_hight.Value = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_hight").Value), 0, gv_data.Rows(e.RowIndex).Cells("Col_hight").Value)
                ' When there is no stored image, Nothing is passed to StreamToImage.
                Pic_StandardImage.Image = StreamToImage(IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_StandardImage").Value), Nothing, gv_data.Rows(e.RowIndex).Cells("Col_StandardImage").Value), Text)
                ' A missing IsActive value counts as active, which matches Clear's default.
                Cb_IsActive.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value), True, gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value)
                txtVideoPath.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_VideoPath").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_VideoPath").Value)

            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user choose an image through ImageFiles.Pick. Cancelling returns Nothing and leaves
    ''' the current picture as it is.
    ''' </summary>
    Private Sub Pic_StandardImage_Click(sender As Object, e As EventArgs) Handles Pic_StandardImage.Click
        Try
            Dim picked = ImageFiles.Pick(Me)
            If picked IsNot Nothing Then
                ' ImageLocation is cleared so the picture box does not reload an earlier file path
                ' over the chosen bitmap.
                Pic_StandardImage.ImageLocation = Nothing
                Pic_StandardImage.Image = picked
                imglocation = "picked"
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_ChooseImage_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the required-name marker and clears any error text on each edit.
    ''' </summary>
    Private Sub Txt_ArDescription_TextChanged(sender As Object, e As EventArgs) Handles txt_ArDescription.TextChanged
        If txt_ArDescription.Text.Length > 0 Then
            Lbl_ErrArName.Visible = False
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = True
        End If
        lbl_Error.Text = ""
        ArabicTextTextChanged(txt_ArDescription)
        ' This second check decides the marker's final state. Typing "abc" hides it, while text
        ' equal to the placeholder keeps it visible, just as IsValid treats it as blank.
        If txt_ArDescription.Text = IIf(LanguageID = Languages.Arabic, UiText.T("الاسم العربي"), "Arabic Name") Then
            Lbl_ErrArName.Visible = True
        Else
            lbl_Error.Text = ""
            Lbl_ErrArName.Visible = False
        End If
    End Sub

    Private Sub Txt_Ordered_TextChanged(sender As Object, e As EventArgs) Handles Txt_Ordered.TextChanged
        lbl_Error.Text = ""

    End Sub

    Private Sub Txt_ArDescription_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_ArDescription.KeyDown
        ' Enter or Tab moves to the English name and switches the input language to English. The
        ' Arabic-text helper still receives the key afterwards.
        If e.KeyData = Keys.Enter Or e.KeyData = Keys.Tab Then
            Txt_EnDescription.Focus()
            ChangeLang("EN")
        End If
        ArabicTextKeyDown(txt_ArDescription, e)
    End Sub

    Private Sub Txt_EnDescription_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_EnDescription.KeyDown
        ' Enter moves on to the order field and switches the input language back to Arabic.
        If e.KeyData = Keys.Enter Then
            Txt_Ordered.Focus()
            ChangeLang("AR")
        End If
        EnglishTextKeyDown(Txt_EnDescription, e)
    End Sub


    Private Sub Txt_Ordered_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Ordered.KeyDown
        ' Enter returns to the Arabic name, so entry cycles Arabic name, English name, order.
        If e.KeyData = Keys.Enter Then
            txt_ArDescription.Focus()
        End If

    End Sub

    Private Sub Txt_ArDescription_MouseDown(sender As Object, e As MouseEventArgs) Handles txt_ArDescription.MouseDown
        ' Drag stays True through mouse down and move and becomes False on mouse up.
        Drag = True
        ArabicTextMouseDown(txt_ArDescription)
    End Sub

    Private Sub Txt_ArDescription_MouseMove(sender As Object, e As MouseEventArgs) Handles txt_ArDescription.MouseMove
        Drag = True
        ArabicTextMouseMove(txt_ArDescription)
    End Sub

    Private Sub Txt_ArDescription_MouseUp(sender As Object, e As MouseEventArgs) Handles txt_ArDescription.MouseUp
        Drag = False
    End Sub

    Private Sub Txt_EnDescription_TextChanged(sender As Object, e As EventArgs) Handles Txt_EnDescription.TextChanged
        EnglishTextTextChanged(Txt_EnDescription)
    End Sub

    Private Sub Txt_EnDescription_MouseDown(sender As Object, e As MouseEventArgs) Handles Txt_EnDescription.MouseDown
        Drag = True
        EnglishTextMouseDown(Txt_EnDescription)
    End Sub

    Private Sub Txt_EnDescription_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt_EnDescription.MouseMove
        Drag = True
        EnglishTextMouseMove(Txt_EnDescription)
    End Sub

    Private Sub Txt_EnDescription_MouseUp(sender As Object, e As MouseEventArgs) Handles Txt_EnDescription.MouseUp
        Drag = False
    End Sub

    ''' <summary>
    ''' Clicking a name box selects its whole text and switches to the matching input language.
    ''' </summary>
    Private Sub Txt_ArDescription_Click(sender As Object, e As EventArgs) Handles txt_ArDescription.Click
        ChangeLang("AR")
        txt_ArDescription.SelectAll()
    End Sub

    Private Sub Txt_EnDescription_Click(sender As Object, e As EventArgs) Handles Txt_EnDescription.Click
        Txt_EnDescription.SelectAll()
        ChangeLang("EN")
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub

    ''' <summary>
    ''' Lets the user choose a video, copies it into a Videos folder under StationFiles.DataFolder,
    ''' and stores the copy's path rather than the original's.
    ''' </summary>
    Private Sub btn_vedio_Click(sender As Object, e As EventArgs) Handles btn_vedio.Click
        ' Create a new instance of the OpenFileDialog
        Dim openFileDialog As New OpenFileDialog()

        ' Set filter options and the title
        openFileDialog.Filter = "Video Files|*.mp4;*.avi;*.mov;*.mkv;*.flv|All Files|*.*"
        openFileDialog.Title = "Select a Video File"

        ' Show the OpenFileDialog to the user
        If openFileDialog.ShowDialog() = DialogResult.OK Then
            ' Get the selected file path
            Dim selectedFilePath As String = openFileDialog.FileName

            ' Copy the selected file into the local videos folder
            Dim destinationPath As String = Path.Combine(StationFiles.DataFolder, "Videos")
            ' The Videos folder is created on first use.
            If Not Directory.Exists(destinationPath) Then
                Directory.CreateDirectory(destinationPath)
            End If

            ' Only the file name is kept. For example, D:\clips\intro.mp4 becomes
            ' <DataFolder>\Videos\intro.mp4, and a file there with the same name is overwritten.
            Dim newFilePath As String = Path.Combine(destinationPath, Path.GetFileName(selectedFilePath))
            Try
                ' Copy the file to the destination directory
                If Not String.Equals(Path.GetFullPath(selectedFilePath), Path.GetFullPath(newFilePath), StringComparison.OrdinalIgnoreCase) Then
                    File.Copy(selectedFilePath, newFilePath, True)
                End If
                Me.txtVideoPath.Text = newFilePath 'add this line for VedioPath
            Catch ex As Exception
                ' Handle any exceptions that occur during file copying
                MessageBox.Show($"An error occurred: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This handles Load along with Frm_DefStandardOperations_Load. KeepServicesOnly needs Cmb_ServiceName to already
    ''' be bound by FillServiceName. If the DataSource is not yet a DataTable, it returns without
    ''' filtering.
    ''' </summary>
    Private Sub Tasks_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Narrows the services, arranges the field layout, adds the previous-task dropdown and
        ' restyles the video button. Any failure is logged, and the form stays open.
        Try
            KeepServicesOnly()

            ' Panel3 is taken out of GroupBox3 and anchored top-left before FieldCard.Arrange lays
            ' out the labelled rows. Panel3 is then passed back in as an argument.
            GroupBox3.Controls.Remove(Panel3)
            Panel3.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            FieldCard.Arrange(GroupBox3, Nothing, New FieldCard.Row() {
                FieldCard.Field(UiText.T("الخدمة *"), Cmb_ServiceName, Nothing, False),
                FieldCard.Field(UiText.T("الاسم العربي *"), Txt_ArDescription, Nothing, True),
                FieldCard.Field(UiText.T("الاسم الانجليزي"), Txt_EnDescription, Nothing, True),
                FieldCard.Field(UiText.T("الترتيب *"), Txt_Ordered, Nothing, False),
                FieldCard.Field(UiText.T("موقع الكتابة"), Cmb_LocationText, Nothing, False),
                FieldCard.Field(UiText.T("موقع الصورة"), Cmb_Location, Nothing, False),
                FieldCard.Field(UiText.T("العرض"), ND_Width, Nothing, False),
                FieldCard.Field(UiText.T("الارتفاع"), ND_hight, Nothing, False),
                FieldCard.Field(UiText.T("ملف الفيديو"), txtVideoPath, btn_vedio, False),
                FieldCard.Check(Cb_IsActive)
            }, Panel3, New Control() {ToolStrip1}, 1)

            ' Adds the previous-task dropdown to the toolbar. It is wired to DataBindingComplete,
            ' so every rebind of the grid refills it. It is also filled once now, because the grid
            ' may already be bound.
            ToolStrip1.Items.Add(New ToolStripSeparator())
            ToolStrip1.Items.Add(New ToolStripLabel("مهمة سابقة:"))
            _prevTasks.ToolTipText = UiText.T("المهام المدخلة سابقاً — اختر واحدة لإعادة استعمالها أو تعديلها")
            ToolStrip1.Items.Add(_prevTasks)
            AddHandler _prevTasks.SelectedIndexChanged, AddressOf PrevTask_Picked
            AddHandler gv_data.DataBindingComplete, AddressOf FillPreviousTasks
            FillPreviousTasks()

            ' The video button's text and background image are removed, and it gets a flat style
            ' with an import icon in the theme colours.
            btn_vedio.Text = String.Empty
            btn_vedio.BackgroundImage = Nothing
            btn_vedio.FlatStyle = FlatStyle.Flat
            btn_vedio.BackColor = ModernTheme.Surface
            btn_vedio.FlatAppearance.BorderColor = ModernTheme.Border
            btn_vedio.Image = LineIcons.Get_(LineIcons.Kind.Import, 18, ModernTheme.Accent)
            btn_vedio.ImageAlign = ContentAlignment.MiddleCenter
            ButtonIcons.Keep(btn_vedio)
            Dim visitTip As New ToolTip()
            visitTip.SetToolTip(btn_vedio, UiText.T("اختيار ملف الفيديو"))
        Catch ex As Exception
            Log_Error(Me.Text, "Tasks_Load", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Limits the service combo to rows whose ProductType is 1. It changes nothing if the combo is
    ''' not bound to a DataTable, if the column is missing, or if no row matches, so the full
    ''' product list is then kept.
    ''' </summary>
    Private Sub KeepServicesOnly()
        Dim dt = TryCast(Cmb_ServiceName.DataSource, DataTable)
        If dt Is Nothing OrElse Not dt.Columns.Contains("ProductType") Then Return
        Dim services = dt.Select("ProductType = 1")
        If services.Length = 0 Then Return
        ' Clone copies only the schema, and ImportRow copies each matching row. Rebinding keeps
        ' the ValueMember and DisplayMember set earlier.
        Dim only = dt.Clone()
        For Each r In services
            only.ImportRow(r)
        Next
        Cmb_ServiceName.DataSource = only
    End Sub

    ' "الأسماء السابقة" dropdown — entered standard operations.
    Private _fillingTasks As Boolean
    ''' <summary>
    ''' Drop-down-only list of earlier tasks, fixed at 260 pixels wide.
    ''' </summary>
    Private ReadOnly _prevTasks As New ToolStripComboBox() With {
        .DropDownStyle = ComboBoxStyle.DropDownList, .AutoSize = False, .Width = 260}
    ''' <summary>
    ''' Dropdown entry. ToString supplies the text shown, and RowIndex is the grid row the entry
    ''' came from when the list was built.
    ''' </summary>
    Private NotInheritable Class TaskItem
        Public ReadOnly Label As String
        Public ReadOnly RowIndex As Integer
        Public Sub New(ByVal itemLabel As String, ByVal itemRowIndex As Integer)
            Me.Label = itemLabel : Me.RowIndex = itemRowIndex
        End Sub
        Public Overrides Function ToString() As String
            Return Label
        End Function
    End Class
    ''' <summary>
    ''' Rebuilds the dropdown from the grid rows, skipping the new-row placeholder and rows without
    ''' an Arabic name. Captions are "name — service" and are removed as duplicates without regard
    ''' to case. For example, "Wash — Car" twice gives one entry, while "Wash — Car" and "Wash —
    ''' Bike" give two.
    ''' </summary>
    Private Sub FillPreviousTasks()
        ' _fillingTasks makes PrevTask_Picked ignore selection changes raised while the list is
        ' rebuilt. Finally clears the flag even if building fails.
        _fillingTasks = True
        Try
            _prevTasks.Items.Clear()
            Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each row As DataGridViewRow In gv_data.Rows
                If row.IsNewRow Then Continue For
                ' A DBNull cell converts to an empty string, so missing names and services need no
                ' separate check.
                Dim ar = Convert.ToString(row.Cells("Col_ArDescription").Value).Trim()
                If ar.Length = 0 Then Continue For
                Dim service = Convert.ToString(row.Cells("Col_ProductNameAr").Value).Trim()
                Dim caption = If(service.Length > 0, ar & "  —  " & service, ar)
                If seen.Add(caption) Then _prevTasks.Items.Add(New TaskItem(caption, row.Index))
            Next
        Catch ex As Exception
            Log_Error(Me.Text, "FillPreviousTasks", ex)
        Finally
            _fillingTasks = False
        End Try
    End Sub
    ''' <summary>
    ''' Loads the chosen task by selecting its grid row and replaying a cell click on column 0.
    ''' Entries whose row index is past the current row count are ignored.
    ''' </summary>
    Private Sub PrevTask_Picked(ByVal sender As Object, ByVal e As EventArgs)
        If _fillingTasks Then Exit Sub
        Dim task = TryCast(_prevTasks.SelectedItem, TaskItem)
        If task Is Nothing OrElse task.RowIndex >= gv_data.Rows.Count Then Exit Sub
        gv_data.ClearSelection()
        gv_data.Rows(task.RowIndex).Selected = True
        gv_data_CellClick(gv_data, New DataGridViewCellEventArgs(0, task.RowIndex))
        txt_ArDescription.Focus()
    End Sub
End Class
