Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices

Public Module mdlprint

    ''' <summary>Sends bytes straight to a printer queue, bypassing the driver (ESC/POS commands).</summary>
    Public NotInheritable Class RawPrinter
        ''' <summary>
        ''' The private constructor stops instances from being made, so the class is used only
        ''' through its shared members.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>Each character as one byte (ESC/POS commands, Latin-1 text); other characters become "?".</summary>
        Public Shared Function ToBytes(text As String) As Byte()
            ' A Nothing text is treated as an empty string, so the method returns an empty array
            ' instead of failing.
            Dim s As String = If(text, "")
            ' In VB the bound is the highest index, so a length of 0 gives data(-1), which is a
            ' zero-length array.
            Dim data(s.Length - 1) As Byte
            For i As Integer = 0 To s.Length - 1
                Dim c As Integer = AscW(s(i))
                ' Each UTF-16 unit maps to one byte: "é" (233) stays 233, while "€" (8364) is out
                ' of range and becomes 63, the code of "?". A character stored as a surrogate pair
                ' therefore becomes two "?" bytes.
                data(i) = CByte(If(c >= 0 AndAlso c <= 255, c, AscW("?"c)))
            Next
            Return data
        End Function

        ''' <summary>Throws when the queue can't be reached or refuses the job.</summary>
        Public Shared Sub PrintRaw(printerName As String, text As String)
            If String.IsNullOrWhiteSpace(printerName) Then Throw New ArgumentException("No printer name.", NameOf(printerName))
            Dim data As Byte() = ToBytes(text)
            ' Only Win32NT uses the spooler API. Every other platform value, including Unix and
            ' MacOSX, goes through lp.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                SpoolWindows(printerName.Trim(), data)
            Else
                SpoolLp(printerName.Trim(), data)
            End If
        End Sub

        ' Unix: the printing system's lp, raw mode, job on standard input.
        Private Shared Sub SpoolLp(printerName As String, data As Byte())
            ' Double quotes are stripped from the name so it cannot close the quoted argument
            ' early. "-o raw" passes the bytes through without filtering, "-s" silences lp's job
            ' message, and "-d" names the destination.
            Dim psi As New ProcessStartInfo("lp", "-s -o raw -d """ & printerName.Replace("""", "") & """") With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardError = True,
                .RedirectStandardOutput = True, .CreateNoWindow = True}
            Using p As Process = Process.Start(psi)
                ' Both output pipes are drained asynchronously before the job is written, so lp
                ' cannot stall on a full pipe while this process is still writing its input. The
                ' standard error task is kept for the failure message.
                Dim errText = p.StandardError.ReadToEndAsync()
                p.StandardOutput.ReadToEndAsync()
                p.StandardInput.BaseStream.Write(data, 0, data.Length)
                ' Closing standard input is what tells lp the job has ended; without it, lp would
                ' wait and the 15-second limit would expire.
                p.StandardInput.Close()
                ' If lp has not exited within 15 seconds, the process is killed. A failed kill
                ' (for example, if it just exited) is ignored, and the call reports a timeout
                ' either way.
                If Not p.WaitForExit(15000) Then
                    Try
                        p.Kill()
                    Catch ex As Exception
                    End Try
                    Throw New IOException("lp did not finish for printer " & printerName)
                End If
                ' Result waits for the standard error read to finish, so the message holds
                ' everything lp wrote before exiting.
                If p.ExitCode <> 0 Then Throw New IOException("lp failed for printer " & printerName & ": " & errText.Result.Trim())
            End Using
        End Sub

        ''' <summary>
        ''' Fields are laid out in order as Unicode strings to match the spooler's DOC_INFO_1 (level
        ''' 1). pOutputFile is left Nothing, which is passed as a null pointer.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Private Class DOCINFO
            Public pDocName As String
            Public pOutputFile As String
            Public pDataType As String
        End Class

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, SetLastError:=True)>
        Private Shared Function OpenPrinter(pPrinterName As String, ByRef phPrinter As IntPtr, pDefault As IntPtr) As Boolean
        End Function
        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, SetLastError:=True)>
        Private Shared Function StartDocPrinter(hPrinter As IntPtr, level As Integer, <[In]> di As DOCINFO) As Integer
        End Function
        <DllImport("winspool.drv", SetLastError:=True)>
        Private Shared Function StartPagePrinter(hPrinter As IntPtr) As Boolean
        End Function
        <DllImport("winspool.drv", SetLastError:=True)>
        Private Shared Function WritePrinter(hPrinter As IntPtr, pBytes As Byte(), dwCount As Integer, ByRef dwWritten As Integer) As Boolean
        End Function
        <DllImport("winspool.drv", SetLastError:=True)>
        Private Shared Function EndPagePrinter(hPrinter As IntPtr) As Boolean
        End Function
        <DllImport("winspool.drv", SetLastError:=True)>
        Private Shared Function EndDocPrinter(hPrinter As IntPtr) As Boolean
        End Function
        <DllImport("winspool.drv", SetLastError:=True)>
        Private Shared Function ClosePrinter(hPrinter As IntPtr) As Boolean
        End Function

        ' Windows: the spooler's RAW data type.
        Private Shared Sub SpoolWindows(printerName As String, data As Byte())
            Dim h As IntPtr = IntPtr.Zero
            ' If OpenPrinter fails, no handle exists, so the exception is thrown before the Try
            ' block and ClosePrinter is not called.
            If Not OpenPrinter(printerName, h, IntPtr.Zero) Then Throw New Win32Exception(Marshal.GetLastWin32Error())
            Try
                ' StartDocPrinter returns the job id, or 0 on failure. Its Nothing output file
                ' sends the job to the printer rather than to a file.
                If StartDocPrinter(h, 1, New DOCINFO With {.pDocName = "POS raw", .pDataType = "RAW"}) = 0 Then Throw New Win32Exception(Marshal.GetLastWin32Error())
                Dim written As Integer = 0
                ' AndAlso skips WritePrinter when StartPagePrinter fails, leaving written at 0.
                Dim ok As Boolean = StartPagePrinter(h) AndAlso WritePrinter(h, data, data.Length, written)
                ' The error code is captured now, before EndPagePrinter and EndDocPrinter can
                ' overwrite the last error.
                Dim err As Integer = Marshal.GetLastWin32Error()
                ' The page and the document are ended even after a failed write so the job is
                ' closed off; their own results are not checked.
                EndPagePrinter(h)
                EndDocPrinter(h)
                ' A short write also counts as failure. In that case err may be 0 if every call
                ' reported success.
                If Not ok OrElse written <> data.Length Then Throw New Win32Exception(err)
            Finally
                ' The handle is closed here on every path after OpenPrinter succeeds, including
                ' when StartDocPrinter throws.
                ClosePrinter(h)
            End Try
        End Sub
    End Class

End Module
