' Manages hold tables in a grid fed by DA_POS.DA_HoldTables: the name box and the top buttons add,
' rename and delete tables, and the left panel previews and replaces the picture of the selected
' table or a single shared picture. Each data change runs inside Act, which shows a wait cursor
' and reports failures, and ends with Reload. Reload refetches the image dictionary and the table
' list together and restores the previous selection. ShowSelected reads _images the same way
' TableImage does: the table's own entry first, then the "*" entry, then the built-in Table
' resource.
Imports System.Drawing.Drawing2D

''' <summary>
''' شاشة إدارة طاولات/سلّات الانتظار: إضافة بالاسم، تعديل الاسم، حذف، وتعيين صورة
''' لكل طاولة أو صورة واحدة مشتركة للجميع (تُصغَّر الصورة المختارة قبل الحفظ).
''' </summary>
Public Class Frm_HoldTables
    Inherits Form

    Private ReadOnly _grid As New DataGridView With {
        .Dock = DockStyle.Fill,
        .ReadOnly = True,
        .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False,
        .RowHeadersVisible = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
        .MultiSelect = False,
        .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill,
        .BorderStyle = BorderStyle.None}
    Private ReadOnly _name As New TextBox With {.Width = 200, .Margin = New Padding(0, 7, 8, 0)}
    Private ReadOnly _preview As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White}
    ''' <summary>
    ''' Replaced wholesale by each Reload, so the preview never mixes images from an older fetch
    ''' with a newer list.
    ''' </summary>
    Private _images As New Dictionary(Of String, Byte()) ' اسم الطاولة → صورة، "*" = المشتركة

    ''' <summary>صورة الطاولة المحفوظة: الخاصّة ثم المشتركة ثم الافتراضية.
    ''' مصغّرة بحذر (BMP جديدة) حتّى لا تمدّ مستطيل الزرّ لعرض الصورة الأصلية.</summary>
    Public Shared Function TableImage(images As Dictionary(Of String, Byte()), holdId As String) As Drawing.Image
        Dim blob As Byte() = Nothing
        ' A Nothing holdId becomes "" so TryGetValue is not given a null key. A table without its
        ' own entry falls back to "*", and with neither entry the code skips straight to the
        ' default resource.
        If images IsNot Nothing AndAlso
           (images.TryGetValue(If(holdId, ""), blob) OrElse images.TryGetValue("*", blob)) Then
            Try
                Using ms As New IO.MemoryStream(blob)
                    Using full As Drawing.Image = Drawing.Image.FromStream(ms)
                        ' Fits the height to 72 pixels and scales the width to keep the aspect
                        ' ratio. For example, 400x200 gives 144x72. The Max(1, …) guards avoid
                        ' dividing by zero and a zero-sized bitmap.
                        Dim th As Integer = 72, tw As Integer = Math.Max(1, CInt(full.Width * th / Math.Max(1, full.Height)))
                        ' Very wide images are capped at 150 wide and the height is recomputed
                        ' instead. For example, 600x100 first gives 432 wide, which becomes
                        ' 150x25.
                        If tw > 150 Then
                            tw = 150
                            th = Math.Max(1, CInt(full.Height * tw / Math.Max(1, full.Width)))
                        End If
                        ' The thumbnail is a new bitmap, so it survives disposal of the stream and
                        ' the decoded image. The caller owns it.
                        Dim thumb As New Drawing.Bitmap(tw, th)
                        Using g As Drawing.Graphics = Drawing.Graphics.FromImage(thumb)
                            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                            g.DrawImage(full, 0, 0, tw, th)
                        End Using
                        Return thumb
                    End Using
                End Using
            Catch ex As Exception
                ' Undecodable bytes are logged and the code falls through to the default picture,
                ' so callers always get an image.
                PublicFunctions.Log_Error(NameOf(Frm_HoldTables), "TableImage", ex)
            End Try
        End If
        Return My.Resources.Table
    End Function

    Public Sub New()
        Text = UiText.T("الانتظار")
        Me.Name = NameOf(Frm_HoldTables)
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(980, 620)
        MinimumSize = New Size(820, 480)
        BackColor = ModernTheme.Canvas
        Font = ModernTheme.BodyFont
        RightToLeft = RightToLeft.Yes
        RightToLeftLayout = True

        ModernSkin.SkinGrid(_grid)
        AddHandler _grid.SelectionChanged, Sub() ShowSelected()
        ' Fires after each DataSource assignment. Only the ID, StatusName and ImageName columns
        ' stay visible, with localized headers, and every other column the list returns is hidden.
        AddHandler _grid.DataBindingComplete, Sub()
                                                  For Each col As DataGridViewColumn In _grid.Columns
                                                      Select Case col.DataPropertyName
                                                          Case "ID" : col.HeaderText = "الطاولة / السلّة"
                                                          Case "StatusName" : col.HeaderText = "الحالة"
                                                          Case "ImageName" : col.HeaderText = "الصورة"
                                                          Case Else : col.Visible = False
                                                      End Select
                                                  Next
                                              End Sub

        ' The fill PictureBox is added before the edge-docked bars and label, so WinForms docks
        ' those first and the picture takes the space left over.
        Dim preview As New Panel With {.Dock = DockStyle.Left, .Width = 300, .Padding = New Padding(10), .BackColor = ModernTheme.Surface}
        preview.Controls.Add(_preview)
        preview.Controls.Add(Bar(DockStyle.Bottom, Btn(UiText.T("صورة لهذه الطاولة…"), AddressOf PickImage), Btn(UiText.T("إزالة الصورة"), AddressOf ClearImage)))
        preview.Controls.Add(Bar(DockStyle.Bottom, Btn(UiText.T("صورة واحدة للجميع…"), AddressOf PickShared)))
        preview.Controls.Add(New Label With {.Dock = DockStyle.Top, .Height = 26, .Text = UiText.T("الصورة"), .ForeColor = ModernTheme.TextSecondary})
        ' The grid (Fill) is added before the side panel, top bar and heading. This lets the later
        ' edge-docked controls claim their edges first and the grid fill the rest.
        Controls.Add(_grid)
        Controls.Add(preview)

        Dim addBtn = Btn(UiText.T("إضافة"), AddressOf AddTable)
        Dim renameBtn = Btn(UiText.T("تعديل الاسم"), AddressOf RenameTable)
        Dim deleteBtn = Btn(UiText.T("حذف"), AddressOf DeleteTable)
        Dim reloadBtn = Btn(UiText.T("تحديث"), AddressOf Reload)
        Controls.Add(Bar(DockStyle.Top,
            New Label With {.Text = UiText.T("الاسم:"), .AutoSize = True, .Margin = New Padding(0, 10, 6, 0)},
            _name, addBtn, renameBtn, deleteBtn, reloadBtn))
        CrudBar.Bind(Me, addBtn, renameBtn, deleteBtn, reloadBtn, Function() SelectedName() IsNot Nothing, Nothing, _name, False, False)

        Controls.Add(New Label With {.Dock = DockStyle.Top, .Height = 40, .Padding = New Padding(60, 10, 60, 0), .Text = Text, .Font = ModernTheme.HeadingFont, .BackColor = ModernTheme.Surface})
        ScreenChrome.AddExitButton(Me, Nothing)
        ModernRtl.ApplyArabicLogic(Me)

        ' Loading waits until the form is shown, so a failure message from Act appears over a
        ' visible window.
        AddHandler Me.Shown, Sub() Act(UiText.T("تحميل الطاولات"), AddressOf Reload)
    End Sub

    Private Shared Function Bar(dock As DockStyle, ParamArray items As Control()) As FlowLayoutPanel
        Dim f As New FlowLayoutPanel With {.Dock = dock, .Height = 46, .Padding = New Padding(6, 6, 6, 0), .WrapContents = False, .BackColor = ModernTheme.Surface}
        f.Controls.AddRange(items)
        Return f
    End Function

    Private Shared Function Btn(text As String, handler As Action) As Button
        Dim b As New Button With {.Text = text, .AutoSize = True, .Height = 32, .Margin = New Padding(0, 0, 8, 0), .Cursor = Cursors.Hand}
        ModernLayout.Secondary(b)
        AddHandler b.Click, Sub() handler()
        Return b
    End Function

    ''' <summary>كل عملية تمرّ من هنا — رسالة عربية عند أي فشل غير مُمسك.</summary>
    Private Sub Act(what As String, body As Action)
        Try
            Me.Cursor = Cursors.WaitCursor
            body()
        Catch ex As Exception
            PublicFunctions.ShowError(Me.Name, what, ex, what)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private ReadOnly Property Key As String
        Get
            ' The concrete type name serves as the permission key passed to AppPermissions for
            ' add, edit and delete checks.
            Return Me.GetType.Name
        End Get
    End Property

    Private Sub Reload()
        ' قاعدة لم تُرقَّ بعد (058): شاشة فارغة + نصيحة بدل استثناء.
        If Not DA_POS.DA_HoldTables.IsInstalled Then
            MessageBox.Show(UiText.T("قاعدة البيانات لم تُرقَّ بعد (058). أعد تشغيل البرنامج ليُطبَّق التحديث."),
                            Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        End If
        ' Read before rebinding, because assigning DataSource replaces the rows and moves
        ' CurrentRow.
        Dim keep = SelectedName() ' يُحافظ على الاختيار الحالي بعد إعادة التحميل
        _images = DA_POS.DA_HoldTables.Images
        _grid.DataSource = DA_POS.DA_HoldTables.List
        If keep IsNot Nothing Then
            ' Reselects the row whose ID matches the old selection. Setting CurrentCell also
            ' scrolls to it and raises SelectionChanged.
            For Each row As DataGridViewRow In _grid.Rows
                If Convert.ToString(row.Cells("ID").Value) = keep Then
                    row.Selected = True
                    _grid.CurrentCell = row.Cells("ID")
                    Exit For
                End If
            Next
        End If
        ' Called explicitly as well, because when nothing was reselected the preview and name box
        ' must still reflect the new data.
        ShowSelected()
        ' The next-name suggestion only replaces the name box when there was no earlier selection,
        ' so a reload does not overwrite the selected table's name.
        If _grid.Rows.Count > 0 AndAlso keep Is Nothing Then _name.Text = DA_POS.DA_HoldTables.NextName()
    End Sub

    ''' <summary>اسم الطاولة المحدّدة من العمود "ID"، أو Nothing إن لم يُحدَّد شيء.</summary>
    Private Function SelectedName() As String
        ' Before the first binding there are no columns, and Cells("ID") would throw, so this
        ' returns Nothing instead.
        If _grid.CurrentRow Is Nothing OrElse _grid.Columns.Count = 0 Then Return Nothing
        Return Convert.ToString(_grid.CurrentRow.Cells("ID").Value)
    End Function

    Private Sub ShowSelected()
        Dim tableName = SelectedName()
        If tableName Is Nothing Then Return
        ' Copies the selected name into the name box, which is why AddTable treats a name equal to
        ' the selection as "no new name typed".
        _name.Text = tableName
        Dim blob As Byte() = Nothing
        If Not _images.TryGetValue(tableName, blob) Then _images.TryGetValue("*", blob)
        Dim old = _preview.Image
        ' A per-table blob wins, then the shared blob, then the resource picture.
        _preview.Image = If(blob IsNot Nothing, PublicFunctions.StreamToImage(blob, Text), My.Resources.Table)
        ' نتخلّص من الصورة السابقة.
        If old IsNot Nothing AndAlso Not (old Is _preview.Image) Then old.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the permission flag as is, and shows a warning naming the refused action only when
    ''' it is False.
    ''' </summary>
    Private Function Allowed(can As Boolean, what As String) As Boolean
        If can Then Return True
        MessageBox.Show(UiText.T("لا تملك صلاحية «") & what & UiText.T("» في هذه الشاشة."),
                        Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return False
    End Function

    ''' <summary>اختيار صورة (أيٌّ مقاس)؛ تُصغَّر إلى 360 بكسل على الأكثر وتُحفظ PNG.</summary>
    Private Function ChooseImage() As Byte()
        Using dlg As New OpenFileDialog With {
            .Title = UiText.T("اختر صورة"),
            .Filter = UiText.T("الصور|*.png;*.jpg;*.jpeg;*.bmp;*.gif"),
            .RestoreDirectory = True}
            ' Cancelling the dialog returns Nothing, which the callers treat as "no change".
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return Nothing
            ' Using disposes the image and releases the file Image.FromFile holds open before the
            ' bytes are returned.
            Using src As Image = Image.FromFile(dlg.FileName)
                ' The scale is capped at 1, so small images are never enlarged. For example,
                ' 1440x720 gives k = 0.25 and a 360x180 result, while 200x100 keeps k = 1.
                Dim k As Double = Math.Min(1, 360 / Math.Max(src.Width, src.Height))
                Using bmp As New Bitmap(Math.Max(1, CInt(src.Width * k)), Math.Max(1, CInt(src.Height * k)))
                    Using g = Graphics.FromImage(bmp)
                        g.InterpolationMode = InterpolationMode.HighQualityBicubic
                        g.DrawImage(src, 0, 0, bmp.Width, bmp.Height)
                    End Using
                    Using ms As New IO.MemoryStream
                        bmp.Save(ms, Imaging.ImageFormat.Png)
                        Return ms.ToArray
                    End Using
                End Using
            End Using
        End Using
    End Function

    Private Sub AddTable()
        If Not Allowed(AppPermissions.CanAdd(Key), UiText.T("إضافة")) Then Return
        Dim nm = _name.Text.Trim
        ' Without this check, pressing Add right after selecting a row would submit that row's
        ' existing name, because ShowSelected filled the box with it.
        If nm.Length = 0 OrElse SelectedName() = nm Then nm = DA_POS.DA_HoldTables.NextName() ' اسم فارغ أو مطابق للمحدَّد: يُقترح اسم جديد
        Act(UiText.T("إضافة طاولة"), Sub()
                                        DA_POS.DA_HoldTables.Add(nm)
                                        Reload()
                                        ' After Reload the box may hold the reselected table's
                                        ' name, so a fresh suggestion is written last for the next
                                        ' add.
                                        _name.Text = DA_POS.DA_HoldTables.NextName()
                                    End Sub)
    End Sub

    Private Sub RenameTable()
        Dim oldName = SelectedName()
        Dim nm = _name.Text.Trim
        ' Nothing selected, a blank name or an unchanged name exits silently, before the
        ' permission check, so no message appears in those cases.
        If oldName Is Nothing OrElse nm.Length = 0 OrElse nm = oldName Then Return
        If Not Allowed(AppPermissions.CanEdit(Key), UiText.T("تعديل")) Then Return
        Act(UiText.T("تعديل الاسم"), Sub()
                                        DA_POS.DA_HoldTables.Rename(oldName, nm)
                                        Reload()
                                    End Sub)
    End Sub

    Private Sub DeleteTable()
        Dim tableName = SelectedName()
        If tableName Is Nothing Then Return
        If Not Allowed(AppPermissions.CanDelete(Key), UiText.T("حذف")) Then Return
        ' Button2 (No) is the default, so pressing Enter does not delete.
        If MessageBox.Show(UiText.T("حذف «") & tableName & UiText.T("»؟"),
                           Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2, UiText.MsgRtl) <> DialogResult.Yes Then Return
        Act(UiText.T("حذف طاولة"), Sub()
                                      DA_POS.DA_HoldTables.Delete(tableName)
                                      _grid.ClearSelection()
                                      Reload()
                                  End Sub)
    End Sub

    Private Sub PickImage()
        Dim tableName = SelectedName()
        If tableName Is Nothing OrElse Not Allowed(AppPermissions.CanEdit(Key), UiText.T("تعديل")) Then Return
        Dim blob As Byte() = Nothing
        ' If ChooseImage throws, Act reports the error and blob stays Nothing, so the save step
        ' below is skipped.
        Act(UiText.T("اختيار الصورة"), Sub() blob = ChooseImage())
        If blob Is Nothing Then Return
        Act(UiText.T("حفظ الصورة"), Sub()
                                       DA_POS.DA_HoldTables.SetImage(tableName, blob)
                                       Reload()
                                   End Sub)
    End Sub

    Private Sub PickShared()
        If Not Allowed(AppPermissions.CanEdit(Key), UiText.T("تعديل")) Then Return
        Dim blob As Byte() = Nothing
        Act(UiText.T("اختيار الصورة"), Sub() blob = ChooseImage())
        If blob Is Nothing Then Return
        ' Asks for confirmation only after an image was picked, so cancelling the file dialog
        ' never shows this prompt.
        If MessageBox.Show(UiText.T("استعمال هذه الصورة لكل الطاولات؟ تُزال الصور الخاصّة."),
                           Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2, UiText.MsgRtl) <> DialogResult.Yes Then Return
        Act(UiText.T("حفظ الصورة"), Sub()
                                       DA_POS.DA_HoldTables.SetSharedImage(blob)
                                       Reload()
                                   End Sub)
    End Sub

    Private Sub ClearImage()
        Dim tableName = SelectedName()
        If tableName Is Nothing OrElse Not Allowed(AppPermissions.CanEdit(Key), UiText.T("تعديل")) Then Return
        Act(UiText.T("إزالة الصورة"), Sub()
                                         ' Saving Nothing removes the table's own picture. After
                                         ' Reload the preview falls back to the shared picture or
                                         ' the default one.
                                         DA_POS.DA_HoldTables.SetImage(tableName, Nothing)
                                         Reload()
                                     End Sub)
    End Sub

End Class
