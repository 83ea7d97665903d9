' Declares the state the products form keeps across its event handlers. It holds layout containers
' and size constants for the toolbar, tree, strip, barcode and QR panes, the collapsible editor
' sections with their specs and dirty flags, save-stage timing, and caches for groups, products,
' stores and product details. The dictionaries, the lists, the QR check box and the label preview
' are created with the form. The other fields stay Nothing, zero or False until assigned. The
' nullable fields _fitNarrow, _compact and _masterStoreId start as Nothing, which gives each a
' not-yet-set state besides its values.
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Imaging
Imports SELNOLOR
Imports DA_POS
Imports System.IO.Ports
Imports System.Security
Imports GeneralApp

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_Products
    Inherits PointOfSale_System.Frm_Design

    ''' <summary>
    ''' Starts False, as every Boolean field here does until code sets it.
    ''' </summary>
    Private _productsDesignApplied As Boolean
    Private _toolBar As ModernPanel
    Private _toolFlow As System.Windows.Forms.FlowLayoutPanel
    Private _treeCard As ModernCard
    Private _searchHost As ModernPanel
    Private _strip As ModernCard
    Private _stripGrid As System.Windows.Forms.TableLayoutPanel
    Private _mediaPane As System.Windows.Forms.Panel
    Private _accordion As AccordionPanel
    Private _tab2Root As System.Windows.Forms.TableLayoutPanel
    Private _tips As System.Windows.Forms.ToolTip
    Private _secExtra As CollapsibleSection
    Private _secStores As CollapsibleSection
    ''' <summary>
    ''' Created with the form and ReadOnly, so the reference is never Nothing or reassigned, though
    ''' entries can be added and removed per section. Reading a section that was never added through
    ''' the indexer throws KeyNotFoundException.
    ''' </summary>
    Private ReadOnly _editors As New Dictionary(Of CollapsibleSection, Frm_Products.EditorSpec)
    Private _staleTimer As System.Windows.Forms.Timer
    Private Const BarHeight As Integer = 46
    Private Const ExitReserve As Integer = 60
    Private Const StatusHeight As Integer = 32
    Private Const StripRow As Integer = 44
    Private Const ExtraRow As Integer = 38
    ''' <summary>
    ''' Two width thresholds are kept, this one at 1420 and CompactWidth at 1100. A width of 1200,
    ''' for example, is below this one but above the compact one.
    ''' </summary>
    Private Const NarrowWidth As Integer = 1420
    Private Const NarrowTreeWidth As Integer = 170
    ''' <summary>
    ''' A Boolean? field starts as Nothing, so it can tell "not yet decided" apart from a decided
    ''' True or False.
    ''' </summary>
    Private _fitNarrow As Boolean?
    Private _tab2Preview As System.Windows.Forms.Panel
    Private _secBarcode As CollapsibleSection
    Private _barcodeCell As System.Windows.Forms.TableLayoutPanel
    Private _checksFlow As System.Windows.Forms.FlowLayoutPanel
    Private _thirdRow As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' Each entry pairs two controls as Item1 and Item2. The list exists from construction but
    ''' starts empty.
    ''' </summary>
    Private ReadOnly _extraCells As New List(Of Tuple(Of System.Windows.Forms.Control, System.Windows.Forms.Control))
    Private _extraGrid As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' Arabic hint text kept as a constant so its uses share one wording.
    ''' </summary>
    Private Const NeedsItemHint As String = "اختر صنفاً أولاً"
    Private Const SectionStateFile As String = "Frm_Products.section"
    Private Const CompactWidth As Integer = 1100
    Private Const CompactHeight As Integer = 760
    Private _treeToggle As System.Windows.Forms.Button
    Private _treeOpen As Boolean
    ''' <summary>
    ''' Like _fitNarrow, this is Nothing until first assigned.
    ''' </summary>
    Private _compact As Boolean?
    ''' <summary>
    ''' Stores Action delegates without running them. The list starts empty.
    ''' </summary>
    Private ReadOnly _availability As New List(Of Action)
    Private ReadOnly _savedCounts As New Dictionary(Of String, Integer)
    Private Const BarcodeContentHeight As Integer = 188
    ''' <summary>
    ''' Holds a Frm_Products.SaveStage value and starts at that type's default until assigned.
    ''' </summary>
    Private _saveStage As Frm_Products.SaveStage
    Private _deferPosting As Boolean
    ''' <summary>
    ''' Starts empty. ReadOnly fixes only the list reference, not its contents.
    ''' </summary>
    Private ReadOnly _deferredPosts As New List(Of Integer)
    ''' <summary>
    ''' Both the Stopwatch and the StringBuilder below are Nothing until assigned, so they must be
    ''' created before timing or appending.
    ''' </summary>
    Private _saveClock As System.Diagnostics.Stopwatch
    Private _saveLaps As System.Text.StringBuilder
    Private _cleanSnapshot As String
    ''' <summary>
    ''' Keyed by the same section type as _editors, but the two dictionaries are separate, so a
    ''' section may have an entry in one and not in the other.
    ''' </summary>
    Private ReadOnly _editorDirty As New Dictionary(Of CollapsibleSection, Boolean)
    Private _confirming As Boolean
    Private _codesPane As System.Windows.Forms.Panel
    Private _qrPicture As System.Windows.Forms.PictureBox
    Private _qrNumber As System.Windows.Forms.Label
    Private _barPicture As System.Windows.Forms.PictureBox
    Private _printQr As System.Windows.Forms.Button
    Private _barPane As System.Windows.Forms.Panel
    Private _qrColumn As System.Windows.Forms.Panel
    Private _qrFrame As System.Windows.Forms.Panel
    Private _loadedBarcode As String
    ''' <summary>
    ''' Built at construction with the name "CB_Qr" and the caption "QR", so it exists before it is
    ''' placed in any container.
    ''' </summary>
    Private ReadOnly _cbQr As New System.Windows.Forms.CheckBox With {.Name = "CB_Qr", .Text = "QR"}
    ''' <summary>
    ''' Created hidden on a white background. Zoom sizing keeps an assigned image's aspect ratio
    ''' inside the box.
    ''' </summary>
    Private ReadOnly _labelPreview As New System.Windows.Forms.PictureBox With {.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom, .BackColor = System.Drawing.Color.White, .Visible = False}
    Private Const CodesPaneWidth As Integer = 300
    Private Const QrSide As Integer = 124
    Private Const QrNumberHeight As Integer = 16

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Col_Delete As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Col_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Barcodeno As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Storeid As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Col_AddQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Quantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Firstcost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Lastcost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Btn_Store As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Btn_Excel As System.Windows.Forms.Button
    Friend WithEvents Btn_Scales As System.Windows.Forms.Button
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Txt_AlternatName As System.Windows.Forms.TextBox
    Friend WithEvents CB_OpAlternateName As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_AddFlavor As System.Windows.Forms.Button
    Friend WithEvents Btn_ExportToExcel As System.Windows.Forms.Button
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Txt_StartBalance As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Btn_RelatedUnit As System.Windows.Forms.Button
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Txt_Discount As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Btn_Alternative As System.Windows.Forms.Button
    Friend WithEvents Cmb_ProductType As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Cmb_TaxMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Txt_FastSearch As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_SearchInfo As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

    ''' <summary>
    ''' Class-level Dim fields are Private, like the explicit Private fields further down.
    ''' </summary>
    Dim imglocation As String
    Dim ID As Integer
    Dim Obj_BR_Products As SELNOLOR.BR_Products
    Dim Obj_DA_Products As DA_POS.DA_Products
    Dim Obj_BR_MultiStore As SELNOLOR.BR_MultiStore
    Dim Obj_DA_MultiStore As DA_POS.DA_MultiStore
    Dim MultiStorID As Integer
    ''' <summary>
    ''' A Double that starts at 0.0 until assigned.
    ''' </summary>
    Dim _loadedQty As Double
    Dim dt As DataTable
    ''' <summary>
    ''' Public, so any code holding the form can set it. It is 0 until assigned.
    ''' </summary>
    ''' <summary>
    ''' Public and 0 until assigned. A value of 0 here means no decimal digits.
    ''' </summary>

    ' Variables for caching product tree data
    Private cachedGroupsData As DataTable
    ''' <summary>
    ''' Created with the form. A group id with no entry has no cached table, and reading it through
    ''' the indexer throws instead of returning Nothing.
    ''' </summary>
    Private cachedProductsData As New Dictionary(Of Integer, DataTable) ' Cache products by groupId
    ''' <summary>
    ''' A DateTime field starts at DateTime.MinValue, so an elapsed-time check against it before the
    ''' first assignment sees a very large gap.
    ''' </summary>
    Private lastTreeRefreshTime As DateTime
    Private Const CACHE_REFRESH_SECONDS As Integer = 300 ' 5 minutes
    Private selectedGroupId As Integer
    Private searchTimer As System.Windows.Forms.Timer
    Private lastSearchQuery As String
    Private cachedProductsList As DataTable
    ''' <summary>
    ''' Not a constant, so the delay can change at run time. It starts at 300 milliseconds, which is
    ''' a different unit from the 300 seconds above.
    ''' </summary>
    Private searchDebounceMs As Integer = 300
    Private isSearching As Boolean
    Private loadingWorker As System.ComponentModel.BackgroundWorker
    Private isLoadingData As Boolean
    Private Withoutgroup As Boolean
    Private _pre As Dictionary(Of String, DataTable)
    Private _allStores As DataTable
    ''' <summary>
    ''' An Integer? field starts as Nothing, which is distinct from a store id of 0.
    ''' </summary>
    Private _masterStoreId As Integer?
    Private _treeRebuilding As Boolean

    Private BarcodeNew As String

    Private _storeEditor As ComboBox
    Private _storeEditorStart As Object

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string operations on it need no Nothing
    ''' check before the first assignment.
    ''' </summary>
    Private typedText As String = ""

    Private _modeIdle As EventHandler
    Private IsRelated As Boolean
    ''' <summary>
    ''' Declares three fields on one line: a DataTable that is Nothing until assigned and two
    ''' Doubles that both start at 0, so a range built from them runs from 0 to 0 until set.
    ''' </summary>
    Private dtRelatedEdits As DataTable, MinRelated As Double, MaxRelated As Double
    Private dtFlavorEdits As DataTable
    Private isflavor As Boolean
    Private IsAlternative As Boolean

    Private dtAlternativeEdits As DataTable
    ''' <summary>
    ''' Nothing until assigned, unlike cachedProductsData, which is created with the form.
    ''' </summary>
    Private cachedProductDetails As Dictionary(Of Integer, DataRow)

End Class
