Imports System.Data.SqlClient
Imports GeneralApp

''' <summary>
''' Data access for the payment framework (Tbl_PaymentMethods / Tbl_InvoicePayments).
''' A payment method has an ID, a NameAr label with an optional NameEn, and optionally
''' Icon (an icon key) and AccountID (the GL account that method books into). Most
''' reads and the invoice posting are guarded, so that missing payment tables yield
''' an empty result or no change.
''' </summary>
Public NotInheritable Class DA_PaymentMethods

    ''' <summary>Cash / No Payment.</summary>
    Public Const CashMethodID As Integer = 1

    ''' <summary>Default card method, used when no non-cash method is given.</summary>
    Public Const DefaultCardMethodID As Integer = 2

    ''' <summary>
    ''' Only shared members exist, so instances are never created.
    ''' </summary>
    Private Sub New()
    End Sub

    ' ---- Schema guard & reads ----

    Public Shared Function Available() As Boolean
        ' Only Tbl_InvoicePayments is checked. Any failure, a connection error included, also
        ' returns False.
        Try
            Using cn As New SqlConnection(Connection.ConStr)
                Using cmd As New SqlCommand("SELECT CASE WHEN OBJECT_ID(N'dbo.Tbl_InvoicePayments') IS NULL THEN 0 ELSE 1 END", cn)
                    cn.Open()
                    Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>All payment methods, optionally only the active ones.</summary>
    Public Shared Function List(activeOnly As Boolean) As DataTable
        ' There is no guard here, so errors from the procedure reach the caller.
        Dim dt As New DataTable
        Using cn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_PaymentMethods_List", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@ActiveOnly", activeOnly)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    ' ---- Admin write ----

    ''' <summary>Insert or update a payment method; accountId links the method
    ''' to its GL account. NameEn / Icon / AccountID are stored NULL when not provided.
    ''' Returns the row ID.</summary>
    Public Shared Function Save(id As Integer, nameAr As String, nameEn As String, icon As String, accountId As Integer?, isCash As Boolean, isActive As Boolean, sortOrder As Integer) As Integer
        Using cn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_PaymentMethods_Save", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@ID", id)
                ' A Nothing nameAr is sent as an empty string, so NameAr is never NULL.
                cmd.Parameters.AddWithValue("@NameAr", (If(nameAr, String.Empty)).Trim())
                cmd.Parameters.AddWithValue("@NameEn", If(String.IsNullOrWhiteSpace(nameEn), CType(DBNull.Value, Object), CType(nameEn.Trim(), Object)))
                ' Unlike nameEn, a non-blank icon is stored untrimmed.
                cmd.Parameters.AddWithValue("@Icon", If(String.IsNullOrWhiteSpace(icon), CType(DBNull.Value, Object), CType(icon, Object)))
                ' Zero or negative account IDs are stored as NULL, the same as no value.
                cmd.Parameters.AddWithValue("@AccountID", If(accountId.HasValue AndAlso accountId.Value > 0, CType(accountId.Value, Object), CType(DBNull.Value, Object)))
                cmd.Parameters.AddWithValue("@IsCash", isCash)
                cmd.Parameters.AddWithValue("@IsActive", isActive)
                cmd.Parameters.AddWithValue("@SortOrder", sortOrder)
                cn.Open()
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>Lists the GL accounts that can be linked to a payment method (active,
    ''' postable, AccType 1). Safe if the account module is absent.</summary>
    Public Shared Function PostableAccounts() As DataTable
        Dim dt As New DataTable
        Try
            Using cn As New SqlConnection(Connection.ConStr)
                ' The IF has no ELSE. When the table is absent, no result set comes back and dt
                ' stays with no columns. A NULL Code or NameAr gives a NULL Caption.
                Using cmd As New SqlCommand(
                    "IF OBJECT_ID(N'dbo.Acc_Accounts') IS NOT NULL " &
                    "SELECT AccountID, Code + N' — ' + NameAr AS Caption " &
                    "FROM dbo.Acc_Accounts " &
                    "WHERE IsActive = 1 AND IsPostable = 1 AND AccType = 1 " &
                    "ORDER BY Code", cn)
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
        Catch
            ' leave empty
        End Try
        Return dt
    End Function

    ' ---- Posting engine (called inside the invoice transaction) ----

    ''' <summary>
    ''' Replaces a finalized invoice's payment breakdown. Pay type 1 (cash) persists
    ''' a single CashMethodID line. Type 3 persists one non-cash line, using the
    ''' method of a single supplied line, else methodId. Type 4 (split) persists the
    ''' cash remainder plus the non-cash lines. Credit amounts (type 2 total, type 4
    ''' credit) go to the first method of Kind 2 when that column exists. No-op when
    ''' the payments table is missing.
    ''' </summary>
    Public Shared Sub SaveInvoicePayments(con As SqlConnection, tra As SqlTransaction, invoiceId As Integer, branchId As Integer, payType As Integer, total As Decimal, nonCash As Decimal, credit As Decimal, methodId As Integer, Optional nonCashLines As IList(Of KeyValuePair(Of Integer, Decimal)) = Nothing)
        ' Fall back to the default card when no non-cash method is given
        Dim Resolved As New List(Of KeyValuePair(Of Integer, Decimal))
        ' A methodId of 1 (cash) is replaced as well, so non-cash amounts never land on the cash
        ' method through this argument.
        If methodId <= 0 OrElse methodId = CashMethodID Then methodId = DefaultCardMethodID

        Dim hasLines As Boolean = (nonCashLines IsNot Nothing AndAlso nonCashLines.Count > 0)

        Dim NonCashTotal As Decimal
        ' Type 2 and unknown types add no lines here. Type 2 is booked only by the credit step
        ' below.
        Select Case payType
            Case 1
                Resolved.Add(New KeyValuePair(Of Integer, Decimal)(CashMethodID, total))
            Case 3
                ' With two or more lines, type 3 ignores them and books the whole total to
                ' methodId.
                If hasLines AndAlso nonCashLines.Count = 1 Then
                    methodId = nonCashLines(0).Key
                End If
                Resolved.Add(New KeyValuePair(Of Integer, Decimal)(methodId, total))
            Case 4
                NonCashTotal = If(hasLines, nonCashLines.Sum(Function(l) l.Value), nonCash)
                Resolved.Add(New KeyValuePair(Of Integer, Decimal)(CashMethodID, total - NonCashTotal - credit))
                If hasLines Then
                    ' Duplicate method keys stay as separate lines and become separate rows.
                    Resolved.AddRange(nonCashLines)
                Else
                    Resolved.Add(New KeyValuePair(Of Integer, Decimal)(methodId, nonCash))
                End If
        End Select

        Dim CreditAmount As Decimal = 0D
        Select Case payType
            Case 2 : CreditAmount = total
            Case 4 : CreditAmount = credit
        End Select

        ' If the Kind column is missing or no method has Kind 2, the credit amount is not
        ' recorded. When several methods have Kind 2, the lowest ID is used.
        If CreditAmount > 0D Then
            ' The dynamic EXEC lets the batch compile when the Kind column is missing. A direct
            ' reference to a missing column fails at compile time.
            Using cmd As New SqlCommand(
                "IF COL_LENGTH(N'dbo.Tbl_PaymentMethods', N'Kind') IS NOT NULL " &
                "EXEC (N'SELECT TOP (1) ID FROM dbo.Tbl_PaymentMethods WHERE Kind = 2 ORDER BY ID')", con, tra)
                Dim v = cmd.ExecuteScalar()
                If v IsNot Nothing AndAlso Not IsDBNull(v) Then
                    Resolved.Add(New KeyValuePair(Of Integer, Decimal)(Convert.ToInt32(v), CreditAmount))
                End If
            End Using
        End If

        ' Clearing the existing rows first makes a repeat call replace them instead of adding to
        ' them. Everything runs on the caller's transaction, so a rollback restores the old rows.
        ' The caller owns the connection and commits.
        Using cmd As New SqlCommand(
            "IF OBJECT_ID(N'dbo.Tbl_InvoicePayments') IS NOT NULL " &
            "DELETE FROM dbo.Tbl_InvoicePayments WHERE InvoiceID = @i AND BranchID = @b", con, tra)
            cmd.Parameters.AddWithValue("@i", invoiceId)
            cmd.Parameters.AddWithValue("@b", branchId)
            cmd.ExecuteNonQuery()
        End Using

        For Each ln In Resolved
            ' Rounding comes before the zero test, so 0.0004 becomes 0 and is skipped. Math.Round
            ' rounds to even by default: 1.2345 gives 1.234.
            Dim Amt As Decimal = Math.Round(ln.Value, 3)
            If Amt <= 0D Then Continue For
            Using ins As New SqlCommand(
                "IF OBJECT_ID(N'dbo.Tbl_InvoicePayments') IS NOT NULL " &
                "INSERT INTO dbo.Tbl_InvoicePayments (InvoiceID, BranchID, MethodID, Amount) " &
                "VALUES (@i, @b, @m, @a)", con, tra)
                ins.Parameters.AddWithValue("@i", invoiceId)
                ins.Parameters.AddWithValue("@b", branchId)
                ins.Parameters.AddWithValue("@m", ln.Key)
                ins.Parameters.Add("@a", SqlDbType.Decimal).Value = Amt
                ins.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ' ---- Reporting (read-only; safe if the function/proc is absent) ----

    ''' <summary>Invoice payments for the date window and current scope.
    ''' Empty if the reporting procedure is absent.</summary>
    Public Shared Function ByInvoice(fromDate As Date, toDate As Date, branchId As Integer, userId As Integer, pointNo As Integer) As DataTable
        Dim dt As New DataTable
        Try
            Using cn As New SqlConnection(Connection.ConStr)
                ' Arguments are positional, so they must follow the procedure's parameter order.
                ' The IF guard and the Catch both leave dt empty.
                Using cmd As New SqlCommand(
                    "IF OBJECT_ID(N'dbo.SP_Rpt_InvoicePayments') IS NOT NULL " &
                    "EXEC dbo.SP_Rpt_InvoicePayments @FromDate, @ToDate, @BranchID, @UserID, @PointNo", cn)
                    cmd.Parameters.AddWithValue("@FromDate", fromDate)
                    cmd.Parameters.AddWithValue("@ToDate", toDate)
                    cmd.Parameters.AddWithValue("@BranchID", branchId)
                    cmd.Parameters.AddWithValue("@UserID", userId)
                    cmd.Parameters.AddWithValue("@PointNo", pointNo)
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
        Catch
            ' leave empty
        End Try
        Return dt
    End Function

    ''' <summary>Per-payment-method totals across sales invoices, narrowed to a single
    ''' customer (-1 for all). Empty if the table-valued function is absent.</summary>
    Public Shared Function ByMethodForCustomer(fromDate As Date, toDate As Date, customerId As Integer) As DataTable
        Dim dt As New DataTable
        Try
            Using cn As New SqlConnection(Connection.ConStr)
                ' sp_executesql keeps the batch compilable when the function is absent. The
                ' function receives -1 for its last three arguments. The customer filter comes
                ' from the join to Tbl_MasterInvoice. Invoices counts rows per method, not
                ' distinct invoices. SortOrder is grouped so the result can be ordered by it.
                Using cmd As New SqlCommand(
                    "IF OBJECT_ID(N'dbo.FN_Rpt_InvoicePayments') IS NOT NULL " &
                    "EXEC sp_executesql " &
                    "N'SELECT f.MethodID, pm.NameAr, pm.NameEn, " &
                    "CAST(SUM(f.Amount) AS decimal(19,3)) AS Amount, " &
                    "COUNT(*) AS Invoices " &
                    "FROM dbo.FN_Rpt_InvoicePayments(@f, @t, -1, -1, -1) f " &
                    "JOIN dbo.Tbl_MasterInvoice m ON m.InvoiceID = f.InvoiceID AND m.BranchID = f.BranchID " &
                    "JOIN dbo.Tbl_PaymentMethods pm ON pm.ID = f.MethodID " &
                    "WHERE (@c = -1 OR m.CustomerID = @c) " &
                    "GROUP BY f.MethodID, pm.NameAr, pm.NameEn, pm.SortOrder " &
                    "ORDER BY pm.SortOrder, f.MethodID', " &
                    "N'@f datetime, @t datetime, @c int', @f = @f, @t = @t, @c = @c", cn)
                    cmd.Parameters.AddWithValue("@f", fromDate)
                    cmd.Parameters.AddWithValue("@t", toDate)
                    cmd.Parameters.AddWithValue("@c", customerId)
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
        Catch
            ' leave empty
        End Try
        Return dt
    End Function

    ''' <summary>Totals grouped by payment method for the date window and current
    ''' scope. Empty when the payments table is absent.</summary>
    Public Shared Function ByMethod(fromDate As Date, toDate As Date, branchId As Integer, userId As Integer, pointNo As Integer) As DataTable
        Dim dt As New DataTable
        ' Only the table check is guarded. Errors from the procedure itself reach the caller.
        If Not Available() Then Return dt
        Using cn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_Rpt_PaymentsByMethod", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@FromDate", fromDate)
                cmd.Parameters.AddWithValue("@ToDate", toDate)
                cmd.Parameters.AddWithValue("@BranchID", branchId)
                cmd.Parameters.AddWithValue("@UserID", userId)
                cmd.Parameters.AddWithValue("@PointNo", pointNo)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

End Class
