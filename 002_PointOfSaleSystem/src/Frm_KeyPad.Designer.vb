<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_KeyPad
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_KeyPad))
        Me.Btn_One = New System.Windows.Forms.Button()
        Me.Btn_Two = New System.Windows.Forms.Button()
        Me.Btn_Three = New System.Windows.Forms.Button()
        Me.Btn_Four = New System.Windows.Forms.Button()
        Me.Btn_Five = New System.Windows.Forms.Button()
        Me.Btn_Six = New System.Windows.Forms.Button()
        Me.Btn_Nine = New System.Windows.Forms.Button()
        Me.Btn_Eaght = New System.Windows.Forms.Button()
        Me.Btn_Seven = New System.Windows.Forms.Button()
        Me.Btn_Zero = New System.Windows.Forms.Button()
        Me.Btn_Dot = New System.Windows.Forms.Button()
        Me.Btn_BackSpace = New System.Windows.Forms.Button()
        Me.Btn_Done = New System.Windows.Forms.Button()
        Me.Txt_Ok = New System.Windows.Forms.TextBox()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Btn_One
        '
        Me.Btn_One.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_One.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_One.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_One.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_One.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_One.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_One.Location = New System.Drawing.Point(1, 52)
        Me.Btn_One.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_One.Name = "Btn_One"
        Me.Btn_One.Size = New System.Drawing.Size(99, 80)
        Me.Btn_One.TabIndex = 1
        Me.Btn_One.Text = "1"
        Me.Btn_One.UseVisualStyleBackColor = False
        '
        'Btn_Two
        '
        Me.Btn_Two.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Two.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Two.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Two.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Two.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_Two.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Two.Location = New System.Drawing.Point(107, 52)
        Me.Btn_Two.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Two.Name = "Btn_Two"
        Me.Btn_Two.Size = New System.Drawing.Size(99, 80)
        Me.Btn_Two.TabIndex = 1
        Me.Btn_Two.Text = "2"
        Me.Btn_Two.UseVisualStyleBackColor = False
        '
        'Btn_Three
        '
        Me.Btn_Three.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Three.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Btn_Three.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Three.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Three.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Three.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_Three.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Three.Location = New System.Drawing.Point(214, 52)
        Me.Btn_Three.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Three.Name = "Btn_Three"
        Me.Btn_Three.Size = New System.Drawing.Size(99, 80)
        Me.Btn_Three.TabIndex = 1
        Me.Btn_Three.Text = "3"
        Me.Btn_Three.UseVisualStyleBackColor = False
        '
        'Btn_Four
        '
        Me.Btn_Four.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Four.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Four.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Four.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Four.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_Four.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Four.Location = New System.Drawing.Point(1, 139)
        Me.Btn_Four.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Four.Name = "Btn_Four"
        Me.Btn_Four.Size = New System.Drawing.Size(99, 80)
        Me.Btn_Four.TabIndex = 1
        Me.Btn_Four.Text = "4"
        Me.Btn_Four.UseVisualStyleBackColor = False
        '
        'Btn_Five
        '
        Me.Btn_Five.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Five.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Five.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Five.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Five.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_Five.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Five.Location = New System.Drawing.Point(107, 139)
        Me.Btn_Five.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Five.Name = "Btn_Five"
        Me.Btn_Five.Size = New System.Drawing.Size(99, 80)
        Me.Btn_Five.TabIndex = 1
        Me.Btn_Five.Text = "5"
        Me.Btn_Five.UseVisualStyleBackColor = False
        '
        'Btn_Six
        '
        Me.Btn_Six.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Six.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Six.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Six.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Six.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_Six.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Six.Location = New System.Drawing.Point(214, 139)
        Me.Btn_Six.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Six.Name = "Btn_Six"
        Me.Btn_Six.Size = New System.Drawing.Size(99, 80)
        Me.Btn_Six.TabIndex = 1
        Me.Btn_Six.Text = "6"
        Me.Btn_Six.UseVisualStyleBackColor = False
        '
        'Btn_Nine
        '
        Me.Btn_Nine.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Nine.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Nine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Nine.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Nine.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_Nine.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Nine.Location = New System.Drawing.Point(214, 226)
        Me.Btn_Nine.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Nine.Name = "Btn_Nine"
        Me.Btn_Nine.Size = New System.Drawing.Size(99, 80)
        Me.Btn_Nine.TabIndex = 1
        Me.Btn_Nine.Text = "9"
        Me.Btn_Nine.UseVisualStyleBackColor = False
        '
        'Btn_Eaght
        '
        Me.Btn_Eaght.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Eaght.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Eaght.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Eaght.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Eaght.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_Eaght.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Eaght.Location = New System.Drawing.Point(107, 226)
        Me.Btn_Eaght.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Eaght.Name = "Btn_Eaght"
        Me.Btn_Eaght.Size = New System.Drawing.Size(99, 80)
        Me.Btn_Eaght.TabIndex = 1
        Me.Btn_Eaght.Text = "8"
        Me.Btn_Eaght.UseVisualStyleBackColor = False
        '
        'Btn_Seven
        '
        Me.Btn_Seven.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Seven.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Seven.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Seven.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Seven.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_Seven.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Seven.Location = New System.Drawing.Point(1, 226)
        Me.Btn_Seven.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Seven.Name = "Btn_Seven"
        Me.Btn_Seven.Size = New System.Drawing.Size(99, 80)
        Me.Btn_Seven.TabIndex = 1
        Me.Btn_Seven.Text = "7"
        Me.Btn_Seven.UseVisualStyleBackColor = False
        '
        'Btn_Zero
        '
        Me.Btn_Zero.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Zero.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Zero.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Zero.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Zero.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_Zero.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Zero.Location = New System.Drawing.Point(1, 314)
        Me.Btn_Zero.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Zero.Name = "Btn_Zero"
        Me.Btn_Zero.Size = New System.Drawing.Size(99, 80)
        Me.Btn_Zero.TabIndex = 1
        Me.Btn_Zero.Text = "0"
        Me.Btn_Zero.UseVisualStyleBackColor = False
        '
        'Btn_Dot
        '
        Me.Btn_Dot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Dot.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Dot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Dot.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Dot.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_Dot.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Dot.Location = New System.Drawing.Point(107, 314)
        Me.Btn_Dot.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Dot.Name = "Btn_Dot"
        Me.Btn_Dot.Size = New System.Drawing.Size(99, 80)
        Me.Btn_Dot.TabIndex = 1
        Me.Btn_Dot.Text = "."
        Me.Btn_Dot.UseVisualStyleBackColor = False
        '
        'Btn_BackSpace
        '
        Me.Btn_BackSpace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_BackSpace.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_BackSpace.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_BackSpace.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_BackSpace.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_BackSpace.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_BackSpace.Location = New System.Drawing.Point(214, 314)
        Me.Btn_BackSpace.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_BackSpace.Name = "Btn_BackSpace"
        Me.Btn_BackSpace.Size = New System.Drawing.Size(99, 80)
        Me.Btn_BackSpace.TabIndex = 1
        Me.Btn_BackSpace.Text = "←"
        Me.Btn_BackSpace.UseVisualStyleBackColor = False
        '
        'Btn_Done
        '
        Me.Btn_Done.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Done.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Done.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Done.Font = New System.Drawing.Font("Segoe UI", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Done.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_Done.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Done.Location = New System.Drawing.Point(1, 401)
        Me.Btn_Done.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Done.Name = "Btn_Done"
        Me.Btn_Done.Size = New System.Drawing.Size(312, 80)
        Me.Btn_Done.TabIndex = 1
        Me.Btn_Done.Text = "OK"
        Me.Btn_Done.UseVisualStyleBackColor = False
        '
        'Txt_Ok
        '
        Me.Txt_Ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Ok.Font = New System.Drawing.Font("Segoe UI", 15.0!)
        Me.Txt_Ok.Location = New System.Drawing.Point(1, 6)
        Me.Txt_Ok.Margin = New System.Windows.Forms.Padding(4)
        Me.Txt_Ok.Name = "Txt_Ok"
        Me.Txt_Ok.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Txt_Ok.Size = New System.Drawing.Size(250, 41)
        Me.Txt_Ok.TabIndex = 3
        Me.Txt_Ok.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Btn_Close
        '
        Me.Btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Close.AutoEllipsis = True
        Me.Btn_Close.BackColor = System.Drawing.Color.White
        Me.Btn_Close.BackgroundImage = My.Resources.Resources.closetest
        Me.Btn_Close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Close.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Btn_Close.FlatAppearance.BorderSize = 0
        Me.Btn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Close.Font = New System.Drawing.Font("Gabriola", 14.0!)
        Me.Btn_Close.ForeColor = System.Drawing.SystemColors.Window
        Me.Btn_Close.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Close.Location = New System.Drawing.Point(258, 7)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(48, 37)
        Me.Btn_Close.TabIndex = 5
        Me.Btn_Close.UseVisualStyleBackColor = False
        '
        'Frm_KeyPad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(313, 481)
        Me.ControlBox = False
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Txt_Ok)
        Me.Controls.Add(Me.Btn_Done)
        Me.Controls.Add(Me.Btn_BackSpace)
        Me.Controls.Add(Me.Btn_Dot)
        Me.Controls.Add(Me.Btn_Zero)
        Me.Controls.Add(Me.Btn_Seven)
        Me.Controls.Add(Me.Btn_Eaght)
        Me.Controls.Add(Me.Btn_Nine)
        Me.Controls.Add(Me.Btn_Six)
        Me.Controls.Add(Me.Btn_Five)
        Me.Controls.Add(Me.Btn_Four)
        Me.Controls.Add(Me.Btn_Three)
        Me.Controls.Add(Me.Btn_Two)
        Me.Controls.Add(Me.Btn_One)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_KeyPad"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btn_One As System.Windows.Forms.Button
    Friend WithEvents Btn_Two As System.Windows.Forms.Button
    Friend WithEvents Btn_Three As System.Windows.Forms.Button
    Friend WithEvents Btn_Four As System.Windows.Forms.Button
    Friend WithEvents Btn_Five As System.Windows.Forms.Button
    Friend WithEvents Btn_Six As System.Windows.Forms.Button
    Friend WithEvents Btn_Nine As System.Windows.Forms.Button
    Friend WithEvents Btn_Eaght As System.Windows.Forms.Button
    Friend WithEvents Btn_Seven As System.Windows.Forms.Button
    Friend WithEvents Btn_Zero As System.Windows.Forms.Button
    Friend WithEvents Btn_Dot As System.Windows.Forms.Button
    Friend WithEvents Btn_BackSpace As System.Windows.Forms.Button
    Friend WithEvents Btn_Done As System.Windows.Forms.Button
    Friend WithEvents Txt_Ok As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
End Class
