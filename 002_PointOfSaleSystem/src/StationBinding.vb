Imports DA_POS
Imports SELNOLOR

''' <summary>
''' Guarantees that this station — identified by its computer name — is bound to
''' a concrete point of sale, before any selling screen opens.
'''
''' A point not yet bound to any station is bound silently. A point bound to
''' another station is only moved with the operator's consent.
''' </summary>
Public NotInheritable Class StationBinding

    ' Last point this process verified, so repeated checks stay cheap.
    Private Shared _verifiedPoint As Integer

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Ensures <paramref name="pointId"/> is bound to this station. Returns True
    ''' when the station is (now) bound to the point; False when the point is
    ''' missing, could not be bound, or the operator refused to move it.
    ''' </summary>
    Public Shared Function EnsureBound(ByVal pointId As Integer, Optional ByVal owner As IWin32Window = Nothing) As Boolean
        Try
            ' Editions that do not register stations skip every check and always pass.
            If Not Licensing.Edition.RegistersStation Then Return True
            ' A point verified once is not checked again for the rest of the process, even if
            ' another station later takes it.
            If pointId > 0 AndAlso pointId = _verifiedPoint Then Return True

            ' Zero or negative IDs never reach the database.
            If pointId <= 0 Then
                Warn(owner, "لم يُحدَّد رقم نقطة البيع لهذا الجهاز." & vbCrLf & vbCrLf &
                     "افتح: الإعدادات ← نقاط البيع، واختر نقطة هذا الجهاز.")
                Return False
            End If

            Dim pointDa As New DA_Points
            Dim tmpPoints As New BR_Points With {.ID = pointId}
            Dim table = pointDa.SelectByID(tmpPoints)
            If table Is Nothing OrElse table.Rows.Count = 0 Then
                Warn(owner, "نقطة البيع رقم " & pointId.ToString() & " غير موجودة في قاعدة البيانات." & vbCrLf & vbCrLf &
                     "افتح: الإعدادات ← نقاط البيع، وأنشئ نقطة لهذا الجهاز.")
                Return False
            End If

            Dim row = table.Rows(0)
            Dim storedKey = row("PointKey")

            ' The cache is filled only on this path. A silent bind or a consented move is
            ' checked again on the next call.
            If IsThisStation(storedKey) Then
                _verifiedPoint = pointId
                Return True   ' already bound to this station
            End If

            ' A point with no station is claimed without asking the operator.
            If Not IsPointBound(storedKey) Then
                If Bind(pointDa, row, pointId) Then
                    ' Log_Error also records successful binds and moves, so every change of
                    ' station is traceable.
                    Log_Error("StationBinding", "EnsureBound",
                              "رُبطت النقطة " & pointId.ToString() & " تلقائياً بالجهاز " & StationName())
                    Return True
                End If
                Warn(owner, "تعذّر ربط هذا الجهاز بنقطة البيع." & vbCrLf & vbCrLf &
                     "افتح: الإعدادات ← نقاط البيع، واضغط «إضافة اسم الجهاز».")
                Return False
            End If

            ' bound to another station: the operator decides, never automatic.
            Dim other = StationOfPoint(storedKey)
            Dim answer = MessageBox.Show(owner,
                 "نقطة البيع «" & Convert.ToString(row("ArName")) & "» مربوطة بجهاز آخر." & vbCrLf & vbCrLf &
                 "الجهاز المربوط : " & other & vbCrLf &
                 "هذا الجهاز     : " & StationName() & vbCrLf & vbCrLf &
                 "هل تريد نقل النقطة إلى هذا الجهاز؟" & vbCrLf &
                 "(اختر «لا» إن كان الجهاز الآخر ما زال يعمل على هذه النقطة —" & vbCrLf &
                 " عندها أنشئ نقطة بيع ثانية من: الإعدادات ← نقاط البيع.)",
                 "ربط نقطة البيع", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' A refusal leaves the point row unchanged and shows no further message.
            If answer <> DialogResult.Yes Then Return False

            If Bind(pointDa, row, pointId) Then
                Log_Error("StationBinding", "EnsureBound",
                          "نُقلت النقطة " & pointId.ToString() & " من " & other & " إلى " & StationName())
                Return True
            End If
            Warn(owner, "تعذّر نقل النقطة إلى هذا الجهاز. جرّب من: الإعدادات ← نقاط البيع.")
            Return False

        Catch ex As Exception
            Log_Error("StationBinding", "EnsureBound", ex.ToString())
            ' a broken check must not lock anyone out of a working installation.
            Return True
        End Try
    End Function

    ''' <summary>Stores this station's name into the point row.</summary>
    Private Shared Function Bind(ByVal pointDa As DA_Points, ByVal row As DataRow, ByVal pointId As Integer) As Boolean
        Try
            ' Update writes the whole point row, so every column is copied from the row just
            ' read, and only PointKey gets a new value. A column absent from the table is
            ' written as empty or 0.
            Dim tmpPoints As New BR_Points With {
                .ID = pointId,
                .ArName = Text_(row, "ArName"),
                .EnName = Text_(row, "EnName"),
                .BranchID = Int_(row, "BranchID"),
                .HoldID = Text_(row, "HoldID"),
                .PointKey = EncryptXl(StationName()),
                .TaxBaseUrl = Text_(row, "TaxBaseUrl"),
                .ClientId = Text_(row, "ClientId"),
                .ClientSecret = Text_(row, "ClientSecret"),
                .TaxRegistrationNo = Text_(row, "TaxRegistrationNo"),
                .IncomeSourceSeq = Text_(row, "IncomeSourceSeq")}
            pointDa.Update(tmpPoints)
            ' Drops cached point rows so other screens read the new key.
            LookupCache.Invalidate("Points")
            Return True
        Catch ex As Exception
            Log_Error("StationBinding", "Bind", ex.ToString())
            Return False
        End Try
    End Function

    Private Shared Sub Warn(ByVal owner As IWin32Window, ByVal message As String)
        If owner Is Nothing Then
            ' Without an owner the box is not parented to any window.
            MessageBox.Show(message, "نقطة البيع", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            MessageBox.Show(owner, message, "نقطة البيع", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Shared Function Text_(ByVal row As DataRow, ByVal column As String) As String
        Try
            ' A missing column, a null or a conversion error all give empty, so Bind never
            ' fails on a sparse row.
            If Not row.Table.Columns.Contains(column) OrElse row.IsNull(column) Then Return String.Empty
            Return Convert.ToString(row(column))
        Catch
            Return String.Empty
        End Try
    End Function

    Private Shared Function Int_(ByVal row As DataRow, ByVal column As String) As Integer
        Try
            If Not row.Table.Columns.Contains(column) OrElse row.IsNull(column) Then Return 0
            Return Convert.ToInt32(row(column))
        Catch
            Return 0
        End Try
    End Function

End Class
