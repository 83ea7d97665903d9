' Declares the fields of a designer-marked partial form class that inherits Frm_Design: WithEvents
' control references, BR_ and DA_ typed object fields, data tables and Boolean mode flags that the
' class's members share as state.
Imports System.Data.SqlClient
Imports SELNOLOR
Imports DA_POS
Imports Newtonsoft.Json
Imports System.IO
Imports RestSharp
Imports RestSharp.Serializers
Imports ThoughtWorks.QRCode
Imports QRCoder
Imports GeneralApp
Imports CrystalDecisions.Shared

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_TabletSales
    Inherits PointOfSale_System.Frm_Design

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means handlers declared with Handles on these fields are attached to whatever
    ''' control is assigned, and move to a new control if the field is reassigned.
    ''' </summary>
    Friend WithEvents Btn_Youtube As Button
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents TV_Data As TreeView
    Friend WithEvents lbl_UserName As Label

    ''' <summary>
    ''' None of these objects is created here, so each field is Nothing until assigned.
    ''' </summary>
    Private Obj_BR_Products As BR_Products
    Private Obj_DA_Products As DA_Products
    Private Obj_Frm_CustomerDisplay As Frm_CustomerDisplay
    Private Obj_BR_MasterInvoice As BR_MasterInvoice
    Private Obj_DA_MasterInvoice As DA_MasterInvoice
    Private Obj_BR_DetailsInvoice As BR_DetailsInvoice
    Private Obj_DA_DetailsInvoice As DA_DetailsInvoice
    Private Obj_BR_HoldInvoice As BR_HoldInvoice
    Private Obj_DA_HoldInvoice As DA_HoldInvoice
    Private Obj_BR_DetailsHold As BR_DetailsHold
    Private Obj_DA_DetailsHold As DA_DetailsHold
    Private RowIndex As Integer
    Private RunPahe As DirectoryInfo
    Private DtPermissions As DataTable
    ''' <summary>
    ''' Unlike the other tables, DtOffer is Public, so code outside the form can read or replace it.
    ''' </summary>
    Public DtOffer As DataTable
    Dim bgImage As Image ' Declare a variable to hold the background image
    Private Obj_DA_ProgramSettings As DA_ProgramSettings
    Private holdID As String
    Private Dt_Customers As DataTable
    Private ColIndex As Integer
    ''' <summary>
    ''' The keypad's buttons add characters only below this length, 8 as in Frm_SalesPOS. It is Public, so other classes can write it.
    ''' </summary>
    Public oklength As Integer = 8
    ''' <summary>
    ''' Every Boolean field starts False and PlusQty starts at 0.
    ''' </summary>
    Private IsUpdate As Boolean
    Private IsSearchItem As Boolean
    Private IsScaleQty As Boolean
    Private IsScalePrice As Boolean
    Private PlusQty As Double
    Private IsNotClear As Boolean
    Private IsHoldUsed As Boolean
    Private AppointmentID As Integer
    Private isDragging As Boolean
    Private startDragPoint As Point
    Private scrollStartPoint As Point
    ''' <summary>
    ''' Until assigned, this holds DateTime.MinValue.
    ''' </summary>
    Private lastDragUpdateTime As DateTime

End Class
