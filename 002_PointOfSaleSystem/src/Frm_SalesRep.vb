Imports SELNOLOR
Imports DA_POS

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_SalesRep
    Inherits PointOfSale_System.Frm_Design

    ' ===================== MODERN DESIGN (layout + style) =====================
    Private _repDesignApplied As Boolean

    Private _filterRow As TableLayoutPanel
    Private _masterCard As ModernCard
    Private _detailCard As ModernCard
    Private _totalsRow As TableLayoutPanel
    Private _metrics As TableLayoutPanel
    Private _actions As TableLayoutPanel

    Private _fUsers As MultiFilter
    Private _fCustomers As MultiFilter
    Private _fBranches As MultiFilter
    Private _fStores As MultiFilter

    ''' <summary>
    ''' Created with the form, so it exists before BuildFilters sets tooltips on it.
    ''' </summary>
    Private ReadOnly _actionTips As New System.Windows.Forms.ToolTip

    Private _autoFitting As Boolean

    Private Const HeaderHeight As Integer = 44
    Private Const TotalsHeight As Integer = 112
    Private _actionButtons() As Button

    ''' <summary>
    ''' The F suffix makes this a Single literal. As a share it is meant to stay between 0 and 1.
    ''' For example, 0.53 of 1000 pixels gives 530.
    ''' </summary>
    Private Const MasterShare As Single = 0.53F

    ' ===================== COMPACT FILTERS =====================
    Private _filters As CompactFilters
    ' ===================== END COMPACT FILTERS =====================

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Col_ReurnQty As DataGridViewTextBoxColumn
    Friend WithEvents Col_Tax As DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxValue As DataGridViewTextBoxColumn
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
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents IsReturnCheck As DataGridViewTextBoxColumn

    Private Obj_BR_MasterInvoice As BR_MasterInvoice
    Private Obj_DA_MasterInvoice As DA_MasterInvoice
    Private Obj_BR_DetailsInvoice As BR_DetailsInvoice
    Private Obj_DA_DetailsInvoice As DA_DetailsInvoice
    ''' <summary>
    ''' Auto-implemented, so it reads False until a caller sets it.
    ''' </summary>

    ''' <summary>
    ''' Font objects hold GDI resources, so whoever creates these two must also dispose them.
    ''' </summary>
    Private regularFont As System.Drawing.Font
    Private strikeFont As System.Drawing.Font

    ' ===================== LOADING STATE =====================
    Private _loadingFilters As Boolean
    ''' <summary>
    ''' Boolean fields start as False, so this flag reads False until code in this class sets it.
    ''' </summary>
    Private _initialLoaded As Boolean
    ' ===================== END LOADING STATE =====================
    Public dateshift As Date

    ''' <summary>
    ''' Auto-implemented, so it reads 0 until a caller sets it.
    ''' </summary>

    ' ===================== SESSION FILTERS =====================
    ''' <summary>
    ''' Nullable, so an unset bound stays Nothing and can be told apart from any real date,
    ''' including the minimum Date value.
    ''' </summary>
    ''' <summary>
    ''' Auto-implemented Integer, so it reads 0 until set, the same as SessionPoint.
    ''' </summary>
    Private _sessionApplied As Boolean
    ' ===================== END SESSION FILTERS =====================

    ' ===================== USER TYPE FILTER WIRING =====================
    Private _usersAll As DataTable   ' full users unfiltered source
    ''' <summary>
    ''' Every comparison against this value should go through this constant, so the special pay-type
    ''' marker cannot drift between places.
    ''' </summary>
    Private Const DeliveryPayFilter As Integer = -99
    ' ===================== END USER TYPE FILTER WIRING =====================

    ' ===================== BY-METHOD BREAKDOWN STRIP =====================
    Private _byMethod As Label
    Private _methodStrip As FlowLayoutPanel
    Private Const MethodStripHeight As Integer = 34
    ''' <summary>
    ''' Payment-method columns of the by-method strip and their captions; only the reference is fixed.
    ''' </summary>
    Private ReadOnly _methodColumns As New Dictionary(Of String, String)
    ' ===================== END BY-METHOD BREAKDOWN STRIP =====================

    ' ===================== BEGIN CASH FLOAT =====================
    Private _beginCashRows As DataTable
    ' ===================== END CASH FLOAT =====================

    Dim KeyString As String

    ' ===================== POSTING STATUS / UNPOSTED REFUND BADGE =====================
    Private _unpostedIds As HashSet(Of Integer)
    ' ===================== END POSTING STATUS / UNPOSTED REFUND BADGE =====================

End Class
