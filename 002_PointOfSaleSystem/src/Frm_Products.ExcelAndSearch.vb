' Handles the product form's extra actions: barcode print start, Excel import and export, the
' related-unit, flavor and alternative editors, image picking, and a debounced product search that
' rebuilds the tree view. Each editor follows the same path: a builder seeds a dialog from pending
' in-memory edits or database rows, ShowDialog runs, and on OK an accept method copies the
' dialog's table into form-level fields. The related-unit and flavor flows then rerun the edit
' handler, while alternatives are saved directly. Search runs from a single timer: its tick stops
' it and runs PerformAdvancedSearch on lastSearchQuery, which queries the data layer and regroups
' the rows into group and product nodes. The Excel export drives Excel through COM interop and
' releases its objects on both the success path and the failure path.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Windows.Forms
Imports SELNOLOR
Imports DA_POS

Imports Microsoft.Office.Interop
Imports System.Reflection

Partial Public Class Frm_Products
    Inherits Frm_Design

    ''' <summary>
    ''' The progress bar is reset and Timer1 started before printing; only the barcode radio button
    ''' leads to a print, with the item barcode call passed True.
    ''' </summary>
    Private Sub Btn_View_Click(sender As Object, e As EventArgs) Handles Btn_View.Click
        Try
            ProgressBar1.Value = 0
            Timer1.Enabled = True
            If RB_PrintBarcode.Checked = True Then
                Timer1.Enabled = True
                PrintItemBarcode(True)
            ElseIf RB_PrintRF.Checked = True Then
            End If
        Catch ex As Exception
            ' Stops the timer started above so it does not keep running after a failed print.
            Timer1.Enabled = False
            Log_Error(Me.Text, "Btn_View_Click", ex)
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub Txt_ProductNameAr_Click(sender As Object, e As EventArgs) Handles Txt_ProductNameAr.Click
        ' Clicking the Arabic name box calls ChangeLang with "AR"; the English box passes "EN" and
        ' also selects its whole text.
        ChangeLang("AR")
    End Sub

    Private Sub Txt_ProductNameEn_Click(sender As Object, e As EventArgs) Handles Txt_ProductNameEn.Click
        ChangeLang("EN")
        Txt_ProductNameEn.SelectAll()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Txt_ProductNameAr_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ProductNameAr.MouseDown
        ' Both name boxes write the same Drag field.
        Drag = True       'Sets drag value = true when mouse is down
    End Sub

    Private Sub Txt_ProductNameAr_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ProductNameAr.MouseMove
        Drag = True      ' While mouse is moving drag value is true
    End Sub

    Private Sub Txt_ProductNameAr_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ProductNameAr.MouseUp
        Drag = False    'When mouse is up drag value equals false
    End Sub

    Private Sub Txt_ProductNameEn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ProductNameEn.MouseDown
        Drag = True       'Sets drag value = true when mouse is down
    End Sub

    Private Sub Txt_ProductNameEn_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ProductNameEn.MouseMove
        Drag = True      ' While mouse is moving drag value is true
    End Sub

    Private Sub Txt_ProductNameEn_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Txt_ProductNameEn.MouseUp
        Drag = False    'When mouse is up drag value equals false
    End Sub

    Private Sub Btn_Store_Click(sender As Object, e As EventArgs) Handles Btn_Store.Click
        ' The store panel is shown filling the whole form; Button4 only hides it again and leaves
        ' the dock setting as it is.
        GroupBox3.Visible = True
        GroupBox3.Dock = DockStyle.Fill
        ScreenChrome.StyleAsPanelExit(Button4)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        GroupBox3.Visible = False
    End Sub

    Private Sub Btn_Excel_Click(sender As Object, e As EventArgs) Handles Btn_Excel.Click
        Try
            Frm_ImportProducts.Launch(Me.TopLevelControl)
            ' The cache is cleared and the tree refilled after the import dialog returns, so
            ' imported products show up in the tree.
            ClearCache()
            Call FillTreeView()
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_Excel_Click", ex)
        End Try
    End Sub

    Function importExcel(ByVal fileName As String, ByVal HError As Boolean) As DataTable
        HError = False
        Dim xlsTbl As New DataTable()
        Dim excelConnectionString As String = "Microsoft.ACE.OLEDB.12.0"
        ' Takes the text after the last dot: "stock.XLSX" gives "xlsx" and Excel 12.0, while
        ' "a.xls" gives Excel 8.0; a name with no dot makes LastIndexOf return -1, so the whole
        ' lowercased name is used and Excel 8.0 is chosen.
        Dim excelExe As String = fileName.Substring(fileName.LastIndexOf(".") + 1).ToLower()
        Dim excelVersion As String = IIf(excelExe = "xlsx", "Excel 12.0", "Excel 8.0")
        ' HDR=NO makes the provider read the first sheet row as data and name the columns F1, F2 and so on.
        Dim hdr As String = "NO"
        Dim conStr As String = String.Format("Provider={0};Data Source={1};" & "Extended Properties=""{2};HDR={3}"";", excelConnectionString, fileName, excelVersion, hdr)
        Using myConn As New OleDbConnection(conStr)
            Try
                myConn.Open()
                ' Reads only from a sheet named Sheet1 and skips column F2; the aliases give the
                ' table its column names, starting with ModelNumber.
                Dim query As String = "SELECT  F1 as ModelNumber,F3 as Unit,F4 as Store,F5 as Qty,F6 as UnitPrice,F7 as Total FROM [Sheet1$]"
                Using objCmd As New OleDbCommand(query, myConn)
                    objCmd.CommandType = CommandType.Text
                    Using dr As OleDbDataReader = objCmd.ExecuteReader()
                        ' With no data rows the table is not loaded, so callers get an empty table
                        ' with no columns.
                        If dr.HasRows Then
                            xlsTbl.Load(dr)
                        End If
                    End Using
                End Using
                importExcel = xlsTbl

            Catch ex As Exception
                MsgBox(IIf(True, UiText.T(" خطأ في سحب ملف الاكسل "), " Error In Reading Excel File "))
                MsgBox(ex.Message)
                If myConn.State = ConnectionState.Open Then
                    myConn.Close()
                End If
                ' On failure the error is shown and the table returned as is, so callers always
                ' get a DataTable, possibly empty.
                importExcel = xlsTbl
            End Try
        End Using
    End Function

    Sub FillDataFromExcel(ByVal VarDTbl As DataTable)
        If VarDTbl.Rows.Count > 0 Then
            Timer1.Enabled = True
            For i As Integer = 3 To VarDTbl.Rows.Count - 1
                With VarDTbl
                    If (Not IsDBNull(.Rows(i)("ModelNumber"))) Then
                    End If
                End With
            Next
        End If
    End Sub

    Private Sub RB_PrintBarcode_CheckedChanged(sender As Object, e As EventArgs) Handles RB_PrintBarcode.CheckedChanged
        ' The print button is disabled when either checkbox is off and enabled only when both are
        ' on and both labels have text; if both are on but a label is empty, the button keeps
        ' whatever state it had.
        If CB_Barcode.Checked = False Or CB_ItemName.Checked = False Then
            Btn_PrintBarcodee.Enabled = False
        ElseIf CB_Barcode.Checked = True And CB_ItemName.Checked = True And lbl_barcode.Text <> "" And lbl_ItemName.Text <> "" Then
            Btn_PrintBarcodee.Enabled = True
        End If
    End Sub

    Private Sub Btn_Scales_Click(sender As Object, e As EventArgs) Handles Btn_Scales.Click
        ' Opens the scale form modally; nothing is read back from it here.
        Dim scaleForm As New Frm_Scale
        scaleForm.ShowDialog()
    End Sub

    Private Sub CB_OpAlternateName_CheckedChanged(sender As Object, e As EventArgs) Handles CB_OpAlternateName.CheckedChanged
        If CB_OpAlternateName.Checked = True Then
            Txt_AlternatName.Enabled = True
        Else
            ' Unchecking empties the alternate name before disabling the box, so no old value
            ' stays in the disabled box.
            Txt_AlternatName.Text = String.Empty
            Txt_AlternatName.Enabled = False
        End If
    End Sub

