Imports System.Data.SqlClient
Imports GeneralApp

''' <summary>
''' Alternative items of a product: the items offered in its place when it is out of stock
''' (item card, out-of-stock suggestion at the sale). All work goes through SP_ProductAlternatives.
''' </summary>
Public Class DA_ProductAlternatives

    ''' <summary>
    ''' The alternatives of masterBarcode with their catalogue data: ProductBarcode, ProductNameAr,
    ''' ProductNameEn, MasterBarcode, Qty, SellPrice. Empty for a blank barcode.
    ''' </summary>
    Public Shared Function List(ByVal masterBarcode As String) As DataTable
        Dim dt As New DataTable
        If String.IsNullOrWhiteSpace(masterBarcode) Then Return dt
        Using conn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("SP_ProductAlternatives", conn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@Type", "List")
                cmd.Parameters.Add("@MasterBarcode", SqlDbType.NVarChar, 100).Value = masterBarcode.Trim()
                Using adp As New SqlDataAdapter(cmd)
                    adp.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Replaces the alternatives of masterBarcode with barcodes (blank ones, the master itself
    ''' and repeats are left out) and returns how many the procedure saved.
    ''' </summary>
    Public Shared Function Save(ByVal masterBarcode As String, ByVal barcodes As IEnumerable(Of String)) As Integer
        If String.IsNullOrWhiteSpace(masterBarcode) Then Return 0
        Dim master As String = masterBarcode.Trim()
        ' Columns bind to dbo.BarcodeListType by position: a single Barcode column.
        Dim lines As New DataTable
        lines.Columns.Add("Barcode", GetType(String))
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        If barcodes IsNot Nothing Then
            For Each bc As String In barcodes
                Dim code As String = If(bc, "").Trim()
                If code.Length = 0 OrElse String.Equals(code, master, StringComparison.OrdinalIgnoreCase) OrElse Not seen.Add(code) Then Continue For
                lines.Rows.Add(code)
            Next
        End If
        Using conn As New SqlConnection(Connection.ConStr)
            Using cmd As New SqlCommand("SP_ProductAlternatives", conn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@Type", "Save")
                cmd.Parameters.Add("@MasterBarcode", SqlDbType.NVarChar, 100).Value = master
                Dim p = cmd.Parameters.AddWithValue("@Barcodes", lines)
                p.SqlDbType = SqlDbType.Structured
                p.TypeName = "dbo.BarcodeListType"
                conn.Open()
                Dim saved As Object = cmd.ExecuteScalar()
                Return If(saved Is Nothing OrElse IsDBNull(saved), lines.Rows.Count, Convert.ToInt32(saved))
            End Using
        End Using
    End Function

End Class
