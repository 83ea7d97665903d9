Imports System.Data.SqlClient
Imports System.Threading
Imports GeneralApp

''' <summary>
''' Data access for the lookup search. One stored procedure serves
''' Products / Customers / Suppliers / Accounts, with optional filters for
''' the store, inactive rows, the product scope, the account group, postable
''' accounts and the current user.
''' </summary>
Public Class DA_Lookup

    ''' <summary>Which table the lookup searches.</summary>
    Public Enum Kinds
        Product
        Customer
        Supplier
        Account
        ' The program's names for the same kinds.
        Item = Product
        Items = Product
        AllStockCodes = Product
        Customers = Customer
        Accounts = Account
    End Enum

    ''' <summary>Optional filters applied uniformly across every kind.</summary>
    Public Class Options
        Public Property StoreID As Integer?        ' branch scope
        Public Property IncludeInactive As Boolean ' include deactivated rows
        Public Property ProductScope As String = "ALL"
        Public Property GroupID As Integer?        ' accounts: group filter
        Public Property PostableOnly As Boolean    ' accounts: postable only
        Public Property UserID As Integer?         ' current user
    End Class

    Public Shared Function KindName(ByVal kind As Kinds) As String
        Select Case kind
            Case Kinds.Customer : Return "CUSTOMER"
            Case Kinds.Supplier : Return "SUPPLIER"
            Case Kinds.Account : Return "ACCOUNT"
            Case Else : Return "PRODUCT"
        End Select
    End Function

    ''' <summary>Runs the search. A SqlCommand.Cancel is issued if the
    ''' token is cancelled while the query runs.</summary>
    Public Function Search(ByVal kind As Kinds, ByVal text As String, ByVal top As Integer, _
                           ByVal offset As Integer, ByVal opts As Options, _
                           Optional ByVal cancel As CancellationToken = Nothing) As DataTable
        ' A missing Options object means no store, group or user filter, active rows only, all
        ' accounts, and ProductScope "ALL".
        If opts Is Nothing Then opts = New Options
        Dim dt As New DataTable
        Using SqlConn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("dbo.SP_Lookup_Search", SqlConn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = 30
                cmd.Parameters.Add("@Kind", SqlDbType.VarChar, 10).Value = KindName(kind)
                cmd.Parameters.Add("@Search", SqlDbType.NVarChar, 200).Value = If(text, "")
                cmd.Parameters.Add("@Top", SqlDbType.Int).Value = top
                cmd.Parameters.Add("@Offset", SqlDbType.Int).Value = offset
                ' An unset nullable filter is sent as SQL NULL rather than 0. CType to Object lets
                ' If() return either an Integer or DBNull.
                cmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = If(opts.StoreID.HasValue, CType(opts.StoreID.Value, Object), DBNull.Value)
                cmd.Parameters.Add("@IncludeInactive", SqlDbType.Bit).Value = opts.IncludeInactive
                ' An empty or null scope is sent as "ALL", the same value as the Options default.
                cmd.Parameters.Add("@ProductScope", SqlDbType.VarChar, 10).Value = If(String.IsNullOrEmpty(opts.ProductScope), "ALL", opts.ProductScope)
                cmd.Parameters.Add("@GroupID", SqlDbType.Int).Value = If(opts.GroupID.HasValue, CType(opts.GroupID.Value, Object), DBNull.Value)
                cmd.Parameters.Add("@PostableOnly", SqlDbType.Bit).Value = opts.PostableOnly
                cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = If(opts.UserID.HasValue, CType(opts.UserID.Value, Object), DBNull.Value)
                SqlConn.Open()
                ' Disposing the registration when the reader finishes stops a later cancel from
                ' reaching a command that is already disposed.
                Using reg = cancel.Register(Sub()
                                                Try
                                                    ' The callback runs on whatever thread cancels the
                                                    ' token. An exception thrown here would surface in
                                                    ' that caller, so it is swallowed.
                                                    cmd.Cancel()
                                                Catch
                                                End Try
                                            End Sub)
                    ' If the query is cancelled or times out (30 seconds), an exception leaves
                    ' this method and no table is returned.
                    Using dr = cmd.ExecuteReader()
                        dt.Load(dr)
                    End Using
                End Using
            End Using
        End Using
        Return dt
    End Function

End Class
