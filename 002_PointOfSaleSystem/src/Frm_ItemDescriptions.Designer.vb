<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ItemDescriptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ItemDescriptions))
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.Btn_Save = New System.Windows.Forms.Button()
        Me.Txt_Desc = New System.Windows.Forms.TextBox()
        Me.txt_OldItem = New System.Windows.Forms.TextBox()
        Me.btn_Keyboard = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'Btn_CloseSol
        '
        resources.ApplyResources(Me.Btn_CloseSol, "Btn_CloseSol")
        Me.Btn_CloseSol.AutoEllipsis = True
        Me.Btn_CloseSol.BackColor = System.Drawing.Color.White
        Me.Btn_CloseSol.BackgroundImage = My.Resources.Resources.closetest
        Me.Btn_CloseSol.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Btn_CloseSol.FlatAppearance.BorderSize = 0
        Me.Btn_CloseSol.ForeColor = System.Drawing.SystemColors.Window
        Me.Btn_CloseSol.Name = "Btn_CloseSol"
        Me.Btn_CloseSol.UseVisualStyleBackColor = False
        '
        'Btn_Save
        '
        Me.Btn_Save.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Save, "Btn_Save")
        Me.Btn_Save.ForeColor = System.Drawing.Color.White
        Me.Btn_Save.Name = "Btn_Save"
        Me.Btn_Save.UseVisualStyleBackColor = False
        '
        'Txt_Desc
        '
        resources.ApplyResources(Me.Txt_Desc, "Txt_Desc")
        Me.Txt_Desc.Name = "Txt_Desc"
        '
        'txt_OldItem
        '
        resources.ApplyResources(Me.txt_OldItem, "txt_OldItem")
        Me.txt_OldItem.Name = "txt_OldItem"
        '
        'btn_Keyboard
        '
        Me.btn_Keyboard.AutoEllipsis = True
        Me.btn_Keyboard.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.btn_Keyboard, "btn_Keyboard")
        Me.btn_Keyboard.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btn_Keyboard.ForeColor = System.Drawing.Color.White
        Me.btn_Keyboard.Name = "btn_Keyboard"
        Me.btn_Keyboard.UseVisualStyleBackColor = False
        '
        'Frm_ItemDescriptions
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btn_Keyboard)
        Me.Controls.Add(Me.txt_OldItem)
        Me.Controls.Add(Me.Txt_Desc)
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.Btn_Save)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_ItemDescriptions"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Btn_Save, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.Controls.SetChildIndex(Me.Txt_Desc, 0)
        Me.Controls.SetChildIndex(Me.txt_OldItem, 0)
        Me.Controls.SetChildIndex(Me.btn_Keyboard, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Btn_CloseSol As Button
    Friend WithEvents Btn_Save As Button
    Friend WithEvents Txt_Desc As TextBox
    Friend WithEvents txt_OldItem As TextBox
    Friend WithEvents btn_Keyboard As Button

End Class
