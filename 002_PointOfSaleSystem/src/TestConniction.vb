' Checks whether the main and secondary SQL Server connection strings held by Connection can be
' opened, trying copies whose 'Timeout=45' becomes 'Timeout=15'. Open failures are caught and
' reported as False. The main check also re-tests any stored secondary string and, if that fails,
' clears it and saves My.Settings.
Imports System.Data.SqlClient
Imports GeneralApp

Public Class TestConniction

    Public Shared NewConn As String
    Public Shared NewConnAcc As String
    '''''''''''''''''''''''''''''''''''اختبار الاتصال بقاعده البيانات''''''''''''''''''''''''''''''''''''''''
    Public Shared Function TestSqlConn() As Boolean
        Return CheckMainConnection()
    End Function
    Public Shared Function CheckMainConnection() As Boolean
        Dim connected As Boolean
        Dim sqlConn As New SqlClient.SqlConnection

        ' Replace matches only the exact text 'Timeout=45'; otherwise the string is used
        ' unchanged.
        NewConn = Replace(Connection.ConnectionString, "Timeout=45", "Timeout=15")
        sqlConn.ConnectionString = NewConn
        Try
            sqlConn.Open()
            connected = True

        Catch ex As Exception
            connected = False
        Finally

            ' Runs in Finally, so the secondary check and clearing happen whether or not the main
            ' open succeeded, without affecting the returned value.
            If Not Connection.ConnectionStringAcc = "" Then
                If TestSqlConnAcc() = False Then
                    Connection.AddToMySettingsAcc("")
                    My.Settings.Save()
                End If
            End If

            Try
                sqlConn.Close()
            Catch ex As Exception
            End Try

        End Try
        Return connected
    End Function
    Public Shared Function TestSqlConnAcc() As Boolean
        Return TestConnictionAcc()
    End Function

    Public Shared Function TestConnictionAcc() As Boolean
        Dim Connected As Boolean
        Dim SQLConn As New SqlClient.SqlConnection

        NewConnAcc = Replace(Connection.ConnectionStringAcc, "Timeout=45", "Timeout=15")
        SQLConn.ConnectionString = NewConnAcc
        Try
            SQLConn.Open()
            Connected = True

        Catch ex As Exception
            Connected = False
        Finally

            Try
                SQLConn.Close()
            Catch ex As Exception

            End Try

        End Try
        Return Connected
    End Function

End Class
