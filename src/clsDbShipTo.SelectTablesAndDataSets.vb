Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbShipTo

#Region " GetDataTable Overloads "

   ''' <summary>
   ''' Returns ShipTo rows matching every parameter exactly, with conditions ANDed in argument
   ''' order. strOrderBy is appended as given, so it must be a complete ORDER BY list such as
   ''' "[Name] ASC, [City] DESC". An empty or Nothing value leaves a bare ORDER BY, which SQL Server
   ''' rejects; that error arrives wrapped.
   ''' </summary>
   Friend Shared Function GetDataTableSort(strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipTo
      Try
         Dim listWhereClauseComponents As New List(Of String)
         Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _ 
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], " & _ 
            "[FaxNumber] FROM [ShipTo]"

         ' Build the WHERE clause.
         For Each oParam As SqlParameter In aspParams

            ' Each parameter name doubles as the column name, so "@City" becomes "[City] = @City".
            ' A name without the leading "@" is rejected here. This exception is thrown inside the
            ' Try, so the general Catch below wraps it a second time.
            If ( Not oParam.ParameterName.StartsWith("@") ) Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
            End If

            ' field = @field
            listWhereClauseComponents.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
         Next oParam

         ' Append the WHERE clause (if any) to the SQL statement.
         If listWhereClauseComponents.Count > 0 Then
            ' With no parameters the WHERE clause is left out and every row is returned. Passing
            ' Nothing explicitly instead of an empty list makes the For Each throw, and that error
            ' is wrapped like any other.
            strSQL &= " WHERE " & Join(listWhereClauseComponents.ToArray(), " AND ")
         End If

         ' Append the ORDER BY clause and its associated ASC or DESC.
         strSQL &= " ORDER BY " & strOrderBy


         ' A new connection is made for each call. End Using releases it even when Open or Fill
         ' throws.
         Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            oConnection.Open()

            ' The caller's SqlParameter objects are added directly to this command's collection.
            ' An SqlParameter that already belongs to another command's collection raises an
            ' ArgumentException, so each call needs fresh parameter objects. The 15-second timeout
            ' is half the ADO.NET default of 30; on expiry the SqlException is wrapped below.
            Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)

               ' Determine the command timeout.
               oCommand.CommandTimeout = 15

               ' Bind the query parameters.
               oCommand.Parameters.AddRange(aspParams)

               ' Perform the query.
               Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
                  GetDataTableSort = New clsDtShipTo
                  ' Fill matches result columns to the table's columns by name, so the SELECT list
                  ' and clsDtShipTo must agree on names. When no row matches, the result is an
                  ' empty table, not Nothing.
                  oAdapter.Fill(GetDataTableSort)
               End Using           ' Dispose of the data adapter.
            End Using              ' Dispose of the command.
            ' This explicit Close runs only on success; End Using closes the connection on every
            ' path.
            oConnection.Close()

         End Using                 ' Dispose of the connection.

      Catch expThread As Threading.ThreadAbortException
         ' Thread aborts pass through with their own type instead of being turned into an
         ' ApplicationException by the general Catch below.
         Throw

      Catch expGeneral As Exception
         ' All other failures, including the "@" check and SQL errors, are wrapped here with the
         ' original kept as InnerException. The message prefix is the same for every table
         ' overload.
         Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & expGeneral.Message, expGeneral)

      End Try

   End Function ' GetDataTableSort

   ''' <summary>
   ''' Same filter rules as the exact-match version, except that string values are compared with
   ''' LIKE. There is no ORDER BY, so row order is whatever SQL Server returns.
   ''' </summary>
   Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtShipTo
      Try
         Dim listWhereClauseComponents As New List(Of String)
         Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _ 
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], " & _ 
            "[FaxNumber] FROM [ShipTo]"

         ' Build the WHERE clause.
         For Each oParam As SqlParameter In aspParams

            ' Same "@" rule as the exact-match overloads; this throw is wrapped by the general
            ' Catch.
            If ( Not oParam.ParameterName.StartsWith("@") ) Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
            End If

            ' The choice depends on the runtime type of Value, not on SqlDbType. A string value
            ' gets LIKE, so the caller must supply any % or _ wildcards; without them LIKE behaves
            ' close to equality. Nothing, DBNull and non-string values get "=", and "= NULL"
            ' matches no row under SQL Server's default ANSI_NULLS setting.
            If (TypeOf oParam.Value Is String) Then
               ' field LIKE @field
               listWhereClauseComponents.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
            Else
               ' field = @field
               listWhereClauseComponents.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            End If
         Next oParam

         ' Append the WHERE clause (if any) to the SQL statement.
         If (listWhereClauseComponents.Count > 0) Then
            strSQL &= " WHERE " & Join(listWhereClauseComponents.ToArray(), " AND ")
         End If


         Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            oConnection.Open()

            Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)

               ' Determine the command timeout.
               oCommand.CommandTimeout = 15

               ' Bind the query parameters.
               oCommand.Parameters.AddRange(aspParams)

               ' Perform the query.
               Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
                  GetDataTableLike = New clsDtShipTo
                  oAdapter.Fill(GetDataTableLike)
               End Using           ' Dispose of the data adapter.
            End Using              ' Dispose of the command.
            oConnection.Close()

         End Using                 ' Dispose of the connection.

      Catch expThread As Threading.ThreadAbortException
         Throw

      Catch expGeneral As Exception
         Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & expGeneral.Message, expGeneral)

      End Try

   End Function ' GetDataTableLike

   ''' <summary>
   ''' LIKE filter for string values and "=" for the rest, followed by the verbatim ORDER BY in
   ''' strOrderBy. Both an empty parameter list and an empty strOrderBy behave as in the exact-match
   ''' sort overload.
   ''' </summary>
   Friend Shared _
   Function GetDataTableLikeSort(strOrderBy As String,  ByVal ParamArray aspParams() As SqlParameter) _
   As clsDtShipTo
      Try
         Dim listWhereClauseComponents As New List(Of String)
         Dim strSQL As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], " & _ 
            "[LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], " & _ 
            "[FaxNumber] FROM [ShipTo]"

         ' Build the WHERE clause.
         For Each oParam As SqlParameter In aspParams

            If ( Not oParam.ParameterName.StartsWith("@") ) Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
            End If

            ' LIKE applies only when Value is a String at run time. A caller who wants exact text
            ' matching must use the non-Like overloads.
            If (TypeOf oParam.Value Is String) Then
               ' field LIKE @field
               listWhereClauseComponents.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
            Else
               ' field = @field
               listWhereClauseComponents.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            End If
         Next oParam

         ' Append the WHERE clause (if any) to the SQL statement.
         If (listWhereClauseComponents.Count > 0) Then
            strSQL &= " WHERE " & Join(listWhereClauseComponents.ToArray(), " AND ")
         End If

         ' Append the ORDER BY clause and its associated ASC or DESC.
         strSQL &= " ORDER BY " & strOrderBy


         Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            oConnection.Open()

            Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)

               ' Determine the command timeout.
               oCommand.CommandTimeout = 15

               ' Bind the query parameters.
               oCommand.Parameters.AddRange(aspParams)

               ' Perform the query.
               Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
                  GetDataTableLikeSort = New clsDtShipTo
                  oAdapter.Fill(GetDataTableLikeSort)
               End Using           ' Dispose of the data adapter.
            End Using              ' Dispose of the command.
            oConnection.Close()

         End Using                 ' Dispose of the connection.

      Catch expThread As Threading.ThreadAbortException
         Throw

      Catch expGeneral As Exception
         Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & expGeneral.Message, expGeneral)

      End Try

   End Function ' GetDataTableLikeSort

   ''' <summary>
   ''' Looks up rows by ID, bound as an int through AddWithValue. The result is an empty table when
   ''' no row has that ID.
   ''' </summary>
   Friend Shared Function GetDataTable(intID As Integer) As clsDtShipTo
      Try
         Dim strSQL As String = _
            "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
            "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
            "FROM [ShipTo] WHERE [ID] = @ID"

         Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            oConnection.Open()

            Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)

               ' Determine the command timeout.
               oCommand.CommandTimeout = 15

               ' Bind the query parameters.
               oCommand.Parameters.AddWithValue("@ID", intID)

               ' Perform the query.
               Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
                  GetDataTable = New clsDtShipTo
                  oAdapter.Fill(GetDataTable)
               End Using           ' Dispose of the data adapter.
            End Using              ' Dispose of the command.
            oConnection.Close()

         End Using                 ' Dispose of the connection.

      Catch expThread As Threading.ThreadAbortException
         Throw

      Catch expGeneral As Exception
         Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & expGeneral.Message, expGeneral)

      End Try

   End Function ' GetDataTable

   ''' <summary>
   ''' Same ID lookup with strOrderBy appended verbatim. The ORDER BY only affects order among rows
   ''' that share the ID.
   ''' </summary>
   Friend Shared Function GetDataTableSort(strOrderBy As String, intID As Integer) As clsDtShipTo
      Try
         Dim strSQL As String = _
            "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
            "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
            "FROM [ShipTo] WHERE [ID] = @ID ORDER BY " & strOrderBy

         Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            oConnection.Open()

            Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)

               ' Determine the command timeout.
               oCommand.CommandTimeout = 15

               ' Bind the query parameters.
               oCommand.Parameters.AddWithValue("@ID", intID)

               ' Perform the query.
               Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
                  GetDataTableSort = New clsDtShipTo
                  oAdapter.Fill(GetDataTableSort)
               End Using           ' Dispose of the data adapter.
            End Using              ' Dispose of the command.
            oConnection.Close()

         End Using                 ' Dispose of the connection.

      Catch expThread As Threading.ThreadAbortException
         Throw

      Catch expGeneral As Exception
         Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & expGeneral.Message, expGeneral)

      End Try

   End Function ' GetDataTableSort

#End Region

#Region " GetDataSet Overload Variations "

   ''' <summary>
   ''' Reads the whole ShipTo table with no filter and no ordering.
   ''' </summary>
   Friend Shared Function GetDataSet() As clsDsShipTo
      Try
         Dim strSQL As String = _
            "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
            "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

         Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            oConnection.Open()

            Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)

               ' Determine the command timeout.
               oCommand.CommandTimeout = 15

               ' Perform the query.
               Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
                  GetDataSet = New clsDsShipTo
                  ' Rows go to the data set's table named "ShipTo"; Fill creates a table under
                  ' that name if the data set has none. Callers should read the table by that
                  ' name.
                  oAdapter.Fill(GetDataSet, "ShipTo")
               End Using           ' Dispose of the data adapter.
            End Using              ' Dispose of the command.
            oConnection.Close()

         End Using                 ' Dispose of the connection.

      Catch expThread As Threading.ThreadAbortException
         Throw

      Catch expGeneral As Exception
         ' Data set overloads share this message prefix, and the original error is kept as
         ' InnerException.
         Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & expGeneral.Message, expGeneral)

      End Try

   End Function ' GetDataSet


   ''' <summary>
   ''' Whole table ordered by strOrderBy, which is appended as given and must not be empty.
   ''' </summary>
   Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsShipTo
      Try
         Dim strSQL As String = _
            "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
            "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
            "FROM [ShipTo] ORDER BY " & strOrderBy

         Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            oConnection.Open()

            Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)

               ' Determine the command timeout.
               oCommand.CommandTimeout = 15

               ' Perform the query.
               Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
                  GetDataSetSort = New clsDsShipTo
                  oAdapter.Fill(GetDataSetSort, "ShipTo")
               End Using           ' Dispose of the data adapter.
            End Using              ' Dispose of the command.
            oConnection.Close()

         End Using                 ' Dispose of the connection.

      Catch expThread As Threading.ThreadAbortException
         Throw

      Catch expGeneral As Exception
         Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & expGeneral.Message, expGeneral)

      End Try

   End Function ' GetDataSetSort


   ''' <summary>
   ''' Exact-match filter into the data set's "ShipTo" table. With no parameters it returns every
   ''' row, the same as the parameterless overload.
   ''' </summary>
   Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo
      Try
         Dim listWhereClauseComponents As New List(Of String)
         Dim strSQL As String = _
            "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
            "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

         ' Build the WHERE clause.
         For Each oParam As SqlParameter In aspParams

            ' The leading "@" is required because the name minus "@" is used as the bracketed
            ' column name.
            If ( Not oParam.ParameterName.StartsWith("@") ) Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
            End If

            ' field = @field
            listWhereClauseComponents.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
         Next oParam

         ' Append the WHERE clause (if any) to the SQL statement.
         If ( listWhereClauseComponents.Count > 0 ) Then
            strSQL &= " WHERE " & Join(listWhereClauseComponents.ToArray(), " AND ")
         End If


         Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            oConnection.Open()

            Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)

               ' Determine the command timeout.
               oCommand.CommandTimeout = 15

               ' Bind the query parameters.
               oCommand.Parameters.AddRange(aspParams)

               ' Perform the query.
               Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
                  GetDataSet = New clsDsShipTo
                  oAdapter.Fill(GetDataSet, "ShipTo")
               End Using           ' Dispose of the data adapter.
            End Using              ' Dispose of the command.
            oConnection.Close()

         End Using                 ' Dispose of the connection.

      Catch expThread As Threading.ThreadAbortException
         Throw

      Catch expGeneral As Exception
         Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & expGeneral.Message, expGeneral)

      End Try

   End Function ' GetDataSet


   ''' <summary>
   ''' Exact-match filter, then the verbatim ORDER BY. An empty parameter list still sorts the whole
   ''' table.
   ''' </summary>
   Friend Shared Function GetDataSetSort(strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo
      Try
         Dim listWhereClauseComponents As New List(Of String)
         Dim strSQL As String = _
            "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
            "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

         ' Build the WHERE clause.
         For Each oParam As SqlParameter In aspParams

            If ( Not oParam.ParameterName.StartsWith("@") ) Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
            End If

            ' field = @field
            listWhereClauseComponents.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
         Next oParam

         ' Append the WHERE clause (if any) to the SQL statement.
         If ( listWhereClauseComponents.Count > 0 ) Then
            strSQL &= " WHERE " & Join(listWhereClauseComponents.ToArray(), " AND ")
         End If

         ' Append the ORDER BY clause and its associated ASC or DESC.
         strSQL &= " ORDER BY " & strOrderBy


         Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            oConnection.Open()

            Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)

               ' Determine the command timeout.
               oCommand.CommandTimeout = 15

               ' Bind the query parameters.
               oCommand.Parameters.AddRange(aspParams)

               ' Perform the query.
               Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
                  GetDataSetSort = New clsDsShipTo
                  oAdapter.Fill(GetDataSetSort, "ShipTo")
               End Using           ' Dispose of the data adapter.
            End Using              ' Dispose of the command.
            oConnection.Close()

         End Using                 ' Dispose of the connection.

      Catch expThread As Threading.ThreadAbortException
         Throw

      Catch expGeneral As Exception
         Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & expGeneral.Message, expGeneral)

      End Try

   End Function ' GetDataSetSort


   ''' <summary>
   ''' String values use LIKE and others use "=", as in GetDataTableLike, with the rows filled into
   ''' the data set's "ShipTo" table.
   ''' </summary>
   Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo
      Try
         Dim listWhereClauseComponents As New List(Of String)
         Dim strSQL As String = _
            "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
            "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

         ' Build the WHERE clause.
         For Each oParam As SqlParameter In aspParams

            If ( Not oParam.ParameterName.StartsWith("@") ) Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
            End If

            ' Nothing or DBNull falls to "=", not LIKE.
            If (TypeOf oParam.Value Is String) Then
               ' field LIKE @field
               listWhereClauseComponents.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
            Else
               ' field = @field
               listWhereClauseComponents.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            End If
         Next oParam

         ' Append the WHERE clause (if any) to the SQL statement.
         If ( listWhereClauseComponents.Count > 0 ) Then
            strSQL &= " WHERE " & Join(listWhereClauseComponents.ToArray(), " AND ")
         End If


         Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            oConnection.Open()

            Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)

               ' Determine the command timeout.
               oCommand.CommandTimeout = 15

               ' Bind the query parameters.
               oCommand.Parameters.AddRange(aspParams)

               ' Perform the query.
               Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
                  GetDataSetLike = New clsDsShipTo
                  oAdapter.Fill(GetDataSetLike, "ShipTo")
               End Using           ' Dispose of the data adapter.
            End Using              ' Dispose of the command.
            oConnection.Close()

         End Using                 ' Dispose of the connection.

      Catch expThread As Threading.ThreadAbortException
         Throw

      Catch expGeneral As Exception
         Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & expGeneral.Message, expGeneral)

      End Try

   End Function ' GetDataSetLike

   ''' <summary>
   ''' LIKE filter, verbatim ORDER BY, and the rows filled into the data set's "ShipTo" table. This
   ''' combines the rules of GetDataSetLike and GetDataSetSort.
   ''' </summary>
   Friend Shared Function GetDataSetLikeSort(strOrderBy As String,  ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo
      Try
         Dim listWhereClauseComponents As New List(Of String)
         Dim strSQL As String = _
            "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
            "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

         ' Build the WHERE clause.
         For Each oParam As SqlParameter In aspParams

            If ( Not oParam.ParameterName.StartsWith("@") ) Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
            End If

            ' Wildcards must come from the caller's string value; none are added here.
            If (TypeOf oParam.Value Is String) Then
               ' field LIKE @field
               listWhereClauseComponents.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
            Else
               ' field = @field
               listWhereClauseComponents.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
            End If
         Next oParam

         ' Append the WHERE clause (if any) to the SQL statement.
         If ( listWhereClauseComponents.Count > 0 ) Then
            strSQL &= " WHERE " & Join(listWhereClauseComponents.ToArray(), " AND ")
         End If

         ' Append the ORDER BY clause and its associated ASC or DESC.
         strSQL &= " ORDER BY " & strOrderBy


         Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            oConnection.Open()

            Using oCommand As New SqlClient.SqlCommand(strSQL, oConnection)

               ' Determine the command timeout.
               oCommand.CommandTimeout = 15

               ' Bind the query parameters.
               oCommand.Parameters.AddRange(aspParams)

               ' Perform the query.
               Using oAdapter As New SqlClient.SqlDataAdapter(oCommand)
                  GetDataSetLikeSort = New clsDsShipTo
                  ' Fill appends to the "ShipTo" table of the new data set, so the result holds
                  ' only this query's rows.
                  oAdapter.Fill(GetDataSetLikeSort, "ShipTo")
               End Using           ' Dispose of the data adapter.
            End Using              ' Dispose of the command.
            oConnection.Close()

         End Using                 ' Dispose of the connection.

      Catch expThread As Threading.ThreadAbortException
         Throw

      Catch expGeneral As Exception
         Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & expGeneral.Message, expGeneral)

      End Try

   End Function ' GetDataSetLikeSort

#End Region

End Class ' clsDbShipTo
