' Shows every hold table as a clickable button, and either parks the caller's current invoice on
' the picked table or hands a parked table's lines back to the caller. The caller sets IsUsed
' before showing the form: False parks DtDetailsInvoice with Total, StoreID and CustomerID, and
' True recalls a table. Load builds the button grid with CreatDynamicHold, reads the user's
' permissions, and on a barber point may click that point's own table at once. Each button's Click
' runs Pnl_Hold_Click, which on success sets DialogResult OK, closes the form and leaves
' PrintTablID, or HoldID and DtHold, for the caller. With Split or Concat checked, a click instead
' opens Frm_SplitTables and then redraws the grid.
Imports SELNOLOR
Imports DA_POS

Public Class Frm_HoldInvoiceRestaurants

    Sub New()
        ' A setting value of 1 selects Arabic and any other value English; LanguageID is set
        ' before ChangeLayoutForm and InitializeComponent run.
        If My.Settings.LanguagID = 1 Then

            LanguageID = Languages.Arabic

        Else
            LanguageID = Languages.English
        End If
        ChangeLayoutForm()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Chooses what a click does: False parks the caller's invoice on the picked table, True
    ''' recalls a table that is already holding lines. It also reverses which buttons
    ''' CreatDynamicHold enables.
    ''' </summary>
    Public Property IsUsed As Boolean = False
    Public Property Isbarber As Boolean = False
    ''' <summary>
    ''' Invoice lines to park when IsUsed is False; only rows whose SInvoiceID is -1 are inserted,
    ''' so lines that are already held are not written twice.
    ''' </summary>
    Public Property DtDetailsInvoice As New DataTable
    Public Property Total As Double = 0
    Public Property StoreID As Integer = 0
    Public Property CustomerID As Integer = 0
    ''' <summary>
    ''' Filled by a click with the held lines of the recalled table, or of the table sent to the
    ''' split dialog.
    ''' </summary>
    Public Property DtHold As New DataTable

    ''' <summary>
    ''' Stays "-1" unless a recall click finds at least one held line for the table, so the caller
    ''' can test it for that.
    ''' </summary>
    Public Property HoldID As String = "-1"
    Public Property AutoHold As Boolean = False
    Dim DtPermissions As DataTable
    Dim IsSplit As Boolean = False
    Dim UserHoldID As String = ""
    Public Sub CreatDynamicHold()

        ' Clearing first lets the grid be rebuilt after the split dialog without doubling the
        ' buttons; with no hold rows the panel stays empty.
        Pnl_Hold.Controls.Clear()
        Dim DaHold As New DA_POS.DA_HoldInvoice
        Dim DtHold As DataTable = DaHold.SelectAll
        Dim images As Dictionary(Of String, Byte()) = DA_POS.DA_HoldTables.Images
        If DtHold.Rows.Count = 0 Then Return
        For i = 0 To DtHold.Rows.Count - 1
            Dim ActivePeiod As Boolean = False
            If IsDBNull(DtHold.Rows(i)("StartDate")) And IsDBNull(DtHold.Rows(i)("EndDate")) Then
                ActivePeiod = False
            ElseIf (Not IsDBNull(DtHold.Rows(i)("StartDate"))) And IsDBNull(DtHold.Rows(i)("EndDate")) And Frm_Login.UserType <> PublicVariables.UserType.barber Then
                ActivePeiod = True
            End If
            If Not IsDBNull(DtHold.Rows(i)("StartDate")) And IsDBNull(DtHold.Rows(i)("EndDate")) And Frm_Login.UserType <> PublicVariables.UserType.barber Then
                ActivePeiod = False
            End If
            Dim Table As New RoundButton()
            Table.Width = 180
            Table.Height = 120
            ' The hold ID goes into both Name and Text: the click handler skips a button with an
            ' empty Name and uses Text as the hold key.
            Table.Name = DtHold.Rows(i)("ID")
            Table.Cursor = Cursors.Hand
            Table.Font = New Font("Time New Roman", 7.75, FontStyle.Bold)
            Table.BackColor = Color.White
            Table.ForeColor = Color.Blue
            Table.Text = DtHold.Rows(i)("ID")


            Table.FlatAppearance.BorderSize = 0
            Table.FlatAppearance.BorderColor = Color.Gray
            Table.FlatStyle = FlatStyle.Flat
            Dim TableImage As Bitmap = Frm_HoldTables.TableImage(images, Convert.ToString(DtHold.Rows(i)("ID")))
            Table.Image = TableImage

            If Not IsNothing(Table.Image) Then
                Table.TextAlign = ContentAlignment.BottomCenter
            Else
                Table.TextAlign = ContentAlignment.MiddleCenter
            End If
            ' Red marks a table whose HoldStatus is True (holding an invoice), green a free one.
            If DtHold.Rows(i)("HoldStatus") = True Then
                Table.ForeColor = Color.Red
            Else
                Table.ForeColor = Color.Green
            End If
            Table.BackColor = Color.White


            ' When parking, held tables are disabled unless ActivePeiod is set; when recalling,
            ' free tables and those with ActivePeiod are disabled. Example: HoldStatus True with
            ' ActivePeiod False is disabled when parking and enabled when recalling.
            If IsUsed = False Then
                If DtHold.Rows(i)("HoldStatus") = True And Not ActivePeiod Then
                    Table.Enabled = False
                Else
                    Table.Enabled = True
                End If
            Else
                If DtHold.Rows(i)("HoldStatus") = False Or ActivePeiod Then
                    Table.Enabled = False
                Else
                    Table.Enabled = True
                End If
            End If

            AddHandler Table.Click, AddressOf Pnl_Hold_Click
            Pnl_Hold.Controls.Add(Table)
        Next
    End Sub

    Sub FillColor()
        Pnl_Hold.BackColor = Color.White
        Pnl_Hold.ForeColor = Color.White
    End Sub

    Private Sub Frm_HoldInvoiceRestaurants_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FillColor()
        CreatDynamicHold()

        ' Loaded up front; if it fails, Pnl_Hold_Click tries once more before checking the hold
        ' password.
        ScreenPermissions()

        ' A barber screen hides Split and Concat and looks up the table bound to the point in
        ' Frm_Login.PointNumber.
        If Isbarber Then
            CB_Concat.Visible = False
            CB_Split.Visible = False

            Dim _BR_Points As New SELNOLOR.BR_Points
            Dim _DA_Points As New DA_POS.DA_Points
            _BR_Points.ID = Frm_Login.PointNumber
            Dim dt As DataTable = _DA_Points.SelectByID(_BR_Points)
            If dt.Rows.Count > 0 Then

                UserHoldID = Convert.ToString(dt.Rows(0)("HoldID"))
                ' The sender here is the form, not a button; the handler uses UserHoldID instead. A point with no
                ' table of its own leaves the map open for a click.
                If UserHoldID <> "" Then Pnl_Hold_Click(sender, e)
            End If
        End If

    End Sub
    Sub ScreenPermissions()
        Try
            Dim _UserData As New SELNOLOR.BR_Users
            Dim _UserDetils As New DA_POS.DA_Users
            _UserData.ID = Frm_Login.SavedUserId

            ' On an exception DtPermissions keeps its old value, which is Nothing on the first
            ' call; the error is only logged.
            DtPermissions = _UserDetils.GetUserbyUserPermitionandGroub(_UserData)
        Catch ex As Exception
            PublicFunctions.Log_Error("Frm_HoldInvoiceRestaurants", "ScreenPermissions", ex)
        End Try

    End Sub
    Private Sub Pnl_Hold_Click(sender As Object, e As EventArgs)
        Dim _BR_DetailsHold As New SELNOLOR.BR_DetailsHold
        Dim _DA_DetailsHold As New DA_POS.DA_DetailsHold
        Dim _BR_HoldInvoice As New SELNOLOR.BR_HoldInvoice
        Dim _DA_HoldInvoice As New DA_POS.DA_HoldInvoice
        Dim Table As New Button
        ' A barber point with its own table uses a fresh button carrying that ID, so the sender is
        ' never read.
        If UserHoldID <> "" Then
            Table.Name = UserHoldID
            Table.Text = UserHoldID
        Else
            Table = sender
        End If
        ''check if Table Empty or Full

        If Not Table.Name = "" Then
            ' Split mode reads the table's held lines and header and hands them to
            ' Frm_SplitTables; afterwards both boxes are cleared and the grid is redrawn, and this
            ' form stays open.
            If IsSplit Then
                Dim F As New Frm_SplitTables

                _BR_DetailsHold.SInvoiceID = Table.Text

                DtHold = _DA_DetailsHold._GetDetails(_BR_DetailsHold)
                ' A table with no held lines has nothing to split, so the click does nothing.
                If DtHold.Rows.Count = 0 Then Return

                F.HoldID = DtHold

                ' Concat goes through the same dialog and is told apart there only by its checkbox
                ' being copied across.
                If CB_Concat.Checked Then
                    F.CB_Concat.Checked = True
                End If
                F.lbl_TableName.Text = Table.Text
                _BR_HoldInvoice.ID = Table.Text
                Dim Dtb As DataTable = _DA_HoldInvoice.SelectByID(_BR_HoldInvoice)
                If Dtb.Rows.Count > 0 Then
                    F.Total = Dtb.Rows(0)("Total")
                    F.StoreID = Dtb.Rows(0)("StoreID")
                    F.CustomerID = Dtb.Rows(0)("CustomerID")

                End If
                F.ShowDialog()
                IsSplit = False
                CB_Split.Checked = False
                CB_Concat.Checked = False
                CreatDynamicHold()

                Return
            End If
            If IsUsed = False Then
                If DtPermissions Is Nothing Then ScreenPermissions()
                If DtPermissions Is Nothing Then Return
                ' When AllowHold is set, the code typed on the keypad must equal the user's Hold
                ' value, otherwise parking is cancelled.
                If DtPermissions.Rows(0)("AllowHold") Then
                    Dim _KeyPad As New Frm_KeyPad
                    _KeyPad.IsPass = True
                    _KeyPad.ShowDialog()
                    If Not (DtPermissions.Rows(0)("Hold") = _KeyPad.ReturnVlue) Then
                        Return
                    End If

                End If
                For i = 0 To DtDetailsInvoice.Rows.Count - 1
                    _BR_DetailsHold.SInvoiceID = Table.Text
                    _BR_DetailsHold.SPrintNo = 0
                    _BR_DetailsHold.SBranchID = Frm_Login.BranchNumber
                    _BR_DetailsHold.ProductBarcode = CType(DtDetailsInvoice.Rows(i)("ProductBarcode"), String)
                    _BR_DetailsHold.Price = CType(DtDetailsInvoice.Rows(i)("Price"), Double)
                    _BR_DetailsHold.Qty = DtDetailsInvoice.Rows(i)("Qty")
                    _BR_DetailsHold.ProductCost = 0
                    _BR_DetailsHold.DiscountPer = DtDetailsInvoice.Rows(i)("DiscountPer")
                    ' DisVal is DiscountPer times 100; for example, DiscountPer 0.15 gives DisVal
                    ' 15.
                    _BR_DetailsHold.DisVal = DtDetailsInvoice.Rows(i)("DiscountPer") * 100
                    _BR_DetailsHold.TaxPer = DtDetailsInvoice.Rows(i)("TaxPer")
                    _BR_DetailsHold.TaxValue = DtDetailsInvoice.Rows(i)("TaxValue")
                    _BR_DetailsHold.serial = DtDetailsInvoice.Rows(i)("serial")
                    _BR_DetailsHold.PtoductsDesc = DtDetailsInvoice.Rows(i)("PtoductsDesc")
                    _BR_DetailsHold.ServicePer = 0
                    _BR_DetailsHold.GroupID = DtDetailsInvoice.Rows(i)("GroupID")
                    _BR_DetailsHold.SellPrice = DtDetailsInvoice.Rows(i)("SellPrice")
                    _BR_DetailsHold.Cost = DtDetailsInvoice.Rows(i)("Cost")
                    _BR_DetailsHold.IndexRow = CType(DtDetailsInvoice.Rows(i)("IndexRow"), Integer)
                    _BR_DetailsHold.OfferQty = 0
                    _BR_DetailsHold.OfferPrice = 0
                    _BR_DetailsHold.Total = DtDetailsInvoice.Rows(i)("Total")
                    _BR_DetailsHold.ReurnQty = 0
                    ' Rows whose SInvoiceID is not -1 are skipped only after their fields are
                    ' filled, so only new lines reach Insert.
                    If DtDetailsInvoice.Rows(i)("SInvoiceID") <> -1 Then Continue For
                    Dim IsInsertDone As Integer = _DA_DetailsHold.Insert(_BR_DetailsHold)
                Next
                ' The header update marks the table as held with the caller's Total, StoreID and
                ' CustomerID; PrintTablID then tells the caller which table took the invoice.
                _BR_HoldInvoice.ID = Table.Text
                _BR_HoldInvoice.HoldStatus = True
                _BR_HoldInvoice.Total = Total
                _BR_HoldInvoice.StoreID = StoreID
                _BR_HoldInvoice.CustomerID = CustomerID
                _DA_HoldInvoice.Update(_BR_HoldInvoice)
                PrintTablID = Table.Text
                ' For barbers the hold also records the user and the start time, and
                ' Frm_StandardOperations gets the parked lines' IDs joined with commas, such as
                ' "12,15,20".
                If Frm_Login.UserType = PublicVariables.UserType.barber Then
                    _BR_HoldInvoice.UserID = Frm_Login.ID
                    _BR_HoldInvoice.StartDate = Now
                    _DA_HoldInvoice.UpdateStandardOperation(_BR_HoldInvoice)

                    Dim frm As New Frm_StandardOperations
                    For i = 0 To DtDetailsInvoice.Rows.Count - 1
                        If i = 0 Then
                            frm.StrProducts = DtDetailsInvoice.Rows(i)("ID")

                        Else
                            frm.StrProducts &= "," & DtDetailsInvoice.Rows(i)("ID")

                        End If
                    Next

                    frm.TableID = _BR_HoldInvoice.ID
                    frm.ShowDialog()

                End If
            Else

                _BR_DetailsHold.SInvoiceID = Table.Text

                ' Recall loads the table's held lines into DtHold; HoldID is set only when there
                ' is at least one line, otherwise it keeps its previous value.
                DtHold = _DA_DetailsHold._GetDetails(_BR_DetailsHold)

                If DtHold.Rows.Count > 0 Then
                    HoldID = Table.Text

                End If
            End If

            ' Reached after both park and recall, and for a recall even when the table had no
            ' lines.
            DialogResult = DialogResult.OK
            Me.Close()

        End If
    End Sub

    Public Property PrintTablID As String = "-1"

    ''' <summary>
    ''' Checking either box unchecks the other, and each handler sets IsSplit from its own box.
    ''' </summary>
    Private Sub CB_Split_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Split.CheckedChanged

        If CB_Split.Checked Then
            IsSplit = True

            CB_Concat.Checked = False

        Else
            IsSplit = False
        End If

    End Sub

    Private Sub CB_Concat_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Concat.CheckedChanged
        If CB_Concat.Checked Then
            IsSplit = True
            CB_Split.Checked = False

        Else
            IsSplit = False
        End If

    End Sub

    ''' <summary>
    ''' Closes without setting DialogResult to OK, unlike a completed table click, so no table
    ''' choice is signalled to the caller.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
