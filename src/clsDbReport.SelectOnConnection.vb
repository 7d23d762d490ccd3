' Reads rows of the Report table over a caller-supplied SqlConnection and returns them either as a
' clsDtReport or inside a clsDsReport under the table name "Report". Every method selects the same
' six columns and differs only in what it appends: nothing, an ID match, or one condition per
' SqlParameter joined by AND, where a parameter's name minus its '@' names the column. The Like
' variants compare string-valued parameters with LIKE, and the Sort variants append the caller's
' ORDER BY text as written. Each method disposes its command and adapter but leaves the connection
' to the caller, and rewraps failures other than thread aborts in ApplicationException.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Threading

Partial Friend NotInheritable Class clsDbReport

#Region " Select Methods "

#Region " Data Table "

    ''' <summary>
    ''' Returns every row of Report unfiltered, in whatever order the server produces, since no
    ''' ORDER BY is sent.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtReport

        Try
            Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                   "FROM [Report]"

            ' The command and adapter are disposed on leaving these blocks; scConnection is not,
            ' so the caller keeps ownership of it. Fill opens the connection itself if it is
            ' closed and closes it again afterwards, while an already open connection is left
            ' open.
            Using cmdGetData As New SqlCommand(strSQL, scConnection)

                ' The timeout is in seconds; a query running longer raises a SqlException, which
                ' the general Catch below rewraps.
                cmdGetData.CommandTimeout = 15

                Using daGetData As New SqlDataAdapter(cmdGetData)
                    Dim dtData As New clsDtReport()
                    ' Fill runs the SELECT and adds one row per result record to dtData; a query
                    ' matching nothing still returns an empty clsDtReport rather than Nothing.
                    daGetData.Fill(dtData)
                    Return dtData
                End Using

            End Using

        Catch ex As ThreadAbortException
            ' A thread abort is rethrown unchanged so the handler below does not turn it into an
            ' ApplicationException.
            Throw

        Catch ex As Exception
            ' Any other failure, such as a connection or SQL error, is wrapped with the table name
            ' and original message, and the original stays reachable as InnerException.
            Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same query as the unfiltered GetDataTable, with strOrderBy appended after ORDER BY exactly
    ''' as passed, e.g. "[Description], [ID] DESC".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtReport

        Try
            ' strOrderBy must be a complete, non-empty SQL ORDER BY list; an empty string leaves
            ' "ORDER BY " dangling, the server rejects the statement, and the error arrives
            ' wrapped in ApplicationException.
            Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                   "FROM [Report] " & _
                                   "ORDER BY " & strOrderBy

            Using cmdGetData As New SqlCommand(strSQL, scConnection)

                cmdGetData.CommandTimeout = 15

                Using daGetData As New SqlDataAdapter(cmdGetData)
                    Dim dtData As New clsDtReport()
                    daGetData.Fill(dtData)
                    Return dtData
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal ParamArray aspParams() As SqlParameter) As clsDtReport

        Try
            Dim ListFilters As New List(Of String)

            Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                   "FROM [Report]"

            ' Loop through parameters to build filter string
            For Each pParam As SqlParameter In aspParams
                ' The leading '@' is required because the same name serves both as the SQL
                ' placeholder and, with '@' stripped, as the column name.
                If Not pParam.ParameterName.StartsWith("@") Then
                    ' Throwing here lands in the general Catch below, so the caller receives this
                    ' message wrapped a second time inside the method's ApplicationException, and
                    ' no query is sent.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name, not only the front.
                ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            If ListFilters.Count > 0 Then
                ' Example: parameters "@ID" = 5 and "@StoreID" = 2 produce " WHERE [ID] = @ID AND
                ' [StoreID] = @StoreID", so a row must satisfy every condition.
                strSQL &= " WHERE " & Join(ListFilters.ToArray, " AND ")
            End If

            Using cmdGetData As New SqlCommand(strSQL, scConnection)

                cmdGetData.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached to this command directly. ADO.NET
                ' refuses a parameter already held by another command's collection, so a caller
                ' reusing parameters across calls must detach them first.
                cmdGetData.Parameters.AddRange(aspParams)

                Using daGetData As New SqlDataAdapter(cmdGetData)
                    Dim dtData As New clsDtReport()
                    daGetData.Fill(dtData)
                    Return dtData
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the equality filter of the ParamArray GetDataTable with the ORDER BY of
    ''' GetDataTableSort; WHERE must precede ORDER BY, which is why the sort text is appended only
    ''' after the filters.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, _
                                            ByVal ParamArray aspParams() As SqlParameter) As clsDtReport

        Try
            Dim ListFilters As New List(Of String)

            Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                   "FROM [Report]"

            ' Loop through parameters to build filter string
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            If ListFilters.Count > 0 Then
                strSQL &= " WHERE " & Join(ListFilters.ToArray, " AND ")
            End If

            ' Append OrderBy clause
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdGetData As New SqlCommand(strSQL, scConnection)

                cmdGetData.CommandTimeout = 15
                cmdGetData.Parameters.AddRange(aspParams)

                Using daGetData As New SqlDataAdapter(cmdGetData)
                    Dim dtData As New clsDtReport()
                    daGetData.Fill(dtData)
                    Return dtData
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
                                            ByVal ParamArray aspParams() As SqlParameter) As clsDtReport

        Try
            Dim ListFilters As New List(Of String)

            Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                   "FROM [Report]"

            ' Loop through parameters to build filter string
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                ' The test is on the runtime type of Value: Nothing, DBNull, numbers and dates all
                ' fall to the '=' branch, and only a String instance selects LIKE.
                If TypeOf pParam.Value Is String Then
                    ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
            Next
            If ListFilters.Count > 0 Then
                ' Example: "@Description" = "%monthly%" and "@StoreID" = 3 produce " WHERE
                ' [Description] LIKE @Description AND [StoreID] = @StoreID", mixing both operators
                ' in one clause.
                strSQL &= " WHERE " & Join(ListFilters.ToArray, " AND ")
            End If

            Using cmdGetData As New SqlCommand(strSQL, scConnection)

                cmdGetData.CommandTimeout = 15
                cmdGetData.Parameters.AddRange(aspParams)

                Using daGetData As New SqlDataAdapter(cmdGetData)
                    Dim dtData As New clsDtReport()
                    daGetData.Fill(dtData)
                    Return dtData
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' LIKE-style filtering as in GetDataTableLike, followed by the caller's ORDER BY text under
    ''' the same precondition as GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                                ByVal scConnection As SqlConnection, _
                                                ByVal ParamArray aspParams() As SqlParameter) As clsDtReport

        Try
            Dim ListFilters As New List(Of String)

            Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                   "FROM [Report]"

            ' Loop through parameters to build filter string
            For Each pParam As SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
                End If
                ' The operator is chosen per parameter, so each condition in the joined WHERE may
                ' differ.
                If TypeOf pParam.Value Is String Then
                    ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
                Else
                    ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
                End If
            Next
            If ListFilters.Count > 0 Then
                strSQL &= " WHERE " & Join(ListFilters.ToArray, " AND ")
            End If

            ' Append OrderBy clause
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdGetData As New SqlCommand(strSQL, scConnection)

                cmdGetData.CommandTimeout = 15
                cmdGetData.Parameters.AddRange(aspParams)

                Using daGetData As New SqlDataAdapter(cmdGetData)
                    Dim dtData As New clsDtReport()
                    daGetData.Fill(dtData)
                    Return dtData
                End Using

            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
                                        ByVal intID As Integer) As clsDtReport

        Try
            Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                  "FROM [Report] " & _
                                  "WHERE [ID] = @ID"

            Using cmdGetData As New SqlCommand(strSQL, scConnection)
                cmdGetData.CommandTimeout = 15
               ' AddWithValue infers the SQL type from the Integer argument, giving an Int
               ' parameter.
               cmdGetData.Parameters.AddWithValue("@ID", intID)

               Using daGetData As New SqlDataAdapter(cmdGetData)
                Dim dtData As New clsDtReport()
                daGetData.Fill(dtData)
                Return dtData
               End Using
            End Using

        Catch ex As ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
        End Try

    End Function

   ''' <summary>
   ''' ID lookup with the caller's ORDER BY appended; the fixed WHERE sits before the ORDER BY in
   ''' the single SQL string.
   ''' </summary>
   Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlConnection, _
                                          ByVal intID As Integer) As clsDtReport

      Try
         Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                "FROM [Report] " & _
                                "WHERE [ID] = @ID " & _
                                "ORDER BY " & strOrderBy

         Using cmdGetData As New SqlCommand(strSQL, scConnection)

            cmdGetData.CommandTimeout = 15
            cmdGetData.Parameters.AddWithValue("@ID", intID)

            Using daGetData As New SqlDataAdapter(cmdGetData)

               Dim dtData As New clsDtReport()
               daGetData.Fill(dtData)
               Return dtData

            End Using
         End Using

      Catch ex As ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbReport.GetDataTable: Error retrieving data from table ""Report"": " & ex.Message, ex)
      End Try

   End Function

#End Region

#Region " Data Set "

   ''' <summary>
   ''' DataSet counterpart of the unfiltered GetDataTable: the same query, with the result placed in
   ''' a new clsDsReport.
   ''' </summary>
   Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsReport

      Try
         Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                "FROM [Report]"

         Using cmdGetData As New SqlCommand(strSQL, scConnection)

            cmdGetData.CommandTimeout = 15

            Using daGetData As New SqlDataAdapter(cmdGetData)

               Dim dsData As New clsDsReport()
               ' Naming the source table "Report" makes Fill put the rows in the set's table of
               ' that name, creating it if the set has none; callers find it as
               ' dsData.Tables("Report").
               daGetData.Fill(dsData, "Report")
               Return dsData

            End Using

         End Using

      Catch ex As ThreadAbortException
         Throw

      Catch ex As Exception
         ' Wrapped the same way as the data-table methods, with the original exception kept as
         ' InnerException.
         Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
      End Try

   End Function

   ''' <summary>
   ''' Sorted DataSet variant; strOrderBy is inserted verbatim and must be a valid, non-empty ORDER
   ''' BY list.
   ''' </summary>
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsReport

      Try
         Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                "FROM [Report] " & _
                                "ORDER BY " & strOrderBy

         Using cmdGetData As New SqlCommand(strSQL, scConnection)

            cmdGetData.CommandTimeout = 15

            Using daGetData As New SqlDataAdapter(cmdGetData)

               Dim dsData As New clsDsReport()
               daGetData.Fill(dsData, "Report")
               Return dsData

            End Using

         End Using

      Catch ex As ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
      End Try

   End Function

   ''' <summary>
   ''' Equality filtering as in the ParamArray GetDataTable, with the rows returned in a clsDsReport
   ''' under "Report".
   ''' </summary>
   Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                     ByVal ParamArray aspParams() As SqlParameter) As clsDsReport

      Try
         Dim ListFilters As New List(Of String)

         Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                "FROM [Report]"

         ' Loop through parameters to build filter string
         For Each pParam As SqlParameter In aspParams
            ' Validation runs before any command exists, so a bad name fails without contacting
            ' the server; the exception thrown here is caught below and wrapped again.
            If Not pParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
            End If
            ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
         Next
         If ListFilters.Count > 0 Then
            strSQL &= " WHERE " & Join(ListFilters.ToArray, " AND ")
         End If

         Using cmdGetData As New SqlCommand(strSQL, scConnection)

            cmdGetData.CommandTimeout = 15
            cmdGetData.Parameters.AddRange(aspParams)

            Using daGetData As New SqlDataAdapter(cmdGetData)

               Dim dsData As New clsDsReport()
               daGetData.Fill(dsData, "Report")
               Return dsData

            End Using

         End Using

      Catch ex As ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
      End Try

   End Function

   ''' <summary>
   ''' Filtered and sorted DataSet variant: equality conditions first, then the ORDER BY text.
   ''' </summary>
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                         ByVal scConnection As SqlConnection, _
                                         ByVal ParamArray aspParams() As SqlParameter) As clsDsReport

      Try
         Dim ListFilters As New List(Of String)

         Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                "FROM [Report]"

         ' Loop through parameters to build filter string
         For Each pParam As SqlParameter In aspParams
            If Not pParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
            End If
            ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
         Next
         If ListFilters.Count > 0 Then
            strSQL &= " WHERE " & Join(ListFilters.ToArray, " AND ")
         End If

         ' Append OrderBy clause
         strSQL &= " ORDER BY " & strOrderBy

         Using cmdGetData As New SqlCommand(strSQL, scConnection)

            cmdGetData.CommandTimeout = 15
            cmdGetData.Parameters.AddRange(aspParams)

            Using daGetData As New SqlDataAdapter(cmdGetData)

               Dim dsData As New clsDsReport()
               daGetData.Fill(dsData, "Report")
               Return dsData

            End Using

         End Using

      Catch ex As ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
      End Try

   End Function

   ''' <summary>
   ''' DataSet form of GetDataTableLike.
   ''' </summary>
   Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
                                         ByVal ParamArray aspParams() As SqlParameter) As clsDsReport

      Try
         Dim ListFilters As New List(Of String)

         Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                "FROM [Report]"

         ' Loop through parameters to build filter string
         For Each pParam As SqlParameter In aspParams
            If Not pParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
            End If
            ' A parameter created with a SqlDbType but no Value yet has Value Nothing and
            ' therefore gets '=' rather than LIKE.
            If TypeOf pParam.Value Is String Then
               ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
            Else
               ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            End If
         Next
         If ListFilters.Count > 0 Then
            strSQL &= " WHERE " & Join(ListFilters.ToArray, " AND ")
         End If

         Using cmdGetData As New SqlCommand(strSQL, scConnection)

            cmdGetData.CommandTimeout = 15
            cmdGetData.Parameters.AddRange(aspParams)

            Using daGetData As New SqlDataAdapter(cmdGetData)

               Dim dsData As New clsDsReport()
               daGetData.Fill(dsData, "Report")
               Return dsData

            End Using

         End Using

      Catch ex As ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
      End Try

   End Function

   ''' <summary>
   ''' DataSet form of GetDataTableLikeSort: LIKE for string values, '=' otherwise, then the
   ''' caller's ORDER BY.
   ''' </summary>
   Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                                             ByVal scConnection As SqlConnection, _
                                             ByVal ParamArray aspParams() As SqlParameter) As clsDsReport

      Try
         Dim ListFilters As New List(Of String)

         Dim strSQL As String = "SELECT [ID], [ReportFilename], [Description], [Settings], [DBTimeStamp], [StoreID] " & _
                                "FROM [Report]"

         ' Loop through parameters to build filter string
         For Each pParam As SqlParameter In aspParams
            If Not pParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
            End If
            If TypeOf pParam.Value Is String Then
               ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
            Else
               ListFilters.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            End If
         Next
         If ListFilters.Count > 0 Then
            strSQL &= " WHERE " & Join(ListFilters.ToArray, " AND ")
         End If

         ' Append OrderBy clause
         strSQL &= " ORDER BY " & strOrderBy

         Using cmdGetData As New SqlCommand(strSQL, scConnection)

            cmdGetData.CommandTimeout = 15
            ' Parameters are attached only after the SQL is complete; their names match the
            ' placeholders in the WHERE because those placeholders were copied from these same
            ' names.
            cmdGetData.Parameters.AddRange(aspParams)

            Using daGetData As New SqlDataAdapter(cmdGetData)

               Dim dsData As New clsDsReport()
               daGetData.Fill(dsData, "Report")
               Return dsData

            End Using

         End Using

      Catch ex As ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbReport.GetDataSet: Error retrieving data from table ""Report"": " & ex.Message, ex)
      End Try

   End Function

#End Region

#End Region

End Class
