<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_SaleSettings
    Inherits PointOfSale_System.Frm_Design

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_SaleSettings))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Btn_Expense = New System.Windows.Forms.Button()
        Me.Btn_Delivery = New System.Windows.Forms.Button()
        Me.Btn_FolowAppointment = New System.Windows.Forms.Button()
        Me.Btn_Bookanappointment = New System.Windows.Forms.Button()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        Me.lbl_Error.ForeColor = System.Drawing.Color.Navy
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'miniToolStrip
        '
        Me.miniToolStrip.BackColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.miniToolStrip, "miniToolStrip")
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.miniToolStrip.Name = "miniToolStrip"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.ForeColor = System.Drawing.SystemColors.Window
        Me.Label19.Name = "Label19"
        '
        'Btn_Expense
        '
        Me.Btn_Expense.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Expense.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.poor
        resources.ApplyResources(Me.Btn_Expense, "Btn_Expense")
        Me.Btn_Expense.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Expense.ForeColor = System.Drawing.Color.White
        Me.Btn_Expense.Name = "Btn_Expense"
        Me.Btn_Expense.UseVisualStyleBackColor = False
        '
        'Btn_Delivery
        '
        Me.Btn_Delivery.AutoEllipsis = True
        Me.Btn_Delivery.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Delivery.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.delivery_bike2
        resources.ApplyResources(Me.Btn_Delivery, "Btn_Delivery")
        Me.Btn_Delivery.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Delivery.ForeColor = System.Drawing.Color.White
        Me.Btn_Delivery.Name = "Btn_Delivery"
        Me.Btn_Delivery.UseVisualStyleBackColor = False
        '
        'Btn_FolowAppointment
        '
        Me.Btn_FolowAppointment.BackColor = System.Drawing.Color.Indigo
        Me.Btn_FolowAppointment.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.appointment
        resources.ApplyResources(Me.Btn_FolowAppointment, "Btn_FolowAppointment")
        Me.Btn_FolowAppointment.ForeColor = System.Drawing.Color.White
        Me.Btn_FolowAppointment.Name = "Btn_FolowAppointment"
        Me.Btn_FolowAppointment.UseVisualStyleBackColor = False
        '
        'Btn_Bookanappointment
        '
        Me.Btn_Bookanappointment.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Bookanappointment.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.schedule
        resources.ApplyResources(Me.Btn_Bookanappointment, "Btn_Bookanappointment")
        Me.Btn_Bookanappointment.ForeColor = System.Drawing.Color.White
        Me.Btn_Bookanappointment.Name = "Btn_Bookanappointment"
        Me.Btn_Bookanappointment.UseVisualStyleBackColor = False
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.DataPropertyName = "Delete"
        Me.DataGridViewImageColumn1.FillWeight = 94.21321!
        resources.ApplyResources(Me.DataGridViewImageColumn1, "DataGridViewImageColumn1")
        Me.DataGridViewImageColumn1.Image = Global.PointOfSale_System.My.Resources.Resources.Close
        Me.DataGridViewImageColumn1.ImageLayout = System.Windows.Forms.DataGridViewImageCellLayout.Zoom
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewImageColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Btn_CloseSol
        '
        Me.Btn_CloseSol.AutoEllipsis = True
        Me.Btn_CloseSol.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Btn_CloseSol, "Btn_CloseSol")
        Me.Btn_CloseSol.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_CloseSol.FlatAppearance.BorderSize = 0
        Me.Btn_CloseSol.ForeColor = System.Drawing.Color.White
        Me.Btn_CloseSol.Name = "Btn_CloseSol"
        Me.Btn_CloseSol.UseVisualStyleBackColor = False
        '
        'Frm_SaleSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Btn_Expense)
        Me.Controls.Add(Me.Btn_Delivery)
        Me.Controls.Add(Me.Btn_FolowAppointment)
        Me.Controls.Add(Me.Btn_Bookanappointment)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_SaleSettings"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Btn_Bookanappointment, 0)
        Me.Controls.SetChildIndex(Me.Btn_FolowAppointment, 0)
        Me.Controls.SetChildIndex(Me.Btn_Delivery, 0)
        Me.Controls.SetChildIndex(Me.Btn_Expense, 0)
        Me.Controls.SetChildIndex(Me.Label19, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents miniToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents Btn_Delivery As System.Windows.Forms.Button
    Friend WithEvents Btn_FolowAppointment As System.Windows.Forms.Button
    Friend WithEvents Btn_Bookanappointment As System.Windows.Forms.Button
    Friend WithEvents Btn_Expense As System.Windows.Forms.Button
    Friend WithEvents Label19 As Label
    Friend WithEvents Btn_CloseSol As Button
End Class
