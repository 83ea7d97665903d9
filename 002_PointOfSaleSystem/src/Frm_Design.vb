''' <summary>
''' Base form of the program's screens. It holds lbl_Error, the status line at the bottom of
''' the form where each screen reports the result of its last action (green for done, red for
''' an error).
''' </summary>
Public Class Frm_Design
    Inherits Form

    Protected Friend WithEvents lbl_Error As Label

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lbl_Error = New Label()
        Me.SuspendLayout()
        Me.lbl_Error.Dock = DockStyle.Bottom
        Me.lbl_Error.Font = New Font("Tahoma", 10.0!, FontStyle.Bold)
        Me.lbl_Error.Margin = New Padding(0)
        Me.lbl_Error.Size = New Size(800, 24)
        Me.lbl_Error.TabIndex = 0
        Me.lbl_Error.TextAlign = ContentAlignment.MiddleCenter
        Me.lbl_Error.Name = "lbl_Error"
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(800, 450)
        Me.Controls.Add(Me.lbl_Error)
        Me.KeyPreview = True
        Me.Name = "Frm_Design"
        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
