' Translates Arabic interface text to English at runtime whenever the current language is not
' Arabic. The lookup table is tab-separated, read lazily from an embedded resource into a shared
' dictionary. Translate walks a control tree recursively: it clears right-to-left settings,
' mirrors designer-placed GroupBox children, and rewrites captions, grid headers, tool-strip items
' and form tooltips. It then subscribes shared handlers so that controls, columns, text changes
' and displayed values that arrive later are converted too. Two weak tables record which controls
' are already hooked or mirrored, so repeated walks neither add duplicate handlers nor mirror
' twice. Arabic keys passed to T that have no entry are appended once per process to a log file.
Imports System.Runtime.CompilerServices
Imports System.Text

''' <summary>
''' Runtime UI localisation.
'''
'''   Arabic input   -> converted to English (full text, one-to-one).
'''   English input  -> left untouched.
'''
''' Missing Arabic terms are logged to `logs\missing-keys.log` under the common
''' application data folder, so the gaps can be closed later.
''' </summary>
Public NotInheritable Class UiText

    ' Tab-separated map between full Arabic text and full English text; loaded once
    ' from the embedded UiText-en.txt resource.
    Private Shared _map As Dictionary(Of String, String)

    ''' <summary>
    ''' Keys are held weakly, so an entry does not keep a control alive; presence alone marks a
    ''' control as already given its handlers.
    ''' </summary>
    Private Shared ReadOnly _hooked As New ConditionalWeakTable(Of Control, Object)()
    ''' <summary>
    ''' Ordinal set of keys already written to the missing-keys log, guarded by its own lock.
    ''' </summary>
    Private Shared ReadOnly _missing As New HashSet(Of String)(StringComparer.Ordinal)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Built on first access and returned as the same dictionary afterwards. If reading fails
    ''' midway, the entries read so far are kept and no reload is attempted.
    ''' </summary>
    Private Shared ReadOnly Property Map As Dictionary(Of String, String)
        Get
            If _map Is Nothing Then
                Dim d As New Dictionary(Of String, String)(StringComparer.Ordinal)
                Try
                    Using s = System.Reflection.Assembly.GetExecutingAssembly().
                          GetManifestResourceStream("ZenviVo.UiText-en.txt")
                        If s IsNot Nothing Then
                            Using rdr As New IO.StreamReader(s, Encoding.UTF8)
                                While Not rdr.EndOfStream
                                    Dim ln = rdr.ReadLine()
                                    ' Blank lines and lines starting with # are treated as
                                    ' comments in the table.
                                    If String.IsNullOrWhiteSpace(ln) OrElse ln.StartsWith("#") Then Continue While
                                    Dim t = ln.IndexOf(ChrW(9))
                                    ' A line with no tab, or with the tab first (an empty Arabic
                                    ' side), is skipped.
                                    If t <= 0 Then Continue While
                                    Dim ar = ln.Substring(0, t).Trim()
                                    ' When an Arabic key repeats, the first line wins; both sides
                                    ' are trimmed.
                                    If Not d.ContainsKey(ar) Then d(ar) = ln.Substring(t + 1).Trim()
                                End While
                            End Using
                        End If
                    End Using
                Catch ex As Exception
                    Log_Error("UiText", "Load", ex)
                End Try
                ' Assigned even when the resource is absent, giving an empty map, so En then
                ' returns every text unchanged.
                _map = d
            End If
            Return _map
        End Get
    End Property

    ''' <summary>
    ''' Returns the key unchanged for empty input or in Arabic mode; otherwise returns the English
    ''' mapping and logs any Arabic key that En could not map.
    ''' </summary>
    Public Shared Function T(key As String) As String
        If String.IsNullOrEmpty(key) OrElse ModernRtl.IsArabic Then Return key
        Dim mapped = En(key)
        ' En returns the very same string instance when nothing matched, so a reference comparison
        ' detects a miss; only text containing Arabic is logged.
        If mapped Is key AndAlso HasArabic(key) Then LogMissing(key)
        Return mapped
    End Function

    Private Shared Sub LogMissing(key As String)
        SyncLock _missing
            ' Add returns False for a key already seen, so each key is written at most once per
            ' process; the file write happens outside the lock.
            If Not _missing.Add(key) Then Return
        End SyncLock
        Try
            Dim dir = IO.Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                "ZenviVo", "logs")
            IO.Directory.CreateDirectory(dir)
            ' Carriage returns and line feeds inside the key become spaces, so each entry takes
            ' exactly one CRLF-terminated line; any IO failure is ignored.
            IO.File.AppendAllText(IO.Path.Combine(dir, "missing-keys.log"),
                key.Replace(ChrW(13), " ").Replace(ChrW(10), " ") & ChrW(13) & ChrW(10),
                Encoding.UTF8)
        Catch
        End Try
    End Sub

    Public Shared ReadOnly Property MsgRtl As MessageBoxOptions
        Get
            ' Arabic message boxes get right alignment and RTL reading; English gets no extra
            ' options (zero).
            Return If(ModernRtl.IsArabic, MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading, CType(0, MessageBoxOptions))
        End Get
    End Property

    ' Full translation Arabic -> English; others untouched. Match is one-to-one:
    ' the standalone text, or the same text with `:` / `*` separators stripped from
    ' the end (caption style), is replaced in place of the whole text, keeping
    ' only surrounding whitespace / trailing separator for layout.
    Public Shared Function En(text As String) As String
        ' Lookups run in order: the whole trimmed text, then the core with trailing separators
        ' removed, then that core with line breaks folded to spaces. For " K :" where only K is
        ' mapped, lead is " ", tail is empty, the loop moves ":" into sep, and the result is " " &
        ' map(K) & ":".
        If String.IsNullOrEmpty(text) OrElse ModernRtl.IsArabic Then Return text
        Dim core As String = text.Trim()
        ' lead and tail keep the exact leading and trailing whitespace, which is reattached around
        ' the translation.
        Dim lead As String = text.Substring(0, text.Length - text.TrimStart().Length)
        Dim tail As String = text.Substring(text.TrimEnd().Length)
        Dim sep As String = ""
        ' Repeatedly peels a trailing colon, full-width colon, ellipsis or asterisk, trimming
        ' spaces between them; "X * :" gives core "X" and sep "*:".
        While core.Length > 0 AndAlso ":：…*".IndexOf(core(core.Length - 1)) >= 0
            sep = core(core.Length - 1) & sep
            core = core.Substring(0, core.Length - 1).TrimEnd()
        End While
        Dim v As String = Nothing
        ' A full-text match wins and drops sep, because the separators are then part of the key
        ' itself.
        If Map.TryGetValue(text.Trim(), v) Then Return lead & v & tail
        If Map.TryGetValue(core, v) OrElse
           Map.TryGetValue(core.Replace(ChrW(13) & ChrW(10), " ").Replace(ChrW(10), " "), v) Then
            Return lead & v & sep & tail
        End If
        ' Unmatched text comes back as the same instance, which T, Walk and OnTextChanged rely on
        ' to detect "no change".
        Return text
    End Function

    Private Shared Function HasArabic(s As String) As Boolean
        If String.IsNullOrEmpty(s) Then Return False
        For Each c As Char In s
            ' Only the basic Arabic block U+0600–U+06FF counts; characters outside that range are
            ' not detected.
            If c >= ChrW(&H600) AndAlso c <= ChrW(&H6FF) Then Return True
        Next
        Return False
    End Function

    ' one-to-one: Arabic -> English
    Private Shared Function Fix(s As String) As String
        ' Skips the lookup for text with no Arabic characters and returns it unchanged.
        Return If(HasArabic(s), En(s), s)
    End Function

