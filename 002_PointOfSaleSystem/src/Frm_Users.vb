' Partial declaration of the users form, built on Frm_Design, holding its designer controls and
' private state. The controls include color pickers, paired enable checkboxes and password boxes
' for actions such as item access, opening cash, exiting and hold, plus an opening balance, shift,
' user type, branch and hold selectors. Private fields keep permission tables, permission column
' names, layout containers and flags shared by the form's methods.
Imports System.Drawing.Drawing2D
Imports SELNOLOR.BR_Users
Imports DA_POS.DA_Users

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_Users
    Inherits Frm_Design

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_Color As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Color As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Btn_TextColor As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txt_TextColor As System.Windows.Forms.TextBox
    Friend WithEvents btn_test As System.Windows.Forms.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Each password text box is declared alongside a checkbox with a matching Allow name, and the
    ''' same pairing repeats for open cash, exit and hold.
    ''' </summary>
    Friend WithEvents Txt_ItemsPassword As System.Windows.Forms.TextBox
    Friend WithEvents Cb_AllowItemsPassword As System.Windows.Forms.CheckBox
    Friend WithEvents Panel10 As Panel
    Friend WithEvents Txt_OpenCash As TextBox
    Friend WithEvents Cb_AllowOpenCash As CheckBox
    Friend WithEvents Panel9 As Panel
    Friend WithEvents Txt_ExitSys As TextBox
    Friend WithEvents Cb_AllowExitSys As CheckBox
    Friend WithEvents Panel11 As Panel
    Friend WithEvents Txt_Hold As TextBox
    Friend WithEvents Cb_AllowHold As CheckBox
    Friend WithEvents ND_OpenBalVal As NumericUpDown
    Friend WithEvents Label16 As Label
    Friend WithEvents Cmb_ShiftWorkID As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Panel12 As Panel
    Friend WithEvents Label18 As Label
    Friend WithEvents Cmb_UserType As ComboBox
    Friend WithEvents Lbl_Branch As Label
    Friend WithEvents Cmb_Branch As ComboBox
    Friend WithEvents Label19 As Label
    Friend WithEvents Cmb_HoldID As ComboBox

    Private imglocation As String

    ''' <summary>
    ''' Maps each string key to its own DataTable, so adding an existing key replaces nothing and
    ''' throws instead.
    ''' </summary>
    Private _pre As Dictionary(Of String, DataTable)

    ''' <summary>
    ''' Permission column names are kept as constants, so a renamed column is changed in one place
    ''' for screen, category, key and the five action flags.
    ''' </summary>
    Private Const ColScreen As String = "P_Screen"
    Private Const ColCategory As String = "P_Category"
    Private Const ColKey As String = "P_Key"
    Private Const ColView As String = "P_View"
    Private Const ColAdd As String = "P_Add"
    Private Const ColEdit As String = "P_Edit"
    Private Const ColDelete As String = "P_Delete"
    Private Const ColPrint As String = "P_Print"
    Private _permSaved As DataTable

    ''' <summary>
    ''' Starts False as a Boolean field default.
    ''' </summary>
    Private _usersDesignApplied As Boolean

    Private _header As ModernPanel
    Private _body As TableLayoutPanel
    Private _formCard As ModernCard
    Private _treeCard As ModernCard
    Private Const HeaderHeight As Integer = 56
    Private Const ActionHeight As Integer = 74
    Private Const MediaWidth As Integer = 190

    Private _userGrid As TableLayoutPanel
    ''' <summary>
    ''' Nullable, so it starts as Nothing, a third state distinct from both True and False.
    ''' </summary>
    Private _userNarrow As Boolean?

    ''' <summary>
    ''' Keyed by checkbox instance, so two checkboxes never share an entry.
    ''' </summary>
    Private _lockedFlags As Dictionary(Of CheckBox, Boolean)
    ''' <summary>
    ''' Friend, so code elsewhere in the assembly can read or set it.
    ''' </summary>
    Friend _pendingPin As String

End Class
