' Stand-in for the Crystal Reports runtime (CrystalDecisions.Windows.Forms): the viewer shows the report's
' plain text (ReportDocument.ToText) in a read-only text box.
Imports System.Drawing
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine

Namespace CrystalDecisions.Windows.Forms

    Public Enum ToolPanelViewType
        None = 0
    End Enum

    Public Class CrystalReportViewer
        Inherits Control

        Private ReadOnly _box As New TextBox() With {
            .Multiline = True, .ReadOnly = True, .WordWrap = False, .ScrollBars = ScrollBars.Both,
            .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 10.0F)}
        Private _source As Object

        Public Sub New()
            Controls.Add(_box)
        End Sub

        Public Property ActiveViewIndex As Integer
        Public Property ToolPanelView As ToolPanelViewType

        Public Property BorderStyle As System.Windows.Forms.BorderStyle
            Get
                Return _box.BorderStyle
            End Get
            Set(value As System.Windows.Forms.BorderStyle)
                _box.BorderStyle = value
            End Set
        End Property

        Public Property ReportSource As Object
            Get
                Return _source
            End Get
            Set(value As Object)
                _source = value
                ShowReport()
            End Set
        End Property

        ' Shown again when the window opens, so changes made after ReportSource was set are seen.
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            ShowReport()
        End Sub

        Private Sub ShowReport()
            Dim report = TryCast(_source, ReportDocument)
            _box.Text = If(report Is Nothing, "", report.ToText())
        End Sub
    End Class

End Namespace
