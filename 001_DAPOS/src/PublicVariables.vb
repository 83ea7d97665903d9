' Holds the application's interface language as shared state, defaulting to Arabic.
Imports System.Data.SqlClient

Public Class PublicVariables
    Public Shared Property LanguageID As Integer = Languages.Arabic

    Public Enum Languages
        Arabic = 1
        English = 2

    End Enum

End Class
