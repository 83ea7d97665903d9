<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_CloseDriver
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_CloseDriver))
        Me.Cancel = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lbl_ExitDriver = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Cancel
        '
        Me.Cancel.BackColor = System.Drawing.Color.White
        Me.Cancel.BackgroundImage = CType(resources.GetObject("Cancel.BackgroundImage"), System.Drawing.Image)
        Me.Cancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Cancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancel.Location = New System.Drawing.Point(395, 219)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(223, 123)
        Me.Cancel.TabIndex = 268
        Me.Cancel.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.BackgroundImage = CType(resources.GetObject("Button1.BackgroundImage"), System.Drawing.Image)
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button1.Location = New System.Drawing.Point(136, 219)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(223, 123)
        Me.Button1.TabIndex = 268
        Me.Button1.UseVisualStyleBackColor = False
        '
        'lbl_ExitDriver
        '
        Me.lbl_ExitDriver.BackColor = System.Drawing.Color.YellowGreen
        Me.lbl_ExitDriver.Font = New System.Drawing.Font("Tahoma", 15.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_ExitDriver.ForeColor = System.Drawing.Color.Cornsilk
        Me.lbl_ExitDriver.Location = New System.Drawing.Point(105, 105)
        Me.lbl_ExitDriver.Name = "lbl_ExitDriver"
        Me.lbl_ExitDriver.Size = New System.Drawing.Size(556, 63)
        Me.lbl_ExitDriver.TabIndex = 269
        Me.lbl_ExitDriver.Text = "هل تريد مغادرة السائق ؟"
        Me.lbl_ExitDriver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Frm_CloseDriver
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(834, 505)
        Me.Controls.Add(Me.lbl_ExitDriver)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_CloseDriver"
        Me.Opacity = 0.99R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_CloseDriver"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cancel As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents lbl_ExitDriver As Label
End Class