#Region "Export to Excel"
    Private Sub Btn_ExportToExcel_Click(sender As Object, e As EventArgs) Handles Btn_ExportToExcel.Click
        Dim xls As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim wb As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim xlsSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Try
            ProgressBar2.Visible = True
            ProgressBar2.Minimum = 0
            ProgressBar2.Maximum = 100

            Dim dialog As New SaveFileDialog
            ' All export rows are fetched before the save dialog opens, so they are loaded even if
            ' the user cancels.
            Dim objDataTable As DataTable = New DA_Products().SelectAll("SelectExcel")

            dialog.Filter = "Excel Files(.xls)|*.xls| Excel Files(.xlsx)|*.xlsx| Excel Files(*.xlsm)|*.xlsm"
            Dim result As DialogResult = dialog.ShowDialog
            If result = Windows.Forms.DialogResult.OK Then
                Dim objMissing As Object = System.Reflection.Missing.Value
                xls = New Microsoft.Office.Interop.Excel.Application
                wb = xls.Workbooks.Add(objMissing)
                xlsSheet = wb.Sheets("sheet1")

                lbl_Error.Text = UiText.T("الرجاء الانتظار حتى يكتمل التصدير........")
                lbl_Error.ForeColor = Color.Red
                For i As Integer = 0 To objDataTable.Rows.Count - 1
                    For j As Integer = 0 To objDataTable.Columns.Count - 1
                        ' Excel cells are 1-based, so DataTable row 0, column 0 lands in cell
                        ' (1,1); no header row is written.
                        xlsSheet.Cells(i + 1, j + 1) = objDataTable.Rows(i).Item(j)
                    Next
                    ' With 4 rows the bar shows 0, 25, 50 and 75 after each row; the Integer
                    ' property takes the rounded percentage.
                    ProgressBar2.Value = (i / objDataTable.Rows.Count) * 100
                Next
                ' The file format follows the extension the user picked from the filter list.
                xlsSheet.SaveAs(dialog.FileName)
                wb.Close()
                xls.Quit()
                ' The workbook is closed and Excel quit before the COM references are released.
                releaseObject(xls)
                releaseObject(wb)
                releaseObject(xlsSheet)
                lbl_Error.Text = UiText.T("تمت عملية التصدير بنجاح")
                lbl_Error.ForeColor = Color.Green
            End If
        Catch ex As Exception
            If xls IsNot Nothing Then
                ' Turning off alerts stops Quit from asking about saving the unsaved workbook.
                xls.DisplayAlerts = False
                xls.Quit()
            End If
            releaseObject(xlsSheet)
            releaseObject(wb)
            releaseObject(xls)
            ProgressBar2.Visible = False
            MessageBox.Show("Failed to save !!!", "Error Message", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The bar is already hidden here, so the final hide below is not needed on this path.
            Return
        End Try
        ProgressBar2.Visible = False
    End Sub

    ''' <summary>
    ''' Releases a COM wrapper through Marshal.ReleaseComObject; any exception, such as when Nothing
    ''' is passed after an early failure in the export, is swallowed, and GC.Collect runs on every
    ''' call. Setting obj to Nothing only clears this ByVal copy.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub
    Public Sub excel11()
        ' Public entry point that only runs the sheet import.
        ImportExcelSheet()
    End Sub
    Private Sub ImportExcelSheet()
        Dim cnStr As String = ""
        Dim fName As String = "Products"

        Try
            Dim fDiag As New OpenFileDialog
            fDiag.Filter = "EXCEL 97-2003 FILE |*.xls|EXCEL 2007 FILE |*.xlsx"
            fDiag.FileName = "Products"

            If fDiag.ShowDialog = DialogResult.OK Then
                ' The sheet name comes from the file name: picking "Products.xlsx" queries
                ' [Products$], so the workbook must contain a sheet named like the file.
                fName = IO.Path.GetFileNameWithoutExtension(fDiag.FileName)
                ' Excel 12.0 is used for both the .xls and .xlsx filter choices; cancelling
                ' returns before any connection is made.
                cnStr = "Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & fDiag.FileName & ";Extended Properties=Excel 12.0"
            Else
                Return
            End If

            Using cn As New OleDb.OleDbConnection(cnStr)
            cn.Open()

            Dim sheetCommand As New OleDb.OleDbCommand("select * from [" & fName & "$]", cn)
            Dim da As New OleDb.OleDbDataAdapter
            da.SelectCommand = sheetCommand

            Dim sheetData As New DataSet
            ' The sheet rows are filled into a DataSet table named EmpInfo, which is read back by
            ' that name below.
            da.Fill(sheetData, "EmpInfo")

            If sheetData.Tables!EmpInfo.Rows.Count > 0 Then
            End If
            cn.Close()
            End Using
        Catch ex As Exception
            Log_Error(Me.Text, "ImportExcelSheet", ex)
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
        End Try
    End Sub
#End Region

#Region "Related Unit"

    Private Sub Btn_RelatedUnit_Click(sender As Object, e As EventArgs) Handles Btn_RelatedUnit.Click
        ' The dialog is built and seeded first; changes are taken only when it closes with OK.
        Dim MyForm = NewRelatedUnitsEditor()
        MyForm.ShowDialog()

        If MyForm.DialogResult = Windows.Forms.DialogResult.OK Then
            AcceptRelatedUnits(MyForm, sender, e)
        End If
    End Sub

    Private Function NewRelatedUnitsEditor() As Frm_RelatedUnits
        ' The database rows for the master barcode are fetched every time, but pending edits take
        ' priority when IsRelated is set and the pending table has rows.
        Dim Obj As New Frm_RelatedUnits(Txt_ProductBarcode.Text.Trim)

        Dim objBR As New SELNOLOR.BR_RelatedUnits
        objBR.MasterBarcode = Txt_ProductBarcode.Text.Trim
        Dim objDA As New DA_POS.DA_RelatedUnits
        Dim dt As DataTable = objDA.SelectByMasterBarcodeNo(objBR)

        If Not IsNothing(dtRelatedEdits) And IsRelated = True Then
            If dtRelatedEdits.Rows.Count > 0 Then
                Obj.AllDt = dtRelatedEdits
            Else
                Obj.AllDt = dt
            End If
        Else
            Obj.AllDt = dt
        End If
        Return Obj
    End Function

    Private Sub AcceptRelatedUnits(Obj As Frm_RelatedUnits, sender As Object, e As EventArgs)
        TakeRelatedUnits(Obj)
        ' Taking the units must come first, because the edit handler runs with the same sender and
        ' args and sees the new dtRelatedEdits, IsRelated, MinRelated and MaxRelated.
        Btn_Edit_Click(sender, e)
    End Sub

    Private Sub TakeRelatedUnits(Obj As Frm_RelatedUnits)
        ' The form keeps a reference to the dialog's own table as the pending related-unit edits,
        ' together with the dialog's Min and Max.
        dtRelatedEdits = Obj.AllDt
        IsRelated = True
        MinRelated = Obj.Min
        MaxRelated = Obj.Max
    End Sub

#End Region

#Region "Add Flavor"

    Private Sub Btn_AddFlavor_Click(sender As Object, e As EventArgs) Handles Btn_AddFlavor.Click
        Dim MyForm = NewFlavorEditor()
        MyForm.ShowDialog()

        If MyForm.DialogResult = Windows.Forms.DialogResult.OK Then
            AcceptFlavor(MyForm, sender, e)
        End If
    End Sub

    Private Function NewFlavorEditor() As Frm_Flavor
        ' Seeds the flavor dialog the same way: non-empty pending flavor edits when isflavor is
        ' set, otherwise the rows stored for the master barcode.
        Dim Obj As New Frm_Flavor(Txt_ProductBarcode.Text.Trim)

        Dim objBR As New SELNOLOR.BR_ProductsFlavor
        objBR.MasterBarcode = Txt_ProductBarcode.Text.Trim
        Dim objDA As New DA_POS.DA_ProductsFlavor
        Dim dt As DataTable = objDA.SelectByMasterBarcodeNo(objBR)

        If Not IsNothing(dtFlavorEdits) And isflavor = True Then
            If dtFlavorEdits.Rows.Count > 0 Then
                Obj.AllDt = dtFlavorEdits
            Else
                Obj.AllDt = dt
            End If
        Else
            Obj.AllDt = dt
        End If
        Return Obj
    End Function

    Private Sub AcceptFlavor(Obj As Frm_Flavor, sender As Object, e As EventArgs)
        TakeFlavor(Obj)
        ' As with related units, the flavor table is taken first so the edit handler sees the new
        ' dtFlavorEdits and isflavor.
        Btn_Edit_Click(sender, e)
    End Sub

    Private Sub TakeFlavor(Obj As Frm_Flavor)
        dtFlavorEdits = Obj.AllDt
        isflavor = True
    End Sub

#End Region

    Private Sub Pic_Items_Click(sender As Object, e As EventArgs) Handles Pic_Items.Click
        Try
            Dim img As Image = ImageFiles.Pick(Me)
            If img IsNot Nothing Then
                ' ImageLocation is cleared before Image is set, so no earlier path replaces the
                ' picked image; nothing changes when the pick returns Nothing.
                Pic_Items.ImageLocation = Nothing
                Pic_Items.Image = img
                imglocation = "picked"
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "Btn_ChooseImage_Click", ex)
        End Try

    End Sub

