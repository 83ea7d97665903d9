' Returns the language list from SP_Language. The public method routes through
' GeneralApp.LookupCache, and the private method does the actual database read.
Imports Microsoft.VisualBasic
Imports System
  
Imports System.Data
Imports System.Data.SqlClient
Imports GeneralApp.Connection
Imports SELNOLOR

Public Class DA_Languages

    ''' <summary>Gets all languages, cached per current language.</summary>
    Public Shared Function GetAllLanguages() As DataTable
        ' The key ends with the current LanguageID, so each language setting gets its own cache
        ' entry. The lambda leaves it to LookupCache to decide when the database read runs.
        Dim cacheKey = "DA_Languages.GetAllLanguages|" & PublicVariables.LanguageID
        Return GeneralApp.LookupCache.Get(cacheKey, Function() GetAllLanguagesFromDb())
    End Function

    Private Shared Function GetAllLanguagesFromDb() As DataTable
        Dim cmd As SqlCommand
        Dim Con As New SqlConnection(ConStr)
        Dim Obj_Da As New SqlDataAdapter
        Dim Obj_Dt As New DataTable
        Try
            cmd = New SqlCommand()
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "SP_Language"
            cmd.Parameters.AddWithValue("@Type", "GetAllLanguages")
            Obj_Da.SelectCommand = cmd
            Obj_Da.Fill(Obj_Dt)
        Catch ex As Exception
            Throw ex
        End Try
        OpenAndCloseConn(Con, cmd)
        Return Obj_Dt
    End Function

End Class
