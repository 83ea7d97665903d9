Imports SELNOLOR

''' <summary>
''' The reference lists the program reads on start-up, gathered in one place so the main window can load them
''' in the background. Each one reads through the data class that owns it, so its cache is filled for later screens.
''' </summary>
Public NotInheritable Class DA_General

    Private Sub New()
    End Sub

    Public Shared Function GetCurrencies() As DataTable
        Return New DA_Coins().SelectAll()
    End Function

    Public Shared Function GetBranches() As DataTable
        Return New DA_Branches().SelectAll()
    End Function

    Public Shared Function GetTaxes() As DataTable
        Return New DA_Tax().GetTaxIsActive()
    End Function

    Public Shared Function GetCategories() As DataTable
        Return New DA_GroupItems().SelectAll()
    End Function

    Public Shared Function GetStores() As DataTable
        Return New DA_Store().SelectAll()
    End Function

    ''' <summary>Journals carry the branch as their only analysis dimension, so the branches are the cost centres.</summary>
    Public Shared Function GetCostCenters() As DataTable
        Return New DA_Branches().SelectAll()
    End Function

    ''' <summary>The point of sale (cash register) row of the given point number.</summary>
    Public Shared Function GeTCashRegisters(pointNo As Integer) As DataTable
        Return New DA_Points().SelectByID(New BR_Points With {.ID = pointNo})
    End Function

    ''' <summary>The three sale price levels an item and a customer can carry.</summary>
    Public Shared Function GetPriceTypes() As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("Name", GetType(String))
        dt.Rows.Add(1, "سعر 1 (البيع)")
        dt.Rows.Add(2, "سعر 2")
        dt.Rows.Add(3, "سعر 3")
        Return dt
    End Function

    ''' <summary>Active payment methods (cash, cards, wallets).</summary>
    Public Shared Function GetMoneyTypes() As DataTable
        Return DA_PaymentMethods.List(True)
    End Function

    ''' <summary>Active payment methods that are not cash.</summary>
    Public Shared Function GetCardTypes() As DataTable
        Dim dt = DA_PaymentMethods.List(True)
        If Not dt.Columns.Contains("IsCash") Then Return dt
        Dim cards = dt.Clone()
        For Each r As DataRow In dt.Rows
            If IsDBNull(r("IsCash")) OrElse Not Convert.ToBoolean(r("IsCash")) Then cards.ImportRow(r)
        Next
        Return cards
    End Function

    ''' <summary>The payment kinds a voucher can use (cash, cheque).</summary>
    Public Shared Function GetCheckTypes() As DataTable
        Return DA_VoucherSearch.Methods()
    End Function

End Class
