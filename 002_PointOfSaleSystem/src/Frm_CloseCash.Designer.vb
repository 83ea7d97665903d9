<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_CloseCash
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_CloseCash))
        Me.txt_Cash = New System.Windows.Forms.TextBox()
        Me.Btn_Save = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Btn_TotalSales = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Btn_Expenses = New System.Windows.Forms.Button()
        Me.Dtp_CloseDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_Keyboard = New System.Windows.Forms.Button()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'txt_Cash
        '
        resources.ApplyResources(Me.txt_Cash, "txt_Cash")
        Me.txt_Cash.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_Cash.Name = "txt_Cash"
        '
        'Btn_Save
        '
        resources.ApplyResources(Me.Btn_Save, "Btn_Save")
        Me.Btn_Save.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Save.ForeColor = System.Drawing.Color.White
        Me.Btn_Save.Name = "Btn_Save"
        Me.Btn_Save.UseVisualStyleBackColor = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Name = "Panel2"
        '
        'Btn_TotalSales
        '
        Me.Btn_TotalSales.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_TotalSales, "Btn_TotalSales")
        Me.Btn_TotalSales.ForeColor = System.Drawing.Color.White
        Me.Btn_TotalSales.Name = "Btn_TotalSales"
        Me.Btn_TotalSales.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.ForeColor = System.Drawing.SystemColors.Window
        Me.Label19.Name = "Label19"
        '
        'Btn_Expenses
        '
        Me.Btn_Expenses.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Expenses, "Btn_Expenses")
        Me.Btn_Expenses.ForeColor = System.Drawing.Color.White
        Me.Btn_Expenses.Name = "Btn_Expenses"
        Me.Btn_Expenses.UseVisualStyleBackColor = False
        '
        'Dtp_CloseDate
        '
        resources.ApplyResources(Me.Dtp_CloseDate, "Dtp_CloseDate")
        Me.Dtp_CloseDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_CloseDate.Name = "Dtp_CloseDate"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btn_Keyboard
        '
        resources.ApplyResources(Me.btn_Keyboard, "btn_Keyboard")
        Me.btn_Keyboard.AutoEllipsis = True
        Me.btn_Keyboard.BackColor = System.Drawing.Color.Indigo
        Me.btn_Keyboard.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btn_Keyboard.ForeColor = System.Drawing.Color.White
        Me.btn_Keyboard.Name = "btn_Keyboard"
        Me.btn_Keyboard.UseVisualStyleBackColor = False
        '
        'Btn_CloseSol
        '
        Me.Btn_CloseSol.AutoEllipsis = True
        Me.Btn_CloseSol.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Btn_CloseSol, "Btn_CloseSol")
        Me.Btn_CloseSol.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_CloseSol.FlatAppearance.BorderSize = 0
        Me.Btn_CloseSol.ForeColor = System.Drawing.Color.Transparent
        Me.Btn_CloseSol.Name = "Btn_CloseSol"
        Me.Btn_CloseSol.UseVisualStyleBackColor = False
        '
        'Frm_CloseCash
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Dtp_CloseDate)
        Me.Controls.Add(Me.Btn_Expenses)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Btn_TotalSales)
        Me.Controls.Add(Me.btn_Keyboard)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_Save)
        Me.Controls.Add(Me.txt_Cash)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_CloseCash"
        Me.Controls.SetChildIndex(Me.txt_Cash, 0)
        Me.Controls.SetChildIndex(Me.Btn_Save, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.btn_Keyboard, 0)
        Me.Controls.SetChildIndex(Me.Btn_TotalSales, 0)
        Me.Controls.SetChildIndex(Me.Label19, 0)
        Me.Controls.SetChildIndex(Me.Btn_Expenses, 0)
        Me.Controls.SetChildIndex(Me.Dtp_CloseDate, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_Cash As TextBox
    Friend WithEvents Btn_Save As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btn_Keyboard As Button
    Friend WithEvents Btn_TotalSales As Button
    Friend WithEvents Label19 As Label
    Friend WithEvents Btn_Expenses As Button
    Friend WithEvents Dtp_CloseDate As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents Btn_CloseSol As Button
End Class
