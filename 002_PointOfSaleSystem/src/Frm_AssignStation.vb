''' <summary>
''' A modal dialog that lets the operator bind this machine to a point of sale, either by picking
''' one of the supplied point rows or by naming a new point. The caller reads ChosenPointId,
''' ChosenBranchId and NewPointName once ShowDialog returns OK. StationIdentity.Resolve calls
''' CreatePoint when ChosenPointId is 0 or below, and calls Claim in both cases. The list items are
''' added in the table's row order, so Choose can read a row by the list's selected index.
''' </summary>
Public Class Frm_AssignStation

    ''' <summary>
    ''' The list position of each item must equal its row index here, because Choose looks rows up
    ''' by SelectedIndex.
    ''' </summary>
    Private ReadOnly _points As System.Data.DataTable

    ''' <summary>
    ''' -1 means no existing point was picked, so the caller creates one named NewPointName.
    ''' </summary>
    Public Property ChosenPointId As Integer = -1
    ''' <summary>
    ''' Stays 1 when the picked row has a null BranchID, which matches StationIdentity.BranchOf.
    ''' </summary>
    Public Property ChosenBranchId As Integer = 1
    Public Property NewPointName As String = String.Empty

    Public Sub New(points As System.Data.DataTable, suggested As Integer,
          Optional introText As String = Nothing)

        _points = points

        Me.Text = "ربط هذا الجهاز بنقطة بيع"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Size = New System.Drawing.Size(520, 420)
        Me.BackColor = ModernTheme.Canvas
        Me.Font = ModernTheme.BodyFont
        ' Mirror the whole window for the Arabic text.
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True

        Dim intro = New System.Windows.Forms.Label() With {
            .Dock = System.Windows.Forms.DockStyle.Top,
            .Height = 58,
            .Padding = New System.Windows.Forms.Padding(12, 10, 12, 0),
            .Text = If(introText,
                "هذا الجهاز غير معرّف بنقطة بيع. اختر نقطته — يُعرف بها تلقائياً " &
                "بعد كل إعادة تركيب.")
        }

        _list.Font = ModernTheme.GetFont(11.0F, System.Drawing.FontStyle.Regular)
        _list.ItemHeight = 30

        ' The list gets one item per row, in table order, and the " (bound)" suffix marks rows
        ' whose MachineID is not null.
        For Each r As System.Data.DataRow In points.Rows
            Dim bound As String =
                If(Information.IsDBNull(r("MachineID")), "", "   (مربوطة بجهاز آخر)")

            _list.Items.Add(String.Format("{0} — {1}   ·   {2}{3}",
                                          r("ID"), r("ArName"), r("BranchName"), bound))


            ' This preselects the suggested point. Resolve passes the file's point, so 0 or an
            ' unknown ID selects nothing here.
            If System.Convert.ToInt32(r("ID")) = suggested Then _list.SelectedIndex = _list.Items.Count - 1
        Next

        ' With no match, the first point is selected. An empty table leaves the selection at -1,
        ' and Choose then does nothing.
        If _list.SelectedIndex < 0 AndAlso _list.Items.Count > 0 Then _list.SelectedIndex = 0

        Dim okButton As New System.Windows.Forms.Button() With {.Text = "اعتماد النقطة المختارة",
        .AutoSize = True,
            .Height = 34}


        ModernLayout.Accent(okButton)
        AddHandler okButton.Click, AddressOf Choose
        AddHandler _list.DoubleClick, AddressOf Choose


        Dim createButton As New System.Windows.Forms.Button() With {.Text = "نقطة جديدة بهذا الاسم", .AutoSize = True, .Height = 34}
        ModernLayout.Secondary(createButton)
        AddHandler createButton.Click, AddressOf CreateNew

        Dim later As New System.Windows.Forms.Button() With {.Text = "لاحقاً",
            .AutoSize = True,
            .Height = 34,
            .DialogResult = System.Windows.Forms.DialogResult.Cancel}

        ModernLayout.Secondary(later)
        ' The suggested name ends in the row count plus one, so three points give a name ending in
        ' 4.
        _newName.Text = "نقطة " & (points.Rows.Count + 1).ToString()

        Dim bar As New System.Windows.Forms.FlowLayoutPanel() With {
            .Dock = System.Windows.Forms.DockStyle.Bottom,
            .Height = 96,
            .Padding = New System.Windows.Forms.Padding(10),
            .FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft,
            .BackColor = ModernTheme.Surface}

        bar.Controls.AddRange({okButton, later})
        ' The flow break puts the name box and the create button on a second row, below OK and
        ' Later.
        bar.SetFlowBreak(later, True)
        bar.Controls.AddRange({_newName, createButton})

        Me.Controls.Add(_list)
        Me.Controls.Add(bar)
        Me.Controls.Add(intro)
        ' Esc or Later closes the dialog with Cancel, and Resolve then logs that the assignment
        ' was skipped.
        Me.CancelButton = later
    End Sub

    Private Sub Choose()
        If _list.SelectedIndex < 0 Then Return

        Dim r As System.Data.DataRow = _points.Rows(_list.SelectedIndex)

        ' Taking a point bound to another machine needs a Yes, and No is the default button. Any
        ' other answer leaves the dialog open.
        If Not Information.IsDBNull(r("MachineID")) AndAlso
           System.Windows.Forms.MessageBox.Show("النقطة مربوطة بجهاز آخر. نقلها إلى هذا الجهاز؟", Me.Text,
                                                System.Windows.Forms.MessageBoxButtons.YesNo,
                                                System.Windows.Forms.MessageBoxIcon.Question,
                                                System.Windows.Forms.MessageBoxDefaultButton.Button2,
                                                UiText.MsgRtl) <> System.Windows.Forms.DialogResult.Yes Then

            Return
        End If

        ChosenPointId = System.Convert.ToInt32(r("ID"))
        ChosenBranchId = If(Information.IsDBNull(r("BranchID")), 1, System.Convert.ToInt32(r("BranchID")))
        ' Setting DialogResult closes the modal dialog and returns OK to ShowDialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CreateNew()
        If String.IsNullOrWhiteSpace(_newName.Text) Then Return

        ' This resets to -1 so the caller creates a point even if a list row was selected before.
        ChosenPointId = -1
        NewPointName = _newName.Text.Trim()

        ' A new point joins the branch of the first listed one, and ought
        ' not to place itself silently on branch 1.
        If _points.Rows.Count > 0 AndAlso
           Not Information.IsDBNull(_points.Rows(0)("BranchID")) Then

            ChosenBranchId = System.Convert.ToInt32(_points.Rows(0)("BranchID"))
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub


End Class
