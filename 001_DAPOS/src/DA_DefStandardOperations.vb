' Reads and writes standard operation definitions through the stored procedure
' SP_DefStandardOperations, with @Type naming the branch to run. Every method opens its own
' connection and none uses a cache, so each call reaches the database. Insert and Update send the
' same eleven field values, and Update adds @ID. Writes open the connection explicitly and close
' it in their catch before rethrowing, while reads leave opening and closing to the data adapter.
Imports System.Data.SqlClient
Imports SELNOLOR

Public Class DA_DefStandardOperations
	''' <summary>
	''' Counts rows matching the Arabic description only. A count above zero returns 1 and zero
	''' returns 0, so a count of 2 gives 1.
	''' </summary>
	Public Function CheckTaxIsExsist(ByVal obj_BR_DefStandardOperations As SELNOLOR.BR_DefStandardOperations) As Integer
		Dim count As Integer = 0
		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)

		Try
			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_DefStandardOperations"

			cmd.Parameters.AddWithValue("@Type", "CheckTaxIsExsist")
			cmd.Parameters.AddWithValue("@ArDescription", obj_BR_DefStandardOperations.ArDescription)

			conn.Open()

			' An empty result gives Nothing from ExecuteScalar, which converts to 0 and so yields
			' a return of 0.
			count = cmd.ExecuteScalar()

			If count > 0 Then Return 1 Else Return 0

		Catch ex As Exception
			Throw ex
		Finally
			' Closes the connection whether the method returns or rethrows.
			conn.Close()
		End Try
	End Function

	''' <summary>
	''' Sends every definition field and returns the scalar that the Insert branch selects.
	''' </summary>
	Public Function Insert(ByVal Obj_BR_DefStandardOperations As SELNOLOR.BR_DefStandardOperations) As Integer

		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim id As Integer
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_DefStandardOperations"

			With Obj_BR_DefStandardOperations
				cmd.Parameters.AddWithValue("@Type", "Insert")
				cmd.Parameters.AddWithValue("@ArDescription", .ArDescription)
				cmd.Parameters.AddWithValue("@EnDescription", .EnDescription)
				cmd.Parameters.AddWithValue("@Ordered", .Ordered)
				cmd.Parameters.AddWithValue("@IsActive", .IsActive)
				' AddWithValue infers each parameter's SQL type from the runtime type of the
				' property value.
				cmd.Parameters.AddWithValue("@StandardImage", .StandardImage)
				cmd.Parameters.AddWithValue("@ServiceID", .ServiceID)
				cmd.Parameters.AddWithValue("@LocationText", .LocationText)
				cmd.Parameters.AddWithValue("@Location", .Location)
				cmd.Parameters.AddWithValue("@Width", .Width)
				cmd.Parameters.AddWithValue("@hight", .hight)
				cmd.Parameters.AddWithValue("@VideoPath", .VideoPath)
			End With

			conn.Open()
			id = cmd.ExecuteScalar

		Catch ex As Exception
			' The connection is closed here before rethrowing, because the OpenAndCloseConn call
			' below runs only on success.
			conn.Close()
			Throw ex
		End Try
		GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
		Return id
	End Function
	Public Function Update(ByVal Obj_BR_DefStandardOperations As SELNOLOR.BR_DefStandardOperations) As Integer

		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim id As Integer
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_DefStandardOperations"

			With Obj_BR_DefStandardOperations
				cmd.Parameters.AddWithValue("@Type", "Update")
				' @ID picks the row that the remaining values overwrite.
				cmd.Parameters.AddWithValue("@ID", .ID)
				cmd.Parameters.AddWithValue("@ArDescription", .ArDescription)
				cmd.Parameters.AddWithValue("@EnDescription", .EnDescription)
				cmd.Parameters.AddWithValue("@Ordered", .Ordered)
				cmd.Parameters.AddWithValue("@IsActive", .IsActive)
				cmd.Parameters.AddWithValue("@StandardImage", .StandardImage)
				cmd.Parameters.AddWithValue("@ServiceID", .ServiceID)
				cmd.Parameters.AddWithValue("@LocationText", .LocationText)
				cmd.Parameters.AddWithValue("@Location", .Location)
				cmd.Parameters.AddWithValue("@Width", .Width)
				cmd.Parameters.AddWithValue("@hight", .hight)
				cmd.Parameters.AddWithValue("@VideoPath", .VideoPath)
			End With

			conn.Open()
			id = cmd.ExecuteScalar

		Catch ex As Exception
			conn.Close()
			Throw ex
		End Try
		GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
		Return id
	End Function
	Public Function Delete(ByVal Obj_BR_DefStandardOperations As SELNOLOR.BR_DefStandardOperations) As Integer

		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim id As Integer
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_DefStandardOperations"

			With Obj_BR_DefStandardOperations
				cmd.Parameters.AddWithValue("@Type", "Delete")
				cmd.Parameters.AddWithValue("@ID", .ID)
			End With

			conn.Open()
			id = cmd.ExecuteScalar

		Catch ex As Exception
			conn.Close()
			Throw ex
		End Try
		GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
		Return id
	End Function
	''' <summary>
	''' Reads all definitions with the language code, 0 for Arabic and 1 otherwise. Unlike the
	''' appointment settings list, this is fetched fresh on every call.
	''' </summary>
	Public Function SelectAll() As DataTable

		Dim dt As New DataTable
		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim da As New SqlDataAdapter
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_DefStandardOperations"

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
	''' <summary>
	''' Fetches by ID alone, with no language parameter, so the returned columns are not chosen by
	''' language here.
	''' </summary>
	Public Function SelectByID(ByVal Obj_BR_DefStandardOperations As SELNOLOR.BR_DefStandardOperations) As DataTable

		Dim dt As New DataTable
		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim da As New SqlDataAdapter
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_DefStandardOperations"

			cmd.Parameters.AddWithValue("@Type", "SelectByID")
			cmd.Parameters.AddWithValue("@ID", Obj_BR_DefStandardOperations.ID)

			da.SelectCommand = cmd
			da.Fill(dt)

		Catch ex As Exception
			Throw ex
		End Try
		GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
		Return dt
	End Function
	''' <summary>
	''' Passes StrProducts as one string parameter, and no splitting or parsing of it happens on
	''' this side.
	''' </summary>
	Public Function SelectByStrProducts(ByVal Obj_BR_DefStandardOperations As SELNOLOR.BR_DefStandardOperations) As DataTable

		Dim dt As New DataTable
		Dim cmd As SqlCommand
		Dim conn As New SqlConnection(GeneralApp.Connection.ConStr)
		Dim da As New SqlDataAdapter
		Try

			cmd = New SqlCommand
			cmd.Connection = conn
			cmd.CommandType = CommandType.StoredProcedure
			cmd.CommandText = "SP_DefStandardOperations"

			cmd.Parameters.AddWithValue("@Type", "SelectByStrProducts")
			cmd.Parameters.AddWithValue("@StrProducts", Obj_BR_DefStandardOperations.StrProducts)

			da.SelectCommand = cmd
			da.Fill(dt)

		Catch ex As Exception
			Throw ex
		End Try
		' Reached only when Fill succeeded, since a failure rethrows before this line.
		GeneralApp.Connection.OpenAndCloseConn(conn, cmd)
		Return dt
	End Function
End Class
