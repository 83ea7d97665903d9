<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_VisaSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_VisaSettings))
        Me.cmb_ConnectionType = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_TerminalId = New System.Windows.Forms.TextBox()
        Me.txt_MerchantId = New System.Windows.Forms.TextBox()
        Me.gb_USBConfigs = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_ComPort = New System.Windows.Forms.TextBox()
        Me.gb_WebServiceConfigs = New System.Windows.Forms.GroupBox()
        Me.btn_BrowseConfig = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_ConfigPath = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_SecureKey = New System.Windows.Forms.TextBox()
        Me.btn_Save = New System.Windows.Forms.Button()
        Me.txt_CurrencyCode = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chk_IsVisaEnabled = New System.Windows.Forms.CheckBox()
        Me.Btn_Exit = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btn_TestConnection = New System.Windows.Forms.Button()
        Me.cmb_ReceiptPrinting = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.gb_GeneralConfigs = New System.Windows.Forms.GroupBox()
        Me.chk_EnableMirroring = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_Protocol = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.gb_USBConfigs.SuspendLayout()
        Me.gb_WebServiceConfigs.SuspendLayout()
        Me.gb_GeneralConfigs.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmb_ConnectionType
        '
        Me.cmb_ConnectionType.FormattingEnabled = True
        Me.cmb_ConnectionType.Location = New System.Drawing.Point(150, 94)
        Me.cmb_ConnectionType.Name = "cmb_ConnectionType"
        Me.cmb_ConnectionType.Size = New System.Drawing.Size(239, 24)
        Me.cmb_ConnectionType.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txt_TerminalId)
        Me.GroupBox1.Controls.Add(Me.txt_MerchantId)
        Me.GroupBox1.Location = New System.Drawing.Point(55, 132)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(694, 100)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Client"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Terminal ID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Merchant ID"
        '
        'txt_TerminalId
        '
        Me.txt_TerminalId.Location = New System.Drawing.Point(95, 53)
        Me.txt_TerminalId.Name = "txt_TerminalId"
        Me.txt_TerminalId.Size = New System.Drawing.Size(354, 24)
        Me.txt_TerminalId.TabIndex = 1
        '
        'txt_MerchantId
        '
        Me.txt_MerchantId.Location = New System.Drawing.Point(95, 23)
        Me.txt_MerchantId.Name = "txt_MerchantId"
        Me.txt_MerchantId.Size = New System.Drawing.Size(354, 24)
        Me.txt_MerchantId.TabIndex = 0
        '
        'gb_USBConfigs
        '
        Me.gb_USBConfigs.Controls.Add(Me.Label1)
        Me.gb_USBConfigs.Controls.Add(Me.txt_ComPort)
        Me.gb_USBConfigs.Location = New System.Drawing.Point(55, 238)
        Me.gb_USBConfigs.Name = "gb_USBConfigs"
        Me.gb_USBConfigs.Size = New System.Drawing.Size(694, 100)
        Me.gb_USBConfigs.TabIndex = 2
        Me.gb_USBConfigs.TabStop = False
        Me.gb_USBConfigs.Text = "Serial"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "COM Port"
        '
        'txt_ComPort
        '
        Me.txt_ComPort.Location = New System.Drawing.Point(95, 44)
        Me.txt_ComPort.Name = "txt_ComPort"
        Me.txt_ComPort.Size = New System.Drawing.Size(354, 24)
        Me.txt_ComPort.TabIndex = 1
        '
        'gb_WebServiceConfigs
        '
        Me.gb_WebServiceConfigs.Controls.Add(Me.btn_BrowseConfig)
        Me.gb_WebServiceConfigs.Controls.Add(Me.Label5)
        Me.gb_WebServiceConfigs.Controls.Add(Me.txt_ConfigPath)
        Me.gb_WebServiceConfigs.Controls.Add(Me.Label4)
        Me.gb_WebServiceConfigs.Controls.Add(Me.txt_SecureKey)
        Me.gb_WebServiceConfigs.Location = New System.Drawing.Point(55, 344)
        Me.gb_WebServiceConfigs.Name = "gb_WebServiceConfigs"
        Me.gb_WebServiceConfigs.Size = New System.Drawing.Size(694, 100)
        Me.gb_WebServiceConfigs.TabIndex = 2
        Me.gb_WebServiceConfigs.TabStop = False
        Me.gb_WebServiceConfigs.Text = "Web"
        '
        'btn_BrowseConfig
        '
        Me.btn_BrowseConfig.Location = New System.Drawing.Point(455, 53)
        Me.btn_BrowseConfig.Name = "btn_BrowseConfig"
        Me.btn_BrowseConfig.Size = New System.Drawing.Size(75, 26)
        Me.btn_BrowseConfig.TabIndex = 5
        Me.btn_BrowseConfig.Text = "..."
        Me.btn_BrowseConfig.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 17)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Config Path"
        '
        'txt_ConfigPath
        '
        Me.txt_ConfigPath.Location = New System.Drawing.Point(95, 53)
        Me.txt_ConfigPath.Name = "txt_ConfigPath"
        Me.txt_ConfigPath.Size = New System.Drawing.Size(354, 24)
        Me.txt_ConfigPath.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 17)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Secure Key"
        '
        'txt_SecureKey
        '
        Me.txt_SecureKey.Location = New System.Drawing.Point(95, 23)
        Me.txt_SecureKey.Name = "txt_SecureKey"
        Me.txt_SecureKey.Size = New System.Drawing.Size(354, 24)
        Me.txt_SecureKey.TabIndex = 3
        '
        'btn_Save
        '
        Me.btn_Save.AutoEllipsis = True
        Me.btn_Save.BackColor = System.Drawing.Color.Maroon
        Me.btn_Save.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btn_Save.FlatAppearance.BorderSize = 0
        Me.btn_Save.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Save.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Save.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_Save.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_Save.Location = New System.Drawing.Point(55, 523)
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.Size = New System.Drawing.Size(95, 36)
        Me.btn_Save.TabIndex = 84
        Me.btn_Save.Text = "Save"
        Me.btn_Save.UseVisualStyleBackColor = False
        '
        'txt_CurrencyCode
        '
        Me.txt_CurrencyCode.Location = New System.Drawing.Point(519, 94)
        Me.txt_CurrencyCode.Name = "txt_CurrencyCode"
        Me.txt_CurrencyCode.Size = New System.Drawing.Size(218, 24)
        Me.txt_CurrencyCode.TabIndex = 0
        Me.txt_CurrencyCode.Text = "400"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(412, 98)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(101, 17)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Currency Code"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(63, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 17)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Type"
        '
        'chk_IsVisaEnabled
        '
        Me.chk_IsVisaEnabled.AutoSize = True
        Me.chk_IsVisaEnabled.Location = New System.Drawing.Point(66, 62)
        Me.chk_IsVisaEnabled.Name = "chk_IsVisaEnabled"
        Me.chk_IsVisaEnabled.Size = New System.Drawing.Size(67, 21)
        Me.chk_IsVisaEnabled.TabIndex = 3
        Me.chk_IsVisaEnabled.Text = "Active"
        Me.chk_IsVisaEnabled.UseVisualStyleBackColor = True
        '
        'Btn_Exit
        '
        Me.Btn_Exit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Exit.AutoEllipsis = True
        Me.Btn_Exit.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Exit.BackgroundImage = CType(resources.GetObject("Btn_Exit.BackgroundImage"), System.Drawing.Image)
        Me.Btn_Exit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Btn_Exit.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_Exit.FlatAppearance.BorderSize = 0
        Me.Btn_Exit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Exit.Font = New System.Drawing.Font("Tahoma", 7.8!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Btn_Exit.ForeColor = System.Drawing.Color.White
        Me.Btn_Exit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Exit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Exit.Location = New System.Drawing.Point(738, 0)
        Me.Btn_Exit.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.Size = New System.Drawing.Size(46, 40)
        Me.Btn_Exit.TabIndex = 82
        Me.Btn_Exit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Exit.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Indigo
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Font = New System.Drawing.Font("Times New Roman", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.ForeColor = System.Drawing.SystemColors.Window
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(782, 40)
        Me.Label8.TabIndex = 83
        Me.Label8.Text = "اعدادات الربط مع الفيزا"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_TestConnection
        '
        Me.btn_TestConnection.AutoEllipsis = True
        Me.btn_TestConnection.BackColor = System.Drawing.Color.Maroon
        Me.btn_TestConnection.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btn_TestConnection.FlatAppearance.BorderSize = 0
        Me.btn_TestConnection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_TestConnection.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_TestConnection.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_TestConnection.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btn_TestConnection.Location = New System.Drawing.Point(156, 523)
        Me.btn_TestConnection.Name = "btn_TestConnection"
        Me.btn_TestConnection.Size = New System.Drawing.Size(160, 36)
        Me.btn_TestConnection.TabIndex = 85
        Me.btn_TestConnection.Text = "Test Connection"
        Me.btn_TestConnection.UseVisualStyleBackColor = False
        '
        'cmb_ReceiptPrinting
        '
        Me.cmb_ReceiptPrinting.FormattingEnabled = True
        Me.cmb_ReceiptPrinting.Location = New System.Drawing.Point(236, 24)
        Me.cmb_ReceiptPrinting.Name = "cmb_ReceiptPrinting"
        Me.cmb_ReceiptPrinting.Size = New System.Drawing.Size(167, 24)
        Me.cmb_ReceiptPrinting.TabIndex = 86
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(132, 28)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 17)
        Me.Label9.TabIndex = 87
        Me.Label9.Text = "Receipt Printing"
        '
        'gb_GeneralConfigs
        '
        Me.gb_GeneralConfigs.Controls.Add(Me.chk_EnableMirroring)
        Me.gb_GeneralConfigs.Controls.Add(Me.Label11)
        Me.gb_GeneralConfigs.Controls.Add(Me.txt_Protocol)
        Me.gb_GeneralConfigs.Controls.Add(Me.cmb_ReceiptPrinting)
        Me.gb_GeneralConfigs.Controls.Add(Me.Label9)
        Me.gb_GeneralConfigs.Location = New System.Drawing.Point(55, 450)
        Me.gb_GeneralConfigs.Name = "gb_GeneralConfigs"
        Me.gb_GeneralConfigs.Size = New System.Drawing.Size(694, 67)
        Me.gb_GeneralConfigs.TabIndex = 88
        Me.gb_GeneralConfigs.TabStop = False
        Me.gb_GeneralConfigs.Text = "General Configs"
        '
        'chk_EnableMirroring
        '
        Me.chk_EnableMirroring.AutoSize = True
        Me.chk_EnableMirroring.Location = New System.Drawing.Point(6, 26)
        Me.chk_EnableMirroring.Name = "chk_EnableMirroring"
        Me.chk_EnableMirroring.Size = New System.Drawing.Size(127, 21)
        Me.chk_EnableMirroring.TabIndex = 89
        Me.chk_EnableMirroring.Text = "Enable Mirroring"
        Me.chk_EnableMirroring.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(409, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 17)
        Me.Label11.TabIndex = 88
        Me.Label11.Text = "Protocol"
        '
        'txt_Protocol
        '
        Me.txt_Protocol.Location = New System.Drawing.Point(474, 24)
        Me.txt_Protocol.Name = "txt_Protocol"
        Me.txt_Protocol.Size = New System.Drawing.Size(181, 24)
        Me.txt_Protocol.TabIndex = 2
        '
        'frm_VisaSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(782, 597)
        Me.ControlBox = False
        Me.Controls.Add(Me.gb_GeneralConfigs)
        Me.Controls.Add(Me.btn_TestConnection)
        Me.Controls.Add(Me.btn_Save)
        Me.Controls.Add(Me.Btn_Exit)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.chk_IsVisaEnabled)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.gb_USBConfigs)
        Me.Controls.Add(Me.txt_CurrencyCode)
        Me.Controls.Add(Me.gb_WebServiceConfigs)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmb_ConnectionType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_VisaSettings"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gb_USBConfigs.ResumeLayout(False)
        Me.gb_USBConfigs.PerformLayout()
        Me.gb_WebServiceConfigs.ResumeLayout(False)
        Me.gb_WebServiceConfigs.PerformLayout()
        Me.gb_GeneralConfigs.ResumeLayout(False)
        Me.gb_GeneralConfigs.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmb_ConnectionType As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txt_TerminalId As TextBox
    Friend WithEvents txt_MerchantId As TextBox
    Friend WithEvents gb_USBConfigs As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents gb_WebServiceConfigs As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_ComPort As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_ConfigPath As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txt_SecureKey As TextBox
    Friend WithEvents btn_BrowseConfig As Button
    Friend WithEvents txt_CurrencyCode As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents chk_IsVisaEnabled As CheckBox
    Friend WithEvents Btn_Exit As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents btn_Save As Button
    Friend WithEvents btn_TestConnection As Button
    Friend WithEvents cmb_ReceiptPrinting As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents gb_GeneralConfigs As GroupBox
    Friend WithEvents Label11 As Label
    Friend WithEvents txt_Protocol As TextBox
    Friend WithEvents chk_EnableMirroring As CheckBox
End Class
