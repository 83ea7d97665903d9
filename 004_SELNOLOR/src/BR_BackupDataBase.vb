''' <summary>
''' Settings holder for database backups: an ID, path strings and an automatic-backup flag.
''' </summary>
Public Class BR_BackupDataBase
    Public Property ID As Integer = -1
    Public Property BathBackup As String = ""
    Public Property ExternalBath As String = ""
    Public Property RefreshedLocation As String = ""
    Public Property AutomaticBackup As Boolean = False
End Class
