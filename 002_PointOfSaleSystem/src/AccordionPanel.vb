' Stacks CollapsibleSection controls vertically and lays them out by hand in OnLayout, giving the
' one expanded section all the height the collapsed header strips leave free. Sections join
' through AddSection, and their ExpandedChanged events come back to Section_ExpandedChanged, which
' collapses any other open section and then raises ActiveChanged. SetAvailable hides a section
' without removing it, so VisibleSections and Active skip it. In Compact mode a lazily built row
' of tab buttons replaces the header strips, and SyncTabs recolours those buttons when the active
' section or availability changes.
Option Strict On
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' A container of vertically-stacked <see cref="CollapsibleSection"/>s. Keeps at
''' most one section expanded so the screen never scrolls.
''' </summary>
Public Class AccordionPanel
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' Set while the handler collapses the other sections, so any ExpandedChanged raised by those
    ''' collapses returns early and ActiveChanged fires once, from the outer call.
    ''' </summary>
    Private _arranging As Boolean
    Public Event ActiveChanged As EventHandler

    Public Sub New()
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        Me.BackColor = ModernTheme.Canvas
        Me.AutoScroll = False
    End Sub

    ''' <summary>
    ''' Insertion order is both the top-to-bottom stacking order and the tab-button order.
    ''' </summary>
    Public ReadOnly Property Sections As New List(Of CollapsibleSection)
    ' Sections the current role doesn't expose are set unavailable instead of
    ' being removed from the collection.
    Private ReadOnly _hidden As New HashSet(Of CollapsibleSection)()

    Public Sub AddSection(section As CollapsibleSection)
        Sections.Add(section)
        ' Docking is cleared because OnLayout places each section itself with SetBounds.
        section.Dock = DockStyle.None
        Me.Controls.Add(section)
        AddHandler section.ExpandedChanged, AddressOf Section_ExpandedChanged
        PerformLayout()
    End Sub

    ''' <summary>Shows/hides a section for the current role; a section that is
    ''' hidden is collapsed first.</summary>
    Public Sub SetAvailable(section As CollapsibleSection, available As Boolean)
        If available Then
            _hidden.Remove(section)
        Else
            _hidden.Add(section)
        End If
        ' Collapsing before hiding means a section made available again comes back as a header
        ' strip rather than as a second open section.
        If Not available AndAlso section.Expanded Then section.Expanded = False
        section.Visible = available
        SyncTabs()
        PerformLayout()
    End Sub

    ''' <summary>The section currently filling the stack.</summary>
    Public ReadOnly Property Active As CollapsibleSection
        Get
            ' Nothing when no visible section is expanded, in which case OnLayout draws only
            ' header strips.
            Return VisibleSections.FirstOrDefault(Function(s) s.Expanded)
        End Get
    End Property

    Public ReadOnly Property VisibleSections As List(Of CollapsibleSection)
        Get
            ' Built fresh on each call from _hidden, not from Control.Visible.
            Return Sections.Where(Function(s) Not _hidden.Contains(s)).ToList()
        End Get
    End Property

    Private Sub Section_ExpandedChanged(sender As Object, e As EventArgs)
        Dim opened = DirectCast(sender, CollapsibleSection)
        If _arranging Then Return
        SuspendLayout()
        Try
            ' Only opening a section triggers the sweep; collapsing one leaves the rest alone, so
            ' it is possible for no section to be open.
            If opened.Expanded Then
                _arranging = True
                For Each s In Sections
                    If s IsNot opened AndAlso s.Expanded Then s.Expanded = False
                Next
                _arranging = False
            End If
        Finally
            _arranging = False
            ' Runs even if a setter throws, so the flag is cleared and layout resumes;
            ' ResumeLayout(True) then runs OnLayout with the new sizes.
            ResumeLayout(True)
        End Try
        RaiseEvent ActiveChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Tab-row navigation: when on, the expanded section fills the
    ''' stack below a row of buttons that switch between the sections.</summary>
    Private _compact As Boolean
    Private Const TabRowHeight As Integer = 38
    Private _tabs As System.Windows.Forms.FlowLayoutPanel
    Private ReadOnly _tabButtons As New Dictionary(Of CollapsibleSection, Button)()

    Public Property Compact As Boolean
        Get
            Return _compact
        End Get
        Set(value As Boolean)
            ' No-op when unchanged; the tab row is built on the first switch to compact and
            ' afterwards only shown or hidden.
            If value = _compact Then Return
            _compact = value
            If _compact Then EnsureTabs()
            If _tabs IsNot Nothing Then _tabs.Visible = _compact
            SyncTabs()
            PerformLayout()
            Invalidate(True)
        End Set
    End Property

    Private Sub EnsureTabs()
        If _tabs IsNot Nothing Then Return
        _tabs = New FlowLayoutPanel With {
            .WrapContents = False, .AutoScroll = False, .BackColor = ModernTheme.Canvas,
            .Padding = New Padding(0, 3, 0, 3), .FlowDirection = FlowDirection.LeftToRight
        }
        Controls.Add(_tabs)
        ' Buttons are made only for sections already in Sections at this moment.
        For Each sec In Sections
            ' Local copy so each click lambda captures its own section.
            Dim s = sec
            Dim btn As New Button With {
                .Text = s.Title, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                .Height = 30, .Margin = New Padding(0, 0, 6, 0), .Padding = New Padding(10, 0, 10, 0),
                .FlatStyle = FlatStyle.Flat, .Font = ModernTheme.GetFont(9.75F, FontStyle.Bold),
                .Cursor = Cursors.Hand, .TabStop = False
            }
            btn.FlatAppearance.BorderColor = ModernTheme.Border
            ' Clicking the active tab collapses it, leaving no section open.
            AddHandler btn.Click, Sub() s.Expanded = Not s.Expanded
            _tabButtons(s) = btn
            _tabs.Controls.Add(btn)
        Next
        ' Keeps button colours in step with the section each expand or collapse leaves active.
        AddHandler ActiveChanged, Sub() SyncTabs()
    End Sub

    Private Sub SyncTabs()
        If _tabs Is Nothing Then Return
        For Each kv In _tabButtons
            Dim active = kv.Key.Expanded
            kv.Value.Visible = Not _hidden.Contains(kv.Key)
            kv.Value.BackColor = If(active, ModernTheme.Accent, ModernTheme.Surface)
            kv.Value.ForeColor = If(active, Color.White, ModernTheme.TextPrimary)
            kv.Value.FlatAppearance.BorderSize = If(active, 0, 1)
        Next
    End Sub

    Private Sub LayoutCompact(shown As List(Of CollapsibleSection))
        _tabs.SetBounds(0, 0, ClientSize.Width, TabRowHeight)
        _tabs.BringToFront()
        Dim active = shown.FirstOrDefault(Function(s) s.Expanded)
        For Each sec In shown
            If sec Is active Then
                sec.AccessibleDescription = Nothing
                ' Example: a 500px-high client gives the active section 462px starting at y=38;
                ' the 30px floor keeps the height positive in a very short panel.
                sec.SetBounds(0, TabRowHeight, ClientSize.Width, Math.Max(30, ClientSize.Height - TabRowHeight))
            Else
                ' Collapsed sections normally stack as header strips; in compact
                ' mode the inactive ones are parked off-screen below the client
                ' area instead.
                sec.AccessibleDescription = "layout:parked"
                ' Placed 10px below the client edge, out of view; the AccessibleDescription marks
                ' it as parked and the stacked layout clears it again.
                sec.SetBounds(0, ClientSize.Height + 10, ClientSize.Width, 33)
            End If
        Next
    End Sub

    Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
        MyBase.OnLayout(levent)
        Dim shown = VisibleSections
        If shown.Count = 0 Then Return
        If _compact AndAlso _tabs IsNot Nothing Then
            LayoutCompact(shown)
            Return
        End If
        Const HeadH As Integer = 33
        Dim active = shown.FirstOrDefault(Function(s) s.Expanded)
        ' Example: four visible sections in a 400px client give the open one 400 - 33*3 = 301px,
        ' with the rest at 33px each; the 33px floor takes over when the strips alone exceed the
        ' height, e.g. 15 sections in 400px.
        Dim openH = Math.Max(HeadH, ClientSize.Height - HeadH * (shown.Count - 1))
        Dim y = 0
        For Each s In shown
            Dim h = If(s Is active, openH, HeadH)
            s.AccessibleDescription = Nothing   ' un-park if returning from compact
            s.SetBounds(0, y, ClientSize.Width, h)
            y += h
        Next
    End Sub
End Class
