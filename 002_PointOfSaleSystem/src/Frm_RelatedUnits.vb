' A dialog that builds a list of products tied to one master barcode, each with a unit and a rate,
' and hands back a Min and Max value to whoever opened it. The constructor picks the language and
' lays out the form. Load fills the unit dropdown and binds AllDt to the grid. Scans, the search
' dialog and the "*" lookup on load all go through SearchProductsByBarcode, which reduces a
' product lookup to a few columns and inserts it at the top of AllDt unless that barcode is
' already listed. The confirm button sets DialogResult to OK and copies the Min/Max text boxes
' into the public properties; AllDt stays readable afterwards.
Imports SELNOLOR
Imports DA_POS

Public Class Frm_RelatedUnits
    ' ============================================================
    '  PROPERTIES AND VARIABLES
    ' ============================================================

#Region " Variables & Properties "

    Dim Obj_BR_MasterInvoice As BR_MasterInvoice
    Dim Obj_DA_MasterInvoice As DA_MasterInvoice
    Dim Obj_BR_DetailsInvoice As BR_DetailsInvoice
    Dim Obj_DA_DetailsInvoice As DA_DetailsInvoice
    ''' <summary>
    ''' Index of the grid row that the last search selected: the matching row for a repeated
    ''' barcode, or 0 after an insert.
    ''' </summary>
    Dim RowIndex As Integer = 0

    ''' <summary>
    ''' Copied into the MasterBarcode column of every row that SearchProductsByBarcode adds.
    ''' </summary>
    Public Property MasterBarcode As String = ""
    ''' <summary>
    ''' Min and Max start at 1 and change only when the confirm button is pressed.
    ''' </summary>
    Public Property Min As Double = 1
    Public Property Max As Double = 1

    ''' <summary>
    ''' Bound to the grid. SearchProductsByBarcode can replace this reference, so code that holds
    ''' the old table may see stale data.
    ''' </summary>
    Public Property AllDt As New DataTable
    ''' <summary>
    ''' Trimmed copy of the last lookup result, rebuilt on every search.
    ''' </summary>
    Dim destTable As DataTable
    ''' <summary>
    ''' MoveForm is true while Label19 is being dragged; MoveForm_MousePosition is the grab point in
    ''' Label19's coordinates.
    ''' </summary>
    Public MoveForm As Boolean
    Public MoveForm_MousePosition As Point

#End Region
    ' ============================================================
    '  Modern form chrome
    ' ============================================================
#Region " Modern form chrome "

    ''' <summary>
    ''' Lets ApplyModernDesign run only once per instance.
    ''' </summary>
    Private _unitsDesignApplied As Boolean
    Private _filterCard As ModernCard
    Private _gridCard As ModernCard
    Private Const FilterHeight As Integer = 76
    Private Const ConfirmHeight As Integer = 54

#End Region
    ' ============================================================
    '  Load / init / default values
    ' ============================================================
