Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_ItemClass

#Region " Table Select Methods "

  Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_ItemClass

    Try
      Dim astrClauses As New List(Of String)

      Dim strSql As String = _
       "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], " & _
       "[ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
       "[Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

      Dim sp As SqlParameter
      For Each sp In aspParams

        ' This check runs before any SQL is sent, so one bad name stops the whole call without
        ' querying.
        If Not sp.ParameterName.StartsWith("@"c) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        If TypeOf sp.Value Is String Then
          ' Both the bracketed column name and the placeholder come from ParameterName, so the
          ' name must match a column exactly. Trim strips every leading and trailing '@'. With
          ' LIKE, '%' and '_' in the value act as wildcards, and a value without them behaves as
          ' an equality test. For example, @ItemLookupCode = "AB%" and @ClassType = 1 give "WHERE
          ' [ItemLookupCode] LIKE @ItemLookupCode AND [ClassType] = @ClassType".
          astrClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          ' A DBNull value lands here and yields "= @name", which matches no row under the default
          ' ANSI_NULLS setting because NULL never compares equal.
          astrClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      If astrClauses.Count > 0 Then
        strSql &= " WHERE " & Join(astrClauses.ToArray, " AND ")
      End If

      Using scConn As New SqlConnection(Settings.RmsConnectionString)
        scConn.Open()

        ' The caller's SqlParameter objects are added to this command's collection. ADO.NET allows
        ' a parameter in only one collection at a time, so each call needs its own parameter
        ' objects.
        Using scmdGet As New SqlCommand(strSql, scConn)
          ' Fifteen seconds, half the SqlCommand default of 30. A slower query fails and reaches
          ' the caller as the ApplicationException below.
          scmdGet.CommandTimeout = 15

          ' add the passed-in paramters to the command's parameter list
          scmdGet.Parameters.AddRange(aspParams)

          Using sdaGet As New SqlDataAdapter(scmdGet)
            ' execute the SELECT command and fill the single-table DataSet
            GetRecordLike = New clsDsDORREZO_ItemClass
            ' Fill puts the rows into the data set's table with this name. If no table of that
            ' name exists, Fill adds a new one instead.
            sdaGet.Fill(GetRecordLike, "DORREZO_ItemClass")
          End Using
        End Using
        scConn.Close()
      End Using
      ' return the DataSet
      Return GetRecordLike

    Catch udtThreadEx As Threading.ThreadAbortException
      'If you catch a Response.End() or Response.Redirect(url, true) it will throw a ThreadAbortException error at the completion of your method.
      Throw

    Catch ex As Exception
      ' Every other failure is rewrapped here, including the parameter-name check above. Callers
      ' always see ApplicationException, with the first exception as InnerException.
      Throw New ApplicationException("clsDbDORREZO_ItemClass.GetRecord: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Uses no filter and no ORDER BY. Returns the first row the server sends, or Nothing when the
  ''' table is empty. The caller's connection may be open or closed, because Fill opens a closed
  ''' connection and closes it again.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrDORREZO_ItemClass
    ' return a single data row populated from the current database record
    GetDataRow = Nothing

    Try
      Dim strSql As String = _
        "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], " & _
        "[ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
        "[Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"
      Using scmdGet As New SqlCommand(strSql, scConnection)
        scmdGet.CommandTimeout = 15

        Using sdaGet As New SqlDataAdapter(scmdGet)
          ' execute the SELECT command and fill the single-table DataSet
          Using dt As New clsDtDORREZO_ItemClass
            sdaGet.Fill(dt)
            If dt.Rows.Count > 0 Then
              ' Only the first row is kept. Without ORDER BY, the server decides which row comes
              ' first.
              GetDataRow = CType(dt.Rows(0), clsDrDORREZO_ItemClass)
            End If
          End Using
        End Using
      End Using

      ' return the data row
      Return GetDataRow

    Catch udtThreadEx As Threading.ThreadAbortException
      'If you catch a Response.End() or Response.Redirect(url, true) it will throw a ThreadAbortException error at the completion of your method.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataRow: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Exact match only. String values compare with =, so '%' is a literal character here, unlike in
  ''' GetDataRowLike. Returns Nothing when no row matches and the first row when several do.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                                ByVal ParamArray aspParams As SqlParameter()) As clsDrDORREZO_ItemClass
    ' return a single data row based specified parameters
    GetDataRow = Nothing

    Try
      Dim astrClauses As New List(Of String)

      Dim strSql As String = _
       "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], " & _
       "[ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
       "[Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

      Dim sp As SqlParameter
      For Each sp In aspParams
        If Not sp.ParameterName.StartsWith("@"c) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        astrClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If astrClauses.Count > 0 Then
        strSql &= " WHERE " & Join(astrClauses.ToArray, " AND ")
      End If
      Using scmdGet As New SqlCommand(strSql, scConnection)
        scmdGet.CommandTimeout = 15

        ' add the passed-in paramters to the command's parameter list
        scmdGet.Parameters.AddRange(aspParams)

        Using sdaGet As New SqlDataAdapter(scmdGet)
          ' execute the SELECT command and fill the single-table DataSet
          Using dt As New clsDtDORREZO_ItemClass
            sdaGet.Fill(dt)
            If dt.Rows.Count > 0 Then
              GetDataRow = CType(dt.Rows(0), clsDrDORREZO_ItemClass)
            End If
          End Using
        End Using
      End Using

      ' return the data row
      Return GetDataRow

    Catch udtThreadEx As Threading.ThreadAbortException
      'If you catch a Response.End() or Response.Redirect(url, true) it will throw a ThreadAbortException error at the completion of your method.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataRow: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Same as GetDataRow with parameters, except that string values match with LIKE. Returns the
  ''' first matching row, or Nothing.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
                                                ByVal ParamArray aspParams As SqlParameter()) As clsDrDORREZO_ItemClass
    ' return a single data row based specified parameters
    GetDataRowLike = Nothing

    Try
      Dim astrClauses As New List(Of String)

      Dim strSql As String = _
       "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], " & _
       "[ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
       "[Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

      Dim sp As SqlParameter
      For Each sp In aspParams
        If Not sp.ParameterName.StartsWith("@"c) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        If TypeOf sp.Value Is String Then
          astrClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          astrClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      If astrClauses.Count > 0 Then
        strSql &= " WHERE " & Join(astrClauses.ToArray, " AND ")
      End If
      Using scmdGet As New SqlCommand(strSql, scConnection)
        scmdGet.CommandTimeout = 15

        ' add the passed-in paramters to the command's parameter list
        scmdGet.Parameters.AddRange(aspParams)

        Using sdaGet As New SqlDataAdapter(scmdGet)
          ' execute the SELECT command and fill the single-table DataSet
          Using dt As New clsDtDORREZO_ItemClass
            sdaGet.Fill(dt)
            If dt.Rows.Count > 0 Then
              GetDataRowLike = CType(dt.Rows(0), clsDrDORREZO_ItemClass)
            End If
          End Using
        End Using
      End Using

      ' return the data row
      Return GetDataRowLike

    Catch udtThreadEx As Threading.ThreadAbortException
      'If you catch a Response.End() or Response.Redirect(url, true) it will throw a ThreadAbortException error at the completion of your method.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataRow: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Returns Nothing when no row has this ID.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                              ByVal intID As Integer) As clsDrDORREZO_ItemClass
    ' return a single data row populated from the current database record
    GetDataRow = Nothing

    Try
      Dim strSql As String = _
        "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], " & _
        "[ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
        "[Attribute2], [Attribute3] FROM [DORREZO_ItemClass] WHERE [ID] = @ID"
      Using scmdGet As New SqlCommand(strSql, scConnection)
        scmdGet.CommandTimeout = 15

        ' add the passed-in key value to the command's parameter list
        scmdGet.Parameters.AddWithValue("@ID", intID)

        Using sdaGet As New SqlDataAdapter(scmdGet)
          ' execute the SELECT command and fill the single-table DataSet
          Using dt As New clsDtDORREZO_ItemClass
            sdaGet.Fill(dt)
            If dt.Rows.Count > 0 Then
              GetDataRow = CType(dt.Rows(0), clsDrDORREZO_ItemClass)
            End If
          End Using
        End Using
      End Using

      ' return the data row
      Return GetDataRow

    Catch udtThreadEx As Threading.ThreadAbortException
      'If you catch a Response.End() or Response.Redirect(url, true) it will throw a ThreadAbortException error at the completion of your method.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataRow: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Returns the whole table, unfiltered and unsorted.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtDORREZO_ItemClass
    ' return a data table populated from the current database table

    Try
      Dim strSql As String = _
       "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], " & _
       "[ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
       "[Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"
      Using scmdGet As New SqlCommand(strSql, scConnection)
        scmdGet.CommandTimeout = 15

        Using sdaGet As New SqlDataAdapter(scmdGet)
          ' execute the SELECT command and fill the update DataSet
          GetDataTable = New clsDtDORREZO_ItemClass
          sdaGet.Fill(GetDataTable)
        End Using
      End Using
      ' return the populated DataTable
      Return GetDataTable

    Catch udtThreadEx As Threading.ThreadAbortException
      'If you catch a Response.End() or Response.Redirect(url, true) it will throw a ThreadAbortException error at the completion of your method.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' strOrderBy is pasted into the SQL text as written, because ORDER BY cannot take a parameter.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtDORREZO_ItemClass
    ' return a data table populated from the current database table

    Try
      If strOrderBy Like "*[;']*" OrElse InStr(strOrderBy, "--") > 0 OrElse InStr(strOrderBy, "/*") > 0 Then
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If
      Dim strSql As String = _
        "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], " & _
        "[ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
        "[Attribute2], [Attribute3] FROM [DORREZO_ItemClass] ORDER BY " & strOrderBy
      Using scmdGet As New SqlCommand(strSql, scConnection)
        scmdGet.CommandTimeout = 15

        Using sdaGet As New SqlDataAdapter(scmdGet)
          ' execute the SELECT command and fill the update DataSet
          GetDataTableSort = New clsDtDORREZO_ItemClass
          sdaGet.Fill(GetDataTableSort)
        End Using
      End Using

      ' return the populated DataTable
      Return GetDataTableSort

    Catch udtThreadEx As Threading.ThreadAbortException
      'If you catch a Response.End() or Response.Redirect(url, true) it will throw a ThreadAbortException error at the completion of your method.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Exact-match filter that returns every matching row. With no parameters it returns the whole
  ''' table.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                    ByVal ParamArray aspParams As SqlParameter()) As clsDtDORREZO_ItemClass
    ' return a data table populated based on given filter parameters
    Try
      Dim astrClauses As New List(Of String)

      Dim strSql As String = _
       "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], " & _
       "[ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
       "[Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

      Dim sp As SqlParameter
      For Each sp In aspParams

        If Not sp.ParameterName.StartsWith("@"c) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        astrClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If astrClauses.Count > 0 Then
        strSql &= " WHERE " & Join(astrClauses.ToArray, " AND ")
      End If
      Using scmdGet As New SqlCommand(strSql, scConnection)
        scmdGet.CommandTimeout = 15

        ' add the passed-in filter parameters to the command's parameter list
        scmdGet.Parameters.AddRange(aspParams)

        Using sdaGet As New SqlDataAdapter(scmdGet)
          ' execute the SELECT command and fill the DataSet
          GetDataTable = New clsDtDORREZO_ItemClass
          sdaGet.Fill(GetDataTable)
        End Using
      End Using
      ' return the populated table
      Return GetDataTable

    Catch udtThreadEx As Threading.ThreadAbortException
      'If you catch a Response.End() or Response.Redirect(url, true) it will throw a ThreadAbortException error at the completion of your method.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Exact-match filter plus sort. The sort text is checked after the WHERE clause is built but
  ''' before anything runs.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                    ByVal ParamArray aspParams As SqlParameter()) As clsDtDORREZO_ItemClass
    ' return a data table populated based on given filter parameters
    Try
      Dim astrClauses As New List(Of String)

      Dim strSql As String = _
        "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], " & _
        "[ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
        "[Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

      Dim sp As SqlParameter
      For Each sp In aspParams
        If Not sp.ParameterName.StartsWith("@"c) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        astrClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If astrClauses.Count > 0 Then
        strSql &= " WHERE " & Join(astrClauses.ToArray, " AND ")
      End If
      ' Same sort check as GetDataTableSort.
      If strOrderBy Like "*[;']*" OrElse InStr(strOrderBy, "--") > 0 OrElse InStr(strOrderBy, "/*") > 0 Then
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If
      ' ORDER BY must follow WHERE in the SQL, so it is appended last.
      strSql &= " ORDER BY " & strOrderBy
      Using scmdGet As New SqlCommand(strSql, scConnection)
        scmdGet.CommandTimeout = 15

        ' add the passed-in filter parameters to the command's parameter list
        scmdGet.Parameters.AddRange(aspParams)

        Using sdaGet As New SqlDataAdapter(scmdGet)
          ' execute the SELECT command and fill the DataSet
          GetDataTableSort = New clsDtDORREZO_ItemClass
          sdaGet.Fill(GetDataTableSort)
        End Using
      End Using
      ' return the populated table
      Return GetDataTableSort

    Catch udtThreadEx As Threading.ThreadAbortException
      'If you catch a Response.End() or Response.Redirect(url, true) it will throw a ThreadAbortException error at the completion of your method.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Strings match with LIKE and other values with =. Returns all matches, unsorted.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                    ByVal ParamArray aspParams As SqlParameter()) As clsDtDORREZO_ItemClass
    ' return a data table populated based on given filter parameters
    Try
      Dim astrClauses As New List(Of String)

      Dim strSql As String = _
       "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], " & _
       "[ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
       "[Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

      Dim sp As SqlParameter
      For Each sp In aspParams

        If Not sp.ParameterName.StartsWith("@"c) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        If TypeOf sp.Value Is String Then
          astrClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          astrClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      If astrClauses.Count > 0 Then
        strSql &= " WHERE " & Join(astrClauses.ToArray, " AND ")
      End If
      Using scmdGet As New SqlCommand(strSql, scConnection)
        scmdGet.CommandTimeout = 15

        ' add the passed-in filter parameters to the command's parameter list
        scmdGet.Parameters.AddRange(aspParams)

        Using sdaGet As New SqlDataAdapter(scmdGet)
          ' execute the SELECT command and fill the DataSet
          GetDataTableLike = New clsDtDORREZO_ItemClass
          sdaGet.Fill(GetDataTableLike)
        End Using
      End Using
      ' return the populated table
      Return GetDataTableLike

    Catch udtThreadEx As Threading.ThreadAbortException
      'If you catch a Response.End() or Response.Redirect(url, true) it will throw a ThreadAbortException error at the completion of your method.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Combines the GetDataTableLike filter with the GetDataTableSort ordering.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                    ByVal ParamArray aspParams As SqlParameter()) As clsDtDORREZO_ItemClass
    ' return a data table populated based on given filter parameters
    Try
      Dim astrClauses As New List(Of String)

      Dim strSql As String = _
        "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], " & _
        "[ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], " & _
        "[Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

      Dim sp As SqlParameter
      For Each sp In aspParams
        If Not sp.ParameterName.StartsWith("@"c) Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        If TypeOf sp.Value Is String Then
          astrClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          astrClauses.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      If astrClauses.Count > 0 Then
        strSql &= " WHERE " & Join(astrClauses.ToArray, " AND ")
      End If
      ' Same sort check as GetDataTableSort. It runs before the command is built, so a rejected
      ' sort sends nothing to the server.
      If strOrderBy Like "*[;']*" OrElse InStr(strOrderBy, "--") > 0 OrElse InStr(strOrderBy, "/*") > 0 Then
        Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If
      strSql &= " ORDER BY " & strOrderBy
      Using scmdGet As New SqlCommand(strSql, scConnection)
        scmdGet.CommandTimeout = 15

        ' add the passed-in filter parameters to the command's parameter list
        scmdGet.Parameters.AddRange(aspParams)

        Using sdaGet As New SqlDataAdapter(scmdGet)
          ' execute the SELECT command and fill the DataSet
          GetDataTableLikeSort = New clsDtDORREZO_ItemClass
          sdaGet.Fill(GetDataTableLikeSort)
        End Using
      End Using
      ' return the populated table
      Return GetDataTableLikeSort

    Catch udtThreadEx As Threading.ThreadAbortException
      'If you catch a Response.End() or Response.Redirect(url, true) it will throw a ThreadAbortException error at the completion of your method.
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

    End Try
  End Function

#End Region

End Class
