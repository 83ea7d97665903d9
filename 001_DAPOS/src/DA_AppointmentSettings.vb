' Reads and writes appointment settings through one stored procedure, SP_AppointmentSettings, and
' the @Type parameter on each call picks the branch to run. Each method builds its own connection
' and command, so the methods share no state except the lookup cache in GeneralApp. SelectAll
' serves a cached table keyed by the current language. Insert, Update and Delete clear that cache
' before writing, so the next SelectAll after a change reloads from the database. Language-aware
' reads send 0 for Arabic and 1 for any other language.
Imports System.Data.SqlClient
Imports SELNOLOR

Public Class DA_AppointmentSettings

	''' <summary>
	''' Fills a table from the procedure's GetTaxIsActive branch without caching it. The data
	''' adapter opens and closes the connection itself during Fill, so no explicit Open is needed.
	''' </summary>
	Public Function GetTaxIsActive() As DataTable

		Dim dt As New DataTable
		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim da As New SqlDataAdapter
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_AppointmentSettings"

			cmd.Parameters.AddWithValue("@Type", "GetTaxIsActive")
			' IIf maps the interface language to the procedure's code: Arabic gives 0 and every
			' other language gives 1.
			cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))

			da.SelectCommand = cmd
			da.Fill(dt)

		Catch ex As Exception
			Throw ex
		End Try
		' Reached only when Fill succeeded, because the rethrow in the catch leaves the method
		' first.
		GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
		Return dt
	End Function

	Public Function CheckTaxIsExsist(ByVal obj_BR_AppointmentSettings As SELNOLOR.BR_AppointmentSettings) As Integer
		Dim count As Integer = 0
		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)

		Try
			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_AppointmentSettings"

			cmd.Parameters.AddWithValue("@Type", "CheckTaxIsExsist")


			conn.Open()

			' ExecuteScalar returns the first column of the first row. If there is no row it
			' returns Nothing, which converts to 0 here.
			count = cmd.ExecuteScalar()

			If count > 0 Then Return 1 Else Return 0

		Catch ex As Exception
			Throw ex
		Finally
			' Finally closes the connection on the return path and on the rethrow path alike.
			conn.Close()
		End Try
	End Function

	''' <summary>
	''' Sends the time window and active flag and returns whatever integer the Insert branch selects
	''' as its scalar result.
	''' </summary>
	Public Function Insert(ByVal Obj_BR_AppointmentSettings As SELNOLOR.BR_AppointmentSettings) As Integer
		' Clears the cache entries under the prefix that SelectAll's keys start with. This runs
		' before the write, so the next SelectAll reloads even if the insert then fails.
		GeneralApp.LookupCache.Invalidate("DA_AppointmentSettings.")

		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim id As Integer
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_AppointmentSettings"

			With Obj_BR_AppointmentSettings
				cmd.Parameters.AddWithValue("@Type", "Insert")
				cmd.Parameters.AddWithValue("@FromTime", .FromTime)
				cmd.Parameters.AddWithValue("@ToTime", .ToTime)
				cmd.Parameters.AddWithValue("@IsActive", .IsActive)
			End With

			conn.Open()
			id = cmd.ExecuteScalar

		Catch ex As Exception
			Throw ex
		Finally
			GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
		End Try
		Return id
	End Function
	Public Function Update(ByVal Obj_BR_AppointmentSettings As SELNOLOR.BR_AppointmentSettings) As Integer
		GeneralApp.LookupCache.Invalidate("DA_AppointmentSettings.")

		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim id As Integer
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_AppointmentSettings"

			With Obj_BR_AppointmentSettings
				cmd.Parameters.AddWithValue("@Type", "Update")
				cmd.Parameters.AddWithValue("@ID", .ID)
				cmd.Parameters.AddWithValue("@FromTime", .FromTime)
				cmd.Parameters.AddWithValue("@ToTime", .ToTime)
				cmd.Parameters.AddWithValue("@IsActive", .IsActive)
			End With

			conn.Open()
			id = cmd.ExecuteScalar

		Catch ex As Exception
			Throw ex
		Finally
			GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
		End Try
		Return id
	End Function
	Public Function Delete(ByVal Obj_BR_AppointmentSettings As SELNOLOR.BR_AppointmentSettings) As Integer
		GeneralApp.LookupCache.Invalidate("DA_AppointmentSettings.")

		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim id As Integer
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_AppointmentSettings"

			With Obj_BR_AppointmentSettings
				cmd.Parameters.AddWithValue("@Type", "Delete")
				cmd.Parameters.AddWithValue("@ID", .ID)
			End With

			conn.Open()
			id = cmd.ExecuteScalar

		Catch ex As Exception
			Throw ex
		Finally
			GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
		End Try
		Return id
	End Function
	Public Function SelectAll() As DataTable
		' The key appends LanguageID, so Arabic and each other language keep separate cached
		' tables. The lambda gives the cache SelectAllFromDb as the way to load an entry for a key
		' it does not hold.
		Return GeneralApp.LookupCache.[Get]("DA_AppointmentSettings.SelectAll|" & PublicVariables.LanguageID, Function() SelectAllFromDb())
	End Function

	''' <summary>
	''' Uncached database read behind SelectAll. Calling it directly skips the shared cached table.
	''' </summary>
	Private Function SelectAllFromDb() As DataTable
		Dim dt As New DataTable
		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim da As New SqlDataAdapter
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_AppointmentSettings"

			cmd.Parameters.AddWithValue("@Type", "Select")
			cmd.Parameters.AddWithValue("@Language", IIf(PublicVariables.LanguageID = PublicVariables.Languages.Arabic, 0, 1))

			da.SelectCommand = cmd
			da.Fill(dt)

		Catch ex As Exception
			Throw ex
		End Try
		GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
		Return dt
	End Function

	Public Function SelectByClassType(ByVal ClassType As String) As DataTable

		Dim dt As New DataTable
		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim da As New SqlDataAdapter
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_AppointmentSettings"

			cmd.Parameters.AddWithValue("@Type", "SelectByClassType")
			cmd.Parameters.AddWithValue("@ClassType", ClassType)

			da.SelectCommand = cmd
			da.Fill(dt)

		Catch ex As Exception
			Throw ex
		End Try
		GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
		Return dt
	End Function
End Class
