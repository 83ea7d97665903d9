Imports SELNOLOR
Public Class Frm_SupportAuthorization
    ''' <summary>
    ''' The clock ticks are reduced modulo Integer.MaxValue so the seed fits the Integer overload of
    ''' the Random constructor.
    ''' </summary>
    Dim objRandom As New Random(DateTime.Now.Ticks Mod Integer.MaxValue)
    Public bResultOfActivation As Boolean = False
    ''' <summary>
    ''' One is added to High because Random.Next excludes its upper bound, so High itself can be
    ''' returned.
    ''' </summary>
    Public Function GetRandomNumber(ByVal Low, ByVal High) As Integer
        Return objRandom.Next(Low, High + 1)
    End Function

    ''' <summary>
    ''' Closes with an OK result whether or not activation succeeded; callers should read
    ''' bResultOfActivation rather than the dialog result.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' These shared flags are written only by bVerifyTheValidityOfActivationCode and read
    ''' afterwards by Btn_Login_Click and bUpdatePointInformationAndActiveIt, so verification must
    ''' run before either of them in each attempt.
    ''' </summary>
    Public Shared Property ISYear As Boolean = False

    Public Shared Property IsTrial As Boolean = False
    ''' <summary>
    ''' Checks run in a fixed order: the code box must be non-empty, the remittance code must be
    ''' unused, the activation code must match, then the update is stored. Each failure shows its
    ''' own message and stops there.
    ''' </summary>
    Private Sub Btn_Login_Click(sender As Object, e As EventArgs) Handles Btn_Login.Click
        Dim badmin As New BR_Users
        Dim adminda As New DA_POS.DA_Users
        If Txt_Code.Text <> "" Then
            ' A count of zero from the data layer means this remittance code has not been recorded
            ' in the history yet.
            If nCountOfRecordOfRemittanceCode(txtRemittanceCode.Text) = 0 Then
                If bVerifyTheValidityOfActivationCode(txtRemittanceCode.Text, Txt_Code.Text) = True Then

                    If bUpdatePointInformationAndActiveIt(Txt_Code.Text, txtRemittanceCode.Text) = True Then
                        If IsYear Then
                            'ﺗﻢ ﺗﻨﺸﻴﻂ ﺳﻨﻪ ﻛﺎﻣﻠﻪ
                        End If
                        MessageBox.Show(UiText.T("تم الاتصال بقاعدة البيانات بنجاح"))
                        ' The history entry is written only after the update succeeds. If it
                        ' fails, a warning is shown but the activation already stored is kept.
                        If AddNewRemittanceCodeToHistor(txtRemittanceCode.Text) = False Then
                            MessageBox.Show(UiText.T("يرجى مراجعه مسؤول النظام لم يتم تسجيل النسخة بالكامل"))
                        End If
                        Txt_Code.Text = ""
                        lbl_Error.Text = ""
                        bResultOfActivation = True
                        ' The application restarts so it reloads with the new activation state.
                        Application.Restart()

                    Else
                        MessageBox.Show(UiText.T("لم تتم عملية الاتصال بقاعدة البيانات يرجى مراجعه مسؤول النظام"))
                    End If
                Else
                    MessageBox.Show(UiText.T("الرمز المدخل غير صحيح"))
                    Txt_Code.Text = ""
                End If

            Else

                lbl_Error.Focus()
                MessageBox.Show(UiText.T("تم استخدام الرمز من قبل"))
                lbl_Error.Text = ""
            End If

        Else
            lbl_Error.Focus()
        End If

        Btn_Login.Focus()
    End Sub
    Public Function nCountOfRecordOfRemittanceCode(ByVal RemittanceCode) As Integer
        Return DA_POS.DA_Users.nCountOfRecordOfRemittanceCode(RemittanceCode)
    End Function
    ''' <summary>
    ''' Both arguments are untyped, so each chain multiplies the remittance code numerically and
    ''' stores every step as text, which the next step converts back. There are five chains, each
    ''' with four multiply-and-add steps. The activation code is accepted if it equals the final
    ''' value of any chain.
    ''' </summary>
    Public Shared Function bVerifyTheValidityOfActivationCode(ByVal RemittanceCode, ByVal ActivationCode) As Boolean
        '1>*****************( ﻣﻌﺎدﻟﺔ آﻮد ﺳﻨﻪ )****************
        Dim TempRemittanceCode0 As String = RemittanceCode * 2 + 5
        Dim TempRemittanceCode1 As String = TempRemittanceCode0 * 3 - 7
        Dim TempRemittanceCode2 As String = TempRemittanceCode1 * 7 + 9
        Dim TempRemittanceCode3 As String = TempRemittanceCode2 * 8 + 5

        '2>*****************( ﻣﻌﺎدﻟﺔ اﻟﺸﻬر )****************
        Dim TempRemittanceCode0Mon As String = RemittanceCode * 4 - 5
        Dim TempRemittanceCode1Mon As String = TempRemittanceCode0Mon * 2 - 6
        Dim TempRemittanceCode2Mon As String = TempRemittanceCode1Mon * 3 + 7
        Dim TempRemittanceCode3Mon As String = TempRemittanceCode2Mon * 6 - 3

        '3>*****************( ﻣﻌﺎدﻟﺔ اﻟﻴﻮم )****************
        Dim TempRemittanceCode0Day As String = RemittanceCode * 3 + 5
        Dim TempRemittanceCode1Day As String = TempRemittanceCode0Day * 4 - 6
        Dim TempRemittanceCode2Day As String = TempRemittanceCode1Day * 8 + 9
        Dim TempRemittanceCode3Day As String = TempRemittanceCode2Day * 9 + 6

        '4>*****************( ﻣﻌﺎدﻟﺔ اﻟﻴﻮم )****************

        Dim TempRemittanceCode0Home As String = RemittanceCode * 3 + 5
        Dim TempRemittanceCode1Home As String = TempRemittanceCode0Home * 5 - 6
        Dim TempRemittanceCode2Home As String = TempRemittanceCode1Home * 9 + 9
        Dim TempRemittanceCode3Home As String = TempRemittanceCode2Home * 10 + 6

        '4>*****************( ﻣﻌﺎدﻟﺔ اﻟﺘﺮال  )****************

        Dim TempRemittanceCode0Trial As String = RemittanceCode * 2 + 5
        Dim TempRemittanceCode1Trial As String = TempRemittanceCode0Trial * 6 - 7
        Dim TempRemittanceCode2Trial As String = TempRemittanceCode1Trial * 10 + 9
        Dim TempRemittanceCode3Trial As String = TempRemittanceCode2Trial * 11 + 5


        ' ISYear is set when the second chain matches, and IsTrial when the fifth chain matches.
        ' Both are recomputed on every call, so a later call overwrites the flags from an earlier
        ' one.
        If ActivationCode = TempRemittanceCode3Mon Then
            ISYear = True
        Else
            ISYear = False
        End If

        If ActivationCode = TempRemittanceCode3Trial Then
            IsTrial = True

        Else
            IsTrial = False

        End If

        ' Comparison is against the text of each final value, so the typed code must match
        ' character for character.
        If ActivationCode = TempRemittanceCode3 Or ActivationCode = TempRemittanceCode3Mon Or ActivationCode = TempRemittanceCode3Day Or ActivationCode = TempRemittanceCode3Home Or ActivationCode = TempRemittanceCode3Trial Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function bUpdatePointInformationAndActiveIt(ByVal ActivationCode, ByVal RemittanceCode) As Boolean
        ' The current date is encoded as 2×year + month value − day value, followed by the month
        ' value and then the day value. For example, day 10 gives (10+5)×2 = 30 and month 2 gives
        ' (2+4)×2 = 12, so the string is (2×year − 18), then "12", then "30".
        Dim Day As Integer = (DateTime.Now.Day + 5) * 2
        Dim Month As Integer = (DateTime.Now.Month + 4) * 2
        Dim AddndedDate As String = (DateTime.Now.Year * 2) + Month - Day
        AddndedDate &= Month
        AddndedDate &= Day
        ' The same encoded string is passed for both date parameters. IsTrial is whatever the most
        ' recent verification set.
        Return DA_POS.DA_Users.UpdatePointInformationAndActiveIt(AddndedDate, AddndedDate, ActivationCode, RemittanceCode, IsTrial)
    End Function
    Public Shared Function AddNewRemittanceCodeToHistor(ByVal RemittanceCode) As Boolean
        Return DA_POS.DA_Users.AddNewRemittanceCodeToHistor(RemittanceCode)
    End Function

    ''' <summary>
    ''' When the login button is hidden, the hardware id is shown in place of a random remittance
    ''' code. Otherwise a random code from 10 to 999999999 inclusive is shown.
    ''' </summary>
    Private Sub Frm_SupportAuthorization_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Btn_Login.Visible = False Then
            txtRemittanceCode.Text = PublicFunctions.GetHardwareId

        Else
            txtRemittanceCode.Text = GetRandomNumber(10, 999999999)
        End If

        Txt_Code.Select()
    End Sub

    Private Sub txtRemittanceCode_MouseClick(sender As Object, e As MouseEventArgs) Handles txtRemittanceCode.MouseClick
        ' Clicking the remittance box copies it, so it can be sent to support.
        My.Computer.Clipboard.SetText(txtRemittanceCode.Text)
    End Sub

    Private Sub Txt_Code_MouseClick(sender As Object, e As MouseEventArgs) Handles Txt_Code.MouseClick
        ' Clicking replaces whatever was typed with the clipboard text.
        Txt_Code.Text = Clipboard.GetText
    End Sub

    Private Sub Btn_Whatsup_Click(sender As Object, e As EventArgs) Handles Btn_Whatsup.Click
        Dim phoneNumber As String = "962700000001"
        Dim message As String = UiText.T("مرحبا")
        ' The greeting is escaped so it is safe inside the query string.
        Dim url As String = "https://wa.me/" & phoneNumber & "?text=" & Uri.EscapeDataString(message)

        ' UseShellExecute lets the operating system open the address with the default handler.
        Process.Start(New ProcessStartInfo With {
            .FileName = url,
            .UseShellExecute = True
        })
    End Sub
End Class
