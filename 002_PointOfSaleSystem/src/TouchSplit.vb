' TouchSplit adapts WinForms SplitContainer and Splitter controls for touch: it widens the bar,
' raises minimum panel sizes, paints a dotted grip, remembers positions per user in a small
' key=value file, and resets a split on a double press. Attach and the public AttachSplitter
' overloads hook events once per control (tracked in _attached) and apply a saved position after
' the handle exists. User moves write a fraction (SplitContainer, shared splitter) or a pixel size
' (Splitter with target) through Save or SavePixels. Each write rewrites the whole file under the
' lock on _resets, which also guards the reset actions.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.IO
Imports System.Runtime.CompilerServices

Public NotInheritable Class TouchSplit

    ''' <summary>
    ''' Minimum splitter thickness in pixels, applied to both SplitContainer bars and Splitter
    ''' controls.
    ''' </summary>
    Public Const Width As Integer = 12
    ''' <summary>
    ''' Minimum panel size used when the caller gives none; it only raises smaller values.
    ''' </summary>
    Private Const DefaultMin As Integer = 140
    ''' <summary>
    ''' Weakly keyed, so hooked controls can still be collected; it stops handlers being added twice
    ''' and, for SplitContainers, keeps the key from the first Attach.
    ''' </summary>
    Private Shared ReadOnly _attached As New ConditionalWeakTable(Of Control, String)()
    ''' <summary>
    ''' Reset actions by key; the dictionary also serves as the lock for every file write.
    ''' </summary>
    Private Shared ReadOnly _resets As New Dictionary(Of String, Action)()

    Private Sub New()
    End Sub

    Private Shared ReadOnly Property IniPath As String
        Get
            Return AppPaths.UserFile("splits.ini", Nothing)
        End Get
    End Property

    ''' <summary>
    ''' SplitContainers get a key of form type name plus control name, or "split" when unnamed, so
    ''' unnamed containers on one form share a saved value; plain Splitters only get width, minimums
    ''' and grip, with no persistence.
    ''' </summary>
    Public Shared Sub AttachAll(form As Form)

        If form Is Nothing OrElse form.IsDisposed Then Return

        ' An exception ends the walk, so controls after the failing one stay unhooked.
        Try

            For Each c As Control In Descendants(form)

                Dim sc = TryCast(c, SplitContainer)

                If sc IsNot Nothing Then

                    Attach(sc, form.GetType().Name & "." & If(String.IsNullOrEmpty(sc.Name), "split", sc.Name))

                Else

                    Dim sp = TryCast(c, Splitter)

                    If sp IsNot Nothing Then AttachSplitter(sp)

                End If

            Next

        Catch ex As Exception

            PublicFunctions.Log_Error(form.Name, "TouchSplit.AttachAll", ex)

        End Try

    End Sub

    Public Shared Sub Attach(sc As SplitContainer, key As String, _
                            Optional min1 As Integer = 0, Optional min2 As Integer = 0, _
                            Optional reset As Action = Nothing)

        If sc Is Nothing OrElse sc.IsDisposed Then Return

        Dim existing As String = Nothing
        ' On a repeat call the first key stays in force, even when a different key is passed now.
        Dim first As Boolean = Not _attached.TryGetValue(sc, existing)

        If first Then _attached.Add(sc, key)

        Try

            sc.SplitterWidth = Math.Max(sc.SplitterWidth, Width)

            ' A positive min1 is applied as given; otherwise the minimum is raised to DefaultMin
            ' only when smaller. SafeMin clamps so the two minimums fit the current size.
            If min1 > 0 Then SafeMin(sc, 1, min1) Else If sc.Panel1MinSize < DefaultMin Then SafeMin(sc, 1, DefaultMin)
            If min2 > 0 Then SafeMin(sc, 2, min2) Else If sc.Panel2MinSize < DefaultMin Then SafeMin(sc, 2, DefaultMin)

            ' A reset from a repeat call is filed under the original key, so the double press
            ' handler, which closes over that key, finds it.
            If reset IsNot Nothing Then
                SyncLock _resets
                    _resets(If(first, key, existing)) = reset
                End SyncLock
            End If

            ' Later calls may update minimums and reset but must not add a second set of handlers.
            If Not first Then Return

            If sc.Cursor Is Cursors.VSplit OrElse sc.Cursor Is Cursors.HSplit Then sc.Cursor = Cursors.Default

            AddHandler sc.Paint, Sub(s, e) PaintGrip(sc, e.Graphics)

            ' Shared by the closures below. SplitterMoved saves only after a mouse press, so moves
            ' made by ApplySaved, RestoreDefault or layout are not written back.
            Dim dragging As Boolean = False

            AddHandler sc.MouseDown, Sub(s, e) dragging = True

            AddHandler sc.SplitterMoved, Sub(s, e)
                                             Dim c = CType(s, SplitContainer)
                                             c.Invalidate()
                                             If Not dragging Then Return
                                             dragging = False
                                             Save(key, Fraction(c))
                                         End Sub

            ' The flag is cleared so the move caused by the reset is not saved as a user choice.
            OnDoublePress(sc, Sub()
                                  dragging = False
                                  RestoreDefault(sc, key)
                              End Sub)

            ' BeginInvoke defers the apply until layout has sized the control; ApplySaved does
            ' nothing while width or height is zero.
            AddHandler sc.HandleCreated, Sub()

                                             sc.BeginInvoke(CType(Sub() ApplySaved(sc, key), MethodInvoker))

                                         End Sub

            ' Covers a container whose handle already exists, where HandleCreated will not fire
            ' again.
            If sc.IsHandleCreated Then sc.BeginInvoke(CType(Sub() ApplySaved(sc, key), MethodInvoker))

        Catch ex As Exception

            PublicFunctions.Log_Error("TouchSplit", "Attach:" & key, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Only attached containers count, looked up by the key stored at their first Attach.
    ''' </summary>
    Public Shared Function HasSaved(sc As SplitContainer) As Boolean

        Dim key As String = Nothing

        If sc Is Nothing OrElse Not _attached.TryGetValue(sc, key) Then Return False

        Return Load(key).HasValue

    End Function

    ''' <summary>
    ''' Example: vertical split, client width 812, splitter 12 gives total 800; a saved 0.3 gives
    ''' 240, clamped to Panel1MinSize up to total minus Panel2MinSize (140 to 660 with default
    ''' minimums). Moves of 2 px or less are skipped to avoid jitter.
    ''' </summary>
    Public Shared Sub ApplySaved(sc As SplitContainer, key As String)

        Try

            If sc.IsDisposed OrElse sc.Width <= 0 OrElse sc.Height <= 0 Then Return

            Dim f = Load(key)

            If Not f.HasValue Then Return

            Dim total As Integer = If(sc.Orientation = Orientation.Vertical, sc.ClientSize.Width, sc.ClientSize.Height) - sc.SplitterWidth

            Dim pos As Integer = CInt(total * f.Value)

            pos = Math.Max(sc.Panel1MinSize, Math.Min(pos, total - sc.Panel2MinSize))

            If pos > 0 AndAlso Math.Abs(sc.SplitterDistance - pos) > 2 Then sc.SplitterDistance = pos

        Catch ex As Exception

            PublicFunctions.Log_Error("TouchSplit", "ApplySaved:" & key, ex)

        End Try

    End Sub

    ''' <summary>
    ''' The stored value is removed first so later loads no longer reapply it; then the registered
    ''' reset runs, or the bar is centred.
    ''' </summary>
    Public Shared Sub RestoreDefault(sc As SplitContainer, key As String)

        Save(key, Nothing)

        Dim a As Action = Nothing

        SyncLock _resets

            _resets.TryGetValue(key, a)

        End SyncLock

        Try

            If a IsNot Nothing Then

                a()

            Else

                Dim total As Integer = If(sc.Orientation = Orientation.Vertical, sc.ClientSize.Width, sc.ClientSize.Height) - sc.SplitterWidth

                ' Example: total 800 gives 400, then clamped to the panel minimums.
                sc.SplitterDistance = Math.Max(sc.Panel1MinSize, Math.Min(total \ 2, total - sc.Panel2MinSize))

            End If

        Catch ex As Exception

            PublicFunctions.Log_Error("TouchSplit", "RestoreDefault:" & key, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Persists the target's pixel size under key plus ".px". defaultSize is read now, so a double
    ''' press restores the size at attach time.
    ''' </summary>
    Public Shared Sub AttachSplitter(sp As Splitter, key As String, target As Control, Optional minTarget As Integer = 140, Optional minRest As Integer = 140)

        If sp Is Nothing OrElse target Is Nothing Then Return

        AttachSplitter(sp)

        sp.MinSize = minTarget
        sp.MinExtra = minRest

        Dim horiz As Boolean = (sp.Dock = DockStyle.Top OrElse sp.Dock = DockStyle.Bottom)
        Dim defaultSize As Integer = If(horiz, target.Height, target.Width)
        ' Parent client extent along the split axis; 0 with no parent, which blocks both apply and
        ' save.
        Dim measure As Func(Of Integer) = Function() If(target.Parent Is Nothing, 0, If(horiz, target.Parent.ClientSize.Height, target.Parent.ClientSize.Width))
        Dim apply As Action = Sub()
                                  Try
                                      Dim saved = LoadPixels(key)
                                      Dim total As Integer = measure()
                                      If Not saved.HasValue OrElse total <= 0 Then Return
                                      ' Example: parent 1000 high, minRest 140, splitter 12 gives
                                      ' an upper limit of 848; a saved 900 becomes 848, and
                                      ' nothing goes below minTarget.
                                      Dim v As Integer = Math.Max(minTarget, Math.Min(saved.Value, total - minRest - If(horiz, sp.Height, sp.Width)))
                                      If v = If(horiz, target.Height, target.Width) Then Return
                                      If horiz Then target.Height = v Else target.Width = v
                                  Catch ex As Exception
                                      PublicFunctions.Log_Error("TouchSplit", "Splitter.Apply:" & key, ex)
                                  End Try
                              End Sub

        ' No drag flag here: any SplitterMoved raised by the splitter stores the target's current
        ' size.
        AddHandler sp.SplitterMoved, Sub()
                                         Dim total As Integer = measure()
                                         If total > 0 Then SavePixels(key, If(horiz, target.Height, target.Width))
                                     End Sub

        OnDoublePress(sp, Sub()
                              SavePixels(key, Nothing)
                              If horiz Then target.Height = defaultSize Else target.Width = defaultSize
                          End Sub)

        If sp.IsHandleCreated Then
            sp.BeginInvoke(apply)
        Else
            AddHandler sp.HandleCreated, Sub() sp.BeginInvoke(apply)
        End If

        ' Reapplies on each parent resize, so the saved size is re-clamped as the window changes;
        ' only the parent present at attach time is hooked.
        If target.Parent IsNot Nothing Then AddHandler target.Parent.Resize, Sub() apply()

    End Sub

    ' A double-tap-to-reset gesture on any control.

    Private Shared Sub OnDoublePress(c As Control, action As Action)

        ' Per-control closure state. The default Date makes the first press never count as the
        ' second of a pair.
        Dim lastTime As Date = Nothing
        Dim lastPoint As Point = Point.Empty

        AddHandler c.MouseDown, Sub(s, e)

                                     Dim now As Date = Date.Now

                                     ' A pair must fall within 8 px on each axis and within the
                                     ' system double-click time. Clearing lastTime after firing
                                     ' makes a third press start a new pair instead of firing
                                     ' again.
                                     If Math.Abs(e.X - lastPoint.X) < 8 AndAlso Math.Abs(e.Y - lastPoint.Y) < 8 AndAlso (now - lastTime).TotalMilliseconds <= SystemInformation.DoubleClickTime Then

                                         lastTime = Nothing
                                         action()

                                     Else

                                         lastTime = now
                                         lastPoint = e.Location

                                     End If

                                 End Sub

    End Sub

    ''' <summary>
    ''' Runs once per splitter. The thickness goes on Width for left/right docking and on Height
    ''' otherwise; the public overloads then overwrite MinSize and MinExtra with their own
    ''' arguments.
    ''' </summary>
    Private Shared Sub AttachSplitter(sp As Splitter)

        Dim existing As String = Nothing

        If _attached.TryGetValue(sp, existing) Then Return

        _attached.Add(sp, sp.Name)

        If sp.Dock = DockStyle.Left OrElse sp.Dock = DockStyle.Right Then
            sp.Width = Math.Max(sp.Width, Width)
        Else
            sp.Height = Math.Max(sp.Height, Width)
        End If

        If sp.MinSize < DefaultMin Then sp.MinSize = DefaultMin
        If sp.MinExtra < DefaultMin Then sp.MinExtra = DefaultMin

        AddHandler sp.Paint, Sub(s, e) PaintGrip(sp, e.Graphics)

    End Sub

    ' Set a Min*Size without violating Min1+Min2 < tracking width (which throws).

    Private Shared Sub SafeMin(sc As SplitContainer, panel As Integer, value As Integer)

        ' Uses the outer size, not ClientSize. Example: width 500, splitter 12, other minimum 140
        ' caps a requested 400 at 348. With no size yet the value passes unclamped, and a setter
        ' exception leaves the old minimum.
        Dim total As Integer = If(sc.Orientation = Orientation.Vertical, sc.Width, sc.Height) - sc.SplitterWidth
        Dim other As Integer = If(panel = 1, sc.Panel2MinSize, sc.Panel1MinSize)
        Dim v As Integer = If(total > 0, Math.Min(value, Math.Max(0, total - other)), value)

        Try

            If panel = 1 Then sc.Panel1MinSize = v Else sc.Panel2MinSize = v

        Catch ex As InvalidOperationException

        End Try

    End Sub

    ''' <summary>
    ''' Example: distance 240 over total 800 gives 0.3; a total of zero or less gives 0.5.
    ''' </summary>
    Private Shared Function Fraction(sc As SplitContainer) As Double

        Dim total As Integer = If(sc.Orientation = Orientation.Vertical, sc.ClientSize.Width, sc.ClientSize.Height) - sc.SplitterWidth

        Return If(total <= 0, 0.5, CDbl(sc.SplitterDistance) / CDbl(total))

    End Function

    ''' <summary>
    ''' Fills the bar with the border colour and draws three 6 px dots, 10 px apart, centred along
    ''' the long axis. Paint errors are swallowed so a paint event never throws.
    ''' </summary>
    Private Shared Sub PaintGrip(c As Control, g As Graphics)

        Try

            Dim sc = TryCast(c, SplitContainer)
            Dim r As Rectangle = If(sc IsNot Nothing, sc.SplitterRectangle, c.ClientRectangle)

            If r.Width <= 0 OrElse r.Height <= 0 Then Return

            Using b As New SolidBrush(ModernTheme.Border)
                g.FillRectangle(b, r)
            End Using

            ' Taller than wide means a vertical bar, so the dots are stacked.
            Dim vertical As Boolean = r.Height > r.Width
            Dim mx As Integer = r.X + r.Width \ 2
            Dim my As Integer = r.Y + r.Height \ 2

            g.SmoothingMode = SmoothingMode.AntiAlias

            Using b As New SolidBrush(ModernTheme.TextSecondary)

                For i As Integer = -1 To 1

                    Dim cx As Integer = If(vertical, mx, mx + i * 10)
                    Dim cy As Integer = If(vertical, my + i * 10, my)

                    g.FillEllipse(b, cx - 3, cy - 3, 6, 6)

                Next

            End Using

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' The user id suffix gives each user separate entries in the same file, e.g. "Orders.split|7".
    ''' </summary>
    Private Shared Function StoreKey(key As String) As String

        Return key & "|" & CStr(AppSession.UserID)

    End Function

    ''' <summary>
    ''' Same filter as Load: values outside 0.05 to 0.95 come back as Nothing.
    ''' </summary>
    Public Shared Function SavedFraction(key As String) As Double?

        Return Load(key)

    End Function

    ''' <summary>
    ''' Stores a fraction of caller-measured sizes. This method saves and clears but never applies a
    ''' stored value; SavedFraction is how it is read back.
    ''' </summary>
    Public Shared Sub AttachSharedSplitter(sp As Splitter, key As String, measure As Func(Of Integer), total As Func(Of Integer), reset As Action, Optional minTarget As Integer = 140, Optional minRest As Integer = 140)

        If sp Is Nothing Then Return

        AttachSplitter(sp)

        sp.MinSize = minTarget
        sp.MinExtra = minRest

        AddHandler sp.SplitterMoved, Sub()
                                         Dim t As Integer = total()
                                         ' No range check on write; Load later ignores values
                                         ' outside 0.05 to 0.95.
                                         If t > 0 Then Save(key, measure() / CDbl(t))
                                     End Sub

        OnDoublePress(sp, Sub()
                              Save(key, Nothing)
                              If reset IsNot Nothing Then reset()
                          End Sub)

    End Sub

    ''' <summary>
    ''' Lines look like "key.px|user=value"; the first positive integer wins, and zero, negative or
    ''' unparsable entries are skipped.
    ''' </summary>
    Private Shared Function LoadPixels(key As String) As Integer?

        Try

            If Not File.Exists(IniPath) Then Return Nothing

            Dim prefix As String = StoreKey(key & ".px") & "="

            For Each l In File.ReadAllLines(IniPath)

                Dim v As Integer

                If l.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) AndAlso Integer.TryParse(l.Substring(prefix.Length), v) AndAlso v > 0 Then Return v

            Next

        Catch ex As Exception

            PublicFunctions.Log_Error("TouchSplit", "LoadPixels", ex)

        End Try

        Return Nothing

    End Function

    Private Shared Sub SavePixels(key As String, px As Integer?)

        SyncLock _resets

            Try

                Dim k As String = StoreKey(key & ".px") & "="

                Dim lines As New List(Of String)

                ' Every line with this prefix (any case) is dropped before the new one is added,
                ' so duplicates collapse into one.
                If File.Exists(IniPath) Then lines.AddRange(File.ReadAllLines(IniPath).Where(Function(l) Not l.StartsWith(k, StringComparison.OrdinalIgnoreCase)))

                If px.HasValue Then lines.Add(k & px.Value.ToString(CultureInfo.InvariantCulture))

                File.WriteAllLines(IniPath, lines)

            Catch ex As Exception

                PublicFunctions.Log_Error("TouchSplit", "SavePixels", ex)

            End Try

        End SyncLock

    End Sub

    ' Read the stored fraction. Nothing if the key is unset or out of range.

    Private Shared Function Load(key As String) As Double?

        ' Values near the edges are not restored, so a collapsed panel is never brought back; an
        ' out-of-range line does not stop the search.
        Try

            If Not File.Exists(IniPath) Then Return Nothing

            Dim prefix As String = StoreKey(key) & "="

            For Each l In File.ReadAllLines(IniPath)

                If l.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then

                    Dim v As Double

                    If Double.TryParse(l.Substring(prefix.Length), NumberStyles.Float, CultureInfo.InvariantCulture, v) AndAlso v > 0.05 AndAlso v < 0.95 Then Return v

                End If

            Next

        Catch ex As Exception

            PublicFunctions.Log_Error("TouchSplit", "Load", ex)

        End Try

        Return Nothing

    End Function

    ' Write (or, with value nothing, remove) one key, sparing the file's other
    ' lines. Held to one write at a time.

    Private Shared Sub Save(key As String, value As Double?)

        ' Same lock as SavePixels, so fraction and pixel writes never interleave their
        ' read-filter-write steps.
        SyncLock _resets

            Try

                Dim k As String = StoreKey(key) & "="

                Dim lines As New List(Of String)

                If File.Exists(IniPath) Then lines.AddRange(File.ReadAllLines(IniPath).Where(Function(l) Not l.StartsWith(k, StringComparison.OrdinalIgnoreCase)))

                ' Four decimals in the invariant culture, so Load parses it the same way under any
                ' locale, e.g. 0.3 is written as 0.3000.
                If value.HasValue Then lines.Add(k & value.Value.ToString("0.0000", CultureInfo.InvariantCulture))

                File.WriteAllLines(IniPath, lines)

            Catch ex As Exception

                PublicFunctions.Log_Error("TouchSplit", "Save", ex)

            End Try

        End SyncLock

    End Sub

    ' Every control beneath a root.

    Friend Shared Iterator Function Descendants(root As Control) As IEnumerable(Of Control)

        ' Recursive depth-first walk: each control is yielded before its children.
        For Each c As Control In root.Controls

            Yield c

            For Each d In Descendants(c)

                Yield d

            Next

        Next

    End Function

End Class