#Region " Load "

    ''' <summary>
    ''' The language is chosen before ChangeLayoutForm and InitializeComponent run.
    ''' ApplyModernDesign must come after InitializeComponent because it re-parents the designer's
    ''' controls. MasterBarcode is set before Load, which may add rows that read it.
    ''' </summary>
    Sub New(ByVal Barcode As String)
        ' A setting of 1 selects Arabic; any other value selects English.
        If My.Settings.LanguagID = 1 Then
            LanguageID = Languages.Arabic
        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()
        ApplyModernDesign()
        MasterBarcode = Barcode

    End Sub

    ''' <summary>
    ''' The unit list is bound before any row is added, so UnitID values can be shown as unit names.
    ''' After that, a "*" lookup runs and the grid is rebound.
    ''' </summary>
    Private Sub Frm_RelatedUnits_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        FillUnits()
        ' SearchProductsByBarcode does not show the not-found error for "*". If the lookup does
        ' return rows, the first one is added like a scanned product.
        SearchProductsByBarcode("*")
        ' Rebinding is needed because the search may have replaced AllDt with a new table.
        gv_data.DataSource = AllDt

        If AllDt.Rows.Count > 0 Then
            ' Seeds the Min/Max boxes from the first row's Min and Max columns, using 1 when the
            ' value is DBNull.
            txt_Min.Text = IIf(IsDBNull(AllDt.Rows(0)("Min")), 1, AllDt.Rows(0)("Min"))
            Txt_Max.Text = IIf(IsDBNull(AllDt.Rows(0)("Max")), 1, AllDt.Rows(0)("Max"))
        End If
        Txt_Barcode.Clear()
        Txt_Barcode.Focus()
        Txt_Barcode.Select()
        ' The barcode box is locked as soon as the grid holds any row. The same check is repeated
        ' after every change to the grid.
        If gv_data.Rows.Count > 0 Then
            Txt_Barcode.Enabled = False
        Else
            Txt_Barcode.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Colours come from settings stored as ARGB integers in string form, for example "-16777216"
    ''' gives opaque black.
    ''' </summary>
    Public Sub FillColor()

        Label19.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        Label19.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        Button1.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))

        Button1.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))

        gv_data.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(CInt(My.Settings("SystemColor").ToString))
        gv_data.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(CInt(My.Settings("TextColor").ToString))
        gv_data.RowHeadersDefaultCellStyle.ForeColor = Color.Black
        gv_data.DefaultCellStyle.ForeColor = Color.Black

    End Sub
    ''' <summary>
    ''' Binds the unit table to the Col_Unit combo column, using ID as the value and Unit as the
    ''' display text. An empty result leaves the column unbound. Exceptions are logged rather than
    ''' rethrown.
    ''' </summary>
    Sub FillUnits()
        Dim DAUnit As New DA_Units()
        Try
            Dim UnitDT As DataTable = DAUnit.SelectAll()
            If UnitDT.Rows.Count > 0 Then
                Col_Unit.ValueMember = "ID"
                Col_Unit.DisplayMember = "Unit"
                Col_Unit.DataSource = UnitDT
            End If
        Catch ex As Exception
            Log_Error(Text, "FillItemsGroup", ex)
        End Try
    End Sub

#End Region
    ' ============================================================
    '  Control events and actions
    ' ============================================================