#Region "Add Alternative"

    Private Sub Btn_Alternative_Click(sender As Object, e As EventArgs) Handles Btn_Alternative.Click
        Dim MyForm = NewAlternativeEditor()
        MyForm.ShowDialog()

        If MyForm.DialogResult = Windows.Forms.DialogResult.OK Then
            AcceptAlternative(MyForm, sender, e)
        End If
    End Sub

    Private Function NewAlternativeEditor() As Frm_Alternative

        ' The flag is reset each time the editor opens, so it stays False unless the dialog ends
        ' with OK.
        IsAlternative = False

        Dim Obj As New Frm_Alternative(Txt_ProductBarcode.Text.Trim, txt_ItemName.Text.Trim)
        Dim dt As DataTable
        dt = Obj.GetTable

        For Each dr As DataRow In DA_POS.DA_ProductAlternatives.List(Txt_ProductBarcode.Text.Trim).Rows

            ' Values are added in the order barcode, name, master barcode, which must match the
            ' layout of the dialog's table. The English name is used only when the UI language is
            ' English and ProductNameEn is not null; otherwise the Arabic name is used.
            dt.Rows.Add(dr("ProductBarcode"), If(Not (PublicVariables.LanguageID <> Languages.English OrElse IsDBNull(dr("ProductNameEn"))), dr("ProductNameEn"), dr("ProductNameAr")), dr("MasterBarcode"))
        Next

        Obj.AllDt = dt
        Return Obj
    End Function

    Private Sub AcceptAlternative(Obj As Frm_Alternative, sender As Object, e As EventArgs)
        dtAlternativeEdits = Obj.AllDt
        IsAlternative = True

        Dim masterBarcode As String = Txt_ProductBarcode.Text.Trim
        ' The dialog's table is kept even when nothing is saved, for example when the barcode box
        ' is blank.
        If masterBarcode = "" OrElse Obj.AllDt Is Nothing Then Return

        Try
            Dim altBarcodes As New List(Of String)()
            Dim cntMax As Integer

            For Each rw As DataRow In Obj.AllDt.Rows
                ' Deleted rows are skipped because reading their values would throw.
                If rw.RowState = DataRowState.Deleted Then Continue For
                Dim bc As String = Convert.ToString(rw("ProductBarcode")).Trim()
                ' Rows "A1", " A1 ", the master barcode and "" reduce to the single entry "A1":
                ' values are trimmed, and blanks, the master itself and repeats are dropped.
                If bc = "" OrElse bc = masterBarcode OrElse altBarcodes.Contains(bc) Then Continue For
                altBarcodes.Add(bc)
            Next

            ' Saves the list for the master barcode; the returned count is shown in the success
            ' toast.
            cntMax = DA_POS.DA_ProductAlternatives.Save(masterBarcode, altBarcodes)

            ' The toast is owned by the top-level form when there is one, otherwise by this
            ' control.
            Toast.Success(If(TryCast(Me.TopLevelControl, Form), Me), UiText.T("حُفظت المواد البديلة") & " (" & cntMax & ")")
        Catch ex As Exception
            Log_Error(Me.Name, "AcceptAlternative", ex)
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
        End Try
    End Sub
