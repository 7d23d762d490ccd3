Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbMRS_Config

#Region " Methods "

#Region " DataTable Select Methods "

  ''' <summary>
  ''' Returns a strongly-typed DataTable filled with the selected rows from the MRS_Config table
  ''' </summary>
  ''' <returns>DataTable</returns>
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlParameter()) As clsDtMRS_Config

    ' Returns the rows of MRS_Config that equal every parameter. The caller's SqlParameter objects
    ' are added to this call's command and stay attached to it, so the same instances cannot be
    ' passed to a second call.
    Try

      ' Declare and instantiate the SQL Fragments object.
      Dim lstParamList As New List(Of String)

      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      ' Loop through the incoming SqlParameters.
      For Each spLoop As SqlParameter In aspParams

        ' Validate parameter name.
        If Not spLoop.ParameterName.StartsWith("@") Then
          ' The parameter name, with its '@' trimmed, is also the column being filtered, so
          ' "@Value" yields "[Value] = @Value". A name that is not a column of MRS_Config fails on
          ' the server. Several parameters are joined with AND, and an empty array leaves out
          ' WHERE and returns every row. This exception is thrown inside Try and reaches the
          ' caller wrapped in the ApplicationException below.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
        End If

        ' Add fragments for this parameter.
        lstParamList.Add( _
          "[" & spLoop.ParameterName.Trim("@") & "] = " & spLoop.ParameterName)
      Next

      ' Were there any parameterized columns?
      If lstParamList.Count > 0 Then

        ' Add the WHERE clause to the SELECT statement.
        strSelect &= " WHERE " & Join(lstParamList.ToArray, " AND ")
      End If

      ' Each call opens its own connection from Settings.RmsConnectionString and disposes of it
      ' when the block ends, whether Return or an exception leaves it.
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

        ' The connection is opened before Fill, so Fill leaves it open and the Using block closes
        ' it. A failed open surfaces as the wrapped ApplicationException.
        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlCommand(strSelect, sqlConn)

          ' The timeout is in seconds. A query that runs longer raises a SqlException, which the
          ' catch below wraps.
          sqlComm.CommandTimeout = 15

          ' Add any parameters.
          sqlComm.Parameters.AddRange(aspParams)

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlDataAdapter(sqlComm)

            ' Create a new DataTable object for inserting the selected rows.
            Dim dt As New clsDtMRS_Config

            ' Fill the data table.
            sqlDA.Fill(dt)

            ' Return the data table.
            Return dt
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' Rethrowing keeps the abort as a ThreadAbortException instead of wrapping it, so callers
      ' that look for that type still see it.
      Throw
    Catch ex As Exception

      ' Every other failure, including the checks on parameter names and on ORDER BY, comes back
      ' as ApplicationException with the original exception as InnerException.
      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns a strongly-typed DataTable filled with the selected rows from the MRS_Config table
  ''' </summary>
  ''' <param name="strOrderBy">The ORDER BY clause for sorting records.</param>
  ''' <returns>DataTable</returns>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMRS_Config

    ' Uses the same filter as GetDataTable with ORDER BY appended after WHERE, the order SQL
    ' requires. strOrderBy is checked by ValidateOrderBy before it is added, and a rejected clause
    ' is wrapped like any other failure.
    Try
      ' Declare and instantiate the SQL Fragments object.
      Dim lstFragments As New List(Of String)

      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      ' Loop through the incoming SqlParameters.
      For Each spLoop As SqlParameter In aspParams

        ' Validate parameter name.
        If Not spLoop.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
        End If

        ' Add fragments for this parameter.
        lstFragments.Add( _
          "[" & spLoop.ParameterName.Trim("@") & "] = " & spLoop.ParameterName)
      Next

      ' Were there any parameterized columns?
      If lstFragments.Count > 0 Then

        ' Add the WHERE clause to the SELECT statement.
        strSelect &= " WHERE " & Join(lstFragments.ToArray, " AND ")
      End If

      ' Add the ORDER BY clause to the SELECT statement.
      strSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlClient.SqlCommand(strSelect, sqlConn)

          sqlComm.CommandTimeout = 15

          ' Add any parameters.
          sqlComm.Parameters.AddRange(aspParams)

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlClient.SqlDataAdapter(sqlComm)

            ' Create a new DataTable object for inserting the selected rows.
            Dim dt As New clsDtMRS_Config

            ' Fill the data table.
            sqlDA.Fill(dt)

            ' Return the data table.
            Return dt
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns a strongly-typed DataTable filled with the selected rows from the MRS_Config table
  ''' </summary>
  ''' <returns>DataTable</returns>
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlParameter()) As clsDtMRS_Config

    ' Works like GetDataTable, but string parameters are matched with LIKE and other values with
    ' =.
    Try

      ' Declare and instantiate the SQL Fragments object.
      Dim lstParamList As New List(Of String)

      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      ' Loop through the incoming SqlParameters.
      For Each spLoop As SqlParameter In aspParams

        ' Validate parameter name.
        If Not spLoop.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
        End If

        ' Add fragments for this parameter.
        If TypeOf spLoop.Value Is String Then
          ' Only String values get LIKE, so the caller puts the wildcards in the value; "Sync%"
          ' matches every property starting with Sync. A string with no wildcard behaves like
          ' equality. Nothing, DBNull and values of other types take the = branch below.
          lstParamList.Add( _
            "[" & spLoop.ParameterName.Trim("@") & "] LIKE " & spLoop.ParameterName)
        Else
          lstParamList.Add( _
            "[" & spLoop.ParameterName.Trim("@") & "] = " & spLoop.ParameterName)
        End If
      Next

      ' Were there any parameterized columns?
      If lstParamList.Count > 0 Then

        ' Add the WHERE clause to the SELECT statement.
        strSelect &= " WHERE " & Join(lstParamList.ToArray, " AND ")
      End If

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlCommand(strSelect, sqlConn)

          sqlComm.CommandTimeout = 15

          ' Add any parameters.
          sqlComm.Parameters.AddRange(aspParams)

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlDataAdapter(sqlComm)

            ' Create a new DataTable object for inserting the selected rows.
            Dim dt As New clsDtMRS_Config

            ' Fill the data table.
            sqlDA.Fill(dt)

            ' Return the data table.
            Return dt
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns a strongly-typed DataTable filled with the selected rows from the MRS_Config table
  ''' </summary>
  ''' <param name="strOrderBy">The ORDER BY clause for sorting records.</param>
  ''' <returns>DataTable</returns>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtMRS_Config

    ' Combines the LIKE matching of GetDataTableLike with the checked ORDER BY of
    ' GetDataTableSort.
    Try
      ' Declare and instantiate the SQL Fragments object.
      Dim lstFragments As New List(Of String)

      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      ' Loop through the incoming SqlParameters.
      For Each spLoop As SqlParameter In aspParams

        ' Validate parameter name.
        If Not spLoop.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
        End If

        ' Add fragments for this parameter.
        If TypeOf spLoop.Value Is String Then
          ' String values are patterns, and the caller supplies the wildcards.
          lstFragments.Add( _
            "[" & spLoop.ParameterName.Trim("@") & "] LIKE " & spLoop.ParameterName)
        Else
          lstFragments.Add( _
            "[" & spLoop.ParameterName.Trim("@") & "] = " & spLoop.ParameterName)
        End If
      Next

      ' Were there any parameterized columns?
      If lstFragments.Count > 0 Then

        ' Add the WHERE clause to the SELECT statement.
        strSelect &= " WHERE " & Join(lstFragments.ToArray, " AND ")
      End If

      ' Add the ORDER BY clause to the SELECT statement.
      strSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlClient.SqlCommand(strSelect, sqlConn)

          sqlComm.CommandTimeout = 15

          ' Add any parameters.
          sqlComm.Parameters.AddRange(aspParams)

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlClient.SqlDataAdapter(sqlComm)

            ' Create a new DataTable object for inserting the selected rows.
            Dim dt As New clsDtMRS_Config

            ' Fill the data table.
            sqlDA.Fill(dt)

            ' Return the data table.
            Return dt
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function


  ''' <summary>
  ''' Returns a strongly-typed DataTable filled with the matching record from the MRS_Config table
  ''' </summary>
  ''' <returns>DataTable</returns>
  Friend Shared Function GetDataTable(ByVal strProperty As String) As clsDtMRS_Config

    ' Matches a single Property exactly. The table comes back empty when no row has that name.
    Try
      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config] WHERE [Property] = @Property"

      Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlClient.SqlCommand(strSelect, sqlConn)

          sqlComm.CommandTimeout = 15

          ' AddWithValue sends the string as nvarchar. A Nothing strProperty leaves the parameter
          ' without a value, and the server rejects the query.
          sqlComm.Parameters.AddWithValue("@Property", strProperty)

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlClient.SqlDataAdapter(sqlComm)

            ' Create a new DataTable object for inserting the selected rows.
            Dim dt As New clsDtMRS_Config

            ' Fill the data table.
            sqlDA.Fill(dt)

            ' Return the data table.
            Return dt
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns a strongly-typed DataTable filled with the selected rows from the MRS_Config table
  ''' </summary>
  ''' <param name="strOrderBy">The ORDER BY clause for sorting records.</param>
  ''' <returns>DataTable</returns>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal strProperty As String) As clsDtMRS_Config

    ' Orders the rows for one Property. The ORDER BY is checked while the statement string is
    ' built, before any connection is opened.
    Try
      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config] WHERE [Property] = @Property " _
        & "ORDER BY " & ValidateOrderBy(strOrderBy)

      Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlClient.SqlCommand(strSelect, sqlConn)

          sqlComm.CommandTimeout = 15

          ' As in the overload above, a Nothing strProperty is rejected by the server.
          sqlComm.Parameters.AddWithValue("@Property", strProperty)

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlClient.SqlDataAdapter(sqlComm)

            ' Create a new DataTable object for inserting the selected rows.
            Dim dt As New clsDtMRS_Config

            ' Fill the data table.
            sqlDA.Fill(dt)

            ' Return the data table.
            Return dt
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataTable: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function


#End Region

#Region " DataSet Select Methods "

  ''' <summary>
  ''' Returns a strongly-typed DataSet filled with all records from the MRS_Config table
  ''' </summary>
  ''' <returns>DataSet</returns>
  Friend Shared Function GetDataSet() As clsDsMRS_Config

    ' Reads every row. Fill's second argument names the table the rows go into. It has to match
    ' the typed set's table name, or Fill adds a separate table by that name and the typed table
    ' stays empty.
    Try
      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlClient.SqlCommand(strSelect, sqlConn)

          sqlComm.CommandTimeout = 15

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlClient.SqlDataAdapter(sqlComm)

            ' Create a new DataSet object for inserting the selected rows.
            Dim ds As New clsDsMRS_Config

            ' Fill the data set.
            sqlDA.Fill(ds, "MRS_Config")

            ' Return the data set.
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns a strongly-typed DataSet filled with all records from the MRS_Config table, sorted
  ''' </summary>
  ''' <param name="strOrderBy">The ORDER BY clause for sorting records.</param>
  ''' <returns>DataSet</returns>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsMRS_Config

    ' Returns all rows sorted by the checked clause. No WHERE is built, so ORDER BY follows FROM
    ' directly.
    Try
      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config] " _
        & "ORDER BY " & ValidateOrderBy(strOrderBy)

      Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlClient.SqlCommand(strSelect, sqlConn)

          sqlComm.CommandTimeout = 15

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlClient.SqlDataAdapter(sqlComm)

            ' Create a new DataSet object for inserting the selected rows.
            Dim ds As New clsDsMRS_Config

            ' Fill the data set.
            sqlDA.Fill(ds, "MRS_Config")

            ' Return the data set.
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns a strongly-typed DataSet filled with the selected rows from the MRS_Config table
  ''' </summary>
  ''' <returns>DataSet</returns>
  Friend Shared Function GetDataSet(ByVal ParamArray aspParams As SqlParameter()) As clsDsMRS_Config

    ' A call with no arguments binds to the parameterless GetDataSet overload, which returns the
    ' same rows. Otherwise the same name and AND rules as GetDataTable apply, and rows land in the
    ' "MRS_Config" table of the set.
    Try

      ' Declare and instantiate the SQL Fragments object.
      Dim lstParamList As New List(Of String)

      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      ' Loop through the incoming SqlParameters.
      For Each spLoop As SqlParameter In aspParams

        ' Validate parameter name.
        If Not spLoop.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
        End If

        ' Add fragments for this parameter.
        lstParamList.Add( _
          "[" & spLoop.ParameterName.Trim("@") & "] = " & spLoop.ParameterName)
      Next

      ' Were there any parameterized columns?
      If lstParamList.Count > 0 Then

        ' Add the WHERE clause to the SELECT statement.
        strSelect &= " WHERE " & Join(lstParamList.ToArray, " AND ")
      End If

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlCommand(strSelect, sqlConn)

          sqlComm.CommandTimeout = 15

          ' Add any parameters.
          sqlComm.Parameters.AddRange(aspParams)

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlDataAdapter(sqlComm)

            ' Create a new DataSet object for inserting the selected rows.
            Dim ds As New clsDsMRS_Config

            ' Fill the data set.
            sqlDA.Fill(ds, _
               "MRS_Config")

            ' Return the data set.
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns a strongly-typed DataSet filled with the selected rows from the MRS_Config table
  ''' </summary>
  ''' <param name="strOrderBy">The ORDER BY clause for sorting records.</param>
  ''' <returns>DataSet</returns>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsMRS_Config

    ' This is the DataSet form of GetDataTableSort; the filter and the ORDER BY check are the
    ' same.
    Try
      ' Declare and instantiate the SQL Fragments object.
      Dim lstFragments As New List(Of String)

      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      ' Loop through the incoming SqlParameters.
      For Each spLoop As SqlParameter In aspParams

        ' Validate parameter name.
        If Not spLoop.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
        End If

        ' Add fragments for this parameter.
        lstFragments.Add( _
          "[" & spLoop.ParameterName.Trim("@") & "] = " & spLoop.ParameterName)
      Next

      ' Were there any parameterized columns?
      If lstFragments.Count > 0 Then

        ' Add the WHERE clause to the SELECT statement.
        strSelect &= " WHERE " & Join(lstFragments.ToArray, " AND ")
      End If

      ' Add the ORDER BY clause to the SELECT statement.
      strSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlClient.SqlCommand(strSelect, sqlConn)

          sqlComm.CommandTimeout = 15

          ' Add any parameters.
          sqlComm.Parameters.AddRange(aspParams)

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlClient.SqlDataAdapter(sqlComm)

            ' Create a new DataSet object for inserting the selected rows.
            Dim ds As New clsDsMRS_Config

            ' Fill the current DataSet using the specified mapping.
            sqlDA.Fill(ds, _
              "MRS_Config")

            ' Return the data set.
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function


  ''' <summary>
  ''' Returns a strongly-typed DataSet filled with the selected rows from the MRS_Config table
  ''' </summary>
  ''' <returns>DataSet</returns>
  Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsMRS_Config

    ' This is the DataSet form of GetDataTableLike; only String values are matched with LIKE.
    Try

      ' Declare and instantiate the SQL Fragments object.
      Dim lstParamList As New List(Of String)

      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      ' Loop through the incoming SqlParameters.
      For Each spLoop As SqlParameter In aspParams

        ' Validate parameter name.
        If Not spLoop.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
        End If

        ' Add fragments for this parameter.
        If TypeOf spLoop.Value Is String Then
          ' String values are patterns, and the caller supplies the wildcards.
          lstParamList.Add( _
            "[" & spLoop.ParameterName.Trim("@") & "] LIKE " & spLoop.ParameterName)
        Else
          lstParamList.Add( _
            "[" & spLoop.ParameterName.Trim("@") & "] = " & spLoop.ParameterName)
        End If
      Next

      ' Were there any parameterized columns?
      If lstParamList.Count > 0 Then

        ' Add the WHERE clause to the SELECT statement.
        strSelect &= " WHERE " & Join(lstParamList.ToArray, " AND ")
      End If

      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)

        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlCommand(strSelect, sqlConn)

          sqlComm.CommandTimeout = 15

          ' Add any parameters.
          sqlComm.Parameters.AddRange(aspParams)

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlDataAdapter(sqlComm)

            ' Create a new DataSet object for inserting the selected rows.
            Dim ds As New clsDsMRS_Config

            ' Fill the data set.
            sqlDA.Fill(ds, _
               "MRS_Config")

            ' Return the data set.
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns a strongly-typed DataSet filled with the selected rows from the MRS_Config table
  ''' </summary>
  ''' <param name="strOrderBy">The ORDER BY clause for sorting records.</param>
  ''' <returns>DataSet</returns>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDsMRS_Config

    ' This is the DataSet form of GetDataTableLikeSort.
    Try
      ' Declare and instantiate the SQL Fragments object.
      Dim lstFragments As New List(Of String)

      ' Declare the SQL SELECT statement.
      Dim strSelect As String = "SELECT [Property], [Value] FROM [MRS_Config]"

      ' Loop through the incoming SqlParameters.
      For Each spLoop As SqlParameter In aspParams

        ' Validate parameter name.
        If Not spLoop.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spLoop.ParameterName)
        End If

        ' Add fragments for this parameter.
        If TypeOf spLoop.Value Is String Then
          ' String values are patterns, and the caller supplies the wildcards.
          lstFragments.Add( _
            "[" & spLoop.ParameterName.Trim("@") & "] LIKE " & spLoop.ParameterName)
        Else
          lstFragments.Add( _
            "[" & spLoop.ParameterName.Trim("@") & "] = " & spLoop.ParameterName)
        End If
      Next

      ' Were there any parameterized columns?
      If lstFragments.Count > 0 Then

        ' Add the WHERE clause to the SELECT statement.
        strSelect &= " WHERE " & Join(lstFragments.ToArray, " AND ")
      End If

      ' Add the ORDER BY clause to the SELECT statement.
      strSelect &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)

        sqlConn.Open()

        ' Define the SqlCommand object.
        Using sqlComm As New SqlClient.SqlCommand(strSelect, sqlConn)

          sqlComm.CommandTimeout = 15

          ' Add any parameters.
          sqlComm.Parameters.AddRange(aspParams)

          ' Define the SqlDataAdapter.
          Using sqlDA As New SqlClient.SqlDataAdapter(sqlComm)

            ' Create a new DataSet object for inserting the selected rows.
            Dim ds As New clsDsMRS_Config

            ' Fill the current DataSet using the specified mapping.
            sqlDA.Fill(ds, _
              "MRS_Config")

            ' Return the data set.
            Return ds
          End Using
        End Using
        sqlConn.Close()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
        "clsDbMRS_Config.GetDataSet: Error retrieving data from table ""MRS_Config"": " _
          & ex.Message, ex)
    End Try
  End Function


#End Region

  ''' <summary>
  ''' Allows only column names, brackets, commas, dots and sort keywords in an ORDER BY clause.
  ''' </summary>
  Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
    ' If() turns Nothing into an empty string so IsMatch does not throw. An empty or Nothing
    ' clause therefore passes, and the statement then ends in a bare ORDER BY, which the server
    ' rejects. The pattern admits only word characters, square brackets, whitespace, commas and
    ' dots, so "[Property] DESC, Value" passes while any quote, semicolon, dash or parenthesis
    ' fails.
    If Not Regex.IsMatch(If(strOrderBy, ""), "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
      Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
    End If
    ' The clause is returned unchanged and pasted after ORDER BY, so every column it names must
    ' exist in MRS_Config.
    Return strOrderBy
  End Function

#End Region

End Class
