''' <summary>The plain "about" window the sign-in screen's about buttons open: a title, lines of text and one link.</summary>
Public Class AboutDialog
    Inherits Form

    ''' <summary>
    ''' The constructor is Protected, so the window is only built through a derived class or a
    ''' shared member of this class. It sets every property and control in code, and in Arabic mode
    ''' it mirrors the whole layout right to left.
    ''' </summary>
    Protected Sub New(title As String, lines As IEnumerable(Of String), linkText As String, linkUrl As String)
        Text = title
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        ClientSize = New Size(460, 300)
        BackColor = ModernTheme.Surface
        Font = ModernTheme.BodyFont
        RightToLeft = If(ModernRtl.IsArabic, RightToLeft.Yes, RightToLeft.No)
        RightToLeftLayout = ModernRtl.IsArabic
        Padding = New Padding(16)

        Dim head As New Label With {.Text = title, .Dock = DockStyle.Top, .Height = 36, .Font = ModernTheme.TitleFont,
                                    .ForeColor = ModernTheme.TextPrimary}
        Dim body As New Label With {.Text = String.Join(vbCrLf, lines), .Dock = DockStyle.Fill, .ForeColor = ModernTheme.TextPrimary}
        Dim ok As New Button With {.Text = ModernRtl.Says("موافق", "OK"), .Dock = DockStyle.Bottom, .Height = 34,
                                   .DialogResult = DialogResult.OK}
        ' The Fill body is added first, so it is laid out last and takes only the room left by the
        ' title, the link and the OK button. The link is added before OK, so it sits just above
        ' it.
        Controls.Add(body)
        ' Without a URL the link row is left out and the body grows into its place.
        If Not String.IsNullOrEmpty(linkUrl) Then
            Dim link As New LinkLabel With {.Text = linkText, .Dock = DockStyle.Bottom, .Height = 28}
            AddHandler link.LinkClicked, Sub() PublicFunctions.NavigateWebURL(linkUrl, "default")
            Controls.Add(link)
        End If
        Controls.Add(head)
        Controls.Add(ok)
        ' OK is both the accept and the cancel button, so Enter and Esc both close the window with
        ' DialogResult.OK.
        AcceptButton = ok
        CancelButton = ok
    End Sub

End Class