#End Region

    Private Sub txt_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Code.KeyDown
        If e.KeyData = Keys.Enter Then 'إذا تم النقر على إنتر
            ' Pending related-unit and flavor edits are cleared before a new product loads, so the
            ' editors fall back to that product's database rows instead of the previous product's
            ' edits.
            isflavor = False
            IsRelated = False
            dtRelatedEdits = New DataTable
            dtFlavorEdits = New DataTable
            SearchProductsByBarcode(txt_Code.Text.Trim)
            txt_ItemName.Text = Txt_ProductNameAr.Text
            BaecodeStyle()
            txt_Company.Focus()
            txt_Company.Select()
        End If
    End Sub

#Region "Initialize Advanced Search"
    Private Sub InitializeSearchTimer()
        Try
            ' The timer is created and the Tick handler attached only once, so repeated calls do
            ' not add more handlers.
            If searchTimer Is Nothing Then
                searchTimer = New System.Windows.Forms.Timer()
                searchTimer.Interval = searchDebounceMs
                AddHandler searchTimer.Tick, AddressOf SearchTimer_Tick
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "InitializeSearchTimer", ex)
        End Try
    End Sub

    Private Sub SearchTimer_Tick(sender As Object, e As EventArgs)
        Try
            ' Stopping first makes each start of the timer run the search only once.
            searchTimer.Stop()
            PerformAdvancedSearch(lastSearchQuery)
        Catch ex As Exception
            Log_Error(Me.Text, "SearchTimer_Tick", ex)
        End Try
    End Sub

    Private Sub PerformAdvancedSearch(searchQuery As String)
        Try
            ' A blank or whitespace query restores the full tree and clears the search state
            ' instead of querying.
            If String.IsNullOrWhiteSpace(searchQuery) Then
                Call FillTreeView()
                lastSearchQuery = ""
                isSearching = False
                Return
            End If

            ' Show search indicator
            isSearching = True
            Dim filteredData = FilterProductsBySearch(searchQuery)

            ' Display results in TreeView
            DisplayFilteredResults(filteredData)
            lastSearchQuery = searchQuery


            ' Select first matching item
            Dim firstResult = filteredData.AsEnumerable().FirstOrDefault(
                Function(r) r("ProductName").ToString().IndexOf(searchQuery, StringComparison.OrdinalIgnoreCase) >= 0
            )

            If firstResult IsNot Nothing Then
                For Each parentNode As TreeNode In TV_Data.Nodes
                    ' Only the direct children of each group node are searched; Tags hold the ID
                    ' as a string, so both sides go through CInt.
                    Dim childNode = parentNode.Nodes.Cast(Of TreeNode)().FirstOrDefault(
                        Function(n) CInt(n.Tag) = CInt(firstResult("ID"))
                    )
                    If childNode IsNot Nothing Then
                        TV_Data.SelectedNode = childNode
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            Log_Error(Me.Text, "PerformAdvancedSearch", ex)
        End Try
    End Sub

    Private Sub LoadAllProductsCache()
        Try
            Dim objDA As New DA_POS.DA_Products
            cachedProductsList = objDA.GetAllProductsForSearch()
            ' After this method cachedProductsList is never Nothing: a null result or a failure
            ' both leave an empty table.
            If cachedProductsList Is Nothing Then
                cachedProductsList = New DataTable()
            End If
        Catch ex As Exception
            Log_Error(Me.Text, "LoadAllProductsCache", ex)
            cachedProductsList = New DataTable()
        End Try
    End Sub

    Private Function FilterProductsBySearch(query As String) As DataTable
        Try
            ' Prefer DB-side filtering to avoid pulling all products in UI memory.
            Return DA_POS.DA_Products.SearchForItemCard(query, PublicVariables.LanguageID = Languages.English)
        Catch ex As Exception
            Log_Error(Me.Text, "FilterProductsBySearch", ex)
            ' A failure returns an empty table, which the display step shows as no results.
            Return New DataTable()
        End Try
    End Function

    Private Sub DisplayFilteredResults(filteredData As DataTable)
        Try
            ' The tree is cleared before the empty check, so an empty result leaves an empty tree
            ' with only the status message.
            TV_Data.Nodes.Clear()

            If filteredData.Rows.Count = 0 Then
                lbl_Error.Text = UiText.T("لا توجد نتائج للبحث")
                lbl_Error.ForeColor = System.Drawing.Color.Gold
                Return
            End If

            ' Group by GroupID
            Dim groupedData = filteredData.AsEnumerable().GroupBy(Function(r) r("GroupID")).ToList()

            For Each group In groupedData
                Dim groupNode = New TreeNode(group.First()("GroupName").ToString(), 0, 0)
                groupNode.Tag = group.First()("GroupID").ToString()

                For Each row In group
                    ' Image index 0 marks group nodes and 1 marks product nodes; the product ID
                    ' goes in the Tag for the selection lookup in PerformAdvancedSearch.
                    Dim productNode = New TreeNode(row("ProductName").ToString(), 1, 1)
                    productNode.Tag = row("ID").ToString()
                    groupNode.Nodes.Add(productNode)
                Next

                TV_Data.Nodes.Add(groupNode)
            Next

            TV_Data.ExpandAll()

            ' The count shown is the total number of product rows, not the number of groups.
            lbl_Error.Text = String.Format("نتائج البحث: {0} منتج", filteredData.Rows.Count)
            lbl_Error.ForeColor = System.Drawing.Color.Green
        Catch ex As Exception
            Log_Error(Me.Text, "DisplayFilteredResults", ex)
        End Try
    End Sub
#End Region
End Class
