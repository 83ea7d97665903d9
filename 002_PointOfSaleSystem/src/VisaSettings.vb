' Keeps card-terminal settings as a property bag saved to one XML data file. Save overwrites that
' file and rethrows any failure with a localized prefix. Load returns the stored object, or fresh
' defaults when the file is missing or unreadable.
Imports System.IO
Imports System.Xml.Serialization

Public Class VisaSettings
    Public Property IsVisaEnabled As Boolean = True
    Public Property ConnectionType As String = "SERIAL_USB"
    Public Property MerchantId As String = ""
    Public Property TerminalId As String = ""
    Public Property CurrencyCode As String = "400"
    Public Property TillerUser As String = "pos_user"
    Public Property TillerFullName As String = "POS Cashier"
    Public Property ReceiptPrintingMode As Integer = 3
    Public Property ComPortName As String = "COM1"
    Public Property ProtocolType As Integer = 2
    Public Property EnableMirroring As Boolean = False
    Public Property WebSecureKey As String = ""
    Public Property WebConfigPath As String = ""
End Class

Public Class VisaSettingsManager
    ''' <summary>
    ''' Resolved once on first use, so Save and Load share one path.
    ''' </summary>
    Private Shared ReadOnly FilePath As String = PointOfSale_System.AppPaths.DataFile("VisaSettings.xml", Nothing)

    Public Shared Sub Save(ByVal settings As VisaSettings)
        Try
            Dim serializer As New XmlSerializer(GetType(VisaSettings))
            ' Replaces any existing file contents rather than appending.
            Using writer As New StreamWriter(FilePath)
                serializer.Serialize(writer, settings)
            End Using
        Catch ex As Exception
            Throw New Exception(UiText.T("فشل نظام الـ POS في حفظ إعدادات الماكينة: ") & ex.Message)
        End Try
    End Sub

    Public Shared Function Load() As VisaSettings
        Try
            If File.Exists(FilePath) Then
                Dim serializer As New XmlSerializer(GetType(VisaSettings))
                Using reader As New StreamReader(FilePath)
                    ' Using still disposes the reader after this Return.
                    Return DirectCast(serializer.Deserialize(reader), VisaSettings)
                End Using
            End If
        Catch
        End Try
        ' Reached when the file is absent or the bare Catch swallowed a read or parse error.
        Return New VisaSettings()
    End Function
End Class
