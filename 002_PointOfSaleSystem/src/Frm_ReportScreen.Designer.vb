<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ReportScreen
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
    Friend WithEvents Btn_SalesRep As Button
    Friend WithEvents Btn_PurchaseRep As Button
    Friend WithEvents Btn_CustAccount As Button
    Friend WithEvents Btn_Exit As Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ReportScreen))
        Me.Btn_PurchaseRep = New System.Windows.Forms.Button()
        Me.Btn_CustAccount = New System.Windows.Forms.Button()
        Me.Btn_SalesRep = New System.Windows.Forms.Button()
        Me.Btn_Exit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Btn_PurchaseRep
        '
        resources.ApplyResources(Me.Btn_PurchaseRep, "Btn_PurchaseRep")
        Me.Btn_PurchaseRep.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Btn_PurchaseRep.Image = My.Resources.Resources.Purchaserep
        Me.Btn_PurchaseRep.Name = "Btn_PurchaseRep"
        Me.Btn_PurchaseRep.UseVisualStyleBackColor = True
        '
        'Btn_CustAccount
        '
        resources.ApplyResources(Me.Btn_CustAccount, "Btn_CustAccount")
        Me.Btn_CustAccount.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Btn_CustAccount.Image = My.Resources.Resources.custacc
        Me.Btn_CustAccount.Name = "Btn_CustAccount"
        Me.Btn_CustAccount.UseVisualStyleBackColor = True
        '
        'Btn_SalesRep
        '
        resources.ApplyResources(Me.Btn_SalesRep, "Btn_SalesRep")
        Me.Btn_SalesRep.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Btn_SalesRep.Image = My.Resources.Resources.salesrep
        Me.Btn_SalesRep.Name = "Btn_SalesRep"
        Me.Btn_SalesRep.UseVisualStyleBackColor = True
        '
        'Btn_Exit
        '
        resources.ApplyResources(Me.Btn_Exit, "Btn_Exit")
        Me.Btn_Exit.AutoEllipsis = True
        Me.Btn_Exit.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Exit.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Exit.FlatAppearance.BorderSize = 0
        Me.Btn_Exit.ForeColor = System.Drawing.Color.White
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.UseVisualStyleBackColor = False
        '
        'Frm_ReportScreen
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Controls.Add(Me.Btn_Exit)
        Me.Controls.Add(Me.Btn_PurchaseRep)
        Me.Controls.Add(Me.Btn_CustAccount)
        Me.Controls.Add(Me.Btn_SalesRep)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_ReportScreen"
        Me.ResumeLayout(False)

    End Sub

End Class
