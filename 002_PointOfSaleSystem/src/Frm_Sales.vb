' Declares part of the designer-generated sales form, which derives from Frm_Design and holds the
' form-level state its other parts share. That state covers grid column controls, paired BR_ and
' DA_ objects for products, master and detail invoices, and held invoices. It also covers
' permission, offer and customer tables, flags for scale, search, hold and appointment handling,
' an image cache guarded by a lock object, and fields for dragging and zoom on the item and group
' areas.
Imports SELNOLOR
Imports DA_POS
Imports GeneralApp
Imports ApexSerialEcr
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports QRCoder
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Frm_Sales
    Inherits PointOfSale_System.Frm_Design

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods elsewhere in the class bind to these columns through Handles
    ''' clauses, and Friend makes them reachable from anywhere in the assembly.
    ''' </summary>
    Friend WithEvents Col_GroupID As DataGridViewTextBoxColumn
    Friend WithEvents Col_SInvoiceID As DataGridViewTextBoxColumn
    Friend WithEvents Col_SPrintNo As DataGridViewTextBoxColumn
    Friend WithEvents Col_SBranchID As DataGridViewTextBoxColumn
    Friend WithEvents Col_Price As DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductCost As DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxPer As DataGridViewTextBoxColumn
    Friend WithEvents Col_serial As DataGridViewTextBoxColumn
    Friend WithEvents Col_PtoductsDesc As DataGridViewTextBoxColumn
    Friend WithEvents Col_ServicePer As DataGridViewTextBoxColumn
    Friend WithEvents Col_IndexRow As DataGridViewTextBoxColumn
    Friend WithEvents Col_OfferQty As DataGridViewTextBoxColumn
    Friend WithEvents Col_OfferPrice As DataGridViewTextBoxColumn
    Friend WithEvents Col_Recycle As DataGridViewTextBoxColumn

    Dim Obj_BR_Products As BR_Products
    Dim Obj_DA_Products As DA_Products
    Dim Obj_Frm_CustomerDisplay As Frm_CustomerDisplay
    Dim Obj_BR_MasterInvoice As BR_MasterInvoice
    Dim Obj_DA_MasterInvoice As DA_MasterInvoice
    Dim Obj_BR_DetailsInvoice As BR_DetailsInvoice
    Dim Obj_DA_DetailsInvoice As DA_DetailsInvoice
    Dim Obj_BR_HoldInvoice As BR_HoldInvoice
    Dim Obj_DA_HoldInvoice As DA_HoldInvoice
    Dim Obj_BR_DetailsHold As BR_DetailsHold
    Dim Obj_DA_DetailsHold As DA_DetailsHold
    Dim RowIndex As Integer
    Dim RunPahe As IO.DirectoryInfo
    Dim DtPermissions As DataTable
    ''' <summary>
    ''' DtOffer is the only Public DataTable here, so code outside the form can read or replace it.
    ''' </summary>
    Public DtOffer As DataTable
    Dim bgImage As Image
    Dim IsCheckAppointment As Boolean
    Dim Obj_DA_ProgramSettings As DA_ProgramSettings
    Dim holdID As String
    Dim Dt_Customers As DataTable
#Region "SewingMachine"
    Dim ColIndex As Integer
    ''' <summary>
    ''' Unlike most fields here, which start at their type default until assigned, oklength starts
    ''' at 8; being Public, other code can change it.
    ''' </summary>
    Public oklength As Integer = 8

    Dim IsUpdate As Boolean
#End Region
    Dim IsSearchItem As Boolean
    Dim IsScaleQty As Boolean
    Dim IsScalePrice As Boolean
    Dim PlusQty As Double
    Dim IsNotClear As Boolean
    Dim PosTypeID As Integer
    Dim PosVoID As Integer
    Dim IsHoldUsed As Boolean
    ''' <summary>
    ''' Item pictures by barcode, filled by the image loader under CacheLock.
    ''' </summary>
    Dim ImageCache As New Dictionary(Of String, Image)
    ''' <summary>
    ''' CacheLock serves only as a lock target, because Dictionary is not thread-safe and ImageCache
    ''' may be touched off the UI thread.
    ''' </summary>
    Dim CacheLock As New Object
    ''' <summary>
    ''' Like ImageCache, this dictionary is created empty with the form, so it is never Nothing.
    ''' </summary>
    Private RoundCache As New Dictionary(Of String, Region)
    Private SelectedItem As Button
    Private tt As New ToolTip
    Private _ISChecedCredit As Boolean
    Dim CustomerPayType As Integer
    Dim oskProcess As Process
    Dim IsAppointment As Boolean
    Private startPoint As Point
    Private isDragging As Boolean
    Private baseItemSize As Integer
    Private zoomFactor As Double
    Private isDraggingGroups As Boolean
    Private startPointGroups As Point
    Private groupZoom As Double
    Private baseGroupButtonHeight As Integer
End Class
