Imports System.Reflection
Imports System.Windows.Forms
Imports DA_POS
Imports PointOfSale_System
Imports SELNOLOR

' The customer and supplier cards show each caption beside the box the code pairs
' with it; a value typed into the box beside a caption lands in the data column that caption names.
<Collection("Database")>
Public Class CaptionTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("Caption", _cs)
    End Sub

    ' Each caption the card shows, found by its text, gets a value in the box the card's grid pairs
    ' with it (caption in column 2n, box in 2n+1 of the same row); after Add each value is read
    ' back from the column the caption names.
    <Fact>
    Public Sub CustomerAndSupplierCaptionsNameTheColumnsTheirBoxesSaveTo()
        Dim cgid = New DA_CustomersGroups().Insert(New BR_CustomersGroups With {.ArName = "Captions", .EnName = "Captions", .IsActive = True})
        Dim sgid = New DA_SuppliersGroup().Insert(New BR_SuppliersGroup With {.ArName = "Captions", .IsActive = True})
        Dim customer As New Dictionary(Of String, String) From {
            {"اسم العميل", "CustName"}, {"رقم البطاقة", "CardNo"}, {"الهاتف 1", "Phone1"}, {"الهاتف 2", "Phone2"},
            {"العنوان", "Address1"}, {"الفاكس", "Fax"}, {"البريد الإلكتروني", "Email"}, {"الخصم", "Discount"},
            {"الحد الأعلى", "MaxLimit"}, {"رصيد العميل", "CustBalance"}, {"ملاحظات", "Notes"}, {"المجموعة", "GroupID"}}
        Dim supplier As New Dictionary(Of String, String) From {
            {"اسم المورد", "SuppName"}, {"العنوان", "Address"}, {"الشخص المسؤول", "PersonName"}, {"الهاتف 1", "Phone1"},
            {"الهاتف 2", "Phone2"}, {"الفاكس", "Fax"}, {"البريد الإلكتروني", "Email"}, {"ملاحظات", "Notes"}, {"المجموعة", "GroupID"}}
        Dim typedC = FillByCaptions(Of Frm_Customers)(customer, cgid)
        Dim typedS = FillByCaptions(Of Frm_Suppliers)(supplier, sgid)
        For Each kv In customer
            Dim saved = Scalar("SELECT " & kv.Value & " FROM dbo.Tbl_Customers WHERE CardNo = @p0", typedC("CardNo"))
            Assert.True(CDec(typedC(kv.Value)) = CDec(saved), "customer: typed " & typedC(kv.Value) & " beside '" & kv.Key & "', " & kv.Value & " holds " & saved)
        Next
        For Each kv In supplier
            Dim saved = Scalar("SELECT " & kv.Value & " FROM dbo.Tbl_Suppliers WHERE SuppName = @p0", typedS("SuppName"))
            Assert.True(CDec(typedS(kv.Value)) = CDec(saved), "supplier: typed " & typedS(kv.Value) & " beside '" & kv.Key & "', " & kv.Value & " holds " & saved)
        Next
    End Sub

    ' Opens the card as the main window does (shown, then styled) and types a distinct value into the
    ' box paired with each caption; a list box gets the group. Returns column -> value typed.
    Private Shared Function FillByCaptions(Of T As {Form, New})(captions As Dictionary(Of String, String), groupId As Integer) As Dictionary(Of String, String)
        Dim typed As New Dictionary(Of String, String)
        DialogRunner.Run(
            Sub()
                Using frm As New T()
                    frm.Show()
                    ScreenStyle.Apply(frm)
                    Application.DoEvents()
                    Dim n = 26
                    For Each kv In captions
                        Dim cap = Walk(frm).OfType(Of Label)().Single(Function(l) l.Visible AndAlso l.Text.Trim().TrimEnd("*"c).Trim() = kv.Key AndAlso TypeOf l.Parent Is TableLayoutPanel)
                        Dim grid = DirectCast(cap.Parent, TableLayoutPanel)
                        Dim pos = grid.GetPositionFromControl(cap)
                        Dim cell = grid.GetControlFromPosition(pos.Column + 1, pos.Row)
                        Dim box = If(IsInput(cell), cell, Walk(cell).First(AddressOf IsInput))
                        If TypeOf box Is ComboBox Then
                            DirectCast(box, ComboBox).SelectedValue = groupId
                            typed(kv.Value) = CStr(groupId)
                        Else
                            n += 1
                            box.Text = CStr(n)
                            typed(kv.Value) = CStr(n)
                        End If
                    Next
                    frm.GetType().GetMethod("Btn_Add_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, EventArgs.Empty})
                End Using
            End Sub)
        Return typed
    End Function

    Private Shared Function IsInput(c As Control) As Boolean
        Return TypeOf c Is TextBoxBase OrElse TypeOf c Is ComboBox
    End Function

    Private Shared Iterator Function Walk(c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each g In Walk(k)
                Yield g
            Next
        Next
    End Function

    Private Shared Function Scalar(sqlText As String, p0 As String) As String
        Return Convert.ToString(SqlStandIn.Scalar(_cs, sqlText, p0))
    End Function
End Class
