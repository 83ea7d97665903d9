' Stores per-branch account settings and posts voucher lines through stored procedures, picking an
' operation with the @Type parameter. Settings and invoice calls use Connection.ConStr, while
' voucher types, account search and Transday calls use Connection.ConStrAcc. The non-transactional
' methods each build their own connection and command. The transactional methods share ConTrans
' and SQLTransaction, so one instance must run BeginTransaction first, then any number of
' SaveWithTransactionOtherSystem, DeleteWithTransaction or UpdateTransWithGroupBy calls, then
' CommitTransaction or RollbackTransaction. When one of those three helpers fails, it shows a
' message box, rolls back, closes ConTrans and rethrows.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports SELNOLOR
Imports GeneralApp

Public Class DA_AccConfigrations
    ''' <summary>
    ''' One connection per instance, opened by BeginTransaction and closed by commit, rollback or a
    ''' failed helper. The same object must be kept for the whole transaction, because a new
    ''' instance has its own closed connection.
    ''' </summary>
    Dim ConTrans As SqlConnection = New SqlConnection(Connection.ConStrAcc)
    ''' <summary>
    ''' Set only by BeginTransaction and attached to every transactional command. Until
    ''' BeginTransaction has run it is Nothing, so the transactional helpers cannot be used before
    ''' it.
    ''' </summary>
    Public SQLTransaction As SqlTransaction

    Public Function Insert(ByVal Obj_BR_AccConfigrations As BR_AccConfigrations) As Integer
        Dim ConStr As String = Connection.ConStr
        Dim Con As New SqlConnection(ConStr)
        Dim Cmd As SqlCommand
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_AccConfigrations"
            With Obj_BR_AccConfigrations
                Cmd.Parameters.AddWithValue("@Type", "Insert")
                Cmd.Parameters.AddWithValue("@ID", .ID)
                Cmd.Parameters.AddWithValue("@BranchNo", .BranchNo)
                Cmd.Parameters.AddWithValue("@SalesTypeNo", .SalesTypeNo)
                Cmd.Parameters.AddWithValue("@SalesAccNo", .SalesAccNo)
                Cmd.Parameters.AddWithValue("@CustomerAccNo", .CustomerAccNo)
                Cmd.Parameters.AddWithValue("@BoxAccNo", .BoxAccNo)
                Cmd.Parameters.AddWithValue("@SalesRetTypeNo", .SalesRetTypeNo)
                Cmd.Parameters.AddWithValue("@SalesRetAccNo", .SalesRetAccNo)
                Cmd.Parameters.AddWithValue("@ReciptTypeNo", .ReciptTypeNo)
                Cmd.Parameters.AddWithValue("@PaymentTypeNo", .PaymentTypeNo)
                Cmd.Parameters.AddWithValue("@PurchTypeNo", .PurchTypeNo)
                Cmd.Parameters.AddWithValue("@PurchAccNo", .PurchAccNo)
                Cmd.Parameters.AddWithValue("@SupplierAccNo", .SupplierAccNo)
                Cmd.Parameters.AddWithValue("@PurchRetTypeNo", .PurchRetTypeNo)
                Cmd.Parameters.AddWithValue("@PurchRetAccNo", .PurchRetAccNo)
                Cmd.Parameters.AddWithValue("@TaxAccNo", .TaxAccNo)
                Cmd.Parameters.AddWithValue("@DiscountAccNo", .DiscountAccNo)
                Cmd.Parameters.AddWithValue("@SqlAuth", .SqlAuth)
                Cmd.Parameters.AddWithValue("@ServerName", .ServerName)
                Cmd.Parameters.AddWithValue("@DatabaseName", .DatabaseName)
                Cmd.Parameters.AddWithValue("@UserName", .UserName)
                Cmd.Parameters.AddWithValue("@PasswordSql", .PasswordSql)

            End With
            ' The connection is opened explicitly because ExecuteScalar, unlike
            ' SqlDataAdapter.Fill, needs an open connection.
            Con.Open()
            ' If the procedure returns no rows, ExecuteScalar gives Nothing and the result becomes
            ' 0. A DBNull value in that cell makes the conversion throw instead.
            Insert = Cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        ' Reached only on success, because the Catch block closes the connection and rethrows.
        Connection.OpenAndCloseConn(Con, Cmd)
    End Function

    Public Function Update(ByVal Obj_BR_AccConfigrations As BR_AccConfigrations) As Integer
        Dim ConStr As String = Connection.ConStr
        Dim Con As New SqlConnection(ConStr)
        Dim Cmd As SqlCommand
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_AccConfigrations"
            With Obj_BR_AccConfigrations
                Cmd.Parameters.AddWithValue("@Type", "Update")
                Cmd.Parameters.AddWithValue("@ID", .ID)
                Cmd.Parameters.AddWithValue("@BranchNo", .BranchNo)
                Cmd.Parameters.AddWithValue("@SalesTypeNo", .SalesTypeNo)
                Cmd.Parameters.AddWithValue("@SalesAccNo", .SalesAccNo)
                Cmd.Parameters.AddWithValue("@CustomerAccNo", .CustomerAccNo)
                Cmd.Parameters.AddWithValue("@BoxAccNo", .BoxAccNo)
                Cmd.Parameters.AddWithValue("@SalesRetTypeNo", .SalesRetTypeNo)
                Cmd.Parameters.AddWithValue("@SalesRetAccNo", .SalesRetAccNo)
                Cmd.Parameters.AddWithValue("@ReciptTypeNo", .ReciptTypeNo)
                Cmd.Parameters.AddWithValue("@PaymentTypeNo", .PaymentTypeNo)
                Cmd.Parameters.AddWithValue("@PurchTypeNo", .PurchTypeNo)
                Cmd.Parameters.AddWithValue("@PurchAccNo", .PurchAccNo)
                Cmd.Parameters.AddWithValue("@SupplierAccNo", .SupplierAccNo)
                Cmd.Parameters.AddWithValue("@PurchRetTypeNo", .PurchRetTypeNo)
                Cmd.Parameters.AddWithValue("@PurchRetAccNo", .PurchRetAccNo)
                Cmd.Parameters.AddWithValue("@TaxAccNo", .TaxAccNo)
                Cmd.Parameters.AddWithValue("@DiscountAccNo", .DiscountAccNo)
                Cmd.Parameters.AddWithValue("@SqlAuth", .SqlAuth)
                Cmd.Parameters.AddWithValue("@ServerName", .ServerName)
                Cmd.Parameters.AddWithValue("@DatabaseName", .DatabaseName)
                Cmd.Parameters.AddWithValue("@UserName", .UserName)
                Cmd.Parameters.AddWithValue("@PasswordSql", .PasswordSql)
            End With
            Con.Open()
            Update = Cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)

    End Function

    Public Function Delete(ByVal Obj_BR_AccConfigrations As BR_AccConfigrations) As Integer
        Dim ConStr As String = Connection.ConStr
        Dim Con As New SqlConnection(ConStr)
        Dim Cmd As SqlCommand
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_AccConfigrations"
            With Obj_BR_AccConfigrations
                Cmd.Parameters.AddWithValue("@Type", "Delete")
                Cmd.Parameters.AddWithValue("@BranchNo", .BranchNo)
            End With
            Con.Open()
            Delete = Cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
    End Function

    Public Function SelectAll() As DataTable
        Dim DT As New DataTable
        Dim ConStr As String = Connection.ConStr
        Dim Con As New SqlConnection(ConStr)
        Dim Cmd As SqlCommand
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_AccConfigrations"
            Cmd.Parameters.AddWithValue("@Type", "Select")

            Da.SelectCommand = Cmd
            ' Con is never opened here, and Fill opens it for the query and closes it again when
            ' it started closed.
            Da.Fill(DT)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)

        Return DT
    End Function

    Public Function GetUserbyUserPermitionandGroub(ByVal Obj_BR_AccConfigrations As BR_AccConfigrations) As DataTable
        Dim DT As New DataTable
        Dim ConStr As String = Connection.ConStr
        Dim Con As New SqlConnection(ConStr)
        Dim Cmd As SqlCommand
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_AccConfigrations"
            Cmd.Parameters.AddWithValue("@Type", "GetUserbyUserPermitionandGroub")
            Cmd.Parameters.AddWithValue("@ID", Obj_BR_AccConfigrations.ID)
            Da.SelectCommand = Cmd
            Da.Fill(DT)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)

        Return DT
    End Function

    Public Function SelectByID(ByVal Obj_BR_AccConfigrations As BR_AccConfigrations) As DataTable
        Dim DT As New DataTable
        Dim ConStr As String = Connection.ConStr
        Dim Con As New SqlConnection(ConStr)
        Dim Cmd As SqlCommand
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_AccConfigrations"
            Cmd.Parameters.AddWithValue("@Type", "select")
            Cmd.Parameters.AddWithValue("@BranchNo", Obj_BR_AccConfigrations.BranchNo)
            Da.SelectCommand = Cmd
            Da.Fill(DT)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)

        Return DT
    End Function

    ''' <summary>
    ''' Runs against SP_MasterInvoice on the main connection string and sends InvoiceID, TypeID and
    ''' VoID. Nothing here is part of ConTrans's transaction, so this update commits on its own.
    ''' </summary>
    Public Function UpdateMasterInvoice(ByVal Obj_BR_MasterInvoice As BR_MasterInvoice) As Integer
        Dim ConStr As String = Connection.ConStr
        Dim Con As New SqlConnection(ConStr)
        Dim Cmd As SqlCommand

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_MasterInvoice"

            With Obj_BR_MasterInvoice
                Cmd.Parameters.AddWithValue("@Type", "UpdateMasterInvoice")
                Cmd.Parameters.AddWithValue("@InvoiceID", .InvoiceID)
                Cmd.Parameters.AddWithValue("@TypeID", .TypeID)
                Cmd.Parameters.AddWithValue("@VoID", .VoID)
            End With
            Con.Open()
            UpdateMasterInvoice = Cmd.ExecuteScalar()
        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
    End Function

    ''' <summary>
    ''' Reads from the accounting database (ConStrAcc). The caller's ColumnName is passed as a
    ''' parameter value, never as SQL text.
    ''' </summary>
    Public Function GetVoucherTypeInvSys(ByVal ColumnName As String) As DataTable
        Dim DT As New DataTable
        Dim ConStr As String = Connection.ConStrAcc
        Dim Con As New SqlConnection(ConStr)
        Dim Cmd As SqlCommand
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_VoucherType"
            Cmd.Parameters.AddWithValue("@Type", "GetVoucherTypeInvSys")
            ' Sends 0 when the current LanguageID is Arabic and 1 for any other language.
            Cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            Cmd.Parameters.AddWithValue("@ColumnName", ColumnName)
            Da.SelectCommand = Cmd
            Da.Fill(DT)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)

        Return DT
    End Function

    ''' <summary>
    ''' With no arguments this searches with AccType 2, SearchType "SearchID", an empty Search
    ''' string and EndAcc False, in the language chosen as in GetVoucherTypeInvSys.
    ''' </summary>
    Public Function SearchAccount(Optional ByVal AccType As Int16 = 2, _
    Optional ByVal SearchType As String = "SearchID", _
    Optional ByVal Search As String = "", _
    Optional ByVal EndAcc As Boolean = False) As DataTable
        Dim DT As New DataTable
        Dim ConStr As String = Connection.ConStrAcc
        Dim Con As New SqlConnection(ConStr)
        Dim Cmd As SqlCommand
        Dim Da As New SqlDataAdapter
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_AccChart"
            Cmd.Parameters.AddWithValue("@Type", "SearchAccount")
            Cmd.Parameters.AddWithValue("@AccType", AccType)
            Cmd.Parameters.AddWithValue("@SearchType", SearchType)
            Cmd.Parameters.AddWithValue("@Search", Search)
            Cmd.Parameters.AddWithValue("@EndAcc", EndAcc)
            Cmd.Parameters.AddWithValue("@Language", IIf(LanguageID = Languages.Arabic, 0, 1))
            Da.SelectCommand = Cmd
            Da.Fill(DT)
        Catch ex As Exception
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)

        Return DT
    End Function

    ''' <summary>
    ''' TypeID and Vdate are untyped, so AddWithValue infers the SQL type from each runtime value.
    ''' For example, a Date becomes DateTime and a String becomes NVarChar.
    ''' </summary>
    Public Function GetTransdayByTypeID(ByVal TypeID, ByVal Vdate) As Integer
        Dim ConStr As String = Connection.ConStrAcc
        Dim Con As New SqlConnection(ConStr)
        Dim Cmd As SqlCommand
        Try
            Cmd = New SqlCommand
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Transday"
            Cmd.Parameters.AddWithValue("@Type", "GetTransdayByTypeID")
            Cmd.Parameters.AddWithValue("@TypeID", TypeID)
            Cmd.Parameters.AddWithValue("@Vdate", Vdate)
            Con.Open()
            ' Converted to Integer as in Insert: an empty result gives 0 and DBNull throws.
            GetTransdayByTypeID = Cmd.ExecuteScalar()

        Catch ex As Exception
            Con.Close()
            Throw ex
        End Try
        Connection.OpenAndCloseConn(Con, Cmd)
    End Function

    ''' <summary>
    ''' Runs inside the shared transaction, so BeginTransaction must already have opened ConTrans.
    ''' Parameter names come from Parm, and their values come from BR_Obj at the same index.
    ''' </summary>
    Public Sub DeleteWithTransaction(ByVal ID As Integer, ByVal SP_Name As String, _
    ByVal Type As String, ByVal Parm() As Object, ByVal BR_Obj() As Object)
        Dim Cmd As SqlCommand
        Try
            Cmd = New SqlCommand
            Cmd.Connection = ConTrans
            Cmd.Transaction = SQLTransaction
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = SP_Name
            Cmd.Parameters.AddWithValue("@Type", Type)
            ' The name after the first underscore is used when there is one. "Obj_VoID" and "VoID"
            ' both give "@VoID", and "A_B_C" gives "@B" because only Words(1) is taken.
            For i As Integer = 0 To Parm.Length - 1
                Dim ParamName As String = "@"
                Dim FieldName As String = CStr(Parm(i))
                Dim Words() As String = FieldName.Split("_").Clone
                If Words.Length > 1 Then
                    ParamName = ParamName + Words(1)
                Else
                    ParamName = ParamName + Words(0)
                End If
                ' BR_Obj must have at least as many items as Parm, or indexing it throws and the
                ' failure path below runs.
                Cmd.Parameters.AddWithValue(ParamName, BR_Obj(i))
            Next
            ' No result is read. The caller learns of failure only through the rethrown exception.
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' Shows the full exception text first and then a fixed localized error box. Both are
            ' modal, so the rollback waits until the user dismisses them.
            MessageBox.Show(ex.ToString)
            MessageBox.Show("لم تتم عملية الحذف ", "عملية الحذف", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The rollback undoes every line posted earlier in the same transaction, not just this
            ' one. The exception is then rethrown, so the caller stops its posting.
            SQLTransaction.Rollback()
            ConTrans.Close()
            If ConTrans.State = ConnectionState.Open Then
                ConTrans.Close()
            End If
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Posts one voucher line per call on the shared transaction. The caller's Type selects the
    ''' SP_Transday action, and RowNo numbers the lines within one VoucherType/VoucherNo. For
    ''' example, a two-line entry is two calls with RowNo 1 and 2 between BeginTransaction and
    ''' CommitTransaction.
    ''' </summary>
    Public Function SaveWithTransactionOtherSystem( _
    ByVal Type As String, ByVal VoucherType As Integer, ByVal VoucherNo As Integer, ByVal RowNo As Integer, _
    ByVal VoucherDate As Date, ByVal AccNo As String, ByVal Debit As Decimal, ByVal Credit As Decimal, _
    ByVal ExRate As Integer, ByVal VSubject As String, ByVal Centno As Integer, ByVal CentNo2 As Integer, _
    ByVal CentNo3 As Integer, ByVal EntryDate As Date, ByVal CustName As String, ByVal SaleID As Integer, _
    ByVal Fix As Boolean, ByVal maindescription As String, ByVal CurrID As Integer, ByVal UserID As Integer, _
    ByVal CreatedBy As Integer) As Integer
        Dim Cmd As SqlCommand

        Try
            Cmd = New SqlCommand
            Cmd.Connection = ConTrans
            Cmd.Transaction = SQLTransaction
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Transday"
            ' Type comes from the caller, unlike UpdateTransWithGroupBy, which fixes its own
            ' action.
            Cmd.Parameters.AddWithValue("@Type", Type)
            Cmd.Parameters.AddWithValue("@TypeID", VoucherType)
            Cmd.Parameters.AddWithValue("@VoID", VoucherNo)
            Cmd.Parameters.AddWithValue("@RowNo", RowNo)
            Cmd.Parameters.AddWithValue("@Vdate", VoucherDate)
            Cmd.Parameters.AddWithValue("@AccNo", AccNo)
            Cmd.Parameters.AddWithValue("@Debit", Debit)
            Cmd.Parameters.AddWithValue("@Credit", Credit)
            Cmd.Parameters.AddWithValue("@ExRate", ExRate)
            Cmd.Parameters.AddWithValue("@VSubject", VSubject)
            Cmd.Parameters.AddWithValue("@Centno", Centno)
            Cmd.Parameters.AddWithValue("@CentNo2", CentNo2)
            Cmd.Parameters.AddWithValue("@CentNo3", CentNo3)
            Cmd.Parameters.AddWithValue("@EntryDate", EntryDate)
            Cmd.Parameters.AddWithValue("@CustName", CustName)
            Cmd.Parameters.AddWithValue("@SaleID", SaleID)
            Cmd.Parameters.AddWithValue("@Fix", Fix)
            Cmd.Parameters.AddWithValue("@maindescription", maindescription)
            Cmd.Parameters.AddWithValue("@CurrID", CurrID)
            Cmd.Parameters.AddWithValue("@UserID", UserID)
            Cmd.Parameters.AddWithValue("@CreatedBy", CreatedBy)
            ' The scalar is converted to Integer on return. An empty result gives 0.
            Return Cmd.ExecuteScalar()
        Catch ex As Exception
            MessageBox.Show("لم تتم عملية الحفظ ", "عملية الحفظ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' After a failure the exception is rethrown. Earlier lines in the transaction are
            ' rolled back with this one.
            SQLTransaction.Rollback()
            ConTrans.Close()
            If ConTrans.State = ConnectionState.Open Then
                ConTrans.Close()
            End If
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Returns True or throws, so a False result never occurs.
    ''' </summary>
    Function BeginTransaction() As Boolean
        Try
            ' Only a Closed connection is opened. If a previous transaction is still open,
            ' BeginTransaction on the same connection throws, because SqlConnection allows only
            ' one transaction at a time.
            If ConTrans.State = ConnectionState.Closed Then
                ConTrans.Open()
            End If
            ' Replaces any earlier SQLTransaction. Every transactional command built afterwards
            ' joins this one.
            SQLTransaction = ConTrans.BeginTransaction
            Return True
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Commits every line posted since BeginTransaction and frees the connection, so the next
    ''' transaction needs BeginTransaction again.
    ''' </summary>
    Sub CommitTransaction()
        Try
            SQLTransaction.Commit()
            If ConTrans.State = ConnectionState.Open Then
                ConTrans.Close()
            End If
        Catch ex As Exception
            ' If Commit throws, the connection is still closed before the rethrow. The transaction
            ' is not committed, and the caller sees the original exception.
            If ConTrans.State = ConnectionState.Open Then
                ConTrans.Close()
            End If
            Throw
        End Try
    End Sub

    ' Undoes the open transaction after a failure in the caller's own code, and closes ConTrans.
    ' A failed SaveWithTransactionOtherSystem, DeleteWithTransaction or UpdateTransWithGroupBy has
    ' already rolled back and closed it, so then there is nothing to undo.
    Sub RollbackTransaction()
        ' The Open check also makes this a no-op when BeginTransaction never ran, which keeps the
        ' call harmless in a general error handler.
        If ConTrans.State = ConnectionState.Open Then
            SQLTransaction.Rollback()
            ConTrans.Close()
        End If
    End Sub

    ''' <summary>
    ''' Always sends the action "UpdateTransWithGroupBy" with the voucher's type and number. Running
    ''' on ConTrans inside SQLTransaction, the procedure sees lines saved earlier in the same
    ''' transaction before they are committed.
    ''' </summary>
    Public Function UpdateTransWithGroupBy(ByVal Type As String, ByVal VoucherType As Integer, ByVal VoucherNo As Integer) As Integer

        Dim Cmd As SqlCommand
        Try
            Cmd = New SqlCommand
            Cmd.Connection = ConTrans
            Cmd.Transaction = SQLTransaction
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_Transday"
            Cmd.Parameters.AddWithValue("@Type", "UpdateTransWithGroupBy")
            Cmd.Parameters.AddWithValue("@TypeID", VoucherType)
            Cmd.Parameters.AddWithValue("@VoID", VoucherNo)
            ' The scalar is converted to Integer on return. An empty result gives 0.
            Return Cmd.ExecuteScalar()
        Catch ex As Exception
            MessageBox.Show("لم تتم عملية الحفظ ", "عملية الحفظ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On failure this ends the shared transaction in the same way as the other two
            ' helpers. The caller must start a new one with BeginTransaction before posting again.
            SQLTransaction.Rollback()
            ConTrans.Close()
            If ConTrans.State = ConnectionState.Open Then
                ConTrans.Close()
            End If
            Throw
        Finally
        End Try
    End Function

End Class
