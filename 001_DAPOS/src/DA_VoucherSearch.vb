' Looks up receipt or payment vouchers for a search screen, and supplies the lookup lists that
' feed its filters. Methods, Users and Branches each return a small ID/Name table. Search builds
' one SELECT whose source table, party join and party columns depend on the kind. It adds the
' document-stamp join and a branch visibility test only when DocScope.Installed() is true, and
' binds every Criteria value as a parameter. Multi-select filters arrive as comma-separated ID
' strings that Clean normalizes first.
Imports System.Data.SqlClient
Imports System.Text
Imports GeneralApp

Public NotInheritable Class DA_VoucherSearch
    Private Sub New()
    End Sub

    Public Enum Kinds
        Receipt = 0
        Payment = 1
    End Enum

    ''' <summary>
    ''' Search treats empty strings and unset nullable values as no filter. Both dates default to
    ''' today, so an untouched Criteria returns only today's vouchers.
    ''' </summary>
    Public NotInheritable Class Criteria
        Public Property FromDate As Date = Date.Today
        Public Property ToDate As Date = Date.Today
        Public Property PartyID As Integer?
        Public Property PartyText As String = ""
        Public Property MethodIds As String = ""
        Public Property UserIds As String = ""
        Public Property BranchIds As String = ""
        Public Property VoucherNo As Integer?
        Public Property AmountFrom As Decimal?
        Public Property AmountTo As Decimal?
        Public Property Statement As String = ""
    End Class

    ''' <summary>
    ''' Reads Tbl_PayVoucher only when the table exists and has rows. Otherwise it returns a fixed
    ''' two-row list with IDs 1 and 2, the same two values the CASE fallback in Search's Method
    ''' column names.
    ''' </summary>
    Public Shared Function Methods() As DataTable
        Dim dt As New DataTable()
        Using cn As New SqlConnection(Connection.ConStr),
              cmd As New SqlCommand("IF OBJECT_ID(N'dbo.Tbl_PayVoucher') IS NOT NULL AND EXISTS (SELECT 1 FROM dbo.Tbl_PayVoucher) " &
                                    "SELECT ID, ADesc AS Name FROM dbo.Tbl_PayVoucher ORDER BY ID " &
                                    "ELSE SELECT 1 AS ID, N'نقداً' AS Name UNION ALL SELECT 2, N'شيك'", cn),
              da As New SqlDataAdapter(cmd)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Public Shared Function Users() As DataTable
        ' The Ord column puts the ID 0 row ahead of the sorted names. Users with no branch, or
        ' with a branch that isn't archived, are listed, and a blank full name falls back to the
        ' login name.
        Return List("SELECT 0 AS ID, N'الكل' AS Name, 0 AS Ord UNION ALL " &
                    "SELECT ID, ISNULL(NULLIF(UserFullName, N''), UserName), 1 " &
                    "FROM dbo.Tbl_Gen_Users " &
                    "WHERE ISNULL(BranchID, 0) = 0 OR BranchID IN (SELECT ID FROM dbo.Tbl_Branches WHERE ISNULL(IsArchived, 0) = 0) " &
                    "ORDER BY Ord, Name")
    End Function

    Public Shared Function Branches() As DataTable
        Return List("SELECT 0 AS ID, N'الكل' AS Name, 0 AS Ord UNION ALL " &
                    "SELECT ID, ArName, 1 FROM dbo.Tbl_Branches WHERE ISNULL(IsArchived, 0) = 0 ORDER BY Ord, Name")
    End Function

    ''' <summary>
    ''' Shared runner for the lookup queries; Fill opens and closes the connection itself.
    ''' </summary>
    Private Shared Function List(ByVal sql As String) As DataTable
        Dim dt As New DataTable()
        Using cn As New SqlConnection(Connection.ConStr),
              cmd As New SqlCommand(sql, cn),
              da As New SqlDataAdapter(cmd)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Public Shared Function Search(ByVal kind As Kinds, ByVal c As Criteria) As DataTable
        Dim tbl = If(kind = Kinds.Receipt, "dbo.Tbl_ReceiptVouchers", "dbo.Tbl_PaymentVouchers")
        Dim partyIdColumn = If(kind = Kinds.Receipt, "CustomerID", "SupplierID")
        Dim partyJoin = If(kind = Kinds.Receipt, "LEFT JOIN dbo.Tbl_Customers P ON P.ID = V.CustomerID", "LEFT JOIN dbo.Tbl_Suppliers P ON P.ID = V.SupplierID")
        Dim partyNameColumn = If(kind = Kinds.Receipt, "P.CustName", "P.SuppName")

        Dim sql As New StringBuilder()
        sql.AppendLine("SELECT V.ID AS VoucherNo, V.RDate AS VoucherDate, V." & partyIdColumn & " AS PartyID, ISNULL(" & partyNameColumn & ", N'') AS PartyName,")
        sql.AppendLine("       CAST(V.Total AS decimal(18,3)) AS Amount,")
        sql.AppendLine("       ISNULL(M.ADesc, CASE V.VoucherType WHEN 1 THEN N'نقداً' WHEN 2 THEN N'شيك' ELSE N'' END) AS Method,")
        sql.AppendLine("       ISNULL(V.CheckNumber, N'') AS ChequeNo, ISNULL(V.Bank, N'') AS Bank,")
        sql.AppendLine("       ISNULL(U.UserFullName, ISNULL(U.UserName, RTRIM(V.UserID))) AS UserName, ISNULL(B.ArName, N'') AS BranchName,")
        sql.AppendLine("       ISNULL(V.Statment, N'') AS Statement")
        sql.AppendLine("FROM " & tbl & " V")
        sql.AppendLine(partyJoin)
        sql.AppendLine("LEFT JOIN dbo.Tbl_PayVoucher M ON M.ID = V.VoucherType")
        ' UserID is compared as trimmed text against the user ID cast to nvarchar, so padded
        ' values stored in V.UserID still match.
        sql.AppendLine("LEFT JOIN dbo.Tbl_Gen_Users U ON CAST(U.ID AS nvarchar(20)) = RTRIM(LTRIM(V.UserID))")
        ' When scope is true the branch comes from the document stamp first and falls back to the
        ' user's branch. brEx is reused in the branch join, the branch filter and the visibility
        ' test, so all three use the same branch.
        Dim scope = DocScope.Installed()
        Dim opTyp = If(kind = Kinds.Receipt, "RECEIPT", "PAYMENT")
        Dim brEx = If(scope, "COALESCE(S.BranchID, U.BranchID)", "U.BranchID")
        If scope Then sql.AppendLine("LEFT JOIN dbo.Tbl_DocStamp S ON S.DocType = '" & opTyp & "' AND S.DocID = V.ID")
        sql.AppendLine("LEFT JOIN dbo.Tbl_Branches B ON B.ID = " & brEx)
        sql.AppendLine("WHERE ISNULL(V.Recycle, 0) = 0")
        ' Casting RDate to date makes both ends inclusive for the whole day. A From later than To
        ' returns no rows.
        sql.AppendLine("  AND CAST(V.RDate AS date) BETWEEN @From AND @To")
        sql.AppendLine("  AND (@PartyID IS NULL OR V." & partyIdColumn & " = @PartyID)")
        ' PartyText matches either a name substring or the exact party ID as text. For example,
        ' "12" finds ID 12 and also any name containing 12.
        sql.AppendLine("  AND (@PartyText = N'' OR " & partyNameColumn & " LIKE N'%' + @PartyText + N'%' OR CAST(V." & partyIdColumn & " AS nvarchar(20)) = @PartyText)")
        ' The list is wrapped in commas, so "1,12" becomes ",1,12,". Type 1 then matches only
        ' ",1," and not the 1 inside 12. The same pattern is used for users and branches.
        sql.AppendLine("  AND (@Methods = N'' OR N',' + @Methods + N',' LIKE N'%,' + CAST(V.VoucherType AS nvarchar(20)) + N',%')")
        sql.AppendLine("  AND (@Users = N'' OR N',' + @Users + N',' LIKE N'%,' + RTRIM(LTRIM(V.UserID)) + N',%')")
        sql.AppendLine("  AND (@Branches = N'' OR N',' + @Branches + N',' LIKE N'%,' + CAST(" & brEx & " AS nvarchar(20)) + N',%')")
        If scope Then sql.AppendLine("  AND dbo.FN_Branch_Visible(@Viewer, " & brEx & ") = 1")
        sql.AppendLine("  AND (@No IS NULL OR V.ID = @No)")
        sql.AppendLine("  AND (@AmountFrom IS NULL OR V.Total >= @AmountFrom)")
        sql.AppendLine("  AND (@AmountTo IS NULL OR V.Total <= @AmountTo)")
        sql.AppendLine("  AND (@Statement = N'' OR V.Statment LIKE N'%' + @Statement + N'%' OR V.TextValue LIKE N'%' + @Statement + N'%')")
        sql.AppendLine("ORDER BY V.RDate DESC, V.ID DESC")

        Dim dt As New DataTable()
        Using cn As New SqlConnection(Connection.ConStr), cmd As New SqlCommand(sql.ToString(), cn)
            cmd.Parameters.Add("@From", SqlDbType.Date).Value = c.FromDate.Date
            cmd.Parameters.Add("@To", SqlDbType.Date).Value = c.ToDate.Date
            ' @Viewer is added every time, even when scope is false and the SQL never refers to
            ' it.
            cmd.Parameters.Add("@Viewer", SqlDbType.Int).Value = DocScope.BranchFilter
            cmd.Parameters.Add("@PartyID", SqlDbType.Int).Value = If(c.PartyID.HasValue, CObj(c.PartyID.Value), DBNull.Value)
            cmd.Parameters.Add("@PartyText", SqlDbType.NVarChar, 200).Value = (If(c.PartyText, "")).Trim()
            cmd.Parameters.Add("@Methods", SqlDbType.NVarChar, 4000).Value = Clean(c.MethodIds)
            cmd.Parameters.Add("@Users", SqlDbType.NVarChar, 4000).Value = Clean(c.UserIds)
            cmd.Parameters.Add("@Branches", SqlDbType.NVarChar, 4000).Value = Clean(c.BranchIds)
            cmd.Parameters.Add("@No", SqlDbType.Int).Value = If(c.VoucherNo.HasValue, CObj(c.VoucherNo.Value), DBNull.Value)
            ' The Decimal bounds are converted to Double and sent as float parameters, then
            ' compared against V.Total.
            cmd.Parameters.Add("@AmountFrom", SqlDbType.Float).Value = If(c.AmountFrom.HasValue, CObj(Convert.ToDouble(c.AmountFrom.Value)), DBNull.Value)
            cmd.Parameters.Add("@AmountTo", SqlDbType.Float).Value = If(c.AmountTo.HasValue, CObj(Convert.ToDouble(c.AmountTo.Value)), DBNull.Value)
            cmd.Parameters.Add("@Statement", SqlDbType.NVarChar, 400).Value = (If(c.Statement, "")).Trim()
            Using da As New SqlDataAdapter(cmd) : da.Fill(dt) : End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Trims each piece and drops blanks and any piece containing a non-digit, so " 3, x,,5 "
    ''' becomes "3,5". Input with no valid piece yields "", which Search reads as no filter.
    ''' </summary>
    Private Shared Function Clean(ByVal ids As String) As String
        If String.IsNullOrWhiteSpace(ids) Then Return ""
        Return String.Join(",", ids.Split(","c).
                    Select(Function(s) s.Trim()).
                    Where(Function(s) s.Length > 0 AndAlso s.All(AddressOf Char.IsDigit)))
    End Function
End Class
