Imports SELNOLOR.BR_PointOfSale
Imports DA_POS.DA_PointOfSale

Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class Frm_SalesPOS
    Inherits PointOfSale_System.Frm_Design

    'Required by the Windows Form Designer

    ' Keypad's design (control -> rectangle), captured lazily on first fit.

    ' Scales Gb_Calc so its keys fit the available window. Everything inside is
    ' positioned with absolute coordinates, so scaling the keys' Top/Height
    ' proportionally and the enclosing Height keeps the aspect and avoids overlap.
    Private Sub FitKeypad()
        Try
            ' Exits before the design is captured when there is no parent or no height, for
            ' example while minimised.
            Dim Holder As Control = Gb_Calc.Parent : If Holder Is Nothing OrElse Holder.ClientSize.Height <= 0 Then Exit Sub

            ' Captured once, so every later fit scales from the designed bounds rather than
            ' compounding rounding from an earlier fit.
            If _calcDesign Is Nothing Then
                _calcDesign = New Dictionary(Of Control, Rectangle)
                For Each Ctl As Control In Gb_Calc.Controls
                    ' Docked controls are left out because docking sets their bounds.
                    If Ctl.Dock = DockStyle.None Then _calcDesign(Ctl) = Ctl.Bounds
                Next
                _calcDesignHeight = Gb_Calc.Height : _doneDesignHeight = Btn_Done.Height
            End If

            ' Keep the key layout as designed, with room for padding/borders.
            Dim Available As Integer = Holder.ClientSize.Height - 8
            ' Never grows past the designed height, only shrinks, and not below 260 px unless the
            ' design is smaller. Example: design 400, available 300 gives 300 and a scale of 0.75.
            Dim TargetH As Integer = Math.Min(_calcDesignHeight, Math.Max(260, Available))
            Dim Scale As Double = TargetH / _calcDesignHeight

            Gb_Calc.SuspendLayout()
            Gb_Calc.Height = TargetH
            Btn_Done.Height = Math.Max(48, CInt(_doneDesignHeight * Scale))

            For Each Entry As KeyValuePair(Of Control, Rectangle) In _calcDesign
                Entry.Key.Top = CInt(Entry.Value.Top * Scale)

                ' Text boxes keep their own height; all other controls scale
                ' with a 26 px minimum.
                If Not TypeOf Entry.Key Is TextBox Then Entry.Key.Height = Math.Max(26, CInt(Entry.Value.Height * Scale))
            Next
            Gb_Calc.ResumeLayout(True)
            ' Max(0) keeps the left edge visible when the holder is narrower than the panel.
            Gb_Calc.Left = Math.Max(0, (Holder.ClientSize.Width - Gb_Calc.Width) \ 2)
            Gb_Calc.Top = Math.Max(4, (Holder.ClientSize.Height - TargetH) \ 2)
            Gb_Calc.BringToFront()
        Catch Ex As Exception
            ' Logged, not rethrown, so the sale continues.
            Log_Error(Me.Name, "FitKeypad", Ex)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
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
