Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemClass

#Region "Methods that fill a clsDrItemClass object from the database"

  ''' <summary>
  ''' Gets a clsDrItemClass object based on the primary key
  ''' </summary>
  ''' <param name="intID">Original field type: int (32 bit)</param>
  ''' <returns>Returns a clsDrItemClass object filled with DB data</returns>
  ''' <remarks>Throws ApplicationException on error.</remarks>
  Friend Shared Function GetDataRow(intID As Integer) As clsDbItemClass.clsDrItemClass
    ' Callers must test for Nothing, which means no row was found. Unlike GetDataTable(intID), an
    ' empty result is not returned as a table.
    Dim clsDr As clsDbItemClass.clsDrItemClass = Nothing

    Try

      ' GetDataRow selects the same column list as every other query in this class, so
      ' clsDtItemClass receives the same shape of data on every path.
      Dim strSql As String = "" _
       & "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] " _
       & "FROM [ItemClass] " _
       & "WHERE [ID] = @ID"

      Using cnn As New SqlConnection(Settings.RmsConnectionString)
        cnn.Open()

        Using cmd As New SqlCommand(strSql, cnn)
          ' The value is in seconds. A query that runs longer than 15 seconds throws, and the
          ' catch below reports it as an ApplicationException.
          cmd.CommandTimeout = 15
          cmd.Parameters.AddWithValue("@ID", intID)

          Using dad As New SqlDataAdapter(cmd)

            ' Fill the DataTable
            Using clsDt As New clsDtItemClass

              dad.Fill(clsDt)

              ' Extract the DataRow
              If clsDt.Rows.Count > 0 Then
                ' The cast holds because the typed table creates clsDrItemClass rows. Only the
                ' first row is returned. If no row has this ID, clsDr keeps its initial Nothing.
                clsDr = DirectCast(clsDt.Rows(0), clsDrItemClass)
              End If

            End Using ' clsDt
          End Using ' dad
        End Using ' cmd
        ' The Using block would also close the connection. Closing it here ends the connection as
        ' soon as the fill is done.
        cnn.Close()
      End Using ' cnn

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is expected when the application closes. Rethrow the exception.
      Throw
    Catch ex As Exception
      ' Any failure, including timeouts and connection errors, is rethrown as an
      ' ApplicationException that keeps the original as InnerException. ThreadAbortException is
      ' caught first so that it is not wrapped here.
      Throw New ApplicationException("clsDbItemClass.GetDataRow: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
    End Try

    Return clsDr
  End Function ' GetDataRow
#End Region

#Region "Methods that fill an entire DataTable in a single call"

  ''' <summary>
  ''' Gets a DataTable of ALL records
  ''' </summary>
  ''' <returns>Returns a clsDtItemClass object filled with database data</returns>
  ''' <remarks>Throws ApplicationException on error.</remarks>
  Friend Shared Function GetDataTable() As clsDbItemClass.clsDtItemClass
    Dim clsDt As clsDbItemClass.clsDtItemClass

    Try

      Dim strSql As String = "" _
       & "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] " _
       & "FROM [ItemClass]"

      Using cnn As New SqlConnection(Settings.RmsConnectionString)
        cnn.Open()

        Using cmd As New SqlCommand(strSql, cnn)
          cmd.CommandTimeout = 15

          Using dad As New SqlDataAdapter(cmd)

            ' Fill the DataTable
            clsDt = New clsDtItemClass

            dad.Fill(clsDt)

          End Using ' dad
        End Using ' cmd
        cnn.Close()
      End Using ' cnn

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is expected when the application closes. Rethrow the exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
    End Try

    Return clsDt
  End Function ' GetDataTable

  ''' <summary>
  ''' Gets a DataTable of ALL records. The DataTable will be sorted as specified.
  ''' </summary>
  ''' <returns>Returns a clsDtItemClass object filled with database data</returns>
  ''' <remarks>Throws ApplicationException on error.</remarks>
  Friend Shared Function GetDataTableSort(strOrderBy As String) As clsDbItemClass.clsDtItemClass
    Dim clsDt As clsDbItemClass.clsDtItemClass

    Try

      Dim strSql As String = "" _
       & "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] " _
       & "FROM [ItemClass] " _
       & "ORDER BY " & strOrderBy

      Using cnn As New SqlConnection(Settings.RmsConnectionString)
        cnn.Open()

        Using cmd As New SqlCommand(strSql, cnn)
          cmd.CommandTimeout = 15

          Using dad As New SqlDataAdapter(cmd)

            ' Fill the DataTable
            clsDt = New clsDtItemClass

            dad.Fill(clsDt)

          End Using ' dad
        End Using ' cmd
        cnn.Close()
      End Using ' cnn

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is expected when the application closes. Rethrow the exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
    End Try

    Return clsDt
  End Function ' GetDataTableSort(strOrderBy)

  ''' <summary>
  ''' Gets a DataTable filtered by the specified parameters.
  ''' </summary>
  ''' <returns>Returns a clsDtItemClass object filled with database data</returns>
  ''' <remarks>Throws ApplicationException on error.</remarks>
  Friend Shared Function GetDataTable(ParamArray aspParams() As SqlClient.SqlParameter) As clsDbItemClass.clsDtItemClass
    Dim clsDt As clsDbItemClass.clsDtItemClass

    Try
      ' Construct WHERE clause
      Dim lstWhere As New List(Of String)

      Dim strSql As String = "" _
       & "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] " _
       & "FROM [ItemClass]"

      ' Calling with no arguments gives an empty array. Passing Nothing explicitly makes For Each
      ' throw, and that error is wrapped by the catch below.
      For Each prm In aspParams
        ' Without the leading '@', the placeholder would not match the trimmed column name, so
        ' this is rejected before any SQL is built. The ApplicationException is then wrapped again
        ' by the outer catch.
        If prm.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
        ' The parameter name does two jobs. With the '@' trimmed it becomes the column name, and
        ' as given it stays the placeholder, so "@DepartmentID" yields "[DepartmentID] =
        ' @DepartmentID". Each name must therefore match a selected column exactly.
        lstWhere.Add("[" & prm.ParameterName.Trim({"@"c}) & "] = " & prm.ParameterName)
      Next prm
      ' When no parameters are passed, no WHERE clause is added and every row of the table is
      ' returned. Conditions are always combined with AND, never OR.
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using cnn As New SqlConnection(Settings.RmsConnectionString)
        cnn.Open()

        Using cmd As New SqlCommand(strSql, cnn)
          cmd.CommandTimeout = 15
          ' The caller's own SqlParameter objects are added to this command, not copies. ADO.NET
          ' rejects a parameter that is already held by another command's collection.
          cmd.Parameters.AddRange(aspParams)

          Using dad As New SqlDataAdapter(cmd)

            ' Fill the DataTable
            clsDt = New clsDtItemClass

            dad.Fill(clsDt)

          End Using ' dad
        End Using ' cmd
        cnn.Close()
      End Using ' cnn

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is expected when the application closes. Rethrow the exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
    End Try

    Return clsDt
  End Function ' GetDataTable(aspParams)

  ''' <summary>
  ''' Gets a DataTable filtered by the specified parameters. The table will be sorted as specified.
  ''' </summary>
  ''' <returns>Returns a clsDtItemClass object filled with database data</returns>
  ''' <remarks>Throws ApplicationException on error.</remarks>
  Friend Shared Function GetDataTableSort(strOrderBy As String, ParamArray aspParams() As SqlClient.SqlParameter) _
   As clsDbItemClass.clsDtItemClass
    Dim clsDt As clsDbItemClass.clsDtItemClass

    Try
      ' Construct WHERE clause
      Dim lstWhere As New List(Of String)

      Dim strSql As String = "" _
       & "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] " _
       & "FROM [ItemClass]"

      For Each prm In aspParams
        If prm.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
        lstWhere.Add("[" & prm.ParameterName.Trim({"@"c}) & "] = " & prm.ParameterName)
      Next prm
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' ORDER BY has to follow the WHERE clause, so it is appended only after the filter has been
      ' built.
      strSql &= " ORDER BY " & strOrderBy

      Using cnn As New SqlConnection(Settings.RmsConnectionString)
        cnn.Open()

        Using cmd As New SqlCommand(strSql, cnn)
          cmd.CommandTimeout = 15
          cmd.Parameters.AddRange(aspParams)

          Using dad As New SqlDataAdapter(cmd)

            ' Fill the DataTable
            clsDt = New clsDtItemClass

            dad.Fill(clsDt)

          End Using ' dad
        End Using ' cmd
        cnn.Close()
      End Using ' cnn

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is expected when the application closes. Rethrow the exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
    End Try

    Return clsDt
  End Function ' GetDataTableSort(strOrderBy(, aspParams))

  ''' <summary>
  ''' Gets a DataTable filtered by the specified parameters. Params use LIKE instead of =.
  ''' </summary>
  ''' <returns>Returns a clsDtItemClass object filled with database data</returns>
  ''' <remarks>Throws ApplicationException on error.</remarks>
  Friend Shared Function GetDataTableLike(ParamArray aspParams() As SqlClient.SqlParameter) _
   As clsDbItemClass.clsDtItemClass
    Dim clsDt As clsDbItemClass.clsDtItemClass

    Try
      ' Construct WHERE clause
      Dim lstWhere As New List(Of String)

      Dim strSql As String = "" _
       & "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] " _
       & "FROM [ItemClass]"

      For Each prm In aspParams
        If prm.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
        ' LIKE is used only when the value is a String, so any wildcards such as '%' or '_' must
        ' already be in the caller's value. For example, "Bolt%" matches descriptions starting
        ' with "Bolt". Numbers, dates and DBNull fall through to "=".
        If TypeOf prm.Value Is String Then
          lstWhere.Add("[" & prm.ParameterName.Trim({"@"c}) & "] LIKE " & prm.ParameterName)
        Else
          ' A Nothing or DBNull value also lands here, and "= NULL" matches no row in SQL Server,
          ' so this path never selects rows where the column is NULL.
          lstWhere.Add("[" & prm.ParameterName.Trim({"@"c}) & "] = " & prm.ParameterName)
        End If
      Next prm
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      Using cnn As New SqlConnection(Settings.RmsConnectionString)
        cnn.Open()

        Using cmd As New SqlCommand(strSql, cnn)
          cmd.CommandTimeout = 15
          ' The parameter objects used to build the WHERE clause are added here, so every
          ' placeholder above has a matching value.
          cmd.Parameters.AddRange(aspParams)

          Using dad As New SqlDataAdapter(cmd)

            ' Fill the DataTable
            clsDt = New clsDtItemClass

            dad.Fill(clsDt)

          End Using ' dad
        End Using ' cmd
        cnn.Close()
      End Using ' cnn

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is expected when the application closes. Rethrow the exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
    End Try

    Return clsDt
  End Function ' GetDataTableLike(aspParams)

  ''' <summary>
  ''' Gets a DataTable filtered by the specified parameters. Params use LIKE instead of =. 
  ''' The table will be sorted as specified.
  ''' </summary>
  ''' <returns>Returns a clsDtItemClass object filled with database data</returns>
  ''' <remarks>Throws ApplicationException on error.</remarks>
  Friend Shared Function GetDataTableLikeSort(strOrderBy As String, ParamArray aspParams() As SqlClient.SqlParameter) _
   As clsDbItemClass.clsDtItemClass
    Dim clsDt As clsDbItemClass.clsDtItemClass

    Try
      ' Construct WHERE clause
      Dim lstWhere As New List(Of String)

      Dim strSql As String = "" _
       & "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] " _
       & "FROM [ItemClass]"

      For Each prm In aspParams
        If prm.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
        If TypeOf prm.Value Is String Then
          lstWhere.Add("[" & prm.ParameterName.Trim({"@"c}) & "] LIKE " & prm.ParameterName)
        Else
          lstWhere.Add("[" & prm.ParameterName.Trim({"@"c}) & "] = " & prm.ParameterName)
        End If
      Next prm
      If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

      ' As in GetDataTableSort, ORDER BY is added after WHERE, and strOrderBy is inserted into the
      ' SQL unchanged.
      strSql &= " ORDER BY " & strOrderBy

      Using cnn As New SqlConnection(Settings.RmsConnectionString)
        cnn.Open()

        Using cmd As New SqlCommand(strSql, cnn)
          cmd.CommandTimeout = 15
          cmd.Parameters.AddRange(aspParams)

          Using dad As New SqlDataAdapter(cmd)

            ' Fill the DataTable
            clsDt = New clsDtItemClass

            dad.Fill(clsDt)

          End Using ' dad
        End Using ' cmd
        cnn.Close()
      End Using ' cnn

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is expected when the application closes. Rethrow the exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
    End Try

    Return clsDt
  End Function ' GetDataTableLikeSort(strOrderBy, aspParams)

  ''' <summary>
  ''' Gets a clsDtItemClass object based on the primary key
  ''' </summary>
  ''' <param name="intID">Original field type: int (32 bit)</param>
  ''' <returns>Returns a clsDtItemClass object filled with DB data</returns>
  ''' <remarks>Throws ApplicationException on error.</remarks>
  Friend Shared Function GetDataTable(intID As Integer) As clsDbItemClass.clsDtItemClass
    Dim clsDt As clsDbItemClass.clsDtItemClass

    Try

      Dim strSql As String = "" _
       & "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] " _
       & "FROM [ItemClass] " _
       & "WHERE [ID] = @ID"

      Using cnn As New SqlConnection(Settings.RmsConnectionString)
        cnn.Open()

        Using cmd As New SqlCommand(strSql, cnn)
          cmd.CommandTimeout = 15
          ' AddWithValue infers the SQL type from the Visual Basic Integer, so @ID is sent as int,
          ' matching the column type noted for intID.
          cmd.Parameters.AddWithValue("@ID", intID)

          Using dad As New SqlDataAdapter(cmd)

            ' Fill the DataTable
            clsDt = New clsDtItemClass

            ' When no row has this ID the table comes back empty rather than Nothing.
            dad.Fill(clsDt)

          End Using ' dad
        End Using ' cmd
        cnn.Close()
      End Using ' cnn

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is expected when the application closes. Rethrow the exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
    End Try

    Return clsDt
  End Function ' GetDataTable(intID)

  ''' <summary>
  ''' Gets a clsDtItemClass object based on the primary key
  ''' </summary>
  ''' <param name="intID">Original field type: int (32 bit)</param>
  ''' <returns>Returns a clsDtItemClass object filled with DB data</returns>
  ''' <remarks>Throws ApplicationException on error.</remarks>
  Friend Shared Function GetDataTableSort(strOrderBy As String, intID As Integer) As clsDbItemClass.clsDtItemClass
    Dim clsDt As clsDbItemClass.clsDtItemClass

    Try

      Dim strSql As String = "" _
       & "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] " _
       & "FROM [ItemClass] " _
       & "WHERE [ID] = @ID" _
       & " ORDER BY " & strOrderBy

      ' Only rows with the given ID are read, so strOrderBy orders at most the rows matching that
      ' ID. The string is still inserted into the SQL unchanged and must be a valid ORDER BY list.
      Using cnn As New SqlConnection(Settings.RmsConnectionString)
        cnn.Open()

        Using cmd As New SqlCommand(strSql, cnn)
          cmd.CommandTimeout = 15
          cmd.Parameters.AddWithValue("@ID", intID)

          Using dad As New SqlDataAdapter(cmd)

            ' Fill the DataTable
            clsDt = New clsDtItemClass

            dad.Fill(clsDt)

          End Using ' dad
        End Using ' cmd
        cnn.Close()
      End Using ' cnn

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is expected when the application closes. Rethrow the exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
    End Try

    Return clsDt
  End Function ' GetDataTableSort(strOrderBy, intID)

#End Region

#Region "Methods that fill an entire DataSet in a single call"

  ''' <summary>
  ''' Gets a dataset of ALL records.
  ''' </summary>
  ''' <returns>Returns a clsDsItemClass filled with database data</returns>
  ''' <remarks>Throws ApplicationException on error.</remarks>
  Friend Shared Function GetDataSet() As clsDsItemClass
    Dim clsDs As clsDsItemClass

    Try

      Dim strSql As String = "" _
       & "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] " _
       & "FROM [ItemClass]"

      Using cnn As New SqlConnection(Settings.RmsConnectionString)
        cnn.Open()

        Using cmd As New SqlCommand(strSql, cnn)
          cmd.CommandTimeout = 15

          Using dad As New SqlDataAdapter(cmd)

            ' Fill the DataSet
            clsDs = New clsDsItemClass

            ' Rows go into the DataSet table named "ItemClass". ADO.NET creates a new untyped
            ' table under that name if the DataSet holds none, so the name must match the typed
            ' table's name for the rows to be typed.
            dad.Fill(clsDs, "ItemClass")

          End Using ' dad
        End Using ' cmd
        cnn.Close()
      End Using ' cnn

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is expected when the application closes. Rethrow the exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
    End Try

    Return clsDs
  End Function ' GetDataSet

  ''' <summary>
  ''' Gets a dataset of ALL records. The DataSet will be sorted as specified.
  ''' </summary>
  ''' <returns>Returns a clsDsItemClass filled with database data</returns>
  ''' <remarks>Throws ApplicationException on error.</remarks>
  Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsItemClass
    Dim clsDs As clsDsItemClass

    Try

      Dim strSql As String = "" _
       & "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] " _
       & "FROM [ItemClass] " _
       & "ORDER BY " & strOrderBy

      Using cnn As New SqlConnection(Settings.RmsConnectionString)
        cnn.Open()

        Using cmd As New SqlCommand(strSql, cnn)
          cmd.CommandTimeout = 15

          Using dad As New SqlDataAdapter(cmd)

            ' Fill the DataSet
            clsDs = New clsDsItemClass

            ' The table name must match the typed table in clsDsItemClass for the same reason as
            ' in GetDataSet.
            dad.Fill(clsDs, "ItemClass")

          End Using ' dad
        End Using ' cmd
        cnn.Close()
      End Using ' cnn

    Catch ex As System.Threading.ThreadAbortException
      ' ThreadAbortException is expected when the application closes. Rethrow the exception.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
    End Try

    Return clsDs
  End Function ' GetDataSetSort

#End Region

End Class
