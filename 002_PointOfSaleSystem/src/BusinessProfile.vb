Imports DA_POS

''' <summary>
''' Reads and writes the business profile chosen in the first-run setup form. It is
''' stored in the program settings table, one row per setting.
''' </summary>
Public NotInheritable Class BusinessProfile

    ' Settings rows written by the setup form.
    Public Const SettingRestaurantsActive As Integer = 11
    Public Const SettingAutomaticHold As Integer = 14
    Public Const SettingQtyInSalesScreen As Integer = 7
    Public Const SettingTaxInclusive As Integer = 17
    ''' <summary>
    ''' These numbers are settings-row IDs that ReadSetting filters on. Changing one orphans the
    ''' values already stored under the old ID.
    ''' </summary>
    Public Const SettingBusinessType As Integer = 20
    Public Const SettingSetupCompleted As Integer = 21

    Private Sub New()
    End Sub

    ''' <summary>The name shown for a kind.</summary>
    Public Shared Function DisplayName(ByVal kind As BusinessKind) As String
        Select Case kind
            Case BusinessKind.Restaurant
                Return UiText.T("مطعم")
            Case BusinessKind.Cafe
                Return UiText.T("مقهى / كافيه")
            Case BusinessKind.Supermarket
                Return UiText.T("سوبرماركت / بقالة")
            Case BusinessKind.RetailShop
                Return UiText.T("متجر تجزئة")
            Case BusinessKind.Salon
                Return UiText.T("صالون / مركز تجميل")
            Case Else
                Return UiText.T("غير محدّد")
        End Select
    End Function

    ''' <summary>The one-line description given beneath each card in the setup form.</summary>
    Public Shared Function Description(ByVal kind As BusinessKind) As String
        Select Case kind
            Case BusinessKind.Restaurant
                Return UiText.T("طاولات وطلبات، شاشة مطبخ، وفواتير معلّقة حتى الدفع.")
            Case BusinessKind.Cafe
                Return UiText.T("طلبات سريعة وأصناف قليلة، مع إمكانية الطاولات.")
            Case BusinessKind.Supermarket
                Return UiText.T("باركود وميزان وكمّيات، والبيع بالمسح لا بالقائمة.")
            Case BusinessKind.RetailShop
                Return UiText.T("أصناف بأحجام وألوان، بيع مباشر بلا طاولات.")
            Case BusinessKind.Salon
                Return UiText.T("خدمات ومواعيد وحسابات موظّفين.")
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>True when the first-run setup screen has already been completed for this point.</summary>
    Public Shared Function IsSetupCompleted(ByVal pointNumber As Integer) As Boolean
        ' Only an exact "1" counts. A missing or unreadable row is empty, so setup is reported
        ' as not done.
        Return ReadSetting(pointNumber, SettingSetupCompleted).Trim() = "1"
    End Function

    ''' <summary>The kind saved for the point, or <see cref="BusinessKind.NotSet"/> when none is stored.</summary>
    Public Shared Function CurrentKind(ByVal pointNumber As Integer) As BusinessKind
        Dim raw = ReadSetting(pointNumber, SettingBusinessType).Trim()
        Dim value As Integer
        ' A non-numeric value or a number outside the enum gives NotSet instead of an
        ' undefined kind.
        If Integer.TryParse(raw, value) AndAlso [Enum].IsDefined(GetType(BusinessKind), value) Then
            Return CType(value, BusinessKind)
        End If
        Return BusinessKind.NotSet
    End Function

    ''' <summary>
    ''' Reads the status of one settings row for a point; empty when the row is
    ''' missing or cannot be read.
    ''' </summary>
    Public Shared Function ReadSetting(ByVal pointNumber As Integer, ByVal settingId As Integer) As String
        Try
            Dim daSettings As New DA_ProgramSettings
            ' The whole settings table for the point is loaded on every call, once per setting
            ' read.
            Dim table = daSettings.SelectAll(pointNumber)
            If table Is Nothing OrElse table.Rows.Count = 0 Then Return String.Empty
            ' settingId is an Integer, so the filter expression is always a plain number.
            Dim rows = table.Select("ID = " & settingId)
            ' Only the first matching row is used. A null Status counts the same as a missing
            ' row.
            If rows.Length = 0 OrElse rows(0).IsNull("Status") Then Return String.Empty
            Return Convert.ToString(rows(0)("Status"))
        Catch ex As Exception
            Log_Error("BusinessProfile", "ReadSetting", ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Writes the settings the kind switches off or on, each in its own row.
    ''' </summary>
    Public Shared Function Apply(ByVal pointNumber As Integer, ByVal kind As BusinessKind, ByVal taxInclusive As Boolean) As Boolean
        Try
            Dim daSettings As New DA_ProgramSettings
            ' Only Restaurant and Cafe turn on restaurant mode and automatic hold. Every other
            ' kind, including NotSet, turns both off.
            Dim isFoodService = (kind = BusinessKind.Restaurant OrElse kind = BusinessKind.Cafe)

            daSettings.Upsert(pointNumber, SettingRestaurantsActive, "Restaurants Active", If(isFoodService, "1", "0"), DBNull.Value)
            daSettings.Upsert(pointNumber, SettingAutomaticHold, "Automatic Hold", If(isFoodService, "1", "0"), DBNull.Value)
            ' Supermarkets sell by scale and quantity, so the quantity is entered in the sales screen.
            daSettings.Upsert(pointNumber, SettingQtyInSalesScreen, "Qty In Sales Screen", If(kind = BusinessKind.Supermarket, "1", "2"), DBNull.Value)
            daSettings.Upsert(pointNumber, SettingTaxInclusive, "Is Tax Inclusive", If(taxInclusive, "1", "0"), DBNull.Value)
            ' The enum's integer is stored and CurrentKind parses it back. Renumbering
            ' BusinessKind changes the meaning of rows already saved.
            daSettings.Upsert(pointNumber, SettingBusinessType, "Business Type", CInt(kind).ToString(), DBNull.Value)

            ' The global flag is set only after all five writes succeed. If a write fails, the
            ' earlier rows stay written, the flag is unchanged, and False is returned. This
            ' method does not mark setup completed.
            IsResturant = isFoodService
            Return True
        Catch ex As Exception
            Log_Error("BusinessProfile", "Apply", ex)
            Return False
        End Try
    End Function

    ''' <summary>Flags the first-run setup screen as done for this point.</summary>
    Public Shared Function MarkSetupCompleted(ByVal pointNumber As Integer) As Boolean
        Try
            Dim daSettings As New DA_ProgramSettings
            daSettings.Upsert(pointNumber, SettingSetupCompleted, "Setup Completed", "1", DBNull.Value)
            ' The row is read back to confirm the write really stored "1", rather than
            ' trusting that Upsert did not throw.
            If IsSetupCompleted(pointNumber) Then Return True

            ' The marker row was not stored; log it so the database can be checked.
            Log_Error("BusinessProfile", "MarkSetupCompleted",
                      UiText.T("لم تُحفظ حالة إتمام التهيئة للنقطة ") & pointNumber.ToString() &
                      UiText.T(" — تحقّق من ترحيل 030 على هذه القاعدة."))
            Return False
        Catch ex As Exception
            Log_Error("BusinessProfile", "MarkSetupCompleted", ex)
            Return False
        End Try
    End Function

End Class
