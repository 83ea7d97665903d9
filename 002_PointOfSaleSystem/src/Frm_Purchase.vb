' Declares the state of a form that extends Frm_Design: its on-screen controls, grid columns, a
' set of business-rule and data-access objects, a tax table and a few working values. None of
' these fields has an initializer, so each holds Nothing, 0 or False until other code in the
' partial class assigns it. Controls declared WithEvents can be wired to handlers through Handles
' clauses, and reassigning such a field moves those handlers to the new object.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.IO
Imports SELNOLOR
Imports CrystalDecisions.Shared
Imports DA_POS
Imports GeneralApp
Imports ThoughtWorks.QRCode.Codec
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Frm_Purchase
    Inherits Frm_Design

    Private _itemsSplitter As Splitter
    Private _topBar As Panel
    Private _invoiceCaption As Label
    ''' <summary>
    ''' Shared, so one resource manager serves every instance of the form, and an assignment made
    ''' from any instance is seen by all of them.
    ''' </summary>
    Private Shared _salesResources As ComponentResourceManager
    Private _groupsSplitter As Splitter
    ''' <summary>
    ''' Const, so the value is fixed at compile time and needs no per-instance storage; its text
    ''' refers to a split container on another form rather than this one.
    ''' </summary>
    Private Const SaleSplitKey As String = "Frm_SalesPOS.SplitContainer1"

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Typed as MyDataGridView rather than DataGridView, so members specific to that subclass are
    ''' reachable through this field.
    ''' </summary>
    Friend WithEvents gv_data As MyDataGridView
    Friend WithEvents Label3 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents RB_InvoiceWithTax As RadioButton
    Friend WithEvents RB_InvoiceWithoutTax As RadioButton
    Friend WithEvents Txt_Note As TextBox
    Friend WithEvents Cmb_Traans As ComboBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Txt_SupplierInvoiceNumber As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Btn_AddRow As Button
    Friend WithEvents ErrorControls As ErrorProvider
    Friend WithEvents Label23 As Label
    Friend WithEvents Cmb_CurrancyID As ComboBox
    Friend WithEvents Btn_Delete As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Col_Item As DataGridViewImageColumn
    Friend WithEvents Col_Check As DataGridViewCheckBoxColumn
    Friend WithEvents Col_SInvoiceID As DataGridViewTextBoxColumn
    Friend WithEvents Col_ID As DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductBarcode As DataGridViewTextBoxColumn
    Friend WithEvents Col_PtoductsDesc As DataGridViewTextBoxColumn
    Friend WithEvents Col_Qty As DataGridViewTextBoxColumn
    Friend WithEvents Col_ItemCost As DataGridViewTextBoxColumn
    Friend WithEvents Col_DiscountPer As DataGridViewTextBoxColumn
    Friend WithEvents Col_DiscountValue As DataGridViewTextBoxColumn
    ''' <summary>
    ''' The only combo-box column among the declared grid columns, so tax percentage cells take
    ''' their value from a list instead of free text.
    ''' </summary>
    Friend WithEvents Col_TaxPer As DataGridViewComboBoxColumn
    Friend WithEvents Col_TaxValue As DataGridViewTextBoxColumn
    Friend WithEvents Col_SellPrice As DataGridViewTextBoxColumn
    Friend WithEvents Col_Bouns As DataGridViewTextBoxColumn
    Friend WithEvents Col_Total As DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost As DataGridViewTextBoxColumn
    Friend WithEvents Col_FirstCost As DataGridViewTextBoxColumn
    Friend WithEvents Col_LastCost As DataGridViewTextBoxColumn
    Friend WithEvents Col_UnitPrice As DataGridViewTextBoxColumn
    Friend WithEvents Col_serial As DataGridViewTextBoxColumn
    Friend WithEvents Col_ServicePer As DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupID As DataGridViewTextBoxColumn
    Friend WithEvents Col_IndexRow As DataGridViewTextBoxColumn
    Friend WithEvents Col_ExpiryDate As DataGridViewTextBoxColumn
    Friend WithEvents Col_Recycle As DataGridViewTextBoxColumn
    Friend WithEvents btn_Keyboard As Button
    Friend WithEvents Button2 As Button

    ''' <summary>
    ''' The five BR_/DA_ pairs below cover products, purchase master, purchase details and held
    ''' invoices with their details. With no initializer, each is Nothing until assigned, so a call
    ''' through one before that point raises NullReferenceException.
    ''' </summary>
    Private Obj_BR_Products As BR_Products
    Private Obj_DA_Products As DA_Products
    Private Obj_BR_MasterPurchase As BR_MasterPurchase
    Private Obj_DA_MasterPurchase As DA_MasterPurchase
    Private Obj_BR_DetailsPurchase As BR_DetailsPurchase
    Private Obj_DA_DetailsPurchase As DA_DetailsPurchase
    Private Obj_BR_PurchaseHoldInvoice As BR_PurchaseHoldInvoice
    Private Obj_DA_PurchaseHoldInvoice As DA_PurchaseHoldInvoice
    Private Obj_BR_PurchaseDetailsHold As BR_PurchaseDetailsHold
    Private Obj_DA_PurchaseDetailsHold As DA_PurchaseDetailsHold
    ''' <summary>
    ''' Shared, so every open Frm_Purchase reads and writes this one table. It starts as Nothing
    ''' until something assigns it.
    ''' </summary>
    ''' <summary>
    ''' These default to 0 until assigned.
    ''' </summary>
    Private DtTax As DataTable
    ''' <summary>
    ''' Not declared WithEvents, so Handles clauses cannot bind to this ComboBox; any handlers for
    ''' it must be attached with AddHandler.
    ''' </summary>
    Private _taxEditor As ComboBox
    Private ColIndex As Integer
    ''' <summary>
    ''' Auto-implemented and Public, so code outside the form can set it at any time; it reads False
    ''' until set.
    ''' </summary>
    Public Property ISChecedCredit As Boolean

End Class
