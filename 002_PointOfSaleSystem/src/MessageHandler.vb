''' <summary>
''' Supplies language-specific message resources and shows modal alert dialogs with a chosen icon,
''' text and background color.
''' </summary>
Module MessageHandler

    Private p_ResManager As System.Resources.ResourceManager = Nothing
    Public ReadOnly Property ResManager() As System.Resources.ResourceManager
        Get
            ' Rebuilt on each read, so a LanguageID change applies at the next lookup; any
            ' language other than Arabic uses English messages.
            p_ResManager = New System.Resources.ResourceManager("PointOfSale_System." & _
                            IIf(PublicVariables.LanguageID = Languages.Arabic, _
                                "ArMessages", _
                                "EnMessages"), _
                                System.Reflection.Assembly.GetExecutingAssembly())
            Return (p_ResManager)
        End Get
    End Property


    Sub ShowAlert(ByVal icon As Image, ByVal message As String, ByVal backColor As Color)
        Dim F As New Alert
        F.PictureBox1.Image = icon
        F.Label1.Text = message
        F.BackColor = backColor
        F.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so the alert is released
        ' here.
        F.Dispose()
    End Sub
End Module
