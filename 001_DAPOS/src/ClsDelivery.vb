' Wraps the driver-dispatch database operations, each as one call to the SP_DriverDispatch stored
' procedure, where the @Type parameter picks the branch and the other parameters feed it. Read
' methods fill a DataTable through a SqlDataAdapter, which opens and closes the connection itself
' when it starts closed. Write methods open the connection explicitly and run ExecuteScalar or
' ExecuteNonQuery. Each method builds its own SqlConnection from ConStr, so calls share no
' connection or command state and can run in any order, and each passes its connection and command
' to OpenAndCloseConn once the work is done.
Imports System.Data.SqlClient
Imports GeneralApp.Connection

Public Class ClsDelivery

    ''' <summary>
    ''' Reads the Flag column of the first returned row only: a Flag of 1 gives True, 0 gives False,
    ''' and an empty result leaves Found at its default of False.
    ''' </summary>
    Public Function Get_ItemsByBarcodeNo(ByVal BarcodeNo As String) As Boolean
        Dim Found As Boolean
        Dim DtData As New DataTable
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim Da As New SqlDataAdapter

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "Get_ItemsByBarcodeNo")
            Cmd.Parameters.AddWithValue("@BarcodeNo", BarcodeNo)
            Da.SelectCommand = Cmd
            ' Fill opens the still-closed connection for the query and closes it again afterwards,
            ' so no explicit Open is needed in the read methods.
            Da.Fill(DtData)

        Catch ex As Exception
            Throw ex

        End Try
        ' Reached only when no exception occurred, since the Catch rethrows; a failed query never
        ' gets to this call.
        OpenAndCloseConn(Conn, Cmd)
        If DtData.Rows.Count > 0 Then
            If DtData.Rows(0)("Flag") > 0 Then
                Found = True
            Else
                Found = False
            End If
        Else
        End If
        Return Found
    End Function

    ''' <summary>
    ''' An order with no dispatch items yields an empty table rather than Nothing, so callers can
    ''' test Rows.Count directly.
    ''' </summary>
    Public Function Get_DispatchItemsByOrderNo(ByVal OrderNo As Integer) As DataTable
        Dim DtData As New DataTable
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim Da As New SqlDataAdapter

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "Get_DispatchItemsByOrderNo")
            Cmd.Parameters.AddWithValue("@OrderNo", OrderNo)
            Da.SelectCommand = Cmd
            Da.Fill(DtData)

        Catch ex As Exception
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return DtData
    End Function

    Public Function GetDrivers() As DataTable
        Dim DtData As New DataTable
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim Da As New SqlDataAdapter

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "GetDrivers")

            Da.SelectCommand = Cmd
            Da.Fill(DtData)

        Catch ex As Exception
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return DtData
    End Function

    Public Function Get_DispatchDriversByStatus(ByVal Status As Integer) As DataTable
        Dim DtData As New DataTable
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim Da As New SqlDataAdapter

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "Get_DispatchDriversByStatus")
            Cmd.Parameters.AddWithValue("@Status", Status)
            Da.SelectCommand = Cmd
            Da.Fill(DtData)

        Catch ex As Exception
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return DtData
    End Function


    Public Function Get_DriversByStatus(ByVal Status As Integer) As DataTable
        Dim DtData As New DataTable
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim Da As New SqlDataAdapter

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "Get_DriversByStatus")
            Cmd.Parameters.AddWithValue("@Status", Status)

            Da.SelectCommand = Cmd
            Da.Fill(DtData)

        Catch ex As Exception
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return DtData
    End Function

    ''' <summary>
    ''' Returns the first column of the first row the procedure selects, implicitly converted to
    ''' Integer; with no row, ExecuteScalar gives Nothing, which becomes 0.
    ''' </summary>
    Public Function UpdateDriverDispatch(ByVal OrderNo As String, ByVal D_OutTime As String, ByVal Status As Integer, ByVal DriverID As Integer, ByVal DriverName As String) As Integer
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim ID As Integer

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "UpdateDriverDispatch")
            Cmd.Parameters.AddWithValue("@OrderNo", OrderNo)
            ' CDate parses the text by the current culture; text that cannot be parsed throws
            ' InvalidCastException before the connection is opened, and the Catch rethrows it.
            Cmd.Parameters.AddWithValue("@D_OutTime", CDate(D_OutTime))
            Cmd.Parameters.AddWithValue("@Status", Status)
            Cmd.Parameters.AddWithValue("@DriverID", DriverID)
            Cmd.Parameters.AddWithValue("@DriverName", DriverName)
            Conn.Open()
            ID = Cmd.ExecuteScalar()

        Catch ex As Exception
            ' Closing here releases the connection opened above before the exception leaves the
            ' method, which the read methods need not do because Fill manages its own open and
            ' close.
            Conn.Close()
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return ID
    End Function

    ''' <summary>
    ''' Returns the affected-row count that ExecuteNonQuery reports, which is -1 when the procedure
    ''' runs with SET NOCOUNT ON; the caller receives it unchanged.
    ''' </summary>
    Public Function InsertDriverDispatch(ByVal OrderNo As String, ByVal D_Address As String, ByVal D_PhoneNo As String _
                                         , ByVal D_Date As Date, ByVal D_Time As String, ByVal Status As Integer, ByVal DriverID As Integer _
                                         , ByVal DriverName As String, ByVal NetTotal As Double, ByVal CustumerID As Integer, _
                                         ByVal CustName As String) As Integer
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim rowaffected As Integer

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "InsertDriverDispatch")
            Cmd.Parameters.AddWithValue("@OrderNo", OrderNo)
            Cmd.Parameters.AddWithValue("@D_Address", D_Address)
            Cmd.Parameters.AddWithValue("@D_PhoneNo", D_PhoneNo)
            Cmd.Parameters.AddWithValue("@D_Date", D_Date)
            ' A D_Time equal to exactly two spaces followed by a colon is replaced by the current
            ' local time in the "u" pattern yyyy-MM-dd HH:mm:ssZ; any other text is passed through
            ' as given. IIf evaluates both branches, so Now is read on every call.
            Cmd.Parameters.AddWithValue("@D_Time", IIf(D_Time = "  :", Now.ToString("u"), D_Time))
            Cmd.Parameters.AddWithValue("@Status", Status)
            Cmd.Parameters.AddWithValue("@DriverID", DriverID)
            Cmd.Parameters.AddWithValue("@DriverName", DriverName)
            Cmd.Parameters.AddWithValue("@NetTotal", NetTotal)
            Cmd.Parameters.AddWithValue("@CustID", CustumerID)
            Cmd.Parameters.AddWithValue("@CustName", CustName)
            Conn.Open()
            rowaffected = Cmd.ExecuteNonQuery()

        Catch ex As Exception
            Conn.Close()
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return rowaffected
    End Function

    ''' <summary>
    ''' Declared without a return type, so the Integer from ExecuteScalar is returned as Object, 0
    ''' when the procedure returns no row.
    ''' </summary>
    Public Function UpdateDriversAvailable(ByVal ID As Integer, ByVal Status As Integer, Optional IsDelete As Boolean = False)
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim NewID As Integer

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "UpdateDriversAvailable")
            Cmd.Parameters.AddWithValue("@ID", ID)
            Cmd.Parameters.AddWithValue("@Status", Status)
            Conn.Open()
            NewID = Cmd.ExecuteScalar()

        Catch ex As Exception
            Conn.Close()
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return NewID
    End Function

    ''' <summary>
    ''' Matches the order by its OrderNo text and, like UpdateDriversAvailable, returns the scalar
    ''' result as Object, 0 when no row comes back.
    ''' </summary>
    Public Function UpdateDriverID(ByVal OrderNo As String, ByVal DriverID As Integer)
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim NewID As Integer

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "UpdateDriverID")
            Cmd.Parameters.AddWithValue("@OrderNo", OrderNo)
            Cmd.Parameters.AddWithValue("@DriverID", DriverID)
            Conn.Open()
            NewID = Cmd.ExecuteScalar()

        Catch ex As Exception
            Conn.Close()
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return NewID
    End Function

    ''' <summary>
    ''' Takes OrderNo as Integer, unlike the update methods, which send it as String; the table
    ''' holds whatever columns the Get_Minuets branch selects.
    ''' </summary>
    Public Function Get_Minuets(ByVal OrderNo As Integer) As DataTable
        Dim DtData As New DataTable
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim Da As New SqlDataAdapter

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "Get_Minuets")
            Cmd.Parameters.AddWithValue("@OrderNo", OrderNo)
            Da.SelectCommand = Cmd
            Da.Fill(DtData)

        Catch ex As Exception
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return DtData
    End Function

    ''' <summary>
    ''' Returns the first column of the first row, converted to Integer; with no rows, Return
    ''' Nothing in an Integer function yields 0, so an empty result and a stored 0 look the same to
    ''' the caller.
    ''' </summary>
    Public Function Get_DispatchOutDriversByDriverIDandStatus(ByVal DriverID As Integer, ByVal Status As Integer) As Integer
        Dim DtData As New DataTable
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim Da As New SqlDataAdapter

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "Get_DispatchOutDriversByDriverIDandStatus")
            Cmd.Parameters.AddWithValue("@DriverID ", DriverID)
            Cmd.Parameters.AddWithValue("@Status ", Status)
            Da.SelectCommand = Cmd
            Da.Fill(DtData)

        Catch ex As Exception
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        If DtData.Rows.Count > 0 Then
            Return DtData.Rows(0)(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns every row for the driver with no status filter, the table form of the lookup above.
    ''' </summary>
    Public Function Get_DispatchOutDriversByDriverID(ByVal DriverID As Integer) As DataTable
        Dim DtData As New DataTable
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim Da As New SqlDataAdapter

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "Get_DispatchOutDriversByDriverID")
            Cmd.Parameters.AddWithValue("@DriverID ", DriverID)
            Da.SelectCommand = Cmd
            Da.Fill(DtData)

        Catch ex As Exception
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return DtData
    End Function

    ''' <summary>
    ''' Adds an availability record under the caller-supplied ID and returns the ExecuteNonQuery
    ''' count as Object, since no return type is declared.
    ''' </summary>
    Public Function InsertDriversAvailable(ByVal ID As Integer, ByVal DriverName As String, ByVal Status As Integer)
        Dim Cmd As SqlCommand
        Dim Conn As New SqlConnection(ConStr)
        Dim rowaffected As Integer

        Try
            Cmd = New SqlCommand
            Cmd.Connection = Conn
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "SP_DriverDispatch"
            Cmd.Parameters.AddWithValue("@Type", "InsertDriversAvailable")
            Cmd.Parameters.AddWithValue("@ID", ID)
            Cmd.Parameters.AddWithValue("@DriverName", DriverName)
            Cmd.Parameters.AddWithValue("@Status", Status)
            Conn.Open()
            rowaffected = Cmd.ExecuteNonQuery()

        Catch ex As Exception
            Conn.Close()
            Throw ex

        End Try
        OpenAndCloseConn(Conn, Cmd)
        Return rowaffected
    End Function

End Class
