''' <summary>
''' Maintains a list of appointment time windows, each a start time, an end time and an active flag,
''' through a grid and an add/edit/delete form. The field _ID ties the parts together: clicking a
''' grid row loads that row and its ID, Edit and Delete act only while an ID is held, and Add only
''' while none is. Every successful action and the Refresh button end in Clear, which drops the ID,
''' resets the inputs and reloads the grid from the data layer. The language is chosen in the
''' constructor before the controls are built, so the layout matches it.
''' </summary>
Public Class Frm_AppointmentSettings
    ''' <summary>
    ''' -1 means no row is selected, so Add is allowed and Edit and Delete are not; any other value
    ''' is the ID of the row loaded from the grid.
    ''' </summary>
    Dim _ID As Integer = -1
    Sub New()
        ' A stored value of 1 selects Arabic and any other value selects English; this runs before
        ' InitializeComponent so ChangeLayoutForm applies before the controls are created.
        If My.Settings.LanguagID = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' The Try block is empty, so this returns True every time and the checks in Add and Edit never
    ''' stop a save.
    ''' </summary>
    Function IsValid() As Boolean
        Try
        Catch ex As Exception
            Log_Error(Me.Text, "IsValid", ex)
        End Try

        Return True
    End Function


    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        Dim Obj As New BR_AppointmentSettings
        Dim DA_Obj As New DA_AppointmentSettings
        Try
            If Not IsValid() Then Return
            ' Insert runs only when no grid row is selected; with a row selected the click does
            ' nothing.
            If _ID = -1 Then
                Dim timeFromString As String = MTxt_FromTime.Text
                Dim originalFromTime As TimeSpan
                ' Parsed times are stored in TimeSpan's normalised form, so "9:30" is saved as
                ' "09:30:00"; text that fails to parse leaves FromTime unset on the object.
                Dim isFromTimeRead As Boolean = TimeSpan.TryParse(timeFromString, originalFromTime)
                If isFromTimeRead Then
                    Obj.FromTime = originalFromTime.ToString()
                End If

                Dim timeToString As String = MTxt_ToTime.Text
                Dim originalToTime As TimeSpan
                Dim isToTimeRead As Boolean = TimeSpan.TryParse(timeToString, originalToTime)
                If isToTimeRead Then
                    Obj.ToTime = originalToTime.ToString()
                End If


                Obj.IsActive = Cb_IsActive.Checked
                ' The ID returned here is dropped straight away by Clear below, so the form goes
                ' back to add mode after each insert.
                _ID = DA_Obj.Insert(Obj)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = resManager.GetString("SaveDone")
                Dim frm_Msg = New Frm_Message(resManager.GetString("SaveDone"), resManager.GetString("Save"), False, "", False)
                frm_Msg.ShowDialog()
                frm_Msg.Dispose()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Save_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Edit_Click(sender As Object, e As EventArgs) Handles Btn_Edit.Click
        Dim Obj As New BR_AppointmentSettings
        Dim DA_Obj As New DA_AppointmentSettings
        Try

            If Not IsValid() Then Return
            If _ID <> -1 Then
                Obj.ID = _ID
                ' Unlike Add, Edit passes the masked box text through without parsing it as a
                ' TimeSpan.
                Obj.FromTime = MTxt_FromTime.Text
                Obj.ToTime = MTxt_ToTime.Text
                Obj.IsActive = Cb_IsActive.Checked
                _ID = DA_Obj.Update(Obj)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = resManager.GetString("EditDone")
                Dim frm_Msg As New Frm_Message(resManager.GetString("EditDone"), resManager.GetString("Edit"), False, "", False)
                frm_Msg.ShowDialog()
                frm_Msg.Dispose()
                Clear()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Edit_Click", ex)
        End Try
    End Sub

    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        Dim Obj As New BR_AppointmentSettings
        Dim DA_Obj As New DA_AppointmentSettings
        Try
            If _ID <> -1 Then
                Obj.ID = _ID
                DA_Obj.Delete(Obj)
                lbl_Error.ForeColor = Color.Green
                lbl_Error.Text = resManager.GetString("DeleteDone")
                Dim frm_Msg As New Frm_Message(resManager.GetString("DeleteDone"), resManager.GetString("Delete"), False, "", False)
                frm_Msg.ShowDialog()
                frm_Msg.Dispose()
                Clear()
            Else
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = resManager.GetString("NoDataForDelete")
                MessageBox.Show(resManager.GetString("NoDataForDelete"), resManager.GetString("Delete"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Dim frm_Msg As New Frm_Message(resManager.GetString("NoDataForDelete"), resManager.GetString("Delete"), False, "", False)
                frm_Msg.ShowDialog()
                frm_Msg.Dispose()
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
    ''' Restores add mode: the ID returns to -1, IsActive defaults to checked, and FillGV reloads
    ''' the grid so it shows the stored rows.
    ''' </summary>
    Sub Clear()
        _ID = -1
        MTxt_ToTime.Text = String.Empty
        MTxt_FromTime.Text = String.Empty
        Cb_IsActive.Checked = True
        lbl_Error.Text = ""
        FillGV()

    End Sub
    Sub FillColor()
        ' The colour settings are read as ARGB integers stored as text; a value that is not a
        ' valid Integer throws here.
        Label21.BackColor = Color.FromArgb(CType(My.Settings("SystemColor").ToString(), Integer))
        Label21.ForeColor = Color.FromArgb(CType(My.Settings("TextColor").ToString(), Integer))
        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CType(My.Settings("SystemColor").ToString(), Integer))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CType(My.Settings("TextColor").ToString(), Integer))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black
    End Sub

    Private Sub Frm_AppointmentSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' FillColor runs before Clear, so if a colour setting fails to convert, the exception
            ' skips Clear and the grid stays empty until Refresh.
            FillColor()
            Clear()
        Catch ex As Exception
            Log_Error(Me.Text, "Frm_AppointmentSettings_Load", ex)
        End Try
    End Sub

    Sub FillGV()
        Dim Obj As New BR_AppointmentSettings
        Dim DA_Obj As New DA_AppointmentSettings
        ' The grid is rebound to a fresh table on each call; the cells read in gv_data_CellClick
        ' must map to columns of this result.
        Dim dt As DataTable = DA_Obj.SelectAll()
        gv_data.DataSource = dt
    End Sub

    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If Not GridGuard.IsDataRow(sender, e) Then
            Return
        End If
        Try
            ' Index -1 is the header row, so header clicks load nothing.
            If e.RowIndex > -1 Then
                ' A DBNull cell falls back to a default: -1 for the ID, which leaves the form in
                ' add mode, an empty string for the times, and True for IsActive.
                _ID = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ID").Value), -1, gv_data.Rows(e.RowIndex).Cells("Col_ID").Value)
                MTxt_FromTime.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_FromTime").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_FromTime").Value).ToString()
                MTxt_ToTime.Text = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_ToTime").Value), "", gv_data.Rows(e.RowIndex).Cells("Col_ToTime").Value).ToString()
                ' The value becomes the text "True" or "False" and VB converts it back to Boolean,
                ' so a stored False unchecks the box.
                Cb_IsActive.Checked = IIf(IsDBNull(gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value), True, gv_data.Rows(e.RowIndex).Cells("Col_IsActive").Value).ToString()

            End If
        Catch ex As Exception
            Log_Error(Me.Text, "gv_data_CellClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' These handlers have no Handles clause, so they run only if attached with AddHandler.
    ''' </summary>
    Private Sub Txt_TaxValue_TextChanged(sender As Object, e As EventArgs)
        lbl_Error.Text = ""
    End Sub
    Private Sub Txt_ArTax_KeyDown(sender As Object, e As KeyEventArgs)
        ' Pressing Enter or Tab switches the input language to English.
        If ((e.KeyData = Keys.Return) Or (e.KeyData = Keys.Tab)) Then
            ChangeLang("EN")
        End If
    End Sub

    Private Sub Txt_ArTax_MouseDown(sender As Object, e As MouseEventArgs)
        ' Drag becomes True on a press or move and False only on release.
        Drag = True

    End Sub

    Private Sub Txt_ArTax_MouseMove(sender As Object, e As MouseEventArgs)
        Drag = True

    End Sub

    Private Sub Txt_ArTax_MouseUp(sender As Object, e As MouseEventArgs)
        Drag = False

    End Sub

    Private Sub Txt_EnTax_TextChanged(sender As Object, e As EventArgs)

    End Sub



    Private Sub Txt_EnTax_MouseDown(sender As Object, e As MouseEventArgs)
        Drag = True

    End Sub

    Private Sub Txt_EnTax_MouseMove(sender As Object, e As MouseEventArgs)


        Drag = True

    End Sub

    Private Sub Txt_EnTax_MouseUp(sender As Object, e As MouseEventArgs)
        Drag = False

    End Sub


    ''' <summary>
    ''' Clicking this box switches the input language to Arabic, and clicking Txt_EnTax switches it
    ''' to English.
    ''' </summary>
    Private Sub Txt_ArTax_Click(sender As Object, e As EventArgs)
        ChangeLang("AR")
    End Sub

    Private Sub Txt_EnTax_Click(sender As Object, e As EventArgs)
        ChangeLang("EN")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub GroupBox2_Paint(sender As Object, e As PaintEventArgs) Handles GroupBox2.Paint
        ' Clearing with the form's BackColor erases the default group box drawing; only the
        ' caption is then redrawn at (10, 0). The Using block disposes the font on each paint.
        e.Graphics.Clear(BackColor)
        Using fnt As New Font("Arial", 10, FontStyle.Regular)
            e.Graphics.DrawString(Me.GroupBox2.Text, fnt, Brushes.Black, New PointF(10, 0))
        End Using
    End Sub
End Class
