' Sets up the purchase form's construction and working state. The constructor applies the saved
' interface language before building the controls. The fields hold payment amounts, hold and
' preselection identifiers, and flags for one-time setup.
Imports System.IO
Imports PointOfSale_System.PublicClass


Partial Public Class Frm_Purchase
    Inherits Frm_Design

    Public Sub New()
        ' Any stored value other than 1 selects English. This step and the layout change run
        ' before InitializeComponent, so the language is already set when the controls are
        ' created.
        If CDbl(My.Settings.LanguagID) = 1 Then
            PublicVariables.LanguageID = Languages.Arabic
        Else
            PublicVariables.LanguageID = Languages.English
        End If
        PublicFunctions.ChangeLayoutForm()
        InitializeComponent()
    End Sub

    Public Property Valcash As Double = 0
    Public Property Valvisa As Double = 0
    Public Property Valcredit As Double = 0
    ''' <summary>
    ''' A new purchase starts with cash as its payment type.
    ''' </summary>
    Public Property PaymentType As Integer = PublicVariables.PaymentType.Cash

    ''' <summary>
    ''' This table is Shared, so every instance of the form reads and writes the same one.
    ''' </summary>
    Public Shared Property holddt As DataTable

    Dim _poCombo As New ComboBox()
    Dim _poPanel As New Panel()
    Dim _poGrid As New DataGridView()
    Dim _poHint As New Label()
    Dim _poLoading As Boolean = False


#Region "Properties"

    Public Property VarCurrencyValue() As Double = 0
    Public Property VarCurrencyDecimalDigit() As Integer = 0

#End Region

    Dim RowIndex As Integer = 0
    Dim RunPahe As New DirectoryInfo(Path.Combine(Environment.CurrentDirectory, "."))
    Public holdID As String = "-1"
    Dim oklength As Integer = 8
    ''' <summary>
    ''' Both identifiers start at -1.
    ''' </summary>
    Public Property PreselectPurchaseOrderID As Integer = -1
    Public Property PreloadInvoiceID As Integer = -1
    Dim _purchaseDesignApplied As Boolean = False

    Private _headerGridBuilt As Boolean = False

    Dim IsUpdate As Boolean = False
    Dim DiscountChange As Boolean = False

End Class
