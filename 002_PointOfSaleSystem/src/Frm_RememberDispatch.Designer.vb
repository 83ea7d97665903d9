<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_RememberDispatch
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_RememberDispatch))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lbl_RemindMe = New System.Windows.Forms.Label()
        Me.Gv_Remember = New System.Windows.Forms.DataGridView()
        Me.Col_Barcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ID1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ItemNameA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lbl_Time = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Cancel = New System.Windows.Forms.Button()
        CType(Me.Gv_Remember, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_RemindMe
        '
        Me.lbl_RemindMe.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.lbl_RemindMe, "lbl_RemindMe")
        Me.lbl_RemindMe.ForeColor = System.Drawing.Color.Cornsilk
        Me.lbl_RemindMe.Name = "lbl_RemindMe"
        '
        'Gv_Remember
        '
        Me.Gv_Remember.AllowUserToAddRows = False
        Me.Gv_Remember.AllowUserToResizeColumns = False
        Me.Gv_Remember.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Red
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Yellow
        Me.Gv_Remember.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.Gv_Remember.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.Gv_Remember.BackgroundColor = System.Drawing.Color.Red
        Me.Gv_Remember.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Gv_Remember.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Red
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Gv_Remember.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.Gv_Remember.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Gv_Remember.ColumnHeadersVisible = False
        Me.Gv_Remember.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Barcode, Me.Col_ID1, Me.Col_ItemNameA})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Red
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Gv_Remember.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.Gv_Remember, "Gv_Remember")
        Me.Gv_Remember.MultiSelect = False
        Me.Gv_Remember.Name = "Gv_Remember"
        Me.Gv_Remember.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Red
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Gv_Remember.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.Gv_Remember.RowHeadersVisible = False
        Me.Gv_Remember.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Red
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Yellow
        Me.Gv_Remember.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.Gv_Remember.RowTemplate.Height = 35
        Me.Gv_Remember.TabStop = False
        '
        'Col_Barcode
        '
        Me.Col_Barcode.DataPropertyName = "Item_Barcode"
        resources.ApplyResources(Me.Col_Barcode, "Col_Barcode")
        Me.Col_Barcode.Name = "Col_Barcode"
        Me.Col_Barcode.ReadOnly = True
        '
        'Col_ID1
        '
        Me.Col_ID1.DataPropertyName = "ID"
        Me.Col_ID1.FillWeight = 10.0!
        resources.ApplyResources(Me.Col_ID1, "Col_ID1")
        Me.Col_ID1.Name = "Col_ID1"
        Me.Col_ID1.ReadOnly = True
        '
        'Col_ItemNameA
        '
        Me.Col_ItemNameA.DataPropertyName = "ItemName"
        Me.Col_ItemNameA.FillWeight = 47.41374!
        resources.ApplyResources(Me.Col_ItemNameA, "Col_ItemNameA")
        Me.Col_ItemNameA.Name = "Col_ItemNameA"
        Me.Col_ItemNameA.ReadOnly = True
        '
        'lbl_Time
        '
        Me.lbl_Time.BackColor = System.Drawing.Color.CadetBlue
        resources.ApplyResources(Me.lbl_Time, "lbl_Time")
        Me.lbl_Time.Name = "lbl_Time"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Cancel
        '
        Me.Cancel.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Cancel, "Cancel")
        Me.Cancel.Name = "Cancel"
        Me.Cancel.UseVisualStyleBackColor = False
        '
        'Frm_RememberDispatch
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.lbl_Time)
        Me.Controls.Add(Me.lbl_RemindMe)
        Me.Controls.Add(Me.Gv_Remember)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_RememberDispatch"
        Me.Opacity = 0.99R
        CType(Me.Gv_Remember, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_RemindMe As Label
    Public WithEvents Gv_Remember As DataGridView
    Friend WithEvents Col_Barcode As DataGridViewTextBoxColumn
    Friend WithEvents Col_ID1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_ItemNameA As DataGridViewTextBoxColumn
    Friend WithEvents lbl_Time As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Cancel As Button
End Class
