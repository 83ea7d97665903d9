<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Payment
    Inherits Frm_Design

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Payment))
        Me.Lbl_Total = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbl_Change = New System.Windows.Forms.Label()
        Me.Gb_Calc = New System.Windows.Forms.GroupBox()
        Me.Btn_BackSpace = New System.Windows.Forms.Button()
        Me.Btn_Seven = New System.Windows.Forms.Button()
        Me.Btn_Dot = New System.Windows.Forms.Button()
        Me.Btn_nine = New System.Windows.Forms.Button()
        Me.Btn_Zero = New System.Windows.Forms.Button()
        Me.Btn_Done = New System.Windows.Forms.Button()
        Me.Btn_eight = New System.Windows.Forms.Button()
        Me.bt5 = New RoundButton()
        Me.Btn_Five = New System.Windows.Forms.Button()
        Me.Btn_Four = New System.Windows.Forms.Button()
        Me.Btn_Three = New System.Windows.Forms.Button()
        Me.bt50 = New RoundButton()
        Me.Btn_Two = New System.Windows.Forms.Button()
        Me.Btn_One = New System.Windows.Forms.Button()
        Me.bt40 = New RoundButton()
        Me.Btn_Six = New System.Windows.Forms.Button()
        Me.bt20 = New RoundButton()
        Me.bt30 = New RoundButton()
        Me.bt10 = New RoundButton()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.txt_Calc = New System.Windows.Forms.TextBox()
        Me.txt_Visa = New System.Windows.Forms.TextBox()
        Me.txt_Credit = New System.Windows.Forms.TextBox()
        Me.txt_Cash = New System.Windows.Forms.TextBox()
        Me.CB_Delevery = New System.Windows.Forms.CheckBox()
        Me.CB_Multi = New System.Windows.Forms.CheckBox()
        Me.CB_Cash = New System.Windows.Forms.CheckBox()
        Me.Cb_Delayed = New System.Windows.Forms.CheckBox()
        Me.Cb_Visa = New System.Windows.Forms.CheckBox()
        Me.btn_Keyboard = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txt_delevery = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.Gb_Calc.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'Lbl_Total
        '
        Me.Lbl_Total.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_Total.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Total.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.Lbl_Total, "Lbl_Total")
        Me.Lbl_Total.ForeColor = System.Drawing.Color.Lime
        Me.Lbl_Total.Name = "Lbl_Total"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlText
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.lbl_Change)
        Me.Panel1.Controls.Add(Me.Lbl_Total)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.Lime
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Lime
        Me.Label7.Name = "Label7"
        '
        'lbl_Change
        '
        Me.lbl_Change.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Change.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Change.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.lbl_Change, "lbl_Change")
        Me.lbl_Change.ForeColor = System.Drawing.Color.Lime
        Me.lbl_Change.Name = "lbl_Change"
        '
        'Gb_Calc
        '
        Me.Gb_Calc.BackColor = System.Drawing.Color.Transparent
        Me.Gb_Calc.Controls.Add(Me.Btn_BackSpace)
        Me.Gb_Calc.Controls.Add(Me.Btn_Seven)
        Me.Gb_Calc.Controls.Add(Me.Btn_Dot)
        Me.Gb_Calc.Controls.Add(Me.Btn_nine)
        Me.Gb_Calc.Controls.Add(Me.Btn_Zero)
        Me.Gb_Calc.Controls.Add(Me.Btn_Done)
        Me.Gb_Calc.Controls.Add(Me.Btn_eight)
        Me.Gb_Calc.Controls.Add(Me.bt5)
        Me.Gb_Calc.Controls.Add(Me.Btn_Five)
        Me.Gb_Calc.Controls.Add(Me.Btn_Four)
        Me.Gb_Calc.Controls.Add(Me.Btn_Three)
        Me.Gb_Calc.Controls.Add(Me.bt50)
        Me.Gb_Calc.Controls.Add(Me.Btn_Two)
        Me.Gb_Calc.Controls.Add(Me.Btn_One)
        Me.Gb_Calc.Controls.Add(Me.bt40)
        Me.Gb_Calc.Controls.Add(Me.Btn_Six)
        Me.Gb_Calc.Controls.Add(Me.bt20)
        Me.Gb_Calc.Controls.Add(Me.bt30)
        Me.Gb_Calc.Controls.Add(Me.bt10)
        resources.ApplyResources(Me.Gb_Calc, "Gb_Calc")
        Me.Gb_Calc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Gb_Calc.ForeColor = System.Drawing.Color.Navy
        Me.Gb_Calc.Name = "Gb_Calc"
        Me.Gb_Calc.TabStop = False
        '
        'Btn_BackSpace
        '
        resources.ApplyResources(Me.Btn_BackSpace, "Btn_BackSpace")
        Me.Btn_BackSpace.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_BackSpace.ForeColor = System.Drawing.Color.LightSeaGreen
        Me.Btn_BackSpace.Name = "Btn_BackSpace"
        Me.Btn_BackSpace.UseVisualStyleBackColor = False
        '
        'Btn_Seven
        '
        resources.ApplyResources(Me.Btn_Seven, "Btn_Seven")
        Me.Btn_Seven.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Seven.ForeColor = System.Drawing.Color.White
        Me.Btn_Seven.Name = "Btn_Seven"
        Me.Btn_Seven.UseVisualStyleBackColor = False
        '
        'Btn_Dot
        '
        resources.ApplyResources(Me.Btn_Dot, "Btn_Dot")
        Me.Btn_Dot.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Dot.ForeColor = System.Drawing.Color.White
        Me.Btn_Dot.Name = "Btn_Dot"
        Me.Btn_Dot.UseVisualStyleBackColor = False
        '
        'Btn_nine
        '
        resources.ApplyResources(Me.Btn_nine, "Btn_nine")
        Me.Btn_nine.BackColor = System.Drawing.Color.Indigo
        Me.Btn_nine.ForeColor = System.Drawing.Color.White
        Me.Btn_nine.Name = "Btn_nine"
        Me.Btn_nine.UseVisualStyleBackColor = False
        '
        'Btn_Zero
        '
        resources.ApplyResources(Me.Btn_Zero, "Btn_Zero")
        Me.Btn_Zero.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Zero.ForeColor = System.Drawing.Color.White
        Me.Btn_Zero.Name = "Btn_Zero"
        Me.Btn_Zero.UseVisualStyleBackColor = False
        '
        'Btn_Done
        '
        Me.Btn_Done.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Btn_Done, "Btn_Done")
        Me.Btn_Done.ForeColor = System.Drawing.Color.White
        Me.Btn_Done.Image = Global.PointOfSale_System.My.Resources.Resources.okNew___Copy
        Me.Btn_Done.Name = "Btn_Done"
        Me.Btn_Done.UseVisualStyleBackColor = False
        '
        'Btn_eight
        '
        resources.ApplyResources(Me.Btn_eight, "Btn_eight")
        Me.Btn_eight.BackColor = System.Drawing.Color.Indigo
        Me.Btn_eight.ForeColor = System.Drawing.Color.White
        Me.Btn_eight.Name = "Btn_eight"
        Me.Btn_eight.UseVisualStyleBackColor = False
        '
        'bt5
        '
        Me.bt5.AutoEllipsis = True
        Me.bt5.BackColor = System.Drawing.Color.Indigo
        Me.bt5.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.bt5, "bt5")
        Me.bt5.ForeColor = System.Drawing.Color.White
        Me.bt5.Name = "bt5"
        Me.bt5.UseVisualStyleBackColor = False
        '
        'Btn_Five
        '
        resources.ApplyResources(Me.Btn_Five, "Btn_Five")
        Me.Btn_Five.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Five.ForeColor = System.Drawing.Color.White
        Me.Btn_Five.Name = "Btn_Five"
        Me.Btn_Five.UseVisualStyleBackColor = False
        '
        'Btn_Four
        '
        resources.ApplyResources(Me.Btn_Four, "Btn_Four")
        Me.Btn_Four.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Four.ForeColor = System.Drawing.Color.White
        Me.Btn_Four.Name = "Btn_Four"
        Me.Btn_Four.UseVisualStyleBackColor = False
        '
        'Btn_Three
        '
        resources.ApplyResources(Me.Btn_Three, "Btn_Three")
        Me.Btn_Three.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Three.ForeColor = System.Drawing.Color.White
        Me.Btn_Three.Name = "Btn_Three"
        Me.Btn_Three.UseVisualStyleBackColor = False
        '
        'bt50
        '
        Me.bt50.AutoEllipsis = True
        Me.bt50.BackColor = System.Drawing.Color.Indigo
        Me.bt50.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.bt50, "bt50")
        Me.bt50.ForeColor = System.Drawing.Color.White
        Me.bt50.Name = "bt50"
        Me.bt50.UseVisualStyleBackColor = False
        '
        'Btn_Two
        '
        resources.ApplyResources(Me.Btn_Two, "Btn_Two")
        Me.Btn_Two.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Two.ForeColor = System.Drawing.Color.White
        Me.Btn_Two.Name = "Btn_Two"
        Me.Btn_Two.UseVisualStyleBackColor = False
        '
        'Btn_One
        '
        resources.ApplyResources(Me.Btn_One, "Btn_One")
        Me.Btn_One.BackColor = System.Drawing.Color.Indigo
        Me.Btn_One.ForeColor = System.Drawing.Color.White
        Me.Btn_One.Name = "Btn_One"
        Me.Btn_One.UseVisualStyleBackColor = False
        '
        'bt40
        '
        Me.bt40.AutoEllipsis = True
        Me.bt40.BackColor = System.Drawing.Color.Indigo
        Me.bt40.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.bt40, "bt40")
        Me.bt40.ForeColor = System.Drawing.Color.White
        Me.bt40.Name = "bt40"
        Me.bt40.UseVisualStyleBackColor = False
        '
        'Btn_Six
        '
        resources.ApplyResources(Me.Btn_Six, "Btn_Six")
        Me.Btn_Six.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Six.ForeColor = System.Drawing.Color.White
        Me.Btn_Six.Name = "Btn_Six"
        Me.Btn_Six.UseVisualStyleBackColor = False
        '
        'bt20
        '
        Me.bt20.AutoEllipsis = True
        Me.bt20.BackColor = System.Drawing.Color.Indigo
        Me.bt20.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.bt20, "bt20")
        Me.bt20.ForeColor = System.Drawing.Color.White
        Me.bt20.Name = "bt20"
        Me.bt20.UseVisualStyleBackColor = False
        '
        'bt30
        '
        Me.bt30.AutoEllipsis = True
        Me.bt30.BackColor = System.Drawing.Color.Indigo
        Me.bt30.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.bt30, "bt30")
        Me.bt30.ForeColor = System.Drawing.Color.White
        Me.bt30.Name = "bt30"
        Me.bt30.UseVisualStyleBackColor = False
        '
        'bt10
        '
        Me.bt10.AutoEllipsis = True
        Me.bt10.BackColor = System.Drawing.Color.Indigo
        Me.bt10.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.bt10, "bt10")
        Me.bt10.ForeColor = System.Drawing.Color.White
        Me.bt10.Name = "bt10"
        Me.bt10.UseVisualStyleBackColor = False
        '
        'Btn_Close
        '
        Me.Btn_Close.AutoEllipsis = True
        Me.Btn_Close.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Btn_Close, "Btn_Close")
        Me.Btn_Close.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Close.FlatAppearance.BorderSize = 0
        Me.Btn_Close.ForeColor = System.Drawing.Color.Transparent
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.UseVisualStyleBackColor = False
        '
        'txt_Calc
        '
        resources.ApplyResources(Me.txt_Calc, "txt_Calc")
        Me.txt_Calc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_Calc.Name = "txt_Calc"
        '
        'txt_Visa
        '
        resources.ApplyResources(Me.txt_Visa, "txt_Visa")
        Me.txt_Visa.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_Visa.Name = "txt_Visa"
        '
        'txt_Credit
        '
        resources.ApplyResources(Me.txt_Credit, "txt_Credit")
        Me.txt_Credit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_Credit.Name = "txt_Credit"
        '
        'txt_Cash
        '
        resources.ApplyResources(Me.txt_Cash, "txt_Cash")
        Me.txt_Cash.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_Cash.Name = "txt_Cash"
        '
        'CB_Delevery
        '
        resources.ApplyResources(Me.CB_Delevery, "CB_Delevery")
        Me.CB_Delevery.BackColor = System.Drawing.Color.Indigo
        Me.CB_Delevery.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.delivery_bike1
        Me.CB_Delevery.ForeColor = System.Drawing.Color.White
        Me.CB_Delevery.Name = "CB_Delevery"
        Me.CB_Delevery.UseVisualStyleBackColor = False
        '
        'CB_Multi
        '
        resources.ApplyResources(Me.CB_Multi, "CB_Multi")
        Me.CB_Multi.BackColor = System.Drawing.Color.Indigo
        Me.CB_Multi.ForeColor = System.Drawing.Color.White
        Me.CB_Multi.Name = "CB_Multi"
        Me.CB_Multi.UseVisualStyleBackColor = False
        '
        'CB_Cash
        '
        resources.ApplyResources(Me.CB_Cash, "CB_Cash")
        Me.CB_Cash.BackColor = System.Drawing.Color.Indigo
        Me.CB_Cash.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.money1
        Me.CB_Cash.ForeColor = System.Drawing.Color.White
        Me.CB_Cash.Name = "CB_Cash"
        Me.CB_Cash.UseVisualStyleBackColor = False
        '
        'Cb_Delayed
        '
        resources.ApplyResources(Me.Cb_Delayed, "Cb_Delayed")
        Me.Cb_Delayed.BackColor = System.Drawing.Color.Indigo
        Me.Cb_Delayed.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.liability
        Me.Cb_Delayed.ForeColor = System.Drawing.Color.White
        Me.Cb_Delayed.Name = "Cb_Delayed"
        Me.Cb_Delayed.UseVisualStyleBackColor = False
        '
        'Cb_Visa
        '
        resources.ApplyResources(Me.Cb_Visa, "Cb_Visa")
        Me.Cb_Visa.BackColor = System.Drawing.Color.Indigo
        Me.Cb_Visa.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.visa__2_
        Me.Cb_Visa.ForeColor = System.Drawing.Color.White
        Me.Cb_Visa.Name = "Cb_Visa"
        Me.Cb_Visa.UseVisualStyleBackColor = False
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
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.ForeColor = System.Drawing.SystemColors.Window
        Me.Label19.Name = "Label19"
        '
        'txt_delevery
        '
        Me.txt_delevery.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        resources.ApplyResources(Me.txt_delevery, "txt_delevery")
        Me.txt_delevery.Name = "txt_delevery"
        '
        'Frm_Payment
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.txt_delevery)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.btn_Keyboard)
        Me.Controls.Add(Me.CB_Delevery)
        Me.Controls.Add(Me.txt_Credit)
        Me.Controls.Add(Me.txt_Cash)
        Me.Controls.Add(Me.txt_Visa)
        Me.Controls.Add(Me.txt_Calc)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CB_Multi)
        Me.Controls.Add(Me.CB_Cash)
        Me.Controls.Add(Me.Cb_Delayed)
        Me.Controls.Add(Me.Cb_Visa)
        Me.Controls.Add(Me.Gb_Calc)
        Me.Controls.Add(Me.Label19)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Payment"
        Me.Controls.SetChildIndex(Me.Label19, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Gb_Calc, 0)
        Me.Controls.SetChildIndex(Me.Cb_Visa, 0)
        Me.Controls.SetChildIndex(Me.Cb_Delayed, 0)
        Me.Controls.SetChildIndex(Me.CB_Cash, 0)
        Me.Controls.SetChildIndex(Me.CB_Multi, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.txt_Calc, 0)
        Me.Controls.SetChildIndex(Me.txt_Visa, 0)
        Me.Controls.SetChildIndex(Me.txt_Cash, 0)
        Me.Controls.SetChildIndex(Me.txt_Credit, 0)
        Me.Controls.SetChildIndex(Me.CB_Delevery, 0)
        Me.Controls.SetChildIndex(Me.btn_Keyboard, 0)
        Me.Controls.SetChildIndex(Me.Btn_Close, 0)
        Me.Controls.SetChildIndex(Me.txt_delevery, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Gb_Calc.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Lbl_Total As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lbl_Change As System.Windows.Forms.Label
    Friend WithEvents Gb_Calc As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Calc As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Seven As System.Windows.Forms.Button
    Friend WithEvents Btn_Dot As System.Windows.Forms.Button
    Friend WithEvents Btn_nine As System.Windows.Forms.Button
    Friend WithEvents Btn_Zero As System.Windows.Forms.Button
    Friend WithEvents Btn_eight As System.Windows.Forms.Button
    Friend WithEvents Btn_Five As System.Windows.Forms.Button
    Friend WithEvents Btn_Four As System.Windows.Forms.Button
    Friend WithEvents Btn_Three As System.Windows.Forms.Button
    Friend WithEvents Btn_Two As System.Windows.Forms.Button
    Friend WithEvents Btn_One As System.Windows.Forms.Button
    Friend WithEvents Btn_Six As System.Windows.Forms.Button
    Friend WithEvents Cb_Delayed As System.Windows.Forms.CheckBox
    Friend WithEvents Cb_Visa As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_Done As System.Windows.Forms.Button
    Friend WithEvents CB_Cash As System.Windows.Forms.CheckBox
    Friend WithEvents bt10 As RoundButton
    Friend WithEvents txt_Visa As System.Windows.Forms.TextBox
    Friend WithEvents txt_Credit As System.Windows.Forms.TextBox
    Friend WithEvents txt_Cash As System.Windows.Forms.TextBox
    Friend WithEvents CB_Multi As System.Windows.Forms.CheckBox
    Friend WithEvents bt20 As RoundButton
    Friend WithEvents bt30 As RoundButton
    Friend WithEvents bt40 As RoundButton
    Friend WithEvents bt50 As RoundButton
    Friend WithEvents bt5 As RoundButton
    Friend WithEvents CB_Delevery As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_BackSpace As System.Windows.Forms.Button
    Friend WithEvents btn_Keyboard As System.Windows.Forms.Button
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txt_delevery As System.Windows.Forms.TextBox
End Class
