' Declares the state of the sales point-of-sale form: layout flags and size constants, Win32
' message imports, paired business-rule and data-access objects for products, invoices and held
' invoices, background workers with a debounce timer, and tasks that hold reference tables fetched
' in the background.
Imports SELNOLOR
Imports DA_POS
Imports SELNOLOR.OfferEngine
Imports DA_POS.DA_GlobalPayment
Imports GeneralApp

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports ApexSerialEcr
Imports DA_POS.DA_BeginCash
Imports System.Security.Cryptography
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient

Imports System.Threading

Imports System.ComponentModel
Imports ChilkatDotNet48
Imports System.Math

Imports DA_POS.DA_GlobalPayment.GLobalPaymentSDK
Imports DA_POS.DA_GlobalPayment.GLobalPaymentSDK.PaymentEnums
Imports GeneralApp.GeneralMethods
Imports GeneralApp.GeneralValues

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_SalesPOS
    Inherits Frm_Design

    Private _posDesignApplied As Boolean
    Private _fitting As Boolean
    Private _priceLevelChosenByUser As Boolean
    Private _levelCombo As System.Windows.Forms.ComboBox
    Private _settingLevel As Boolean
    Private Const LevelColumn As String = "PriceLevel"
    Private _offerTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' The spaces on both sides of the arrow keep it apart from any text it is joined to.
    ''' </summary>
    Private Const OfferMark As String = " ◄ "
    Private Const PanelHeight As Integer = 72
    Private Const FieldHeight As Integer = 40
    Private Const EntryHeight As Integer = 40
    Private _customerBox As LookupBox
    Private _customerSource As DataTable
    Private _customerKeys As List(Of CustomerKey)
    Private _customerRow As DataTable
    Private _panelsArranged As Boolean
    Private _entryTable As System.Windows.Forms.TableLayoutPanel
    Private _entryWideStyles As List(Of System.Windows.Forms.ColumnStyle)
    Private _entryCells As List(Of System.Windows.Forms.Control)
    ''' <summary>
    ''' Nullable, so Nothing, meaning no entry layout recorded yet, stays distinct from both True
    ''' and False.
    ''' </summary>
    Private _entryNarrow As Boolean?
    Private Const EntryNarrowBelow As Integer = 700
    Private _calcDesign As Dictionary(Of System.Windows.Forms.Control, System.Drawing.Rectangle)
    Private _calcDesignHeight As Integer
    Private _doneDesignHeight As Integer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared Unicode with lParam marshalled as LPWStr, so the banner text reaches SendMessageW
    ''' as a UTF-16 string.
    ''' </summary>
    Private Declare Unicode Function SetCueBanner Lib "user32.dll" Alias "SendMessageW" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lParam As String) As IntPtr
    ''' <summary>
    ''' The Win32 message that turns a window's redrawing off when wParam is 0 and back on when it
    ''' is nonzero.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = &HB
    ''' <summary>
    ''' Its wParam and lParam are plain integers, which suits messages such as WM_SETREDRAW whose
    ''' arguments are numbers rather than strings.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessageA" _
    (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Products, master invoices, invoice details, held invoices and hold details each get a
    ''' SELNOLOR business-rule object paired with a DA_POS data-access object.
    ''' </summary>
    Private Obj_BR_Products As SELNOLOR.BR_Products
    Private Obj_DA_Products As DA_POS.DA_Products
    Private _paymentLinesKnown As Boolean
    Private _paymentLinesAvailable As Boolean
    Private Obj_BR_MasterInvoice As SELNOLOR.BR_MasterInvoice
    Private Obj_DA_MasterInvoice As DA_POS.DA_MasterInvoice
    Private Obj_BR_DetailsInvoice As SELNOLOR.BR_DetailsInvoice
    Private Obj_DA_DetailsInvoice As DA_POS.DA_DetailsInvoice
    Private Obj_BR_HoldInvoice As SELNOLOR.BR_HoldInvoice
    Private Obj_DA_HoldInvoice As DA_POS.DA_HoldInvoice
    Private Obj_BR_DetailsHold As SELNOLOR.BR_DetailsHold
    Private Obj_DA_DetailsHold As DA_POS.DA_DetailsHold



    Dim DtPermissions As DataTable

    ' Product lookups cached by barcode
    ''' <summary>
    ''' 300 seconds is five minutes.
    ''' </summary>
    Private Const CACHE_DURATION_SECONDS As Integer = 300
    ''' <summary>
    ''' Sets the upper count of entries for the barcode lookup cache described above.
    ''' </summary>
    Private Const MAX_CACHE_SIZE As Integer = 100
    Private fillDataWorker As System.ComponentModel.BackgroundWorker
    Private holdInvoiceWorker As BackgroundWorker
    Private soundWorker As BackgroundWorker
    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread, not the UI thread, so any
    ''' handler that touches controls must marshal back to the form.
    ''' </summary>
    Private debounceTimer As Timers.Timer
    Private Const DEBOUNCE_INTERVAL_MS As Integer = 100

    Private _openClock As Stopwatch
    ''' <summary>
    ''' A Long counter leaves ample range before it could overflow.
    ''' </summary>
    Private _openCalls As Long

    Private _dataLoaded As Boolean

    ' Reference data fetched in the background
    Private _preUsers As Task(Of DataTable)
    Private _preCoins As Task(Of DataTable)
    Private _prePoints As Task(Of DataTable)
    Private _preCustomers As Task(Of DataTable)
    Private _preGroups As Task(Of DataTable)
    Private _preAppointment As Task(Of DataTable)
    Private _preBranches As Task(Of DataTable)
    Private _preStores As Task(Of DataTable)
    Private _prePermissions As Task(Of DataTable)
    Private _preSettings As Task(Of DataTable)
    ''' <summary>
    ''' Unlike the tasks above, this one yields a single number rather than a table.
    ''' </summary>
    Private _preMaxId As Task(Of Integer)
    ''' <summary>
    ''' Yields a cash session object from DA_BeginCash instead of a table.
    ''' </summary>
    Private _preSession As Task(Of DA_BeginCash.CashSession)
    Dim bgImage As Image

    Private Obj_DA_ProgramSettings As DA_POS.DA_ProgramSettings

    Private DtPoints As DataTable

    Dim Dt_Customers As DataTable


    Private ColIndex As Integer


    Dim _lblPostingState As Label


    Private _offeringAlternatives As Boolean


    Private PosTypeID As Integer

    Private PosVoID As Integer




    Dim SelectedItem As Button

    Dim _shownGroup As String




    ''' <summary>
    ''' Holds a handle to a started process, so it can be checked or ended later.
    ''' </summary>
    Dim oskProcess As Process

    Dim startPoint As Point

    Dim startPointGroups As Point

End Class
