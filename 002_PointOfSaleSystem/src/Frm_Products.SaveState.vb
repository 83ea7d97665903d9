' Supports saving the product form, tracking unsaved changes and showing the item's codes.
' SaveFlavors and SaveRelatedUnits set _saveStage before their first database call, so if a save
' throws, ShowSaveFailure can name that part and expand its section. Unsaved changes are judged
' two ways: Snapshot turns the main fields and the stores grid into one string, and _editorDirty
' holds a flag per hosted section editor that TrackEditor's handlers set. MarkClean or
' ScheduleCleanSnapshot must run after each load, delete or discard, because IsDirty, ConfirmLeave
' and OnFormClosing all compare against that stored snapshot. BuildCodesPane builds the QR and
' barcode pane, and RefreshItemCodes draws the codes only while the barcode box still holds the
' barcode that MarkItemLoaded recorded.
Imports UiText = PointOfSale_System.UiText
Partial Public Class Frm_Products
    Inherits Frm_Design

    ''' <summary>
    ''' Maps _saveStage to a localized part name and, where that part has a section, expands it. Any
    ''' other stage reports the basic-data name and expands nothing. The same text goes to lbl_Error
    ''' and to a right-to-left message box that also shows the exception message.
    ''' </summary>
    Private Sub ShowSaveFailure(ByVal ex As Exception)
        Dim partName As String
        ' The section about to fail is the one being saved right now.
        Dim failedSection As CollapsibleSection = Nothing
        ' Example: if the insert in SaveRelatedUnits throws, the stage is RelatedUnits, so the
        ' related-units name is shown and sec_related is opened.
        Select Case _saveStage
            Case SaveStage.Stores
                partName = UiText.T("المستودعات") : failedSection = _secStores
            Case SaveStage.Flavors
                partName = UiText.T("النكهات") : failedSection = FindSection("sec_flavors")
            Case SaveStage.RelatedUnits
                partName = UiText.T("ربط الوحدات") : failedSection = FindSection("sec_related")
            Case Else
                partName = UiText.T("البيانات الأساسية")
        End Select
        ' The section may be missing, because FindSection returns Nothing when there is no
        ' accordion or no key matches.
        If failedSection IsNot Nothing Then failedSection.Expanded = True
        lbl_Error.ForeColor = System.Drawing.Color.Red
        lbl_Error.Text = UiText.T("لم يُحفظ شيء — تعذّر حفظ ") & partName
        MessageBox.Show(UiText.T("لم يُحفظ أي شيء من الصنف.") & vbCrLf & vbCrLf &
                        UiText.T("الجزء الذي تعذّر حفظه: ") & partName & vbCrLf &
                        ex.Message, UiText.T("تعذّر الحفظ"),
                        MessageBoxButtons.OK, MessageBoxIcon.Error,
                        MessageBoxDefaultButton.Button1, UiText.MsgRtl)
    End Sub

    ''' <summary>
    ''' Returns the first section whose Key equals key, or Nothing when the accordion has not been
    ''' built or nothing matches.
    ''' </summary>
    Private Function FindSection(ByVal key As String) As CollapsibleSection
        If _accordion Is Nothing Then Return Nothing
        Return _accordion.Sections.FirstOrDefault(Function(s) s.Key = key)
    End Function

    ''' <summary>
    ''' Replaces the stored flavor rows for the current master barcode. Delete runs with only
    ''' MasterBarcode set, and then one Insert runs per row of dtFlavorEdits. Passing force skips
    ''' the early-out check.
    ''' </summary>
    Private Sub SaveFlavors(Optional ByVal force As Boolean = False)

        ' Makes sure the table exists, so the Columns and Rows checks below can be read.
        If dtFlavorEdits Is Nothing Then dtFlavorEdits = New DataTable()

        Dim hasBarcodes As Boolean =
              dtFlavorEdits.Columns.Contains("ProductBarcode")

        ' Returns early only when every condition holds: not forced, no rows, isflavor False and
        ' no ProductBarcode column. A table that has the column but zero rows still goes on, so
        ' Delete clears every stored flavor. The empty table set by ReloadItem has no columns, so
        ' it is skipped.
        If Not force AndAlso dtFlavorEdits.Rows.Count <= 0 AndAlso
           Not isflavor AndAlso Not hasBarcodes Then Return

        ' Set before Delete, so a failure in Delete or in any Insert is reported as the flavors
        ' part.
        _saveStage = SaveStage.Flavors

        Dim br As New SELNOLOR.BR_ProductsFlavor

        br.MasterBarcode = Txt_ProductBarcode.Text

        Dim da As New DA_POS.DA_ProductsFlavor
        da.Delete(br)

        ' One br object is reused for every row; each pass overwrites all three fields before
        ' Insert.
        For i = 0 To dtFlavorEdits.Rows.Count - 1

            br.MasterBarcode = Txt_ProductBarcode.Text
            br.ProductBarcode = dtFlavorEdits.Rows(i).Item("ProductBarcode")
            br.ItemName = dtFlavorEdits.Rows(i).Item("ItemName")

            da.Insert(br)

        Next

    End Sub
    ''' <summary>
    ''' Works in three passes. First it deletes stored links that are no longer in the grid. Then it
    ''' inserts one forward row per grid row, using the grid's UnitID and Rate. Finally it inserts
    ''' one reverse row per grid row, with the linked product as master pointing back to this item.
    ''' It returns before touching the database when there is no table or no ProductBarcode column,
    ''' so _saveStage keeps its earlier value.
    ''' </summary>
    Private Sub SaveRelatedUnits()
        If dtRelatedEdits Is Nothing Then Return
        If Not dtRelatedEdits.Columns.Contains("ProductBarcode") Then Return

        _saveStage = SaveStage.RelatedUnits

        Dim BR_RelatedUnits As New SELNOLOR.BR_RelatedUnits
        BR_RelatedUnits.MasterBarcode = Txt_ProductBarcode.Text
        Dim DA_RelatedUnits As New DA_POS.DA_RelatedUnits

        ' These are the stored links for this master barcode, which the grid rows are matched
        ' against.
        Dim dtRelated As DataTable = DA_RelatedUnits.SelectByMasterBarcodeNo(BR_RelatedUnits)

        ' A stored row survives only if some grid row has the same ProductBarcode text. The match
        ' compares untrimmed text, while DeleteLinkPair is given trimmed values.
        For Each savedRow As DataRow In dtRelated.Rows
            Dim isExist As Boolean = False
            For Each gridRow As DataRow In dtRelatedEdits.Rows
                If savedRow.Item("ProductBarcode").ToString = gridRow.Item("ProductBarcode").ToString Then
                    isExist = True
                    Exit For
                End If
            Next
            If isExist = False Then
                DA_POS.DA_RelatedUnits.DeleteLinkPair(Txt_ProductBarcode.Text.Trim, savedRow.Item("ProductBarcode").ToString.Trim)
            End If
        Next

        For i = 0 To Me.dtRelatedEdits.Rows.Count - 1

            BR_RelatedUnits.MasterBarcode = Txt_ProductBarcode.Text
            BR_RelatedUnits.ProductBarcode = dtRelatedEdits.Rows(i).Item("ProductBarcode")
            BR_RelatedUnits.ItemName = dtRelatedEdits.Rows(i).Item("ItemName")
            BR_RelatedUnits.UnitID = Me.dtRelatedEdits.Rows(i).Item("UnitID")
            BR_RelatedUnits.Rate = Me.dtRelatedEdits.Rows(i).Item("Rate")
            ' Every forward row gets the same form-level MinRelated and MaxRelated, whatever the
            ' row holds.
            BR_RelatedUnits.Min = MinRelated
            BR_RelatedUnits.Max = MaxRelated
            DA_RelatedUnits.Insert(BR_RelatedUnits)

        Next
        ' Each reverse row uses a fresh record and data-access object. Its unit is this item's
        ' unit selected in Cmb_Units, not the grid's UnitID.
        For i = 0 To dtRelatedEdits.Rows.Count - 1

            Dim reverseUnit As New SELNOLOR.BR_RelatedUnits
            Dim reverseUnitsDA As New DA_POS.DA_RelatedUnits

            reverseUnit.MasterBarcode = dtRelatedEdits.Rows(i).Item("ProductBarcode")
            reverseUnit.ProductBarcode = Txt_ProductBarcode.Text
            reverseUnit.ItemName = txt_ItemName.Text
            reverseUnit.UnitID = CType(Cmb_Units.SelectedValue, Integer)
            ' The reverse factor is derived from the forward one. Example: with MaxRelated 12 and
            ' a grid Rate of 4, the reverse row stores 12 / 4 = 3.
            reverseUnit.Rate = MaxRelated / dtRelatedEdits.Rows(i).Item("Rate")
            reverseUnit.Min = MinRelated
            reverseUnit.Max = MaxRelated
            reverseUnitsDA.Insert(reverseUnit)

        Next


    End Sub

    ''' <summary>
    ''' Copies pending edits from each hosted editor back into the form's state. Only editors whose
    ''' form is still alive and whose flag is dirty are copied. Each child is passed to the handler
    ''' that matches its type.
    ''' </summary>
    Private Sub CollectEditors()
        For Each kv As KeyValuePair(Of CollapsibleSection, EditorSpec) In _editors
            Dim child As Form = TryCast(kv.Key.Content, Form)
            ' Untouched sections are left alone — their saved rows stand.
            If child Is Nothing OrElse child.IsDisposed OrElse
               Not IsEditorDirty(kv.Key) Then Continue For

            Dim fl As Frm_Flavor = TryCast(child, Frm_Flavor)
            If fl IsNot Nothing Then TakeFlavor(fl)

            Dim alt As Frm_Alternative = TryCast(child, Frm_Alternative)
            If alt IsNot Nothing Then
                ' Adopt the grid's bound table as the saved state.
                Dim bound As DataTable = TryCast(alt.gv_data.DataSource, DataTable)
                If bound IsNot Nothing Then alt.AllDt = bound
                AcceptAlternative(alt, Nothing, EventArgs.Empty)
            End If

            Dim rel As Frm_RelatedUnits = TryCast(child, Frm_RelatedUnits)
            If rel IsNot Nothing Then
                ' Text that is not a number keeps the previous factor. ValidateSections rejects
                ' such text whenever the grid has rows.
                Dim factor As Double
                ' TryParse uses the current culture. Example: "12" sets Min to 12, while "abc"
                ' leaves Min unchanged.
                If Double.TryParse(rel.txt_Min.Text, factor) Then rel.Min = factor
                If Double.TryParse(rel.Txt_Max.Text, factor) Then rel.Max = factor
                TakeRelatedUnits(rel)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, which FailValidation reports. A
    ''' scale item needs a scale key. The related-units factors are checked only when that editor is
    ''' hosted, dirty and its grid has rows.
    ''' </summary>
    Private Function ValidateSections() As Boolean

        If CB_IsScale.Checked AndAlso String.IsNullOrWhiteSpace(Cmb_ScaleKey.Text) Then
            FailValidation(UiText.T("أدخل رمز الميزان لهذه المادة، أو ألغِ «مادة ميزان»."),
                          Cmb_ScaleKey, Nothing)
            Return False
        End If

        Dim rel As CollapsibleSection = FindSection("sec_related")
        Dim relEd As Frm_RelatedUnits = If(rel Is Nothing, Nothing,
                                           TryCast(rel.Content, Frm_RelatedUnits))
        If relEd IsNot Nothing AndAlso IsEditorDirty(rel) AndAlso
           relEd.gv_data.Rows.Count > 0 Then
            ' Max is checked before Min, so Max is the field focused when both are bad. Example:
            ' "0" parses but fails the > 0 test, and "" fails to parse.
            For Each tb As TextBox In New TextBox() {relEd.Txt_Max, relEd.txt_Min}
                Dim factor As Double
                If Not Double.TryParse(tb.Text, factor) OrElse factor <= 0 Then
                    FailValidation(UiText.T("معامل التحويل في «ربط الوحدات» يجب أن يكون رقماً أكبر من صفر."),
                                  tb, rel)
                    Return False
                End If
            Next
        End If

        ' Commits any cell still being edited in the stores grid, so the save reads its value.
        ' This runs only when every check has passed.
        If gv_MultiStore IsNot Nothing Then gv_MultiStore.EndEdit()
        Return True
    End Function

    ''' <summary>
    ''' Expands the section if there is one, shows the message in red and in a modal Frm_Message
    ''' titled from the "Save" resource, and then focuses the field once the dialog has closed.
    ''' </summary>
    Private Sub FailValidation(ByVal message As String,
                              ByVal field As Control, ByVal section As CollapsibleSection)
        If section IsNot Nothing Then section.Expanded = True
        lbl_Error.ForeColor = System.Drawing.Color.Red
        lbl_Error.Text = message
        Dim msg As New Frm_Message(message, MessageHandler.ResManager.GetString("Save"), False, "", False)
        msg.ShowDialog()
        If field IsNot Nothing Then field.Focus()
    End Sub
    ''' <summary>
    ''' Resets the flavor, related and alternative flags and empties the edit tables before loading,
    ''' so nothing from the previous item reaches the next save. With rebuildEditors, each editor's
    ''' content is dropped and only expanded sections are hosted again; otherwise only the dirty
    ''' flags are cleared. MarkClean runs last, so the loaded values become the clean baseline.
    ''' </summary>
    Private Sub ReloadItem(ByVal barcode As String, Optional ByVal rebuildEditors As Boolean = True)
        isflavor = False
        IsRelated = False
        IsAlternative = False
        ' These new tables have no ProductBarcode column, so SaveRelatedUnits and SaveFlavors skip
        ' them until an editor fills them.
        dtRelatedEdits = New DataTable()
        dtFlavorEdits = New DataTable()

        SearchProductsByBarcode(barcode)

        For Each s As CollapsibleSection In _editors.Keys
            If rebuildEditors Then
                s.ClearContent()
                If _editorDirty.ContainsKey(s) Then _editorDirty(s) = False
                If s.Expanded Then HostEditor(s)
            ElseIf _editorDirty.ContainsKey(s) Then
                _editorDirty(s) = False
            End If
        Next
        RefreshSectionCounts()
        MarkClean()
    End Sub
    ''' <summary>
    ''' Lists the dependent data before the user confirms a delete. The store count comes from the
    ''' live grid, while the related and flavor counts come from _savedCounts, not from unsaved
    ''' edits. The default button is No, and True is returned only for Yes.
    ''' </summary>
    Private Function ConfirmItemDelete() As Boolean
        Dim detail As New List(Of String)
        Dim storeCount As Integer = CountRows(gv_MultiStore)
        If storeCount > 0 Then detail.Add(UiText.T("المستودعات (") & CStr(storeCount) & ")")
        Dim n As Integer
        ' When the key is missing, n comes back as 0, so a missing key and a zero count both add
        ' nothing.
        If _savedCounts.TryGetValue("sec_related", n) AndAlso n > 0 Then
            detail.Add(UiText.T("ربط الوحدات (") & CStr(n) & ")")
        End If
        If _savedCounts.TryGetValue("sec_flavors", n) AndAlso n > 0 Then
            detail.Add(UiText.T("النكهات والمواد البديلة (") & CStr(n) & ")")
        End If

        Dim itemName As String = Txt_ProductNameAr.Text.Trim()
        Dim msg As String = UiText.T("حذف الصنف «") & itemName & UiText.T("» نهائياً؟")
        If detail.Count > 0 Then
            msg &= vbCrLf & vbCrLf & UiText.T("يُحذف معه: ") & String.Join(UiText.T("، "), detail)
        End If

        Return MessageBox.Show(msg, UiText.T("حذف صنف"),
                               MessageBoxButtons.YesNo, MessageBoxIcon.Warning,
                               MessageBoxDefaultButton.Button2, UiText.MsgRtl) = DialogResult.Yes
    End Function
    ''' <summary>
    ''' Drops editor contents and dirty flags, and resets the alternative state, the scale key, the
    ''' discount and the label text boxes. It also clears the tree selection and _savedCounts before
    ''' refreshing counts and availability. ScheduleCleanSnapshot comes last, so the clean baseline
    ''' is taken after all these resets.
    ''' </summary>
    Private Sub ClearAfterDelete()
        For Each s As CollapsibleSection In _editors.Keys
            s.ClearContent()
            If _editorDirty.ContainsKey(s) Then _editorDirty(s) = False
        Next
        IsAlternative = False
        dtAlternativeEdits = Nothing
        If Cmb_ScaleKey IsNot Nothing Then
            Cmb_ScaleKey.SelectedIndex = -1
            Cmb_ScaleKey.Text = String.Empty
        End If
        If Txt_Discount IsNot Nothing Then Txt_Discount.Text = "0"
        For Each c As Control In {txt_Code,
                                  txt_ItemName}
            If c IsNot Nothing Then c.Text = String.Empty
        Next
        TV_Data.SelectedNode = Nothing
        _savedCounts.Clear()
        RefreshSectionCounts()
        SyncAvailability()
        ScheduleCleanSnapshot()
    End Sub

    ''' <summary>
    ''' The toast is owned by the top-level form when this form sits inside another one; otherwise
    ''' it is owned by this form.
    ''' </summary>
    Private Sub ShowSaved(ByVal message As String)
        lbl_Error.ForeColor = System.Drawing.Color.Green
        lbl_Error.Text = message
        Toast.Success(If(TryCast(Me.TopLevelControl, Form), Me), message)
    End Sub

    ''' <summary>
    ''' Returns True when the selected tree node may not match the current item: nothing selected, a
    ''' root node, missing tags, a different ID or group, or node text that equals neither name.
    ''' Example: if only the Arabic name was edited and the node text still equals the English name,
    ''' the result is False.
    ''' </summary>
    Private Function TreeNodeChanged() As Boolean
        Dim node = TV_Data.SelectedNode
        If node Is Nothing OrElse node.Parent Is Nothing OrElse node.Tag Is Nothing OrElse node.Parent.Tag Is Nothing Then Return True
        If node.Tag.ToString <> Me.ID.ToString Then Return True
        If node.Parent.Tag.ToString <> Convert.ToString(Cmb_ProductsGroup.SelectedValue) Then Return True
        If node.Text <> Txt_ProductNameAr.Text AndAlso
           node.Text <> Txt_ProductNameEn.Text Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Each SaveLap records the milliseconds since the previous lap and restarts the clock, e.g.
    ''' "validate=12ms insert=40ms ". SaveLapEnd writes one trace line and clears the clock, so laps
    ''' taken without a SaveLapStart are ignored. Any error from the trace call is swallowed.
    ''' </summary>
    Private Sub SaveLapStart()
        _saveClock = Stopwatch.StartNew()
        _saveLaps = New System.Text.StringBuilder()
    End Sub
    Private Sub SaveLap(ByVal phase As String)
        If _saveClock Is Nothing Then Return
        _saveLaps.Append(phase).Append("=").Append(_saveClock.ElapsedMilliseconds).Append("ms ")
        _saveClock.Restart()
    End Sub
    Private Sub SaveLapEnd(ByVal kind As String)
        If _saveClock Is Nothing Then Return
        Try : CrashLog.Trace("Save " & kind & ": " & _saveLaps.ToString().TrimEnd) : Catch : End Try
        _saveClock = Nothing
    End Sub

    ''' <summary>
    ''' When the handle exists, BeginInvoke defers MarkClean until the UI thread has handled the
    ''' messages already queued; without a handle, MarkClean runs at once.
    ''' </summary>
    Friend Sub ScheduleCleanSnapshot()
        If Me.IsHandleCreated Then
            Me.BeginInvoke(New MethodInvoker(AddressOf MarkClean))
        Else
            MarkClean()
        End If
    End Sub
    Private Sub MarkClean()
        _cleanSnapshot = Snapshot()
    End Sub

    ''' <summary>
    ''' A section that was never tracked counts as clean.
    ''' </summary>
    Private Function IsEditorDirty(ByVal s As CollapsibleSection) As Boolean
        Dim flag As Boolean
        Return _editorDirty.TryGetValue(s, flag) AndAlso flag
    End Function

    ''' <summary>
    ''' Resets the section's flag and wires handlers on the editor's gv_data grid and on its txt_Min
    ''' and Txt_Max boxes, both found at any depth. A data-source change, cell edit, row add or
    ''' remove, or factor text change sets the flag. The handlers only ever set it True; ReloadItem,
    ''' ClearAfterDelete and the No choice in ConfirmLeave clear it.
    ''' </summary>
    Private Sub TrackEditor(ByVal s As CollapsibleSection, ByVal f As Form)
        _editorDirty(s) = False
        Dim h As EventHandler = Sub()
                                    _editorDirty(s) = True
                                End Sub
        Dim g As DataGridView =
                TryCast(f.Controls.Find("gv_data", True).FirstOrDefault(), DataGridView)
        If g IsNot Nothing Then
            AddHandler g.DataSourceChanged, h
            AddHandler g.CellValueChanged, Sub() _editorDirty(s) = True
            AddHandler g.RowsRemoved, Sub() _editorDirty(s) = True
            AddHandler g.RowsAdded, Sub() _editorDirty(s) = True
        End If
        For Each name As String In {"txt_Min", "Txt_Max"}
            Dim value As Control = f.Controls.Find(name, True).FirstOrDefault()
            If value IsNot Nothing Then AddHandler value.TextChanged, h
        Next
    End Sub

    ''' <summary>
    ''' Joins the values with ChrW(1) so neighboring values cannot run together ("ab"+"c" differs
    ''' from "a"+"bc"), and marks each store row with ChrW(2). Bound combos contribute
    ''' SelectedValue, list combos contribute SelectedIndex, and controls that are Nothing are
    ''' skipped. Section editors are not part of this string.
    ''' </summary>
    Private Function Snapshot() As String
        Dim b As New System.Text.StringBuilder()
        ' Plain fields — text boxes and combo selections.
        Dim fields() As Control = {Txt_ProductNameAr, Txt_ProductNameEn,
            Txt_SellPrice, Txt_Cost, Cmb_ScaleKey, txt_Qty, Txt_Price2, Txt_Price3,
            Txt_FirstCost, Txt_FinalCost, Txt_LimitsDemand, Txt_WarnPeriods,
            Txt_StartBalance, Txt_Discount, Txt_AlternatName}
        For Each c In fields
            If c Is Nothing Then Continue For
            b.Append(c.Text).Append(ChrW(1))
        Next
        For Each cb In New ComboBox() {Cmb_ProductsGroup, Cmb_Units, Cmb_Supplier, Cmb_Tax}
            If cb Is Nothing Then Continue For
            b.Append(Convert.ToString(cb.SelectedValue)).Append(ChrW(1))
        Next
        For Each cb In New ComboBox() {Cmb_ProductType, Cmb_TaxMode}
            If cb Is Nothing Then Continue For
            b.Append(cb.SelectedIndex).Append(ChrW(1))
        Next
        For Each chk In New CheckBox() {CB_IsActive, CB_IsScale, CB_OpAlternateName}
            If chk Is Nothing Then Continue For
            b.Append(chk.Checked).Append(ChrW(1))
        Next
        ' Only the date part is kept, so a change in the time of day is not counted.
        If Dtp_EndDate IsNot Nothing Then b.Append(Dtp_EndDate.Value.Date.ToString("yyyyMMdd"))

        ' Stores grid — every editable cell, in row order.
        If gv_MultiStore IsNot Nothing Then
            For Each r As DataGridViewRow In gv_MultiStore.Rows
                If r.IsNewRow Then Continue For
                b.Append(ChrW(2))
                For Each cell As DataGridViewCell In r.Cells
                    ' The delete-button column is left out.
                    If cell.OwningColumn Is Col_Delete Then Continue For
                    b.Append(Convert.ToString(cell.Value)).Append(ChrW(1))
                Next
            Next
        End If
        Return b.ToString()
    End Function

    ''' <summary>
    ''' Before the first MarkClean, nothing counts as dirty. A cell still being edited in the stores
    ''' grid counts even before it is committed, then the snapshot is compared, and then every
    ''' editor flag is checked.
    ''' </summary>
    Private Function IsDirty() As Boolean
        If _cleanSnapshot Is Nothing Then Return False
        If gv_MultiStore IsNot Nothing AndAlso gv_MultiStore.IsCurrentCellDirty Then Return True
        If Snapshot() <> _cleanSnapshot Then Return True
        Return _editorDirty.Values.Any(Function(v) v)
    End Function

    ''' <summary>
    ''' Returns True when leaving is allowed. While a save started here is running, _confirming
    ''' makes nested calls return True at once. Yes saves through Add when ID is -1 and through Edit
    ''' otherwise, and stays if that button is disabled. No clears the editor flags and takes the
    ''' current values as clean. Cancel or closing the box returns False.
    ''' </summary>
    Friend Function ConfirmLeave() As Boolean
        If _confirming OrElse Not IsDirty() Then Return True
        Dim name As String = Txt_ProductNameAr.Text.Trim()
        Dim msg As String = UiText.T("على الصنف") &
                            If(name.Length > 0, " «" & name & "»", "") &
                            UiText.T(" تغييرات لم تُحفظ.") &
                            vbCrLf & vbCrLf & UiText.T("نعم: احفظها الآن      لا: تجاهلها      إلغاء: ابقَ هنا")
        Select Case MessageBox.Show(msg, UiText.T("تغييرات غير محفوظة"),
                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning,
                MessageBoxDefaultButton.Button1, UiText.MsgRtl)
            Case DialogResult.Yes
                Dim creating = (Me.ID = -1)
                Dim action As ToolStripItem = If(creating, Btn_Add, Btn_Edit)
                If Not action.Enabled Then
                    MessageBox.Show(UiText.T("لا تملك صلاحية حفظ هذا الصنف."), UiText.T("صلاحيات غير كافية"),
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                ' The Finally block clears the guard even if SaveItem throws.
                _confirming = True
                Try
                    Return SaveItem(creating)
                Finally
                    _confirming = False
                End Try
            Case DialogResult.No
                For Each s As CollapsibleSection In _editors.Keys
                    _editorDirty(s) = False
                Next
                MarkClean()
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Only closing by the user asks the question. When the user stays, Cancel is set and the base
    ''' method is not called, so the FormClosing event is not raised.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
        If Not e.Cancel AndAlso e.CloseReason = CloseReason.UserClosing Then
            If Not ConfirmLeave() Then e.Cancel = True : Return
        End If
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' Builds a left-docked pane in which the barcode picture fills the space beside a right-hand
    ''' QR column. The pane redraws the codes when the barcode text changes and rebuilds the label
    ''' when any label checkbox or text box changes.
    ''' </summary>
    Private Sub BuildCodesPane()
        _codesPane = New Panel() With {
            .Name = "pnl_ItemCodes",
            .Dock = DockStyle.Left,
            .Width = 300,
            .Padding = New Padding(0, 0, 12, 0),
            .BackColor = Color.Transparent
        }

        _qrPicture = New PictureBox() With {
            .Name = "pic_ItemQr",
            .Dock = DockStyle.Fill,
            .SizeMode = PictureBoxSizeMode.Zoom,
            .BackColor = Color.White
        }
        _qrNumber = New Label() With {
            .Name = "lbl_ItemQrNumber",
            .Dock = DockStyle.Bottom, .Height = 16,
            .TextAlign = ContentAlignment.MiddleCenter,
            .Font = ModernTheme.GetFont(8.0F, FontStyle.Regular),
            .ForeColor = ModernTheme.TextPrimary,
            .BackColor = Color.White
        }
        _barPicture = New PictureBox() With {
            .Name = "pic_ItemBarcode",
            .Dock = DockStyle.Fill,
            .SizeMode = PictureBoxSizeMode.Zoom,
            .BackColor = Color.White,
            .BorderStyle = BorderStyle.FixedSingle
        }

        Dim qrColumn As New Panel() With {
            .Dock = DockStyle.Right, .Width = QrSide, .BackColor = Color.Transparent}
        _qrColumn = qrColumn
        Dim qrFrame As New Panel() With {
            .Dock = DockStyle.Top, .Height = QrSide, .BorderStyle = BorderStyle.FixedSingle,
            .BackColor = Color.White}
        _qrFrame = qrFrame
        qrFrame.Controls.Add(_qrPicture)
        qrFrame.Controls.Add(_qrNumber)
        qrColumn.Controls.Add(qrFrame)
        _barPane = New Panel() With {.Dock = DockStyle.Fill, .Padding = New Padding(0, 0, 8, 0), .BackColor = Color.Transparent}
        _barPane.Controls.Add(_barPicture)

        _printQr = New Button() With {
            .Name = "btn_PrintItemQr", .Text = UiText.T("طباعة QR"), .Dock = DockStyle.Top,
            .Height = 30, .Enabled = False,
            .Font = ModernTheme.GetFont(9.5F, FontStyle.Bold),
            .TextImageRelation = TextImageRelation.ImageBeforeText
        }
        MakeSecondary(_printQr)
        _printQr.Image = LineIcons.Get_(LineIcons.Kind.Print, 16, ModernTheme.TextPrimary)
        ' The print button is shown only when the print permission for this form allows it, and it
        ' stays disabled until a loaded barcode is shown.
        _printQr.Visible = AppPermissions.CanPrint("Frm_Products")
        _tips.SetToolTip(_printQr,
            UiText.T("يطبع ملصق QR للصنف على طابعة QR بعدد النسخ في قسم الطباعة"))
        AddHandler _printQr.Click, AddressOf PrintQr_Click
        _printQr.Margin = New Padding(0)
        qrColumn.Controls.Add(_printQr)
        ' Docking handles the highest child index first, so the frame at index 1 takes the top
        ' edge and the button at index 0 sits directly below it.
        qrColumn.Controls.SetChildIndex(qrFrame, 1)
        qrColumn.Controls.SetChildIndex(_printQr, 0)

        _codesPane.Controls.Add(_barPane)
        _codesPane.Controls.Add(qrColumn)

        _tips.SetToolTip(_qrPicture,
            UiText.T("QR الصنف — يُقرأ في شاشة البيع كالباركود"))

        AddHandler Txt_ProductBarcode.TextChanged,
            Sub() RefreshItemCodes()
        RefreshItemCodes()

        For Each c As CheckBox In New CheckBox() {CB_Company, CB_Tel, CB_ItemName,
                                                  CB_Barcode, CB_Code, CB_Price, _cbQr}
            AddHandler c.CheckedChanged, Sub() RebuildLabel()
        Next
        For Each t As TextBox In New TextBox() {txt_Code, txt_ItemName,
                                                txt_Company, txt_Tel, Txt_SellPrice}
            AddHandler t.TextChanged, Sub() RebuildLabel()
        Next
    End Sub

    ''' <summary>
    ''' Records the trimmed barcode as the loaded one, which RefreshItemCodes compares against.
    ''' </summary>
    Private Sub MarkItemLoaded()
        _loadedBarcode = Txt_ProductBarcode.Text.Trim()
        RefreshItemCodes()
    End Sub


    ''' <summary>
    ''' Draws the codes only while the box holds the loaded barcode. Example: if "123" was loaded
    ''' and the user types "1234", both images clear and printing is disabled; going back to "123"
    ''' draws them again. Errors are logged and not thrown, and nothing happens before the pane has
    ''' been built.
    ''' </summary>
    Private Sub RefreshItemCodes()
        If _qrPicture Is Nothing Then Return
        Try
            Dim code As String = Txt_ProductBarcode.Text.Trim()
            Dim loaded As Boolean = code.Length > 0 AndAlso code = _loadedBarcode
            Replace(_qrPicture, If(loaded, ItemCodes.QrImage(code, 5), Nothing))
            Replace(_barPicture, If(loaded, ItemCodes.BarcodeImage(code, 2, 90), Nothing))
            _qrNumber.Text = If(loaded, code, String.Empty)
            _printQr.Enabled = loaded
        Catch ex As Exception
            PublicFunctions.Log_Error(Me.Text, "RefreshItemCodes", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The old image is disposed only after the new one is assigned, so the box never shows a
    ''' disposed image.
    ''' </summary>
    Private Shared Sub Replace(ByVal picture As PictureBox, ByVal image As Image)
        Dim old = picture.Image
        picture.Image = image
        If old IsNot Nothing Then old.Dispose()
    End Sub

    ''' <summary>
    ''' The barcode is always included, while each checked part copies its trimmed text and each
    ''' unchecked part becomes an empty string. Bars, code and QR are passed as flags.
    ''' </summary>
    Private Function LabelContent() As ItemCodes.LabelContent
        Return New ItemCodes.LabelContent() With {
            .Barcode = txt_Code.Text.Trim(),
            .ItemName = If(CB_ItemName.Checked, txt_ItemName.Text.Trim(), String.Empty),
            .Company = If(CB_Company.Checked, txt_Company.Text.Trim(), String.Empty),
            .Telephone = If(CB_Tel.Checked, txt_Tel.Text.Trim(), String.Empty),
            .Price = If(CB_Price.Checked, Txt_SellPrice.Text.Trim(), String.Empty),
            .ShowBars = CB_Barcode.Checked,
            .ShowCode = CB_Code.Checked,
            .ShowQr = _cbQr.Checked
        }
    End Function

End Class
