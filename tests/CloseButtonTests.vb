Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms
Imports PointOfSale_System

' A borderless screen opened as the program opens it has its own close
' button where a user sees and clicks it, and the opening cash window forced by the POS closes
' after its save, through the screens' own code against the SQL Server stand-in.
<Collection("Database")>
Public Class CloseButtonTests
    Private Shared _cs As String

    Public Sub New(sql As SqlStandIn)
        sql.UseMigratedDatabase("CloseButton", _cs)
    End Sub

    ' As Frm_Main.MidShowForm opens a dialog screen: the exit button shows a caption, the window
    ' found at its centre on the display is the button itself (not the toolbar), and its click
    ' closes the screen.
    <Fact>
    Public Sub BranchesScreenCloseButtonIsVisibleOnTopAndClosesIt()
        Dim caption As String = Nothing, visible As Boolean, atCentre As Control = Nothing
        Dim exitButton As Button = Nothing, stillOpen As Boolean = True
        RunUi(Sub()
                  Using dlg As New Frm_Branches()
                      AppPermissions.Apply(dlg)
                      AddHandler dlg.Shown, Sub(s, ev) ScreenStyle.Apply(dlg)
                      AddHandler dlg.Shown,
                          Sub(s, ev)
                              dlg.BeginInvoke(New MethodInvoker(
                                  Sub()
                                      Settle()
                                      exitButton = DirectCast(dlg.Controls.Find("Btn_CloseSol", True).Single(), Button)
                                      caption = exitButton.Text
                                      visible = exitButton.Visible
                                      atCentre = ControlAt(exitButton.PointToScreen(New Point(exitButton.Width \ 2, exitButton.Height \ 2)))
                                      If atCentre Is exitButton Then exitButton.PerformClick()
                                      Settle()
                                      stillOpen = dlg.Visible
                                      If stillOpen Then dlg.DialogResult = DialogResult.Cancel
                                  End Sub))
                          End Sub
                      ScreenChrome.ShowSubScreen(dlg, Nothing)
                  End Using
              End Sub)
        Assert.True(visible)
        Assert.Equal("×", caption)
        Assert.Same(exitButton, atCentre)
        Assert.False(stillOpen)
    End Sub

    ' As EnsureCashSession opens it: the opening cash saved with the window's own button is in
    ' the database and the window is closed.
    <Fact>
    Public Sub OpeningCashWindowClosesAfterItsSave()
        Dim stillOpen As Boolean = True
        RunUi(Sub()
                  Using form As New Frm_BeginCash With {.IsSale = True}
                      AddHandler form.Shown,
                          Sub(s, ev)
                              form.BeginInvoke(New MethodInvoker(
                                  Sub()
                                      Settle()
                                      ' The number pad the window opens on its box is answered first.
                                      For Each pad In Application.OpenForms.OfType(Of Frm_KeyPad)().ToList()
                                          pad.DialogResult = DialogResult.Cancel
                                      Next
                                      Settle()
                                      form.Controls.Find("txt_begnCash", True).Single().Text = "125"
                                      DirectCast(form.Controls.Find("Btn_Save", True).Single(), Button).PerformClick()
                                      Settle()
                                      stillOpen = form.Visible
                                      If stillOpen Then form.DialogResult = DialogResult.Cancel
                                  End Sub))
                          End Sub
                      ScreenChrome.ShowDialogFit(form, Nothing)
                  End Using
              End Sub)
        Assert.False(stillOpen)
        Assert.Equal("125", Scalar("SELECT TOP 1 CAST(CashValue AS INT) FROM dbo.Tbl_BeginCash ORDER BY ID DESC"))
    End Sub

    Private Shared Sub RunUi(action As Action)
        Dim failure As Exception = Nothing
        Dim worker As New Thread(Sub()
                                     Try
                                         action()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub)
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        If Not worker.Join(120000) Then Throw New TimeoutException("A window was left open.")
        If failure IsNot Nothing Then Throw New InvalidOperationException(failure.Message, failure)
    End Sub

    ' Lets queued layout, painting and the window system's restacking take place.
    Private Shared Sub Settle()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Thread.Sleep(30)
        Next
    End Sub

    ' The control whose window the display shows at a screen point: the deepest X window under
    ' Mono, WindowFromPoint on Windows.
    Private Shared Function ControlAt(p As Point) As Control
        If Type.GetType("Mono.Runtime") Is Nothing Then Return Control.FromChildHandle(WindowFromPoint(p))
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Try
            Dim root As IntPtr = XDefaultRootWindow(display), window As IntPtr = root, child As IntPtr
            Dim dx As Integer, dy As Integer
            Do
                If Not XTranslateCoordinates(display, root, window, p.X, p.Y, dx, dy, child) OrElse child = IntPtr.Zero Then Exit Do
                window = child
            Loop
            Return Control.FromChildHandle(window)
        Finally
            XCloseDisplay(display)
        End Try
    End Function

    <DllImport("user32.dll")>
    Private Shared Function WindowFromPoint(p As Point) As IntPtr
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XCloseDisplay(display As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XDefaultRootWindow(display As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XTranslateCoordinates(display As IntPtr, src As IntPtr, dest As IntPtr, x As Integer, y As Integer,
                                                  ByRef destX As Integer, ByRef destY As Integer, ByRef child As IntPtr) As Boolean
    End Function

    Private Shared Function Scalar(sqlText As String) As String
        Return Convert.ToString(SqlStandIn.Scalar(_cs, sqlText))
    End Function
End Class
