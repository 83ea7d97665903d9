' Runs a background sync cycle for a branch database: it pushes queued change messages to an HTTPS
' server, pulls remote messages back, and shows the result in a clickable label docked on a host
' bar. Attach is the entry point; it adds the label and a two-minute timer, and both the timer and
' left clicks call RunAsync, which runs one cycle on a pool thread. The database work goes through
' stored procedures and a Sync_Settings key/value table. Shared fields carry the connection state
' and the last result text from the worker thread to RefreshStatus. A right click opens the
' settings dialog, which saves values and starts a cycle when accepted.
Imports GeneralApp
Imports DA_POS

''' <summary>
''' All members are Shared and the constructor is private, so there is one agent state per process.
''' </summary>
Public NotInheritable Class SyncAgent

    ''' <summary>
    ''' Only Attach creates the label; while it is Nothing, RefreshStatus and SetText return at
    ''' once.
    ''' </summary>
    Private Shared _label As Label
    Private Shared _timer As Timer
    ''' <summary>
    ''' Holds 0 when idle and 1 while a cycle runs; it is an Integer so Interlocked can swap it
    ''' atomically.
    ''' </summary>
    Private Shared _busy As Integer
    Private Shared _online As Boolean? ' null unknown, true/false last result
    ''' <summary>
    ''' Holds the summary or exception message of the latest cycle, shown as the first tooltip line.
    ''' </summary>
    Private Shared _last As String = ""
    ''' <summary>
    ''' Created lazily the first time a status row is read.
    ''' </summary>
    Private Shared _tip As ToolTip

    Private Sub New()
    End Sub

    ' True when this app runs in a branch (LOCAL edition)
    Public Shared ReadOnly Property Applies As Boolean
        Get
            Return Licensing.Edition.Current = Licensing.EditionKind.Local
        End Get
    End Property

    Public Shared Sub Attach(bar As Control)
        ' In diagnostic mode nothing is attached: there is no label, no timer and no cycle.
        If Connection.IsDiagnosticMode Then Return
        ' Available needs SP_Sync_Status to exist, so a database without the sync schema gets no
        ' label and no timer.
        If Not Applies OrElse bar Is Nothing OrElse Not Available() Then Return

        _label = New Label With {
            .Dock = DockStyle.Right,
            .AutoSize = False,
            .Width = 250,
            .BackColor = Color.Transparent,
            .ForeColor = ModernTheme.TextSecondary,
            .Font = ModernTheme.GetFont(9, FontStyle.Bold),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Cursor = Cursors.Hand,
            .Name = "lbl_SyncStatus",
            .AutoEllipsis = True
        }
        ' A right button opens settings owned by the bar's form; any other button starts a cycle
        ' at once, and repeats during a running cycle are dropped by the _busy guard.
        AddHandler _label.MouseUp, Sub(s, e)
                                       If e.Button = MouseButtons.Right Then
                                           ShowSettings(bar.FindForm())
                                       Else
                                           RunAsync()
                                       End If
                                   End Sub
        bar.Controls.Add(_label)

        ' 120000 ms is two minutes between cycles; a Tick-based timer fires on the UI thread, so
        ' RunAsync is always started from there.
        _timer = New Timer With {.Interval = 120000}
        AddHandler _timer.Tick, Sub() RunAsync()
        _timer.Start()

        ' The stored status shows first, and only then does the first cycle start.
        RefreshStatus()
        RunAsync()
    End Sub

    Private Shared Function Available() As Boolean
        Try
            Using con As New SqlClient.SqlConnection(Connection.ConStr)
                ' OBJECT_ID returns NULL when the procedure is missing; a failed connection is
                ' also caught and treated as unavailable.
                Using cmd As New SqlClient.SqlCommand("SELECT OBJECT_ID(N'dbo.SP_Sync_Status')", con)
                    con.Open()
                    Return Not IsDBNull(cmd.ExecuteScalar())
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ' ---------- settings / log helpers ----------

    Public Shared Function GetSetting(key As String) As String
        ' A missing key or a NULL value comes back as "", because Convert.ToString turns Nothing
        ' and DBNull into an empty string; database errors reach the caller.
        Using con As New SqlClient.SqlConnection(Connection.ConStr)
            Using cmd As New SqlClient.SqlCommand("SELECT [Value] FROM dbo.Sync_Settings WHERE [Key] = @k", con)
                cmd.Parameters.AddWithValue("@k", key)
                con.Open()
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    Public Shared Sub SetSetting(key As String, value As String)
        Using con As New SqlClient.SqlConnection(Connection.ConStr)
            ' Works as an upsert: it updates first and inserts only when no row matched; a Nothing
            ' value is stored as "".
            Using cmd As New SqlClient.SqlCommand("UPDATE dbo.Sync_Settings SET [Value] = @v WHERE [Key] = @k; IF @@ROWCOUNT = 0 INSERT INTO dbo.Sync_Settings ([Key], [Value]) VALUES (@k, @v);", con)
                cmd.Parameters.AddWithValue("@k", key)
                cmd.Parameters.AddWithValue("@v", If(value, ""))
                con.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Errors are swallowed so a failed log write cannot break a cycle; messages are cut to 1000
    ''' characters.
    ''' </summary>
    Private Shared Sub Log(level As String, message As String)
        Try
            Using con As New SqlClient.SqlConnection(Connection.ConStr)
                Using cmd As New SqlClient.SqlCommand("INSERT INTO dbo.Sync_Log (Level, Message) VALUES (@l, @m)", con)
                    cmd.Parameters.AddWithValue("@l", level)
                    cmd.Parameters.AddWithValue("@m", Left(message, 1000))
                    con.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch
        End Try
    End Sub

    ' ---------- one cycle ----------

    Public Shared Sub RunAsync()
        ' fire-and-forget; never blocks the UI
        If Threading.Interlocked.CompareExchange(_busy, 1, 0) <> 0 Then Return
        ' CompareExchange above sets _busy to 1 only when it was 0, so a call made during a cycle
        ' has already returned before this text is set.
        SetText(UiText.T("مزامنة…"), ModernTheme.Accent)
        ' Any exception from RunOnce marks the state offline and keeps its message for the tooltip
        ' and Sync_Log.
        Task.Run(Sub()
                     Try
                         _last = RunOnce()
                     Catch ex As Exception
                         _online = False
                         _last = ex.Message
                         Log("ERROR", ex.Message)
                     Finally
                         ' Resetting _busy in Finally lets later cycles run after a failure; the
                         ' refresh goes to the UI thread and is skipped when the label has no
                         ' handle yet.
                         Threading.Interlocked.Exchange(_busy, 0)
                         If _label IsNot Nothing AndAlso _label.IsHandleCreated Then
                             _label.BeginInvoke(Sub() RefreshStatus())
                         End If
                     End Try
                 End Sub)
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: enabled check, URL and key validation, push of pending rows,
    ''' pull, then saving the pull token and LastSync; the return value is the tooltip summary.
    ''' </summary>
    Private Shared Function RunOnce() As String
        ' Any value other than "1", including a missing setting, stops the cycle and resets the
        ' state to unknown.
        If GetSetting("Enabled") <> "1" Then
            _online = Nothing
            Return UiText.T("المزامنة غير مفعّلة")
        End If

        Dim url = GetSetting("ServerUrl").TrimEnd("/"c)
        Dim key = GetSetting("BranchKey")
        ' These exceptions reach RunAsync, which shows their message and logs it as an error.
        If Not url.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then _
            Throw New InvalidOperationException(UiText.T("عنوان خادم المزامنة يجب أن يبدأ بـ https://"))
        If String.IsNullOrWhiteSpace(key) Then
            Throw New InvalidOperationException(UiText.T("مفتاح الفرع غير مضبوط"))
        End If

        ' The Or adds TLS 1.2 to the process-wide protocols and keeps those already enabled.
        Net.ServicePointManager.SecurityProtocol =
            Net.ServicePointManager.SecurityProtocol Or Net.SecurityProtocolType.Tls12

        ' ---------- PUSH ----------
        Dim pending As New DataTable()
        Using con As New SqlClient.SqlConnection(Connection.ConStr)
            Using cmd As New SqlClient.SqlCommand("dbo.SP_Sync_Pending", con)
                cmd.CommandType = CommandType.StoredProcedure
                ' At most 100 pending messages go per cycle; the rest wait for later cycles.
                cmd.Parameters.AddWithValue("@Top", 100)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(pending)
                End Using
            End Using
        End Using

        Dim sent = 0
        If pending.Rows.Count > 0 Then
            ' The batch body has the form <batch branch><msg id entity key op
            ' branch>payload</msg>…</batch>, with escaped text values.
            Dim body As New System.Text.StringBuilder("<batch branch=""" & SecurityElement(Convert.ToString(DocScopeBranch())) & """>")
            For Each r As DataRow In pending.Rows
                body.Append("<msg id=""").Append(r("MsgId")).Append(""" entity=""").Append(SecurityElement(Convert.ToString(r("Entity"))))
                body.Append(""" key=""").Append(SecurityElement(Convert.ToString(r("EntityKey")))).Append(""" op=""").Append(r("Op"))
                body.Append(""" branch=""").Append(Convert.ToString(r("BranchID"))).Append(""">")
                ' Deletes ("D") carry no payload; other operations embed the XML text from
                ' SP_Sync_Payload as it is.
                If Convert.ToString(r("Op")) <> "D" Then
                    body.Append(Payload(Convert.ToString(r("Entity")), Convert.ToString(r("EntityKey"))))
                End If
                body.Append("</msg>")
            Next
            body.Append("</batch>")

            ' Comparison ignores case because Guid.ToString gives lower case, whatever case the
            ' server echoes.
            Dim acked As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Try
                ' The reply is read as <ack><id>…</id></ack>; any sent id missing from it counts
                ' as unconfirmed.
                Dim reply = Http("POST", url & "/sync/push", key, body.ToString())
                Dim ack As New Xml.XmlDocument()
                ack.LoadXml(reply)
                For Each n As Xml.XmlNode In ack.SelectNodes("/ack/id")
                    acked.Add(n.InnerText.Trim())
                Next
                _online = True
            Catch ex As Net.WebException
                _online = False
                For Each r As DataRow In pending.Rows
                    Mark("dbo.SP_Sync_MarkFailed", CType(r("MsgId"), Guid), ex.Message)
                Next
                Throw
            End Try

            ' For example, 3 rows sent and 2 ids acknowledged gives 2 rows marked sent, sent = 2,
            ' and the third row marked failed.
            For Each r As DataRow In pending.Rows
                Dim id As Guid = CType(r("MsgId"), Guid)
                If acked.Contains(id.ToString()) Then
                    Mark("dbo.SP_Sync_MarkSent", id, Nothing)
                    sent += 1
                Else
                    Mark("dbo.SP_Sync_MarkFailed", id, UiText.T("لم يؤكّدها الخادم"))
                End If
            Next
        End If

        ' ---------- PULL ----------
        Dim token = GetSetting("PullToken")
        Dim recv = 0
        ' A missing token sends an empty since value; the token is escaped for the query string.
        Dim pullReply = Http("GET", url & "/sync/pull?since=" & Uri.EscapeDataString(If(token, "")), key, Nothing)
        ' Reaching this line means the GET succeeded, so the server counts as reachable even when
        ' the push found nothing.
        _online = True
        Dim doc As New Xml.XmlDocument()
        doc.LoadXml(pullReply)
        ' Each message uses its own connection. One failure, such as an id that is not a GUID,
        ' aborts the rest before the token is saved, so the next cycle asks from the same token
        ' again.
        For Each m As Xml.XmlElement In doc.SelectNodes("/batch/msg")
            Using con As New SqlClient.SqlConnection(Connection.ConStr)
                Using cmd As New SqlClient.SqlCommand("dbo.SP_Sync_Receive", con)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.AddWithValue("@MsgId", New Guid(m.GetAttribute("id")))
                    cmd.Parameters.AddWithValue("@Entity", m.GetAttribute("entity"))
                    cmd.Parameters.AddWithValue("@EntityKey", m.GetAttribute("key"))
                    cmd.Parameters.AddWithValue("@Op", m.GetAttribute("op"))
                    Dim row = m.SelectSingleNode("row")
                    ' The payload is the outer XML of the row child, or NULL when there is none.
                    cmd.Parameters.Add("@Payload", SqlDbType.Xml).Value =
                        If(row IsNot Nothing, CObj(row.OuterXml), DBNull.Value)
                    con.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            recv += 1
        Next
        ' The token moves forward only when the server returns a non-empty next attribute.
        Dim nextToken = doc.DocumentElement.GetAttribute("next")
        If nextToken <> "" Then SetSetting("PullToken", nextToken)
        ' The invariant culture keeps the stored text in Gregorian digits whatever the UI culture
        ' is.
        SetSetting("LastSync", Date.Now.ToString("yyyy-MM-dd HH:mm", Globalization.CultureInfo.InvariantCulture))

        ' Empty cycles write no INFO row.
        If sent + recv > 0 Then Log("INFO", "sent " & CStr(sent) & ", received " & CStr(recv))
        Return UiText.T("أُرسل ") & sent & UiText.T("، استُلم ") & recv
    End Function

    Private Shared Function DocScopeBranch() As Integer
        ' The batch header branch comes from the current session scope, not from each row.
        Return DocScope.SessionBranch
    End Function

    Private Shared Function SecurityElement(s As String) As String
        ' Escapes &, <, >, quotes and apostrophes for use inside attribute values; Nothing becomes
        ' "".
        Return Security.SecurityElement.Escape(If(s, ""))
    End Function

    Private Shared Function Payload(entity As String, key As String) As String
        Using con As New SqlClient.SqlConnection(Connection.ConStr)
            Using cmd As New SqlClient.SqlCommand("dbo.SP_Sync_Payload", con)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@Entity", entity)
                cmd.Parameters.AddWithValue("@EntityKey", key)
                con.Open()
                ' Returns "" when the procedure yields no value or NULL.
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    Private Shared Sub Mark(proc As String, id As Guid, err As String)
        Using con As New SqlClient.SqlConnection(Connection.ConStr)
            Using cmd As New SqlClient.SqlCommand(proc, con)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@MsgId", id)
                If err IsNot Nothing Then
                    cmd.Parameters.AddWithValue("@Error", Left(err, 400))
                End If
                con.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Waits up to 30 seconds and sends the branch key in a header. A body is written as UTF-8 with
    ''' an explicit length, and GetResponse raises WebException for error statuses, which the push
    ''' path handles.
    ''' </summary>
    Private Shared Function Http(method As String, address As String, key As String, body As String) As String
        Dim r = DirectCast(Net.WebRequest.Create(address), Net.HttpWebRequest)
        r.Method = method
        r.Timeout = 30000
        r.Headers("X-Branch-Key") = key
        r.ContentType = "application/xml; charset=utf-8"
        If body IsNot Nothing Then
            Dim data = System.Text.Encoding.UTF8.GetBytes(body)
            r.ContentLength = data.Length
            Using s = r.GetRequestStream()
                s.Write(data, 0, data.Length)
            End Using
        End If
        Using resp = DirectCast(r.GetResponse(), Net.HttpWebResponse)
            Using rd As New IO.StreamReader(resp.GetResponseStream(), System.Text.Encoding.UTF8)
                Return rd.ReadToEnd()
            End Using
        End Using
    End Function

    ' ---------- status UI ----------

    Public Shared Sub RefreshStatus()
        ' Does nothing before Attach or after the label is disposed.
        If _label Is Nothing OrElse _label.IsDisposed Then Return
        Try
            Using con As New SqlClient.SqlConnection(Connection.ConStr)
                Using cmd As New SqlClient.SqlCommand("dbo.SP_Sync_Status", con)
                    cmd.CommandType = CommandType.StoredProcedure
                    con.Open()
                    Using r = cmd.ExecuteReader()
                        ' When no status row comes back, the label keeps its current text.
                        If Not r.Read() Then Return
                        Dim enabled = Convert.ToBoolean(r("Enabled"))
                        Dim pending = Convert.ToInt32(r("Pending"))
                        Dim last = Convert.ToString(r("LastSync"))
                        If Not enabled Then
                            SetText(UiText.T("المزامنة: غير مفعّلة"), ModernTheme.TextSecondary)
                        Else
                            ' Both the unknown state (Nothing) and False show the offline text and
                            ' the Danger colour.
                            Dim state As String = If(_online.HasValue AndAlso _online.Value, UiText.T("متصل"), UiText.T("غير متصل"))
                            SetText(UiText.T("مزامنة: ") & state & " · " & UiText.T("آخر ") & If(last = "", "—", last) &
                                    " · " & UiText.T("معلّق ") & pending,
                                    If(_online.HasValue AndAlso _online.Value, ModernTheme.Success, ModernTheme.Danger))
                        End If
                        If _tip Is Nothing Then _tip = New ToolTip()
                        ' The tooltip joins the last cycle result, the click hint and LastError
                        ' when that is not NULL.
                        _tip.SetToolTip(_label, _last & vbCrLf & UiText.T("نقرة: مزامنة الآن — نقرة يمنى: الإعداد") &
                                 If(IsDBNull(r("LastError")), "", vbCrLf & Convert.ToString(r("LastError"))))
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Failures are logged and leave the label unchanged.
            PublicFunctions.Log_Error("SyncAgent", "RefreshStatus", ex)
        End Try
    End Sub

    Private Shared Sub SetText(text As String, color As Color)
        If _label Is Nothing OrElse _label.IsDisposed Then Return
        ' Callable from any thread; off the UI thread it posts itself back and runs again there.
        If _label.InvokeRequired Then
            _label.BeginInvoke(Sub() SetText(text, color))
        Else
            _label.Text = text
            _label.ForeColor = color
        End If
    End Sub

    ' ---------- settings dialog ----------

    Public Shared Sub ShowSettings(owner As IWin32Window)
        Using f As New Form With {
            .Text = UiText.T("إعداد مزامنة الفروع"),
            .StartPosition = FormStartPosition.CenterParent,
            .Size = New Size(520, 300),
            .FormBorderStyle = FormBorderStyle.FixedDialog,
            .MinimizeBox = False,
            .MaximizeBox = False,
            .RightToLeft = If(ModernRtl.IsArabic, RightToLeft.Yes, RightToLeft.No),
            .RightToLeftLayout = ModernRtl.IsArabic,
            .Font = ModernTheme.GetFont(10, FontStyle.Regular)
        }
            Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(14)}
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130))
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            ' Controls are filled from the current settings; only "CENTER" selects index 1, and
            ' any other role shows as the first item.
            Dim chk As New CheckBox With {.Text = UiText.T("تفعيل المزامنة"), .AutoSize = True, .Checked = (GetSetting("Enabled") = "1")}
            Dim cboRole As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
            cboRole.Items.AddRange(New Object() {UiText.T("فرع"), UiText.T("المركز")})
            cboRole.SelectedIndex = If(GetSetting("Role") = "CENTER", 1, 0)
            Dim urlBox As New TextBox With {.Dock = DockStyle.Fill, .Text = GetSetting("ServerUrl"), .RightToLeft = RightToLeft.No}
            Dim keyBox As New TextBox With {.Dock = DockStyle.Fill, .Text = GetSetting("BranchKey"), .UseSystemPasswordChar = True, .RightToLeft = RightToLeft.No}
            Dim ok As New Button With {.Text = UiText.T("حفظ"), .AutoSize = True}
            ' empty anchor for the checkbox column alignment
            grid.Controls.Add(New Label With {.Text = "", .AutoSize = True}, 0, 0)
            grid.Controls.Add(chk, 1, 0)
            grid.Controls.Add(New Label With {.Text = UiText.T("دور هذه القاعدة"), .AutoSize = True, .Anchor = AnchorStyles.Left Or AnchorStyles.Right}, 0, 1)
            grid.Controls.Add(cboRole, 1, 1)
            grid.Controls.Add(New Label With {.Text = UiText.T("عنوان الخادم (https)"), .AutoSize = True, .Anchor = AnchorStyles.Left Or AnchorStyles.Right}, 0, 2)
            grid.Controls.Add(urlBox, 1, 2)
            grid.Controls.Add(New Label With {.Text = UiText.T("مفتاح الفرع"), .AutoSize = True, .Anchor = AnchorStyles.Left Or AnchorStyles.Right}, 0, 3)
            grid.Controls.Add(keyBox, 1, 3)
            grid.Controls.Add(ok, 1, 4)
            f.Controls.Add(grid)
            AddHandler ok.Click, Sub()
                                     ' The URL is checked only when sync is being enabled; RunOnce
                                     ' checks it again before any request.
                                     If chk.Checked AndAlso Not urlBox.Text.Trim().StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
                                         MessageBox.Show(f, UiText.T("عنوان خادم المزامنة يجب أن يبدأ بـ https://"), f.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, UiText.MsgRtl)
                                         Return
                                     End If
                                     ' Each SetSetting opens its own connection, and Enabled is
                                     ' written last; a database error leaves the earlier values
                                     ' saved.
                                     SetSetting("ServerUrl", urlBox.Text.Trim())
                                     SetSetting("BranchKey", keyBox.Text.Trim())
                                     SetSetting("Role", If(cboRole.SelectedIndex = 1, "CENTER", "BRANCH"))
                                     SetSetting("Enabled", If(chk.Checked, "1", "0"))
                                     ' Setting DialogResult closes the modal dialog.
                                     f.DialogResult = DialogResult.OK
                                 End Sub
            ' A cycle starts only after a save; closing or cancelling changes nothing.
            If f.ShowDialog(owner) = DialogResult.OK Then RunAsync()
        End Using
    End Sub

End Class
