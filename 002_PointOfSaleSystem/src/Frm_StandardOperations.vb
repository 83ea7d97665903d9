''' <summary>
''' Shows a full-screen, step-by-step list of standard operations for the products in StrProducts,
''' with a stopwatch the operator can restart. On load, CreatDynamicGroup fetches the rows and
''' appends an end row with ID -1. It then builds one heading label and one button per row in
''' Pnl_Operations, and the timer ticks once a second into lblTime. Clicking a step counts it
''' against TotalCount, hides that button and its heading, and may launch a video path held in the
''' button's Tag. Clicking the end button closes this form and opens Frm_Disposables with the same
''' TableID.
''' </summary>
Public Class Frm_StandardOperations
    Public Property TableID As String = ""
    Public Property StrProducts As String = ""
    ''' <summary>
    ''' Row count including the appended end row, so it is one more than the number of real steps.
    ''' </summary>
    Dim TotalCount As Integer = 0
    Dim StepCount As Integer = 0
    ''' <summary>
    ''' Seconds counted since the form loaded or since Btn_StartTime was last clicked.
    ''' </summary>
    Dim elapsedTime As Integer = 0
    Private Sub Frm_StandardOperations_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CreatDynamicGroup()
        Timer1.Interval = 1000 ' 1 second
        ' Disabling and then calling Start still leaves the timer running, so the clock counts
        ' from load; Btn_StartTime_Click repeats this sequence to restart from zero.
        Timer1.Enabled = False
        lblTime.Text = "00:00:00"
        Timer1.Start()
        ' The colour settings are read as strings and passed to FromArgb, which relies on implicit
        ' conversion of the string to an ARGB integer.
        Btn_StartTime.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString())
        lblTime.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString())
        Btn_StartTime.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString())
        lblTime.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString())
        Me.FormBorderStyle = FormBorderStyle.None
        Pnl_Operations.BorderStyle = BorderStyle.None
        Pnl_Operations.Dock = DockStyle.Fill
    End Sub
    ''' <summary>
    ''' Rebuilds the panel from scratch, so any controls from an earlier build are dropped first.
    ''' </summary>
    Sub CreatDynamicGroup()
        Pnl_Operations.Controls.Clear()
        Dim ObjectInfo As New SELNOLOR.BR_DefStandardOperations
        Dim DA As New DA_POS.DA_DefStandardOperations()
        ObjectInfo.StrProducts = StrProducts
        Dim StandardOperationsDataTable As DataTable = DA.SelectByStrProducts(ObjectInfo)
        ' The appended row marks the end of the list; Ordered takes the count before the add, so 4
        ' fetched rows give it Ordered 4.
        Dim newRow As DataRow = StandardOperationsDataTable.NewRow()
        newRow("ID") = -1
        newRow("ArDescription") = ""
        newRow("EnDescription") = ""
        newRow("ProductNameAr") = ""
        newRow("ProductNameEn") = ""
        newRow("Ordered") = StandardOperationsDataTable.Rows.Count
        StandardOperationsDataTable.Rows.Add(newRow)
        ' Set after the end row is added, so StepButton_Click compares StepCount against
        ' TotalCount - 1.
        TotalCount = StandardOperationsDataTable.Rows.Count
        If StandardOperationsDataTable.Rows.Count = 0 Then Exit Sub
        Btn_StartTime.BringToFront()
        lblTime.BringToFront()
        Btn_StartTime.Height = 60
        lblTime.Height = 60
        Btn_StartTime.Visible = True
        Pnl_Operations.Controls.Add(Btn_StartTime)
        Pnl_Operations.Controls.Add(lblTime)
        Pnl_Operations.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString())
        Pnl_Operations.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString())
        For i As Integer = 0 To StandardOperationsDataTable.Rows.Count - 1
            Dim Label As New Label
            ' IIf picks the Arabic or English product column for the heading text, based on the
            ' current language.
            Label.Text = StandardOperationsDataTable.Rows(i)(IIf(PublicVariables.LanguageID = Languages.Arabic, "ProductNameAr", "ProductNameEn"))
            Label.TextAlign = ContentAlignment.MiddleCenter
            Label.Dock = DockStyle.Top
            Label.Height = 60
            Label.Font = New Font("Times New Roman", 24, FontStyle.Regular)
            Label.FlatStyle = FlatStyle.Flat
            Label.AutoSize = False
            Label.Width = Pnl_Operations.Width() - (Btn_StartTime.Width + lblTime.Width)
            Label.BackColor = Color.FromArgb(My.Settings("SystemColor").ToString())
            Label.ForeColor = Color.FromArgb(My.Settings("TextColor").ToString())
            Dim btn As New Button()
            Dim cx, cy As Integer
            btn.Width = Pnl_Operations.Width()
            ' Real steps leave 60 pixels for their 60-pixel heading label, while the end button,
            ' which has no heading, takes the full panel height.
            If StandardOperationsDataTable.Rows(i)("ID") <> -1 Then
                btn.Height = Pnl_Operations.Height() - 60
            Else
                btn.Height = Pnl_Operations.Height()
            End If

            ' The ID is stored as the button's Name, which StepButton_Click compares with -1 to
            ' recognise the end button.
            btn.Name = StandardOperationsDataTable.Rows(i)("ID")
            btn.Text = StandardOperationsDataTable.Rows(i)(IIf(PublicVariables.LanguageID = Languages.Arabic, "ArDescription", "EnDescription"))
            btn.Cursor = Cursors.Hand
            btn.Font = New Font("Times New Roman", 24, FontStyle.Bold)
            btn.FlatStyle = FlatStyle.Popup
            btn.FlatAppearance.BorderSize = 0
            btn.FlatAppearance.BorderColor = Color.Black
            btn.BackColor = Color.White
            btn.ForeColor = Color.Black
            btn.ImageAlign = ContentAlignment.MiddleCenter
            btn.TextAlign = ContentAlignment.MiddleCenter
            btn.FlatAppearance.MouseDownBackColor = Color.Black
            btn.FlatAppearance.MouseOverBackColor = Color.Black
            ' The end button shows a stretched resource image in place of a step picture, and its
            ' Tag is never set.
            If StandardOperationsDataTable.Rows(i)("ID") = -1 Then
                btn.BackgroundImage = My.Resources.Sybelio
                btn.BackgroundImageLayout = ImageLayout.Stretch
            Else
                ' Maps the stored ImgLocation value to a ContentAlignment for the picture; a null
                ' or unmatched value falls back to MiddleLeft.
                If IsDBNull(StandardOperationsDataTable.Rows(i)("Location")) Then
                    btn.ImageAlign = ContentAlignment.MiddleLeft
                ElseIf StandardOperationsDataTable.Rows(i)("Location") = PublicVariables.ImgLocation.TopRight Then
                    btn.ImageAlign = ContentAlignment.TopRight
                ElseIf StandardOperationsDataTable.Rows(i)("Location") = PublicVariables.ImgLocation.TopCenter Then
                    btn.ImageAlign = ContentAlignment.TopCenter
                ElseIf StandardOperationsDataTable.Rows(i)("Location") = PublicVariables.ImgLocation.TopLeft Then
                    btn.ImageAlign = ContentAlignment.TopLeft
                ElseIf StandardOperationsDataTable.Rows(i)("Location") = PublicVariables.ImgLocation.BottomRight Then
                    btn.ImageAlign = ContentAlignment.BottomRight
                ElseIf StandardOperationsDataTable.Rows(i)("Location") = PublicVariables.ImgLocation.BottomCenter Then
                    btn.ImageAlign = ContentAlignment.BottomCenter
                ElseIf StandardOperationsDataTable.Rows(i)("Location") = PublicVariables.ImgLocation.BottomLeft Then
                    btn.ImageAlign = ContentAlignment.BottomLeft
                ElseIf StandardOperationsDataTable.Rows(i)("Location") = PublicVariables.ImgLocation.MiddleRight Then
                    btn.ImageAlign = ContentAlignment.MiddleRight
                ElseIf StandardOperationsDataTable.Rows(i)("Location") = PublicVariables.ImgLocation.MiddleCenter Then
                    btn.ImageAlign = ContentAlignment.MiddleCenter
                ElseIf StandardOperationsDataTable.Rows(i)("Location") = PublicVariables.ImgLocation.MiddleLeft Then
                    btn.ImageAlign = ContentAlignment.MiddleLeft
                Else
                    btn.ImageAlign = ContentAlignment.MiddleLeft
                End If
                'textlocaion
                If IsDBNull(StandardOperationsDataTable.Rows(i)("LocationText")) Then
                    btn.TextAlign = ContentAlignment.MiddleLeft
                ElseIf StandardOperationsDataTable.Rows(i)("LocationText") = PublicVariables.ImgLocation.TopRight Then
                    btn.TextAlign = ContentAlignment.TopRight
                ElseIf StandardOperationsDataTable.Rows(i)("LocationText") = PublicVariables.ImgLocation.TopCenter Then
                    btn.TextAlign = ContentAlignment.TopCenter
                ElseIf StandardOperationsDataTable.Rows(i)("LocationText") = PublicVariables.ImgLocation.TopLeft Then
                    btn.TextAlign = ContentAlignment.TopLeft
                ElseIf StandardOperationsDataTable.Rows(i)("LocationText") = PublicVariables.ImgLocation.BottomRight Then
                    btn.TextAlign = ContentAlignment.BottomRight
                ElseIf StandardOperationsDataTable.Rows(i)("LocationText") = PublicVariables.ImgLocation.BottomCenter Then
                    btn.TextAlign = ContentAlignment.BottomCenter
                ElseIf StandardOperationsDataTable.Rows(i)("LocationText") = PublicVariables.ImgLocation.BottomLeft Then
                    btn.TextAlign = ContentAlignment.BottomLeft
                ElseIf StandardOperationsDataTable.Rows(i)("LocationText") = PublicVariables.ImgLocation.MiddleRight Then
                    btn.TextAlign = ContentAlignment.MiddleRight
                ElseIf StandardOperationsDataTable.Rows(i)("LocationText") = PublicVariables.ImgLocation.MiddleCenter Then
                    btn.TextAlign = ContentAlignment.MiddleCenter
                ElseIf StandardOperationsDataTable.Rows(i)("LocationText") = PublicVariables.ImgLocation.MiddleLeft Then
                    btn.TextAlign = ContentAlignment.MiddleLeft
                Else
                    btn.TextAlign = ContentAlignment.MiddleLeft
                End If
                ' A null StandardImage is passed on as Nothing, together with the form's caption.
                btn.Image = PublicFunctions.StreamToImage(IIf(IsDBNull(StandardOperationsDataTable.Rows(i)("StandardImage")), Nothing, StandardOperationsDataTable.Rows(i)("StandardImage")), Me.Text)
                If Not IsNothing(btn.Image) Then
                    ' Null Width or hight columns count as 0, meaning "use the default size".
                    cx = IIf(IsDBNull(StandardOperationsDataTable.Rows(i)("Width")), 0, StandardOperationsDataTable.Rows(i)("Width"))
                    cy = IIf(IsDBNull(StandardOperationsDataTable.Rows(i)("hight")), 0, StandardOperationsDataTable.Rows(i)("hight"))
                    Dim fullImage As Image = btn.Image
                    ' A zero sum gives the 250 by 170 default; otherwise each zero dimension falls
                    ' back on its own, so Width 300 with no hight gives 300 by 170.
                    If cx + cy = 0 Then
                        btn.Image = btn.Image.GetThumbnailImage(250, 170, Nothing, New IntPtr())
                    Else
                        btn.Image = btn.Image.GetThumbnailImage(IIf(cx = 0, 250, cx), IIf(cy = 0, 170, cy), Nothing, New IntPtr())
                    End If
                    ' The thumbnail is a new image, so the full-size original is released once it
                    ' has been made.
                    fullImage.Dispose()
                Else
                    ' Without a picture the caption is centred, whatever LocationText says.
                    btn.TextAlign = ContentAlignment.MiddleCenter
                End If
                ' Only a non-empty path to a file that exists when the list is built is kept in
                ' Tag, so a later click never launches a missing file.
                If Not IsDBNull(StandardOperationsDataTable.Rows(i)("VideoPath")) AndAlso Not IsNothing(StandardOperationsDataTable.Rows(i)("VideoPath")) AndAlso StandardOperationsDataTable.Rows(i)("VideoPath") <> "" Then
                    If IO.File.Exists(StandardOperationsDataTable.Rows(i)("VideoPath")) Then
                        btn.Tag = StandardOperationsDataTable.Rows(i)("VideoPath")
                    End If
                End If
            End If
            ' Every button, including the end button, shares this click handler.
            AddHandler btn.Click, AddressOf StepButton_Click
            ' The heading is added directly before its button, and StepButton_Click depends on
            ' this: it finds the heading at the index just before the clicked button.
            If StandardOperationsDataTable.Rows(i)("ID") <> -1 Then
                Pnl_Operations.Controls.Add(Label)
                Btn_StartTime.BringToFront()
                lblTime.BringToFront()
            End If
            Pnl_Operations.Controls.Add(btn)
        Next
    End Sub
    Private Sub PlayVideo(ByVal videoPath As String)
        Try
            ' Opens the file with whatever program the shell associates with it; any failure is
            ' reported in a message box instead of being thrown.
            Process.Start(videoPath)
        Catch ex As Exception
            ' Handle any errors that occur while playing the video
            MessageBox.Show(String.Format("Unable to play video: {0}", ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        elapsedTime += 1
        ' Integer division splits the seconds, for example 3725 gives 1 hour, 2 minutes and 5
        ' seconds, shown as 01:02:05.
        Dim hours As Integer = elapsedTime \ 3600
        Dim minutes As Integer = (elapsedTime \ 60) Mod 60
        Dim seconds As Integer = elapsedTime Mod 60

        lblTime.Text = String.Format("{0:00}:{1:00}:{2:00}", hours, minutes, seconds)
    End Sub
    ''' <summary>
    ''' Marks a step as done. It hides the running clock and shows the start button again, so the
    ''' operator can time the next step.
    ''' </summary>
    Private Sub StepButton_Click(sender As Object, e As EventArgs)
        StepCount += 1
        Btn_StartTime.Visible = True
        lblTime.Visible = False
        ' Once every real step has been clicked, for example the third click with 3 steps and
        ' TotalCount 4, the start button stays hidden.
        If TotalCount - 1 = StepCount Then
            Btn_StartTime.Visible = False
        End If

        ' Held as Object, so BackColor, Tag, Name and Visible are resolved by late binding at run
        ' time.
        Dim BtnChoose = New Object
        BtnChoose = sender
        BtnChoose.BackColor = System.Drawing.Color.GreenYellow
        ' Only Tags set during the build hold a path, so buttons without a video are skipped here.
        If Not IsNothing(BtnChoose.Tag) AndAlso Not IsDBNull(BtnChoose.Tag) AndAlso BtnChoose.Tag <> "" Then
            PlayVideo(BtnChoose.Tag)
        End If
        ' Name is a string holding the ID, and it is compared with -1 by implicit conversion. The
        ' form closes and then shows Frm_Disposables modally, and the rest of this handler runs
        ' only after that dialog returns.
        If BtnChoose.name = -1 Then
            Me.Close()
            Dim Frm As New Frm_Disposables
            Frm.TableID = Me.TableID
            Frm.ShowDialog()
        End If
        ' The heading label sits at the index just before its button, so hiding the control there
        ' removes the finished step's title.
        Dim selectedIndex As Integer = Pnl_Operations.Controls.IndexOf(BtnChoose)
        If selectedIndex > 0 Then ' Check there is a control before this one
            Dim stepHeading As Label = TryCast(Pnl_Operations.Controls(selectedIndex - 1), Label)
            If stepHeading IsNot Nothing Then
                stepHeading.Visible = False
            End If
        End If
        BtnChoose.visible = False
    End Sub
    ''' <summary>
    ''' Resets elapsedTime and restarts the clock from 00:00:00, then hides the button until the
    ''' next step is clicked.
    ''' </summary>
    Private Sub Btn_StartTime_Click(sender As Object, e As EventArgs) Handles Btn_StartTime.Click
        lblTime.Visible = True
        elapsedTime = 0
        Timer1.Interval = 1000 ' 1 second
        Timer1.Enabled = False
        lblTime.Text = "00:00:00"
        Timer1.Start()
        Btn_StartTime.Visible = False
    End Sub
End Class
