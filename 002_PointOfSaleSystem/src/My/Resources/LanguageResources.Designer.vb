Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class ArMessages

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PointOfSale_System.ArMessages", GetType(ArMessages).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property Alert() As String
            Get
                Return ResourceManager.GetString("Alert", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property b() As String
            Get
                Return ResourceManager.GetString("b", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Backup() As String
            Get
                Return ResourceManager.GetString("Backup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BalanceCurrentQty() As String
            Get
                Return ResourceManager.GetString("BalanceCurrentQty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CannotDeleteItem() As String
            Get
                Return ResourceManager.GetString("CannotDeleteItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CheckItemCodeIsExsist() As String
            Get
                Return ResourceManager.GetString("CheckItemCodeIsExsist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CheckNameIsExsist() As String
            Get
                Return ResourceManager.GetString("CheckNameIsExsist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CheckPhoneIsExsist() As String
            Get
                Return ResourceManager.GetString("CheckPhoneIsExsist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CompAddress() As String
            Get
                Return ResourceManager.GetString("CompAddress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConfirmDeletion() As String
            Get
                Return ResourceManager.GetString("ConfirmDeletion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConfirmExit() As String
            Get
                Return ResourceManager.GetString("ConfirmExit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Delete() As String
            Get
                Return ResourceManager.GetString("Delete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteAllData() As String
            Get
                Return ResourceManager.GetString("DeleteAllData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteDone() As String
            Get
                Return ResourceManager.GetString("DeleteDone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DiscountTotalMustBeLessThanTotal() As String
            Get
                Return ResourceManager.GetString("DiscountTotalMustBeLessThanTotal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DontYourEndShift() As String
            Get
                Return ResourceManager.GetString("DontYourEndShift", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DontYourShift() As String
            Get
                Return ResourceManager.GetString("DontYourShift", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Edit() As String
            Get
                Return ResourceManager.GetString("Edit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditDone() As String
            Get
                Return ResourceManager.GetString("EditDone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnterUserName() As String
            Get
                Return ResourceManager.GetString("EnterUserName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInAdd() As String
            Get
                Return ResourceManager.GetString("ErrorInAdd", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInConnection() As String
            Get
                Return ResourceManager.GetString("ErrorInConnection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInDatabaseConnectionMakeSureYourConnectionSettings() As String
            Get
                Return ResourceManager.GetString("ErrorInDatabaseConnectionMakeSureYourConnectionSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInIncomeBarcode() As String
            Get
                Return ResourceManager.GetString("ErrorInIncomeBarcode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInItem() As String
            Get
                Return ResourceManager.GetString("ErrorInItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInValue() As String
            Get
                Return ResourceManager.GetString("ErrorInValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ItemCode() As String
            Get
                Return ResourceManager.GetString("ItemCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ItemNameIsNotExsist() As String
            Get
                Return ResourceManager.GetString("ItemNameIsNotExsist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoDataForDelete() As String
            Get
                Return ResourceManager.GetString("NoDataForDelete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NotPaidInvoice() As String
            Get
                Return ResourceManager.GetString("NotPaidInvoice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Password() As String
            Get
                Return ResourceManager.GetString("Password", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PhoneNo() As String
            Get
                Return ResourceManager.GetString("PhoneNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseCloseHoldinvoices() As String
            Get
                Return ResourceManager.GetString("PleaseCloseHoldinvoices", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterAnExistTtemName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterAnExistTtemName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterArCurrencyName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterArCurrencyName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterArDescription() As String
            Get
                Return ResourceManager.GetString("PleaseEnterArDescription", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterArExpense() As String
            Get
                Return ResourceManager.GetString("PleaseEnterArExpense", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterArName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterArName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterArTax() As String
            Get
                Return ResourceManager.GetString("PleaseEnterArTax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterBranchName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterBranchName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterCustomerName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterCustomerName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterExpenseType() As String
            Get
                Return ResourceManager.GetString("PleaseEnterExpenseType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterExpenseValue() As String
            Get
                Return ResourceManager.GetString("PleaseEnterExpenseValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterGroupName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterGroupName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterLimitDisPer() As String
            Get
                Return ResourceManager.GetString("PleaseEnterLimitDisPer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterLimitDisValue() As String
            Get
                Return ResourceManager.GetString("PleaseEnterLimitDisValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterOfferDetails() As String
            Get
                Return ResourceManager.GetString("PleaseEnterOfferDetails", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterOrdered() As String
            Get
                Return ResourceManager.GetString("PleaseEnterOrdered", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterPassword() As String
            Get
                Return ResourceManager.GetString("PleaseEnterPassword", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterProductsForInvoice() As String
            Get
                Return ResourceManager.GetString("PleaseEnterProductsForInvoice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterProductsForOffer() As String
            Get
                Return ResourceManager.GetString("PleaseEnterProductsForOffer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterReceiptValue() As String
            Get
                Return ResourceManager.GetString("PleaseEnterReceiptValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterStatementFor() As String
            Get
                Return ResourceManager.GetString("PleaseEnterStatementFor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterSuppliersName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterSuppliersName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterTaxVal() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTaxVal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterValueGraterThanZero() As String
            Get
                Return ResourceManager.GetString("PleaseEnterValueGraterThanZero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterValueGraterThanZeroForCost() As String
            Get
                Return ResourceManager.GetString("PleaseEnterValueGraterThanZeroForCost", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterValueGraterThanZeroForOfferQuantity() As String
            Get
                Return ResourceManager.GetString("PleaseEnterValueGraterThanZeroForOfferQuantity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterValueGraterThanZeroForQuatity() As String
            Get
                Return ResourceManager.GetString("PleaseEnterValueGraterThanZeroForQuatity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Pleaseopennewcash() As String
            Get
                Return ResourceManager.GetString("Pleaseopennewcash", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectCustomerName() As String
            Get
                Return ResourceManager.GetString("PleaseSelectCustomerName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectGroupName() As String
            Get
                Return ResourceManager.GetString("PleaseSelectGroupName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectOfferGroup() As String
            Get
                Return ResourceManager.GetString("PleaseSelectOfferGroup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectSellPoint() As String
            Get
                Return ResourceManager.GetString("PleaseSelectSellPoint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectSupplier() As String
            Get
                Return ResourceManager.GetString("PleaseSelectSupplier", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTax() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTheBranch() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTheBranch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTheEmplyee() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTheEmplyee", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTheItemYouWantToReturn() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTheItemYouWantToReturn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTheWarehouse() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTheWarehouse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectUnits() As String
            Get
                Return ResourceManager.GetString("PleaseSelectUnits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Postingnotcomplitepleaseselectpathfromsettings() As String
            Get
                Return ResourceManager.GetString("Postingnotcomplitepleaseselectpathfromsettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProductNameAr() As String
            Get
                Return ResourceManager.GetString("ProductNameAr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Recover() As String
            Get
                Return ResourceManager.GetString("Recover", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RecoveredSuccessfully() As String
            Get
                Return ResourceManager.GetString("RecoveredSuccessfully", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Reset() As String
            Get
                Return ResourceManager.GetString("Reset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReturnQtyMustbeLessThanOrEqualQty() As String
            Get
                Return ResourceManager.GetString("ReturnQtyMustbeLessThanOrEqualQty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReturnValueMustbeGreaterThanZero() As String
            Get
                Return ResourceManager.GetString("ReturnValueMustbeGreaterThanZero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Save() As String
            Get
                Return ResourceManager.GetString("Save", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SaveDone() As String
            Get
                Return ResourceManager.GetString("SaveDone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SaveOperationNotDone() As String
            Get
                Return ResourceManager.GetString("SaveOperationNotDone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SellPrice() As String
            Get
                Return ResourceManager.GetString("SellPrice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SuccessfullyBackeup() As String
            Get
                Return ResourceManager.GetString("SuccessfullyBackeup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SureOfDelete() As String
            Get
                Return ResourceManager.GetString("SureOfDelete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SureOfTheDelete() As String
            Get
                Return ResourceManager.GetString("SureOfTheDelete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SureOfTheDeleteAll() As String
            Get
                Return ResourceManager.GetString("SureOfTheDeleteAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SureOfTheSaveBeforExit() As String
            Get
                Return ResourceManager.GetString("SureOfTheSaveBeforExit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SusppictData() As String
            Get
                Return ResourceManager.GetString("SusppictData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThereAreFlavorConnectWithMaster() As String
            Get
                Return ResourceManager.GetString("ThereAreFlavorConnectWithMaster", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Thisclientcannotbedeleted() As String
            Get
                Return ResourceManager.GetString("Thisclientcannotbedeleted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Updatednotsuccessfullyforallitems() As String
            Get
                Return ResourceManager.GetString("Updatednotsuccessfullyforallitems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UserNameAndPassword() As String
            Get
                Return ResourceManager.GetString("UserNameAndPassword", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UsersGroup() As String
            Get
                Return ResourceManager.GetString("UsersGroup", resourceCulture)
            End Get
        End Property
    End Class

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class ArResources

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PointOfSale_System.ArResources", GetType(ArResources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property ItemsGroup() As String
            Get
                Return ResourceManager.GetString("ItemsGroup", resourceCulture)
            End Get
        End Property
    End Class

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class EnMessages

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PointOfSale_System.EnMessages", GetType(EnMessages).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property Add() As String
            Get
                Return ResourceManager.GetString("Add", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Alert() As String
            Get
                Return ResourceManager.GetString("Alert", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Backup() As String
            Get
                Return ResourceManager.GetString("Backup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BalanceCurrentQty() As String
            Get
                Return ResourceManager.GetString("BalanceCurrentQty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CannotDeleteItem() As String
            Get
                Return ResourceManager.GetString("CannotDeleteItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CheckItemCodeIsExsist() As String
            Get
                Return ResourceManager.GetString("CheckItemCodeIsExsist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CheckNameIsExsist() As String
            Get
                Return ResourceManager.GetString("CheckNameIsExsist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CompAddress() As String
            Get
                Return ResourceManager.GetString("CompAddress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConfirmDeletion() As String
            Get
                Return ResourceManager.GetString("ConfirmDeletion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ConfirmExit() As String
            Get
                Return ResourceManager.GetString("ConfirmExit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Delete() As String
            Get
                Return ResourceManager.GetString("Delete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteAllData() As String
            Get
                Return ResourceManager.GetString("DeleteAllData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteDone() As String
            Get
                Return ResourceManager.GetString("DeleteDone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DiscountTotalMustBeLessThanTotal() As String
            Get
                Return ResourceManager.GetString("DiscountTotalMustBeLessThanTotal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DontYourEndShift() As String
            Get
                Return ResourceManager.GetString("DontYourEndShift", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DontYourShift() As String
            Get
                Return ResourceManager.GetString("DontYourShift", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Edit() As String
            Get
                Return ResourceManager.GetString("Edit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EditDone() As String
            Get
                Return ResourceManager.GetString("EditDone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnterUserName() As String
            Get
                Return ResourceManager.GetString("EnterUserName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInAdd() As String
            Get
                Return ResourceManager.GetString("ErrorInAdd", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInConnection() As String
            Get
                Return ResourceManager.GetString("ErrorInConnection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInDatabaseConnectionMakeSureYourConnectionSettings() As String
            Get
                Return ResourceManager.GetString("ErrorInDatabaseConnectionMakeSureYourConnectionSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInIncomeBarcode() As String
            Get
                Return ResourceManager.GetString("ErrorInIncomeBarcode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInItem() As String
            Get
                Return ResourceManager.GetString("ErrorInItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorInValue() As String
            Get
                Return ResourceManager.GetString("ErrorInValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ItemCode() As String
            Get
                Return ResourceManager.GetString("ItemCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ItemNameIsNotExsist() As String
            Get
                Return ResourceManager.GetString("ItemNameIsNotExsist", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoDataForDelete() As String
            Get
                Return ResourceManager.GetString("NoDataForDelete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NotPaidInvoice() As String
            Get
                Return ResourceManager.GetString("NotPaidInvoice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Password() As String
            Get
                Return ResourceManager.GetString("Password", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PhoneNo() As String
            Get
                Return ResourceManager.GetString("PhoneNo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseCloseHoldinvoices() As String
            Get
                Return ResourceManager.GetString("PleaseCloseHoldinvoices", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterAnExistTtemName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterAnExistTtemName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterArCurrencyName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterArCurrencyName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterArDescription() As String
            Get
                Return ResourceManager.GetString("PleaseEnterArDescription", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterArExpense() As String
            Get
                Return ResourceManager.GetString("PleaseEnterArExpense", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterArName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterArName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterArTax() As String
            Get
                Return ResourceManager.GetString("PleaseEnterArTax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterBranchName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterBranchName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterCustomerName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterCustomerName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterExpenseType() As String
            Get
                Return ResourceManager.GetString("PleaseEnterExpenseType", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterExpenseValue() As String
            Get
                Return ResourceManager.GetString("PleaseEnterExpenseValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterGroupName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterGroupName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterLimitDisPer() As String
            Get
                Return ResourceManager.GetString("PleaseEnterLimitDisPer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterLimitDisValue() As String
            Get
                Return ResourceManager.GetString("PleaseEnterLimitDisValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterOfferDetails() As String
            Get
                Return ResourceManager.GetString("PleaseEnterOfferDetails", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterOrdered() As String
            Get
                Return ResourceManager.GetString("PleaseEnterOrdered", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterPassword() As String
            Get
                Return ResourceManager.GetString("PleaseEnterPassword", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterProductsForInvoice() As String
            Get
                Return ResourceManager.GetString("PleaseEnterProductsForInvoice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterProductsForOffer() As String
            Get
                Return ResourceManager.GetString("PleaseEnterProductsForOffer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterReceiptValue() As String
            Get
                Return ResourceManager.GetString("PleaseEnterReceiptValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterStatementFor() As String
            Get
                Return ResourceManager.GetString("PleaseEnterStatementFor", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterSuppliersName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterSuppliersName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterTaxVal() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTaxVal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterValueGraterThanZero() As String
            Get
                Return ResourceManager.GetString("PleaseEnterValueGraterThanZero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterValueGraterThanZeroForCost() As String
            Get
                Return ResourceManager.GetString("PleaseEnterValueGraterThanZeroForCost", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterValueGraterThanZeroForOfferQuantity() As String
            Get
                Return ResourceManager.GetString("PleaseEnterValueGraterThanZeroForOfferQuantity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterValueGraterThanZeroForQuatity() As String
            Get
                Return ResourceManager.GetString("PleaseEnterValueGraterThanZeroForQuatity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Pleaseopennewcash() As String
            Get
                Return ResourceManager.GetString("Pleaseopennewcash", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectCustomerName() As String
            Get
                Return ResourceManager.GetString("PleaseSelectCustomerName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectGroupName() As String
            Get
                Return ResourceManager.GetString("PleaseSelectGroupName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectOfferGroup() As String
            Get
                Return ResourceManager.GetString("PleaseSelectOfferGroup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectSellPoint() As String
            Get
                Return ResourceManager.GetString("PleaseSelectSellPoint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectSupplier() As String
            Get
                Return ResourceManager.GetString("PleaseSelectSupplier", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTax() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTheBranch() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTheBranch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTheEmplyee() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTheEmplyee", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTheItemYouWantToReturn() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTheItemYouWantToReturn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectTheWarehouse() As String
            Get
                Return ResourceManager.GetString("PleaseSelectTheWarehouse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseSelectUnits() As String
            Get
                Return ResourceManager.GetString("PleaseSelectUnits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Postingnotcomplitepleaseselectpathfromsettings() As String
            Get
                Return ResourceManager.GetString("Postingnotcomplitepleaseselectpathfromsettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProductNameAr() As String
            Get
                Return ResourceManager.GetString("ProductNameAr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Recover() As String
            Get
                Return ResourceManager.GetString("Recover", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RecoveredSuccessfully() As String
            Get
                Return ResourceManager.GetString("RecoveredSuccessfully", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Reset() As String
            Get
                Return ResourceManager.GetString("Reset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReturnQtyMustbeLessThanOrEqualQty() As String
            Get
                Return ResourceManager.GetString("ReturnQtyMustbeLessThanOrEqualQty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReturnValueMustbeGreaterThanZero() As String
            Get
                Return ResourceManager.GetString("ReturnValueMustbeGreaterThanZero", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Save() As String
            Get
                Return ResourceManager.GetString("Save", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SaveDone() As String
            Get
                Return ResourceManager.GetString("SaveDone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SaveOperationNotDone() As String
            Get
                Return ResourceManager.GetString("SaveOperationNotDone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SellPrice() As String
            Get
                Return ResourceManager.GetString("SellPrice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property String1() As String
            Get
                Return ResourceManager.GetString("String1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SuccessfullyBackeup() As String
            Get
                Return ResourceManager.GetString("SuccessfullyBackeup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SureOfDelete() As String
            Get
                Return ResourceManager.GetString("SureOfDelete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SureOfTheDelete() As String
            Get
                Return ResourceManager.GetString("SureOfTheDelete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SureOfTheDeleteAll() As String
            Get
                Return ResourceManager.GetString("SureOfTheDeleteAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SureOfTheSaveBeforExit() As String
            Get
                Return ResourceManager.GetString("SureOfTheSaveBeforExit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SusppictData() As String
            Get
                Return ResourceManager.GetString("SusppictData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThereAreFlavorConnectWithMaster() As String
            Get
                Return ResourceManager.GetString("ThereAreFlavorConnectWithMaster", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Thisclientcannotbedeleted() As String
            Get
                Return ResourceManager.GetString("Thisclientcannotbedeleted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Updatednotsuccessfullyforallitems() As String
            Get
                Return ResourceManager.GetString("Updatednotsuccessfullyforallitems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UserNameAndPassword() As String
            Get
                Return ResourceManager.GetString("UserNameAndPassword", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UsersGroup() As String
            Get
                Return ResourceManager.GetString("UsersGroup", resourceCulture)
            End Get
        End Property
    End Class

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class EnResources

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PointOfSale_System.EnResources", GetType(EnResources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property ItemsGroup() As String
            Get
                Return ResourceManager.GetString("ItemsGroup", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
