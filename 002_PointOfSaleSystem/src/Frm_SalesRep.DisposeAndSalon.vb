' Releases the form's designer components on disposal and, outside salon mode, hides barber-share
' objects in a Crystal report by scanning every section's report objects for matching formula
' names or text.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Frm_SalesRep
    Inherits Frm_Design

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures the base form is disposed even if releasing components throws.
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Hides barber commission lines and "نسبة الحلاق" signature text when SalonMode=0.
    ''' </summary>
    Friend Shared Sub HideBarberShareUnlessSalon(ByVal report As ReportDocument)
        ' A true SalonMode returns before the report is touched, leaving every object visible.
        If AppOptions.SalonMode Then Return
        Try
            For Each sec As CrystalDecisions.CrystalReports.Engine.Section In report.ReportDefinition.Sections
                For Each ro As CrystalDecisions.CrystalReports.Engine.ReportObject In sec.ReportObjects
                    Dim suppress As Boolean = False
                    Dim fld As CrystalDecisions.CrystalReports.Engine.FieldObject = TryCast(ro, CrystalDecisions.CrystalReports.Engine.FieldObject)
                    If fld IsNot Nothing AndAlso fld.DataSource IsNot Nothing Then
                        Dim fn As String = If(fld.DataSource.FormulaName, "")
                        ' Matching is case-insensitive substring, so a formula named "mySumTotal"
                        ' is also suppressed; a missing formula name becomes empty and matches
                        ' nothing.
                        If fn.IndexOf("barerPer", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                           fn.IndexOf("SumTot", StringComparison.OrdinalIgnoreCase) >= 0 Then
                            suppress = True
                        End If
                    End If
                    Dim txt As CrystalDecisions.CrystalReports.Engine.TextObject = TryCast(ro, CrystalDecisions.CrystalReports.Engine.TextObject)
                    If txt IsNot Nothing AndAlso (If(txt.Text, "")).Contains("نسبة الحلاق") Then
                        suppress = True
                    End If
                    If suppress Then
                        ' This only ever turns suppression on and never re-enables hidden objects.
                        ro.ObjectFormat.EnableSuppress = True
                    End If
                Next
            Next
        Catch ex As Exception
            ' An exception ends the scan, so objects already suppressed stay hidden while later
            ' ones stay visible.
            PublicFunctions.Log_Error("Frm_SalesRep", "HideBarberShareUnlessSalon", ex)
        End Try
    End Sub

End Class
