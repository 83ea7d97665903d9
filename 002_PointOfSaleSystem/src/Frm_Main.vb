' Holds the state of the main window, which derives from Frm_Design. It declares the
' designer-created buttons, menu items, panels and pictures, and company and user tables shared by
' the whole program. It also holds timers with their interval constants, form-level SQL objects,
' and the sizes for a header, a status bar and a sidebar that has both a full and a compact width.
' Dispose releases the designer component container before the base form cleans up.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports BusinessLayer
Imports DataAccessLayer
Imports CrystalDecisions.CrystalReports.Engine

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_Main
    Inherits Frm_Design

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures MyBase.Dispose still runs when disposing the components throws, so
        ' the base form's resources are released either way.
        Try
            ' The components are disposed only on an explicit Dispose call (disposing True).
            ' During finalization other managed objects may already be collected, so they are left
            ' alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls with Handles clauses. Friend makes them
    ''' reachable from anywhere in the assembly.
    ''' </summary>
    Friend WithEvents btn_Sales As System.Windows.Forms.Button
    Friend WithEvents btn_Users As System.Windows.Forms.Button
    Friend WithEvents btn_Suppliers As System.Windows.Forms.Button
    Friend WithEvents btn_Purchases As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents النسخةالاحتياطيةToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents نظامالجردToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Pnl_Main As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btn_Products As System.Windows.Forms.Button
    Friend WithEvents اعداداتالميزانToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents كشفحسابعميلToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents Pic_Face As System.Windows.Forms.PictureBox
    Friend WithEvents Pic_Whats As System.Windows.Forms.PictureBox
    Friend WithEvents Pic_Email As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_telphone As System.Windows.Forms.Label
    Friend WithEvents lbl_ContactUs As System.Windows.Forms.Label
    Friend WithEvents Pic_Ph As System.Windows.Forms.PictureBox
    Friend WithEvents Pic_Em As System.Windows.Forms.PictureBox
    Friend WithEvents المهامالاساسToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents متابعةالحلاقينToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_Keyboard As System.Windows.Forms.Button
    Friend WithEvents اعداداتالمواعيدToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents الاضافاتToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' ReadOnly fixes only the reference. Bitmaps can still be added to or removed from the
    ''' dictionary, keyed by string.
    ''' </summary>
    Private ReadOnly _buttonIconCache As System.Collections.Generic.Dictionary(Of String, System.Drawing.Bitmap)

    ''' <summary>
    ''' Shared, so one table exists per program rather than per form. Every Frm_Main instance and
    ''' any other code read and replace the same value.
    ''' </summary>
    Public Shared dtMainCompanyInfo As DataTable
    Public Shared dtMainUser As DataTable

    Const SupportEmail As String = "info@vendor-support.example"
    Const CompanySite As String = "https://www.vendor-support.example"

    Private _codeScreen As Form
    Private _approvalsItem As ToolStripMenuItem
    Private _approvalsTimer As Timer
    Private _lastPendingCount As Integer
    ''' <summary>
    ''' 120000 milliseconds is two minutes.
    ''' </summary>
    Private Const ApprovalsPollMs As Integer = 120000

    Private _navigatingScreens As Boolean
    Private dtBackup As DataTable

    ''' <summary>
    ''' These ADO.NET objects live at form level. While a SqlDataReader is open, its connection
    ''' cannot run another command unless multiple active result sets are enabled.
    ''' </summary>
    Private con As SqlConnection
    Private cmd As SqlCommand
    Private dread As SqlDataReader


#Region " Modern Shell Controls "

    Private _headerBar As ModernPanel
    Private _headerActions As FlowLayoutPanel
    Private _statusBar As ModernPanel
    Private _branchStatus As Label
    Private _transferStatus As Label
    Private _canChangeBranch As Boolean
    Private _sidebarNav As Panel
    Private _btnHome As Button
    Private _dashboard As DashboardPanel
    ''' <summary>
    ''' Created at declaration and ReadOnly, so the list is never Nothing.
    ''' </summary>
    Private ReadOnly _navItems As New List(Of ModernNavItem)
    Private _designApplied As Boolean
    Private _liveTimer As Timer
    Private _companyReloadBusy As Boolean
    Private _btnRefresh As Button
    ''' <summary>
    ''' 60000 milliseconds is one minute, half the approvals interval.
    ''' </summary>
    Private Const LiveRefreshMs As Integer = 60000

    Private _brandName As String
    Private _brandSubtitle As String
    Private _userChipText As String
    Private _companyLogo As Image

    ''' <summary>
    ''' The compact width of 76 is 152 less than this full width of 228.
    ''' </summary>
    Private Const SidebarWidth As Integer = 228
    Private Const CompactSidebarWidth As Integer = 76
    Private Const CompactBreakpoint As Integer = 1280
    Private _sidebarCaption As Label
    Private _sidebarFooter As ModernPanel
    Private _fittingNav As Boolean
    Private _sidebarBrand As SidebarBrand
    Private ReadOnly _contactLabels As New List(Of Control)
    ''' <summary>
    ''' As a nullable Boolean it has three states. Nothing means no mode has been recorded yet,
    ''' which is distinct from True or False.
    ''' </summary>
    Private _compactApplied As Boolean?
    Private Const HeaderHeight As Integer = 64
    Private Const StatusHeight As Integer = 40
#End Region

    Private _offlineStatus As Label
    Private _offlineTimer As Timer
    Private _offlineChecking As Integer
    Private _transferTimer As Timer
    Private _lastTransferCount As Integer

    Private _backupTimer As Timer

    ''' <summary>
    ''' The alias binds to SendMessageW, the Unicode entry point in user32.dll. The IntPtr
    ''' parameters and result stay pointer-sized in both 32-bit and 64-bit processes.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageW" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

End Class