#Region " Events "

    Private Sub Btn_CloseSol_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Empties the rows but keeps AllDt's columns. Because the grid is then empty, the barcode box
    ''' is re-enabled.
    ''' </summary>
    Public Sub IsClear()
        AllDt.Rows.Clear()
        gv_data.DataSource = AllDt
        Txt_Barcode.Text = String.Empty
        Txt_Barcode.Clear()
        Txt_Barcode.Focus()
        If gv_data.Rows.Count > 0 Then
            Txt_Barcode.Enabled = False
        Else
            Txt_Barcode.Enabled = True
        End If
    End Sub
    Private Sub Btn_Refresh_Click(sender As Object, e As EventArgs)
        IsClear()
    End Sub

    ''' <summary>
    ''' Enter runs a lookup with the trimmed text and then refreshes the lock on the barcode box.
    ''' </summary>
    Private Sub Txt_Barcode_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_Barcode.KeyDown
        If (e.KeyData = Keys.Enter) Then
            If (e.KeyData = Keys.Enter) Then
                SearchProductsByBarcode(Txt_Barcode.Text.Trim())
                Txt_Barcode.Focus()
                Txt_Barcode.Select()
                If gv_data.Rows.Count > 0 Then
                    Txt_Barcode.Enabled = False
                Else
                    Txt_Barcode.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' BarcodeNo is untyped and is converted with CStr. Only the first row of the lookup is used. A
    ''' barcode already in the grid is selected again instead of being added twice.
    ''' </summary>
    Public Sub SearchProductsByBarcode(ByVal BarcodeNo)
        Dim objItemGroups As New BR_Products()
        Dim DAObjItemGroups As New DA_Products()

        objItemGroups.ProductBarcode = CStr(BarcodeNo)
        Dim dt As DataTable = DAObjItemGroups.SelectByBarcodeNo(objItemGroups)

        ' Rename columns before merging
        dt.Columns("StartBalance").ColumnName = "Rate"
        ' After these renames the lookup columns match the names used in GetTable and in the rows
        ' built below.
        dt.Columns("Units").ColumnName = "UnitID"

        ' These five columns are the only ones kept in destTable. Merge ignores every other column
        ' of dt.
        Dim columnsToKeep As String() = {"ProductBarcode", "ProductNameAr",
                            "ProductNameEn", "UnitID", "Rate"}

        ' Create a new empty table with the same structure as dt
        destTable = dt.Clone()

        ' Remove columns not in the allowed list
        For i As Integer = destTable.Columns.Count - 1 To 0 Step -1
            ' The loop walks backwards so that RemoveAt does not shift the indexes of columns it
            ' has not yet checked.
            Dim columnName As String = destTable.Columns(i).ColumnName
            If Not columnsToKeep.Contains(columnName) Then
                destTable.Columns.RemoveAt(i)
            End If
        Next

        ' Now merge data from dt into destTable with the same columns
        destTable.Merge(dt, False, MissingSchemaAction.Ignore)

        ' Optional: finalize changes
        destTable.AcceptChanges()

        If destTable.Rows.Count > 0 Then

            Dim DuplicateBarcode As Boolean = False
            For i As Integer = 0 To gv_data.Rows.Count - 1
                ' Compares the found barcode with each grid row's Col_ProductBarcode. Scanning the
                ' same product twice therefore jumps to its existing row.
                If destTable.Rows(0)("ProductBarcode") = gv_data.Rows(i).Cells("Col_ProductBarcode").Value Then
                    DuplicateBarcode = True
                    RowIndex = i
                    Exit For
                End If
            Next
            If Not DuplicateBarcode Then

                ' When the grid is empty, AllDt gets the fresh GetTable schema. Otherwise the
                ' grid's current source table is reused, so earlier rows are kept.
                AllDt = New DataTable


                AllDt = GetTable()
                If gv_data.Rows.Count > 0 Then
                    AllDt = gv_data.DataSource
                End If


                Dim Rows As DataRow = AllDt.NewRow
                Rows("ProductBarcode") = destTable.Rows(0)("ProductBarcode")
                ' The item name is the Arabic or the English product name, chosen by LanguageID.
                Rows("ItemName") = IIf(LanguageID = Languages.Arabic, destTable.Rows(0)("ProductNameAr"), destTable.Rows(0)("ProductNameEn"))
                Rows("MasterBarcode") = MasterBarcode
                Rows("UnitID") = destTable.Rows(0)("UnitID")
                ' Rate always starts at 1. The lookup's StartBalance value, renamed to Rate, is
                ' not copied into the row.
                Rows("Rate") = 1
                ' Inserting at index 0 keeps the newest product on top. Row 0 is then selected and
                ' scrolled into view.
                AllDt.Rows.InsertAt(Rows, 0)
                AllDt.AcceptChanges()
                gv_data.DataSource = AllDt
                RowIndex = 0
                gv_data.Rows(RowIndex).Selected = True



                gv_data.FirstDisplayedScrollingRowIndex = 0
            Else

                ' For a repeated barcode, the existing row is selected and scrolled into view.
                gv_data.Rows(RowIndex).Selected = True

                gv_data.FirstDisplayedScrollingRowIndex = RowIndex

            End If
            Txt_Barcode.Clear()
            Txt_Barcode.Focus()
            lbl_Error.Text = ""
        Else

            ' An empty lookup shows an error in the label and in a modal message that includes the
            ' typed text, except when the search was for "*".
            If BarcodeNo <> "*" Then
                lbl_Error.ForeColor = Color.Red
                lbl_Error.Text = MessageHandler.ResManager.GetString("ItemNameIsNotExsist")
                Dim iMessage = New Frm_Message(MessageHandler.ResManager.GetString("ItemNameIsNotExsist"), MessageHandler.ResManager.GetString("ErrorInIncomeBarcode"), True, Txt_Barcode.Text, False)
                iMessage.ShowDialog()

                Txt_Barcode.Clear()
                Txt_Barcode.Focus()
            End If

        End If


    End Sub


    ''' <summary>
    ''' Empty schema for AllDt: barcode, display name and master barcode as strings, UnitID as
    ''' Integer, Rate as Double.
    ''' </summary>
    Function GetTable() As DataTable
        Dim Dt1 As New DataTable


        Dt1.Columns.Add("ProductBarcode", GetType(String))
        Dt1.Columns.Add("ItemName", GetType(String))
        Dt1.Columns.Add("MasterBarcode", GetType(String))
        Dt1.Columns.Add("UnitID", GetType(Integer))
        Dt1.Columns.Add("Rate", GetType(Double))
        Return Dt1
    End Function
    ''' <summary>
    ''' Each product picked in the search dialog goes through SearchProductsByBarcode, including its
    ''' duplicate check. This button can therefore add several rows even while the barcode box is
    ''' locked. When DtSearchItems is empty, the single ProductBarcode is used if it is set.
    ''' </summary>
    Private Sub Btn_Search_Click(sender As Object, e As EventArgs) Handles Btn_Search.Click
        Dim ISearchProductsByName = New Frm_SearchProducts(True, "-1") With {.IsPurcahse = True}
        ISearchProductsByName.ShowDialog()
        If ISearchProductsByName.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim DtItemDT As DataTable = ISearchProductsByName.DtSearchItems

            If DtItemDT.Rows.Count > 0 Then
                For i As Integer = 0 To DtItemDT.Rows.Count - 1
                    SearchProductsByBarcode(DtItemDT.Rows(i)("ProductBarcode").ToString.Trim)
                Next
            Else
                If Not IsNothing(ISearchProductsByName.ProductBarcode) Then
                    SearchProductsByBarcode(ISearchProductsByName.ProductBarcode.Trim)
                End If

            End If


        End If
        Txt_Barcode.Focus()
        Txt_Barcode.Select()
        If gv_data.Rows.Count > 0 Then
            Txt_Barcode.Enabled = False
        Else
            Txt_Barcode.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Column 0 is the Col_Item image column, which acts as the remove button for its row. The
    ''' DataRow bound to the clicked grid row is removed from AllDt, so the grid's sort order does
    ''' not matter.
    ''' </summary>
    Private Sub gv_data_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gv_data.CellClick
        If GridGuard.IsDataRow(sender, e) Then
            If e.RowIndex >= 0 Then
                If e.ColumnIndex = 0 Then
                    AllDt.Rows.Remove(CType(gv_data.Rows(e.RowIndex).DataBoundItem, DataRowView).Row)
                    AllDt.AcceptChanges()
                    gv_data.DataSource = AllDt
                    Txt_Barcode.Clear()
                    Txt_Barcode.Focus()
                    ' Removing the last row unlocks the barcode box so a new product can be
                    ' scanned.
                    If gv_data.Rows.Count > 0 Then
                        Txt_Barcode.Enabled = False
                    Else
                        Txt_Barcode.Enabled = True
                    End If
                End If

            End If
        End If
    End Sub


    ''' <summary>
    ''' After the user confirms, every row is cleared through IsClear.
    ''' </summary>
    Private Sub Btn_Delete_Click(sender As Object, e As EventArgs) Handles Btn_Delete.Click
        If gv_data.Rows.Count > 0 Then
            If MessageBox.Show(MessageHandler.ResManager.GetString("SureOfTheDeleteAll"), MessageHandler.ResManager.GetString("ConfirmDeletion"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                IsClear()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The text is converted to Double implicitly. Text that is not a number raises an exception
    ''' here, before Close runs.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Min = txt_Min.Text
        Max = Txt_Max.Text
        Me.Close()


    End Sub


#End Region
#Region "Movable form"
    ''' <summary>
    ''' Dragging Label19 with the left mouse button moves the whole form.
    ''' </summary>
    Public Sub MoveForm_MouseDown(sender As Object, e As MouseEventArgs) Handles Label19.MouseDown
        ' Add any other controls you want to be able to move the form here 
        If e.Button = MouseButtons.Left Then
            MoveForm = True
            Me.Cursor = Cursors.NoMove2D
            MoveForm_MousePosition = e.Location
        End If
    End Sub

    Public Sub MoveForm_MouseMove(sender As Object, e As MouseEventArgs) Handles Label19.MouseMove
        ' Add any other controls you want to be able to move the form here 
        If MoveForm Then
            ' Both mouse positions are relative to Label19, which moves with the form. For
            ' example, grabbing at (20,5) and moving to (30,8) shifts the form by (10,3), which
            ' keeps the grab point under the cursor.
            Me.Location = Me.Location + (e.Location - MoveForm_MousePosition)
        End If
    End Sub

    Public Sub MoveForm_MouseUp(sender As Object, e As MouseEventArgs) Handles Label19.MouseUp
        ' Add any other controls you want to be able to move the form here 
        If e.Button = MouseButtons.Left Then
            MoveForm = False
            Me.Cursor = Cursors.Default
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Sets the top row's rate to Max divided by Min. For example, Max 24 and Min 2 give a rate of
    ''' 12. Only row 0 is changed, which is the most recently inserted product.
    ''' </summary>
    Private Sub Btn_Calc_Click(sender As Object, e As EventArgs) Handles Btn_Calc.Click
        If gv_data.Rows.Count > 0 Then
            gv_data.Rows(0).Cells("Col_Rate").Value = Txt_Max.Text / txt_Min.Text
        End If

    End Sub

    Private Sub Btn_CloseSol_Click_1(sender As Object, e As EventArgs) Handles Btn_CloseSol.Click
        Me.Close()
    End Sub

#Region " Modern design "

    ''' <summary>
    ''' Layout is suspended while controls are moved into cards. Any exception is logged, and the
    ''' form opens with whatever layout was reached.
    ''' </summary>
    Friend Sub ApplyModernDesign()
        If _unitsDesignApplied Then Return
        _unitsDesignApplied = True
        Try
            ' The accent colour is loaded first so that the skin and the cards built below use it.
            ModernTheme.LoadAccentFromSettings(Convert.ToString(My.Settings("SystemColor")))

            Me.SuspendLayout()
            Me.AutoScaleMode = AutoScaleMode.None

            Me.BackColor = ModernTheme.Canvas
            ModernTheme.EnableDoubleBuffer(Me)
            ModernSkin.Apply(Me)
            ModernLayout.HideRulerPanels(Me)

            BuildFilter()
            BuildGrid()

            Me.ResumeLayout(True)
        Catch ex As Exception
            Log_Error(Me.Name, "ApplyModernDesign", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a top card holding the Max/Min field grid and a left strip with the Search and Calc
    ''' buttons. GroupBox5, their designer container, is then hidden.
    ''' </summary>
    Private Sub BuildFilter()
        _filterCard = New ModernCard()
        _filterCard.Dock = DockStyle.Top
        _filterCard.Height = FilterHeight
        _filterCard.Padding = New Padding(14, 10, 14, 10)

        Dim grid = ModernLayout.FieldGrid(2, 1, 38, False)
        grid.Dock = DockStyle.Fill
        ModernLayout.Place(grid, 0, 0, Label2, Txt_Max)
        ModernLayout.Place(grid, 1, 0, Label1, txt_Min)
        _filterCard.Controls.Add(grid)

        Dim btnPanel As New FlowLayoutPanel()
        btnPanel.Dock = DockStyle.Left
        btnPanel.Width = 118
        btnPanel.FlowDirection = FlowDirection.LeftToRight
        btnPanel.WrapContents = False
        btnPanel.BackColor = Color.Transparent
        btnPanel.Padding = New Padding(0, 4, 6, 4)
        For Each b In {Btn_Search, Btn_Calc}
            If b Is Nothing Then Continue For
            b.Dock = DockStyle.None
            b.AutoSize = False
            b.Size = New Size(48, 34)
            b.Margin = New Padding(4, 0, 4, 0)
            ModernLayout.Secondary(b)
            btnPanel.Controls.Add(b)
        Next
        _filterCard.Controls.Add(btnPanel)

        ' WinForms docks higher child indexes first. The Left button panel therefore takes its 118
        ' px strip, and the Fill grid takes the rest of the card.
        ModernLayout.SetChildIndexSafe(grid, 0)
        ModernLayout.SetChildIndexSafe(btnPanel, 1)
        Me.Controls.Add(_filterCard)
        ModernLayout.SetChildIndexSafe(_filterCard, 1)
        GroupBox5.Visible = False
    End Sub

    ''' <summary>
    ''' Builds a fill card with the data grid above a footer. The footer holds Delete at a fixed
    ''' spot and the confirm button docked along its bottom.
    ''' </summary>
    Private Sub BuildGrid()
        _gridCard = New ModernCard()
        _gridCard.Dock = DockStyle.Fill
        _gridCard.Margin = New Padding(0)
        _gridCard.Padding = New Padding(1)

        gv_data.Dock = DockStyle.Fill
        ModernSkin.SkinGrid(gv_data)
        gv_data.DefaultCellStyle.Padding = New Padding(9, 3, 9, 3)
        gv_data.RowTemplate.Height = 32
        gv_data.ColumnHeadersHeight = 40
        gv_data.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ModernTheme.EnableDoubleBuffer(gv_data)

        If Btn_Delete IsNot Nothing Then
            Btn_Delete.Dock = DockStyle.None
            Btn_Delete.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            Btn_Delete.Size = New Size(38, 30)
            ModernLayout.Secondary(Btn_Delete)
        End If

        If Button1 IsNot Nothing Then
            Button1.Dock = DockStyle.Bottom
            Button1.Height = ConfirmHeight
            Button1.Font = ModernTheme.GetFont(10.5F, FontStyle.Bold)
            ModernLayout.Secondary(Button1)
            Button1.FlatAppearance.BorderColor = ModernTheme.Accent
            Button1.ForeColor = ModernTheme.Accent
        End If

        Dim footer As New ModernPanel()
        footer.Dock = DockStyle.Bottom
        footer.Height = 68
        footer.BackColor = ModernTheme.Surface
        footer.Padding = New Padding(10, 6, 10, 8)
        ' Delete has no docking, so it is placed at a fixed point inside the footer's padding.
        If Btn_Delete IsNot Nothing Then footer.Controls.Add(Btn_Delete) : Btn_Delete.Location = New Point(10, 9)
        If Button1 IsNot Nothing Then footer.Controls.Add(Button1)

        _gridCard.Controls.Add(gv_data)
        _gridCard.Controls.Add(footer)
        ModernLayout.SetChildIndexSafe(gv_data, 0)
        ModernLayout.SetChildIndexSafe(footer, 1)
        Me.Controls.Add(_gridCard)
        ' The grid card gets index 0 so that it docks last and fills the space left below the top
        ' filter card.
        ModernLayout.SetChildIndexSafe(_gridCard, 0)
    End Sub

#End Region
End Class
