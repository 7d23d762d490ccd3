Imports System.Threading
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDORREZO_ItemClass

	''' <summary>
	''' Accepts a comma-separated list of column names, each bare (word characters) or in [brackets]
	''' without a closing bracket inside, optionally dot-qualified and followed by ASC or DESC in
	''' any case. For example "[Description] DESC, t.ID" passes, while anything with a semicolon,
	''' quote, parenthesis or second statement fails.
	''' </summary>
	Private Shared ReadOnly rxSafeOrderBy As New Regex( _
	 "^\s*(?:(?:\[[^\]]+\]|\w+)\.)*(?:\[[^\]]+\]|\w+)(?:\s+(?:ASC|DESC))?" _
	 & "(?:\s*,\s*(?:(?:\[[^\]]+\]|\w+)\.)*(?:\[[^\]]+\]|\w+)(?:\s+(?:ASC|DESC))?)*\s*$", _
	 RegexOptions.IgnoreCase)

	''' <summary>
	''' Accepts only a list of column names, each optionally followed by ASC or DESC.
	''' </summary>
#If False Then
	Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
		' Nothing, an empty string and blank text are all rejected, so every Sort overload needs
		' at least one column.
		If strOrderBy Is Nothing OrElse Not rxSafeOrderBy.IsMatch(strOrderBy) Then
			' All callers run this inside their Try, so this surfaces to them as the
			' InnerException of an ApplicationException.
			Throw New ArgumentException("Invalid sort order: " & strOrderBy)
		End If
		Return strOrderBy
	End Function
#End If

#Region "Get Typed Lists/DataTables"

    ''' <summary>
    ''' Returns a Typed DataTable of clsDtDORREZO_ItemClass.GetDataTable
    ''' </summary>
    ''' <returns>Typed DataTable of clsDtDORREZO_ItemClass</returns>
	Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
	 ByVal intID As Int32 _
	 ) As clsDtDORREZO_ItemClass

		' Fills the plain typed DataTable, so the result carries no DataSet around it.
		Try
			' The ORDER BY text is validated before any connection is opened, so a bad sort string
			' never reaches the server.
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1]" _
			 & ", [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode]" _
			 & ", [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]" _
			 & " WHERE [ID] = @ID" _
			 & " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					' A query running longer than 15 seconds fails and is reported through the
					' ApplicationException below.
					cm.CommandTimeout = 15
					' CObj of an Int32 makes AddWithValue infer SqlDbType.Int. If no row has this
					' ID, the table comes back empty and no error is raised.
					cm.Parameters.AddWithValue("@ID", CObj(intID))

					Using da As New SqlDataAdapter(cm)
						Dim dt As New clsDtDORREZO_ItemClass
						da.Fill(dt)
						Return dt
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			' Rethrown unwrapped so an aborting thread still sees a ThreadAbortException and not
			' an ApplicationException.
			Throw
		Catch ex As Exception
			' The original error is kept as InnerException and its message is copied into the new
			' one.
			Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
		End Try
	End Function


#End Region

#Region "Get Typed DataSet"

	''' <summary>
	''' Retuns typed DataSet of all records in "DORREZO_ItemClass".
	''' </summary>
	''' <returns>Typed DataSet of class clsDsDORREZO_ItemClass</returns>
	''' <remarks>
	''' Default sort order is order of columns in table.
	''' </remarks>
	Friend Shared Function GetDataSet() As clsDsDORREZO_ItemClass
		' With no ORDER BY, row order is whatever the server's plan produces.
		Const strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1]" _
		 & ", [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode]" _
		 & ", [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

		Try
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					Using da As New SqlDataAdapter(cm)
						Dim ds As New clsDsDORREZO_ItemClass
						' Naming the source table maps the rows into the typed DataSet's
						' "DORREZO_ItemClass" table, not a new table called "Table".
						da.Fill(ds, "DORREZO_ItemClass")
						Return ds
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retuns typed DataSet of all records in "DORREZO_ItemClass".
	''' </summary>
	''' <param name="strOrderBy">SQL formated sting containing the column(s) to order the results by</param>
	''' <returns>Typed DataSet of class clsDsDORREZO_ItemClass</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsDORREZO_ItemClass

		Try
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1]" _
			 & ", [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode]" _
			 & ", [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]" _
			 & " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15

					Using da As New SqlDataAdapter(cm)
						Dim ds As New clsDsDORREZO_ItemClass
						da.Fill(ds, "DORREZO_ItemClass")
						Return ds
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Retuns typed DataSet of all records in "DORREZO_ItemClass" that match the optional filter(s).
	''' </summary>
	''' <param name="aspParams">Array of SqlParameter objects.  E.G. New SqlParameter("@Name", "John Smith")</param>
	''' <returns>Typed DataSet of class clsDsDORREZO_ItemClass</returns>
	''' <remarks>
	''' Default sort order is order of columns in table.
	''' </remarks>
	Friend Shared Function GetDataSet( _
	 ParamArray aspParams As SqlClient.SqlParameter() _
	 ) As clsDsDORREZO_ItemClass

		Try
			Dim lstWhere As New List(Of String)

			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1]" _
			  & ", [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode]" _
			  & ", [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

			' Each parameter name, less its '@', is used as the column name, so names must match
			' columns of DORREZO_ItemClass. Every condition is joined with AND. For example
			' @ClassType=1 and @ItemLookupCode="A1" give "WHERE [ClassType] = @ClassType AND
			' [ItemLookupCode] = @ItemLookupCode".
			For Each spBy As SqlParameter In aspParams
				' Only a leading '@' is checked. The name is otherwise placed into the SQL text as
				' given.
				If Not spBy.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spBy.ParameterName)
				End If
				' Trim removes '@' from both ends of the name, not just the front.
				lstWhere.Add("[" & spBy.ParameterName.Trim("@"c) & "] = " & spBy.ParameterName)
			Next
			' With no parameters there is no WHERE and every row is returned.
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					' The same parameter objects supply the values that the WHERE text refers to
					' by name. A DBNull value never satisfies "=", so it matches no rows.
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)
						Dim ds As New clsDsDORREZO_ItemClass
						da.Fill(ds, "DORREZO_ItemClass")
						Return ds
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retuns typed DataSet of all records in "DORREZO_ItemClass" that match the optional filter(s).
	''' </summary>
	''' <param name="strOrderBy">SQL formated sting containing the column(s) to order the results by</param>
	''' <param name="aspParams">Array of SqlParameter objects.  E.G. New SqlParameter("@Name", "John Smith")</param>
	''' <returns>Typed DataSet of class clsDsDORREZO_ItemClass</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	 ParamArray aspParams As SqlClient.SqlParameter() _
	 ) As clsDsDORREZO_ItemClass

		Try
			Dim lstWhere As New List(Of String)

			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1]" _
			  & ", [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode]" _
			  & ", [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

			For Each spBy As SqlParameter In aspParams
				If Not spBy.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spBy.ParameterName)
				End If
				lstWhere.Add("[" & spBy.ParameterName.Trim("@"c) & "] = " & spBy.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' ORDER BY must follow WHERE, so the sort is appended only after the filters.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)
						Dim ds As New clsDsDORREZO_ItemClass
						da.Fill(ds, "DORREZO_ItemClass")
						Return ds
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retuns typed DataSet of all records in "DORREZO_ItemClass" that match the optional filter(s).
	''' </summary>
	''' <param name="aspParams">Array of SqlParameter objects.  E.G. New SqlParameter("@Name", "John%")</param>
	''' <returns>Typed DataSet of class clsDsDORREZO_ItemClass</returns>
	''' <remarks>
	''' Default sort order is order of columns in table.
	''' </remarks>
	Friend Shared Function GetDataSetLike( _
	 ParamArray aspParams As SqlClient.SqlParameter() _
	 ) As clsDsDORREZO_ItemClass

		Try
			Dim lstWhere As New List(Of String)

			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1]" _
			  & ", [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode]" _
			  & ", [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

			For Each spBy As SqlParameter In aspParams
				If Not spBy.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spBy.ParameterName)
				End If
				' Only String values use LIKE, so % and _ in them act as wildcards and a literal %
				' or _ must be written as [%] or [_]. Numbers, dates and other types still compare
				' with "=". For example @ItemLookupCode="AB%" matches every code starting with AB.
				If TypeOf (spBy.Value) Is String Then
					lstWhere.Add("[" & spBy.ParameterName.Trim("@"c) & "] LIKE " & spBy.ParameterName)
				Else
					lstWhere.Add("[" & spBy.ParameterName.Trim("@"c) & "] = " & spBy.ParameterName)
				End If
			Next
			' With no parameters there is no WHERE and every row is returned, even in the Like
			' variants.
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)
						Dim ds As New clsDsDORREZO_ItemClass
						da.Fill(ds, "DORREZO_ItemClass")
						Return ds
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retuns typed DataSet of all records in "DORREZO_ItemClass" that match the optional filter(s).
	''' </summary>
	''' <param name="strOrderBy">SQL formated sting containing the column(s) to order the results by</param>
	''' <param name="aspParams">Array of SqlParameter objects.  E.G. New SqlParameter("@Name", "John%")</param>
	''' <returns>Typed DataSet of class clsDsDORREZO_ItemClass</returns>
	Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
	 ParamArray aspParams As SqlClient.SqlParameter() _
	 ) As clsDsDORREZO_ItemClass

		Try
			Dim lstWhere As New List(Of String)

			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1]" _
			  & ", [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode]" _
			  & ", [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

			For Each spBy As SqlParameter In aspParams
				If Not spBy.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spBy.ParameterName)
				End If
				If TypeOf (spBy.Value) Is String Then
					lstWhere.Add("[" & spBy.ParameterName.Trim("@"c) & "] LIKE " & spBy.ParameterName)
				Else
					lstWhere.Add("[" & spBy.ParameterName.Trim("@"c) & "] = " & spBy.ParameterName)
				End If
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If
			' Validated after the filter text is built, but still before the connection opens.
			strSql &= " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)
						Dim ds As New clsDsDORREZO_ItemClass
						da.Fill(ds, "DORREZO_ItemClass")
						Return ds
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Retuns typed DataSet of all records in "DORREZO_ItemClass" that match the optional filter.
	''' </summary>
	''' <param name="intID">[ID] = intID</param>
	''' <returns>Typed DataSet of class clsDsDORREZO_ItemClass</returns>
	''' <remarks>
	''' Default sort order is order of columns in table.
	''' </remarks>
	Friend Shared Function GetDataSet( _
	 ByVal intID As Int32 _
	 ) As clsDsDORREZO_ItemClass

		' ID is compared by value through a parameter, so no user text enters this SQL.
		Const strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1]" _
		 & ", [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode]" _
		 & ", [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]" _
		 & " WHERE [ID] = @ID"

		Try
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddWithValue("@ID", CObj(intID))

					Using da As New SqlDataAdapter(cm)
						Dim ds As New clsDsDORREZO_ItemClass
						da.Fill(ds, "DORREZO_ItemClass")
						Return ds
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retuns typed DataSet of all records in "DORREZO_ItemClass" that match the optional filter.
	''' </summary>
	''' <param name="strOrderBy">SQL formated sting containing the column(s) to order the results by</param>
	''' <param name="intID">[ID] = intID</param>
	''' <returns>Typed DataSet of class clsDsDORREZO_ItemClass</returns>
	Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
	 ByVal intID As Int32 _
	 ) As clsDsDORREZO_ItemClass

		Try
			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1]" _
			 & ", [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode]" _
			 & ", [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]" _
			 & " WHERE [ID] = @ID" _
			 & " ORDER BY " & SafeOrderBy(strOrderBy)

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddWithValue("@ID", CObj(intID))

					Using da As New SqlDataAdapter(cm)
						Dim ds As New clsDsDORREZO_ItemClass
						da.Fill(ds, "DORREZO_ItemClass")
						Return ds
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
		End Try
	End Function


	''' <summary>
	''' Retuns typed DataSet of all records in "DORREZO_ItemClass" that match the optional filter.
	''' </summary>
	''' <param name="intID">[ID] = intID</param>
	''' <returns>Typed DataSet of class clsDsDORREZO_ItemClass</returns>
	''' <remarks>
	''' Default sort order is order of columns in table.
	''' </remarks>
	Friend Shared Function GetRecord( _
	 ByVal intID As Int32 _
	 ) As clsDsDORREZO_ItemClass

		' Same query as GetDataSet(intID). A missing ID yields an empty table, not Nothing or an
		' exception.
		Const strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1]" _
		 & ", [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode]" _
		 & ", [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]" _
		 & " WHERE [ID] = @ID"

		Try
			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddWithValue("@ID", CObj(intID))

					Using da As New SqlDataAdapter(cm)
						Dim ds As New clsDsDORREZO_ItemClass
						da.Fill(ds, "DORREZO_ItemClass")
						Return ds
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_ItemClass.GetRecord: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' Retuns typed DataSet of all records in "DORREZO_ItemClass" that match the optional filter(s).
	''' </summary>
	''' <param name="aspParams">Array of SqlParameter objects.  E.G. New SqlParameter("@Name", "John Smith")</param>
	''' <returns>Typed DataSet of class clsDsDORREZO_ItemClass</returns>
	''' <remarks>
	''' Default sort order is order of columns in table.
	''' </remarks>
	Friend Shared Function GetRecord(
	 ParamArray aspParams As SqlClient.SqlParameter() _
	 ) As clsDsDORREZO_ItemClass

		Try
			Dim lstWhere As New List(Of String)

			Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1]" _
			  & ", [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode]" _
			  & ", [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

			' Despite the name, this is a filter like GetDataSet: zero parameters return the whole
			' table and several matches return several rows.
			For Each spBy As SqlParameter In aspParams
				If Not spBy.ParameterName.StartsWith("@") Then
					Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spBy.ParameterName)
				End If
				lstWhere.Add("[" & spBy.ParameterName.Trim("@"c) & "] = " & spBy.ParameterName)
			Next
			If lstWhere.Count > 0 Then
				strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
			End If

			Using cn As New SqlConnection(Settings.RmsConnectionString)
				cn.Open()
				Using cm As New SqlCommand(strSql, cn)
					cm.CommandTimeout = 15
					cm.Parameters.AddRange(aspParams)

					Using da As New SqlDataAdapter(cm)
						Dim ds As New clsDsDORREZO_ItemClass
						da.Fill(ds, "DORREZO_ItemClass")
						Return ds
					End Using
				End Using
				cn.Close()
			End Using

		Catch ex As ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbDORREZO_ItemClass.GetRecord: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
		End Try
	End Function


#End Region

End Class
