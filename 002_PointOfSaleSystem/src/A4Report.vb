''' <summary>
''' Universal A4 draft-report metadata.  One DTO carries the columns and
''' the row blocks of a report.
''' </summary>
Public NotInheritable Class A4Report

    Private Shared _company As String
    Public Shared Function CompanyName() As String
        ' Empty is stored before the query runs, so a failed or blank lookup is cached for the
        ' process and never retried.
        If _company Is Nothing Then
            _company = String.Empty
            Try
                Dim cn As DataTable = New DA_POS.DA_CompanyInformations().SelectFirstCompany()
                If cn IsNot Nothing AndAlso cn.Rows.Count > 0 AndAlso cn.Columns.Contains("ArName") Then _company = Convert.ToString(cn.Rows(0)("ArName")).Trim()
            Catch ex As Exception
                PublicFunctions.Log_Error("A4Report", "CompanyName", ex)
            End Try
        End If
        Return _company
    End Function

    Public Property Key As String
    Public Property Title As String
    Public Property Subtitle As String
    Public Property Landscape As Boolean

    ' Grand totals are on by default.
    Public Property GrandTotals As Boolean = True

    ''' <summary>
    ''' The lists can be changed but never replaced.
    ''' </summary>
    Public ReadOnly Property Columns As New List(Of A4Column)
    Public ReadOnly Property Blocks As New List(Of A4Block)

    ' Free-text note lines.
    Public ReadOnly Property Notes As New List(Of String)

    Public Function AddColumn(ByVal field As String, ByVal header As String,
                              ByVal weight As Single, Optional ByVal amount As Boolean = False,
                              Optional ByVal sum As Boolean = False,
                              Optional ByVal blankZero As Boolean = False,
                              Optional ByVal format As String = Nothing) As A4Column
        Dim c As New A4Column With {
            .Field = field, .Header = header, .Weight = weight,
            .IsAmount = amount, .Sum = sum, .BlankZero = blankZero, .Format = format}
        Columns.Add(c)
        Return c
    End Function

    Public Function AddBlock(ByVal caption As String, ByVal rows As IEnumerable(Of DataRow),
                             Optional ByVal showTotals As Boolean = False) As A4Block
        ' ShowTotals controls the per-block footer, which is separate from the report-wide
        ' GrandTotals.
        Dim b As New A4Block With {.Caption = caption, .ShowTotals = showTotals}
        ' The rows are copied when the block is added, and later changes to the source sequence
        ' are not seen.
        b.Rows.AddRange(rows)
        Blocks.Add(b)
        Return b
    End Function

    ' Total rows across every block.
    Public ReadOnly Property RowCount As Integer
        Get
            ' For example, blocks of 3 and 5 rows give 8.
            Return Blocks.Sum(Function(b) b.Rows.Count)
        End Get
    End Property

End Class

Public NotInheritable Class A4Column
    Public Property Field As String        ' DataRow column key in every block
    Public Property Header As String
    ''' <summary>
    ''' AddColumn always sets the weight, so this default only applies to columns built directly.
    ''' </summary>
    Public Property Weight As Single = 1.0F
    Public Property IsAmount As Boolean
    Public Property Sum As Boolean         ' grand-total this column
    Public Property BlankZero As Boolean   ' render an empty cell for zero values
    Public Property Format As String

    ''' <summary>
    ''' AddColumn never sets this or BoldField, so set them on the column it returns.
    ''' </summary>
    Public Property IndentField As String  ' DataRow column holding the indent level
    Public Property BoldField As String    ' DataRow column (Boolean) - render this cell bold
End Class

Public NotInheritable Class A4Block
    Public Property Caption As String
    Public ReadOnly Property Rows As New List(Of DataRow)
    Public Property ShowTotals As Boolean ' per-column totals footer
End Class