#Region "Entry points"

    '--- the single entry point: apply the current language (walk + watcher) ---
    Public Shared Sub ApplyLanguage(root As Control)
        ' Currently identical to calling Translate.
        Translate(root)
    End Sub

    Public Shared Sub Translate(root As Control)
        ' Does nothing in Arabic mode, leaving the designed layout and texts as they are. An
        ' exception anywhere in the walk is logged, leaving the tree partly translated.
        If root Is Nothing OrElse ModernRtl.IsArabic Then Return
        Try
            Walk(root)
        Catch ex As Exception
            Log_Error("UiText", "Translate", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Per-form-type cache of DesignedNames results, including empty sets.
    ''' </summary>
    Private Shared ReadOnly _designed As New Dictionary(Of Type, HashSet(Of String))

    ' Control names the designer placed with explicit coordinates for this form,
    ' collected unless the form's resources set RightToLeftLayout.
    Private Shared Function DesignedNames(form As Form) As HashSet(Of String)
        Dim names As HashSet(Of String) = Nothing
        If _designed.TryGetValue(form.GetType(), names) Then Return names
        names = New HashSet(Of String)(StringComparer.Ordinal)
        Try
            Dim rm = New ComponentModel.ComponentResourceManager(form.GetType())
            ' Reads the neutral (invariant) resources, loading them if needed, without falling
            ' back to parent cultures.
            Dim rs = rm.GetResourceSet(Globalization.CultureInfo.InvariantCulture, True, False)
            If rs IsNot Nothing Then
                Dim rtl = rs.GetObject("$this.RightToLeftLayout")
                ' An absent or non-Boolean RightToLeftLayout entry counts as not right-to-left.
                If Not TypeOf rtl Is Boolean OrElse Not CBool(rtl) Then
                    For Each e As DictionaryEntry In rs
                        Dim k As String = Convert.ToString(e.Key)
                        If k.EndsWith(".Location", StringComparison.Ordinal) AndAlso
                           Not k.StartsWith("$", StringComparison.Ordinal) AndAlso
                           Not k.StartsWith(">", StringComparison.Ordinal) Then
                            ' Strips the 9-character ".Location" suffix, so "btnSave.Location"
                            ' gives "btnSave"; keys starting with $ (the form itself) or >
                            ' (designer metadata) are excluded.
                            names.Add(k.Substring(0, k.Length - 9))
                        End If
                    Next
                End If
            End If
        Catch
        End Try
        ' Cached even when empty, so a failed resource read is not retried for that form type.
        _designed(form.GetType()) = names
        Return names
    End Function

    ' GroupBox children (usually AutoSize=false buttons with a fixed Width) are
    ' positioned at their designed left slot. For controls the designer positioned
    ' with explicit coordinates (Dock driven controls are left to layout) the point
    ' is mirrored about the GroupBox content area.
    ' Only runs in English: the designed (Arabic) layout needs no correction.
    Private Shared ReadOnly _mirrored As New ConditionalWeakTable(Of Control, Object)()

    Private Shared Sub MirrorGeometry(c As Control)
        If TypeOf c Is TableLayoutPanel OrElse TypeOf c Is FlowLayoutPanel Then Return
        If Not TypeOf c Is GroupBox Then Return
        Dim form = c.FindForm()
        If form Is Nothing Then Return
        Dim designed As HashSet(Of String) = DesignedNames(form)
        ' An empty set means no coordinate-placed controls were found, or the form is already laid
        ' out right-to-left, so nothing is mirrored.
        If designed.Count = 0 Then Return
        Dim w As Integer = c.ClientSize.Width
        If w <= 0 Then Return
        For Each child As Control In c.Controls
          If child.Dock = DockStyle.None AndAlso Not String.IsNullOrEmpty(child.Name) AndAlso designed.Contains(child.Name) Then
            Dim tagged As Object = Nothing
            ' Each child is mirrored at most once, even across repeated walks; a second mirror
            ' would move it back to its original position.
            If _mirrored.TryGetValue(child, tagged) Then Continue For
            _mirrored.Add(child, True)
            ' Reflects the right edge about the client width: with w=400 and a child spanning
            ' 300–380, Left becomes 20. The result is clamped to at least 3.
            Dim left As Integer = Math.Max(3, w - child.Right)
            If TypeOf child Is Label AndAlso child.RightToLeft = RightToLeft.Yes Then child.RightToLeft = RightToLeft.No
            child.Left = left
            ' an AutoSize Label re-seats its own Left when its size changes,
            ' undoing the mirror; keep it in place
            If child.AutoSize AndAlso TypeOf child Is Label Then
                Dim mc As Control = child
                Dim ml As Integer = left
                ' The handler captures the mirrored left and stays attached for the label's
                ' lifetime.
                AddHandler mc.SizeChanged, Sub() If mc.Left <> ml Then mc.Left = ml
            End If
            Dim a As AnchorStyles = child.Anchor
            Dim l As Boolean = (a And AnchorStyles.Left) <> AnchorStyles.None
            Dim r As Boolean = (a And AnchorStyles.Right) <> AnchorStyles.None
            ' A single horizontal anchor is swapped, while both or neither stay as they are. Top
            ' and Bottom bits are kept.
            If l Xor r Then child.Anchor = (a And Not (AnchorStyles.Left Or AnchorStyles.Right)) Or If(l, AnchorStyles.Right, AnchorStyles.Left)
            Dim lb = TryCast(child, Label)
            ' Fixed-size labels also flip their horizontal text alignment; centred alignments come
            ' back unchanged from MirrorAlign.
            If lb IsNot Nothing AndAlso Not lb.AutoSize Then lb.TextAlign = MirrorAlign(lb.TextAlign)
          End If
        Next
    End Sub

    ''' <summary>
    ''' Swaps left and right within the same row; the three centre values pass through as they are.
    ''' </summary>
    Private Shared Function MirrorAlign(a As ContentAlignment) As ContentAlignment
        Select Case a
            Case ContentAlignment.TopRight : Return ContentAlignment.TopLeft
            Case ContentAlignment.MiddleRight : Return ContentAlignment.MiddleLeft
            Case ContentAlignment.BottomRight : Return ContentAlignment.BottomLeft
            Case ContentAlignment.TopLeft : Return ContentAlignment.TopRight
            Case ContentAlignment.MiddleLeft : Return ContentAlignment.MiddleRight
            Case ContentAlignment.BottomLeft : Return ContentAlignment.BottomRight
            Case Else : Return a
        End Select
    End Function

    ''' <summary>
    ''' Direction reset and mirroring run before any text change. The hook check at the end lets a
    ''' re-walk, for example one triggered by ControlAdded, re-translate a control without
    ''' subscribing its handlers a second time.
    ''' </summary>
    Private Shared Sub Walk(c As Control)
        ' reset a designer-set RightToLeft.Yes to the LTR baseline
        If c.RightToLeft = RightToLeft.Yes Then c.RightToLeft = RightToLeft.No
        Dim flp = TryCast(c, FlowLayoutPanel)
        If flp IsNot Nothing AndAlso flp.FlowDirection = FlowDirection.RightToLeft Then flp.FlowDirection = FlowDirection.LeftToRight
        Dim frmMirror = TryCast(c, Form)
        If frmMirror IsNot Nothing AndAlso frmMirror.RightToLeftLayout Then frmMirror.RightToLeftLayout = False
        MirrorGeometry(c)

        ' Only these control types have their Text translated; text boxes and other inputs keep
        ' their content.
        If TypeOf c Is Form OrElse TypeOf c Is Label OrElse TypeOf c Is ButtonBase OrElse TypeOf c Is GroupBox OrElse TypeOf c Is TabPage Then
            Dim n = Fix(c.Text)
            ' Assigns only when Fix returned a new string, avoiding a needless TextChanged event.
            If Not n Is c.Text Then c.Text = n
        End If

        ' combo list: one-to-one Arabic -> English
        Dim cbo = TryCast(c, ComboBox)
        If cbo IsNot Nothing Then
            Dim tag As Object = Nothing
            ' Combo items are translated at display time through Format, not by changing the items
            ' themselves; the hook table guards against subscribing twice.
            If Not _hooked.TryGetValue(cbo, tag) Then
                AddHandler cbo.Format, fmtHandler
            End If
        End If

        Dim f = TryCast(c, Form)
        ' Tooltips are re-checked across the whole form each time a form is walked.
        If f IsNot Nothing Then TranslateToolTips(f)

        Dim g = TryCast(c, DataGridView)
        If g IsNot Nothing Then
            For Each col As DataGridViewColumn In g.Columns
                col.HeaderText = Fix(col.HeaderText)
            Next
        End If

        Dim ts = TryCast(c, ToolStrip)
        If ts IsNot Nothing Then
            For Each it As ToolStripItem In ts.Items
                WalkItem(it)
            Next
        End If

        For Each child As Control In c.Controls
            Walk(child)
        Next

        Dim hooked As Object = Nothing
        If Not _hooked.TryGetValue(c, hooked) Then
            _hooked.Add(c, True)
            ' ControlAdded re-enters Translate for each new child, so controls added after the
            ' first walk are also converted.
            AddHandler c.ControlAdded, ctrlAdded
            If TypeOf c Is Label OrElse TypeOf c Is ButtonBase OrElse TypeOf c Is GroupBox OrElse TypeOf c Is TabPage Then
                ' Forms are not in this list, so a form caption changed later is not
                ' re-translated.
                AddHandler c.TextChanged, AddressOf OnTextChanged
            End If
            If g IsNot Nothing Then
                AddHandler g.ColumnAdded, colAdded
                AddHandler g.CellFormatting, cellFmt
                AddHandler g.DataBindingComplete, AddressOf OnBindComplete
            End If
        End If
    End Sub

    ' ToolTips are separate non-Control objects assigned per control, so the
    ' Walk tree never sees them: translate them directly, walking the form for
    ' ToolTip fields and each tip's control subtree.
    Private Shared Sub TranslateToolTips(form As Form)
        Try
            ' Reflects over the instance fields of the form's type, public and non-public, and
            ' keeps only those typed as ToolTip.
            For Each f As System.Reflection.FieldInfo In form.GetType().GetFields(
                    Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or
                    Reflection.BindingFlags.NonPublic)
                If Not GetType(ToolTip).IsAssignableFrom(f.FieldType) Then Continue For
                Dim tip = TryCast(f.GetValue(form), ToolTip)
                If tip Is Nothing Then Continue For
                ' Each tip is checked against every control in the form's tree.
                TipTree(tip, form)
            Next
        Catch ex As Exception
            Log_Error("UiText", "ToolTips", ex)
        End Try
    End Sub

    Private Shared Sub TipTree(tip As ToolTip, c As Control)
        ' A control without a tip yields an empty string, which HasArabic rejects.
        Dim t = tip.GetToolTip(c)
        If HasArabic(t) Then tip.SetToolTip(c, En(t))
        For Each child As Control In c.Controls
            TipTree(tip, child)
        Next
    End Sub

    Private Shared Sub WalkItem(item As ToolStripItem)
        ' Text is reassigned even when unchanged; tooltip text is touched only when it is
        ' non-empty.
        item.Text = Fix(item.Text)
        If Not String.IsNullOrEmpty(item.ToolTipText) Then item.ToolTipText = Fix(item.ToolTipText)
        Dim dd = TryCast(item, ToolStripDropDownItem)
        If dd IsNot Nothing Then
            For Each s As ToolStripItem In dd.DropDownItems
                WalkItem(s)
            Next
        End If
    End Sub

#End Region

#Region "Watchers"

    Private Shared ReadOnly fmtHandler As ListControlConvertEventHandler =
        Sub(s, e)
            Dim t = TryCast(e.Value, String)
            ' Only the displayed string changes; the underlying item and the selected value keep
            ' their Arabic text.
            If t IsNot Nothing AndAlso HasArabic(t) Then e.Value = En(t)
        End Sub

    ' runtime Arabic -> English
    Private Shared ReadOnly cellFmt As DataGridViewCellFormattingEventHandler =
        Sub(s, e)
            Dim t = TryCast(e.Value, String)
            ' The language is re-checked on every call, because this handler outlives the walk
            ' that attached it.
            If t Is Nothing OrElse ModernRtl.IsArabic OrElse Not HasArabic(t) Then Exit Sub
            Dim n = En(t)
            If Not n Is t Then
                e.Value = n
                ' FormattingApplied is set only when the text actually changed, so the grid's own
                ' formatting still runs for all other cells.
                e.FormattingApplied = True
            End If
        End Sub

    ' runtime Arabic -> English, for columns added later
    Private Shared ReadOnly colAdded As DataGridViewColumnEventHandler =
        Sub(s, e) e.Column.HeaderText = Fix(e.Column.HeaderText)

    ' runtime Arabic -> English, for controls added later
    Private Shared ReadOnly ctrlAdded As ControlEventHandler =
        Sub(s, e) Translate(e.Control)

    ' runtime Arabic -> English
    Private Shared Sub OnTextChanged(s As Object, e As EventArgs)
        If ModernRtl.IsArabic Then Exit Sub
        Dim c = DirectCast(s, Control)
        Dim n = Fix(c.Text)
        ' Assigning Text raises TextChanged again, but the second pass finds no Arabic and Fix
        ' returns the same instance, so the recursion stops there.
        If Not n Is c.Text Then c.Text = n
    End Sub

    ' runtime Arabic -> English, once the grid's columns settle
    Private Shared Sub OnBindComplete(s As Object, e As DataGridViewBindingCompleteEventArgs)
        Dim g = DirectCast(s, DataGridView)
        Dim refresh As MethodInvoker = Sub()
                                           For Each col As DataGridViewColumn In g.Columns
                                               col.HeaderText = Fix(col.HeaderText)
                                           Next
                                       End Sub
        ' With a handle, BeginInvoke defers the header pass until the current message finishes;
        ' without one, it runs at once.
        If g.IsHandleCreated Then
            g.BeginInvoke(refresh)
        Else
            refresh.Invoke()
        End If
    End Sub

#End Region

End Class
