' Reads rows of the Tender table into typed DataTables and DataSets. Each Shared function builds
' one SELECT over the same fixed column list, opens its own connection from the shared settings,
' fills a new typed object and disposes the adapter, command and connection before returning it.
' Filters come from SqlParameter objects: the name without its leading @ names the column, and the
' clauses are joined with AND. The Like variants use LIKE for String values and = for all others.
' Sort text is concatenated only after it passes a pattern check. Every failure other than a
' thread abort is rethrown as an ApplicationException with the original as its inner exception.
Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTender

#Region " Methods "
   'Get a strongly typed DataTable
   Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTender
      'Usage:
      '  GetDataTableSort("Column1, Column3 DESC", New SqlParameter("@Parm1", value))

      Try
         ' Holds one comparison per parameter. With no parameters it stays empty, so the WHERE
         ' clause is left out and every row of Tender is returned.
         Dim aList As New List(Of String)
         ' The same column list is repeated in every function here, so a column change has to be
         ' made in each of them. Fill matches these result columns to the typed table's columns by
         ' name.
         Dim strCmd As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"
         For Each sp As SqlParameter In aspParams
            ' The name serves both as the placeholder and, once stripped, as the column. Without
            ' the @, "Code" would produce "[Code] = Code", which compares the column with itself
            ' and binds nothing, so the check throws first.
            If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
            ' Example: "@ScanCode" becomes "[ScanCode] = @ScanCode". Trim strips @ from both ends.
            ' The name is written into the SQL text and must therefore be a Tender column; only
            ' the value is sent as a parameter.
            aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
         Next sp
         ' Example: "@Code" and "@Inactive" give " WHERE [Code] = @Code AND [Inactive] =
         ' @Inactive". Filters are always combined with AND, so there is no OR form.
         If aList.Count > 0 Then strCmd &= " WHERE " & Join(aList.ToArray, " AND ")

         ' The sort text is concatenated into the SQL, so only letters, digits, underscores,
         ' brackets, whitespace, commas and dots are accepted. "Description, [ID] DESC" passes,
         ' while anything with quotes, semicolons, dashes or parentheses is rejected. This check
         ' must stay ahead of the concatenation. An empty string passes and leaves the ORDER BY
         ' out.
         If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
         ' Example: "DisplayOrder DESC, Description" gives " ORDER BY DisplayOrder DESC,
         ' Description". A Nothing sort string never gets this far, because Regex.IsMatch throws
         ' on Nothing and the general Catch wraps that exception.
         If Not String.IsNullOrWhiteSpace(strOrderBy) Then strCmd &= " ORDER BY " & strOrderBy

         ' Every call opens and disposes its own connection, so no connection or state is held
         ' between calls.
         Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cn.Open()

            Using cm As New SqlCommand(strCmd, cn)
               ' The timeout is 15 seconds. A slower query raises a SqlException, which the
               ' general Catch wraps.
               cm.CommandTimeout = 15
               ' The caller's own SqlParameter objects are attached here, so their names must
               ' match the placeholders written into the WHERE clause above.
               cm.Parameters.AddRange(aspParams)

               Using da As New SqlDataAdapter(cm)
                  ' A new empty typed table is created on every call, so the returned rows never
                  ' mix with the rows of an earlier call.
                  Dim dt As New clsDtTender

                  ' The connection is already open, so Fill uses it and leaves it open; the
                  ' enclosing Using blocks close it.
                  da.Fill(dt)

                  ' Returning from inside the Using blocks still disposes the adapter, command and
                  ' connection before the caller gets the table. A filter that matches nothing
                  ' returns an empty table, not Nothing.
                  Return dt
               End Using
            End Using

            cn.Close()
         End Using

      Catch exThread As Threading.ThreadAbortException
         ' This Catch comes before the general one because VB takes the first matching Catch. That
         ' lets a thread abort pass out unchanged instead of being wrapped.
         Throw

      Catch ex As Exception
         ' The exceptions thrown inside the Try for a bad parameter name or sort order are wrapped
         ' here too, so they reach the caller with this prefix, for example "...: Invalid sort
         ' order: x". The original exception is kept as InnerException.
         Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table """ & "Tender" & """: " & ex.Message, ex)
      End Try
   End Function 'GetDataTableSort

   ''' <summary>
   ''' Filters like GetDataTableSort but never sorts. The comparison operator is chosen per
   ''' parameter from the runtime type of its Value.
   ''' </summary>
   Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtTender
      'Usage GetDataTableLike( New SqlParameter("@Parm1", value) ) - Automatically calculates whether to include LIKE or = in the SQL statement

      Try
         Dim aList As New List(Of String)
         Dim strCmd As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"
         For Each sp As SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

            ' A String value gets LIKE, so the caller adds wildcards, for example "%Card%" to
            ' match any value containing Card. Integer, Boolean, Nothing and DBNull values are not
            ' String, so they get =.
            If TypeOf sp.Value Is String Then
               aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
            Else
               aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            End If
         Next sp
         ' Mixed types combine: "@Description" = "Cash%" and "@Inactive" = False give " WHERE
         ' [Description] LIKE @Description AND [Inactive] = @Inactive".
         If aList.Count > 0 Then strCmd &= " WHERE " & Join(aList.ToArray, " AND ")

         Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cn.Open()

            Using cm As New SqlCommand(strCmd, cn)
               cm.CommandTimeout = 15
               cm.Parameters.AddRange(aspParams)

               Using da As New SqlDataAdapter(cm)
                  Dim dt As New clsDtTender

                  da.Fill(dt)

                  Return dt
               End Using
            End Using

            cn.Close()
         End Using
      Catch exThread As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table """ & "Tender" & """: " & ex.Message, ex)
      End Try
   End Function 'GetDataTableLike

   ''' <summary>
   ''' Combines the LIKE-or-= choice of GetDataTableLike with the checked sort of GetDataTableSort.
   ''' The filter is built first, then the sort text is checked and appended.
   ''' </summary>
   Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtTender
      'Usage GetDataTableLikeSort("Column1", New SqlParameter("@ID", value) ) - Automatically calculates whether to include LIKE or = in the SQL statement

      Try
         Dim aList As New List(Of String)
         Dim strCmd As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"
         For Each sp As SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

            If TypeOf sp.Value Is String Then
               aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
            Else
               aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            End If
         Next sp
         If aList.Count > 0 Then strCmd &= " WHERE " & Join(aList.ToArray, " AND ")

         ' The pattern is case-insensitive, so "desc" is accepted. Bracketed names may contain
         ' spaces, as in "[Display Order]", and dotted qualifiers such as "Tender.Code" are
         ' accepted.
         If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
         If Not String.IsNullOrWhiteSpace(strOrderBy) Then strCmd &= " ORDER BY " & strOrderBy

         Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cn.Open()

            Using cm As New SqlCommand(strCmd, cn)
               cm.CommandTimeout = 15
               cm.Parameters.AddRange(aspParams)

               Using da As New SqlDataAdapter(cm)
                  Dim dt As New clsDtTender

                  da.Fill(dt)

                  Return dt
               End Using
            End Using

            cn.Close()
         End Using
      Catch exThread As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table """ & "Tender" & """: " & ex.Message, ex)
      End Try
   End Function 'GetDataTableLikeSort


   ''' <summary>
   ''' Looks up by ID only. The ID is bound as a parameter, and an ID with no row gives an empty
   ''' table.
   ''' </summary>
   Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtTender
      Try
         Dim strCmd As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] WHERE [ID] = @ID"

         Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cn.Open()

            Using cm As New SqlCommand(strCmd, cn)
               cm.CommandTimeout = 15
               ' AddWithValue infers the parameter type from the Integer argument.
               cm.Parameters.AddWithValue("@ID", intID)

               Using da As New SqlDataAdapter(cm)
                  Dim dt As New clsDtTender

                  da.Fill(dt)

                  Return dt
               End Using
            End Using

            cn.Close()
         End Using
      Catch exThread As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table """ & "Tender" & """: " & ex.Message, ex)
      End Try
   End Function 'GetDataTable

   ''' <summary>
   ''' A call such as GetDataTableSort("Description", 5) binds to this overload and not the
   ''' ParamArray one, because 5 is an Integer and cannot convert to SqlParameter under Option
   ''' Strict.
   ''' </summary>
   Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtTender
      Try
         ' Here the check runs before the command text exists. A whitespace-only sort passes the
         ' check, and the If below then appends nothing.
         If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
         ' The inline If adds " ORDER BY " only for non-blank sort text, so "" gives the plain ID
         ' lookup.
         Dim strCmd As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] WHERE [ID] = @ID" & If(String.IsNullOrWhiteSpace(strOrderBy), "", " ORDER BY " & strOrderBy)

         Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cn.Open()

            Using cm As New SqlCommand(strCmd, cn)
               cm.CommandTimeout = 15
               cm.Parameters.AddWithValue("@ID", intID)

               Using da As New SqlDataAdapter(cm)
                  Dim dt As New clsDtTender

                  da.Fill(dt)

                  Return dt
               End Using
            End Using

            cn.Close()
         End Using
      Catch exThread As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table """ & "Tender" & """: " & ex.Message, ex)
      End Try
   End Function 'GetDataTableSort


   '===============
   ' DataSet Code
   '===============

   'Get a strongly typed DataSet
   Friend Shared Function GetDataSet() As clsDsTender
      ' Has no filter and no sort: every row of Tender is loaded into a new typed DataSet.
      Try
         Dim strCmd As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

         Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cn.Open()

            Using cm As New SqlCommand(strCmd, cn)
               cm.CommandTimeout = 15

               Using da As New SqlDataAdapter(cm)
                  Dim ds As New clsDsTender
                  ' The rows go into the DataSet's table named "Tender", which the adapter creates
                  ' if the DataSet has none by that name. Passing a different name here would fill
                  ' a different table.
                  da.Fill(ds, "Tender")

                  Return ds
               End Using
            End Using

            cn.Close()
         End Using
      Catch exThread As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbTender.GetDataSet: Error retrieving data from table """ & "Tender" & """: " & ex.Message, ex)
      End Try
   End Function

   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTender
      Try
         ' A Nothing sort makes Regex.IsMatch throw, and that exception leaves this function
         ' wrapped in an ApplicationException.
         If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
         Dim strCmd As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]" & If(String.IsNullOrWhiteSpace(strOrderBy), "", " ORDER BY " & strOrderBy)

         Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cn.Open()

            Using cm As New SqlCommand(strCmd, cn)
               cm.CommandTimeout = 15

               Using da As New SqlDataAdapter(cm)
                  Dim ds As New clsDsTender
                  da.Fill(ds, "Tender")

                  Return ds
               End Using
            End Using

            cn.Close()
         End Using
      Catch exThread As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbTender.GetDataSet: Error retrieving data from table """ & "Tender" & """: " & ex.Message, ex)
      End Try
   End Function 'GetDataSetSort


   'Get a strongly typed DataSet
   Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTender
      'Usage:
      '  GetDataSet(New SqlParameter("@Parm1", value))

      Try
         ' Unlike the Like variants, every parameter gets =. A String such as "Cash%" is therefore
         ' compared literally, % included.
         Dim aList As New List(Of String)
         Dim strCmd As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"
         For Each sp As SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
            aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
         Next sp
         If aList.Count > 0 Then strCmd &= " WHERE " & Join(aList.ToArray, " AND ")

         Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cn.Open()

            Using cm As New SqlCommand(strCmd, cn)
               cm.CommandTimeout = 15
               cm.Parameters.AddRange(aspParams)

               Using da As New SqlDataAdapter(cm)
                  Dim ds As New clsDsTender

                  ' Filling by table name puts the filtered rows in the same table that GetDataSet
                  ' fills.
                  da.Fill(ds, "Tender")

                  Return ds
               End Using
            End Using

            cn.Close()
         End Using
      Catch exThread As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbTender.GetDataSet: Error retrieving data from table """ & "Tender" & """: " & ex.Message, ex)
      End Try
   End Function


   'Get a strongly typed DataSet
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTender
      'Usage:
      '  GetDataSetSort("Column1", New SqlParameter("@Parm1", value))

      Try
         ' Builds the same equality filter as GetDataSet with parameters, then appends the checked
         ' sort.
         Dim aList As New List(Of String)
         Dim strCmd As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"
         For Each sp As SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
            aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
         Next sp
         If aList.Count > 0 Then strCmd &= " WHERE " & Join(aList.ToArray, " AND ")

         ' The sort text is checked after the filter is built and before it is concatenated. An
         ' empty string passes the check and leaves the ORDER BY out.
         If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
         If Not String.IsNullOrWhiteSpace(strOrderBy) Then strCmd &= " ORDER BY " & strOrderBy

         Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cn.Open()

            Using cm As New SqlCommand(strCmd, cn)
               cm.CommandTimeout = 15
               ' The placeholders in the WHERE clause were built from these same parameter names,
               ' so every placeholder has a bound value.
               cm.Parameters.AddRange(aspParams)

               Using da As New SqlDataAdapter(cm)
                  Dim ds As New clsDsTender

                  da.Fill(ds, "Tender")

                  Return ds
               End Using
            End Using

            cn.Close()
         End Using
      Catch exThread As Threading.ThreadAbortException
         Throw

      Catch ex As Exception
         Throw New ApplicationException("clsDbTender.GetDataSet: Error retrieving data from table """ & "Tender" & """: " & ex.Message, ex)
      End Try
   End Function


   'Get a strongly typed DataSet
   Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTender
      'Usage:
      '  GetDataSetLike(New SqlParameter("@Parm1", value))

      Try
         ' Uses the same LIKE-or-= rule as GetDataTableLike, but returns the rows inside a typed
         ' DataSet instead of a bare table.
         Dim aList As New List(Of String)
         Dim strCmd As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"
         For Each sp As SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

            ' The test uses the runtime type of the value, not the parameter's DbType. A numeric
            ' code passed as a String therefore still gets LIKE.
            If TypeOf sp.Value Is String Then
               aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
            Else
               aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            End If
         Next sp
         If aList.Count > 0 Then strCmd &= " WHERE " & Join(aList.ToArray, " AND ")

         Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cn.Open()

            Using cm As New SqlCommand(strCmd, cn)
               cm.CommandTimeout = 15
               cm.Parameters.AddRange(aspParams)

               Using da As New SqlDataAdapter(cm)
                  Dim ds As New clsDsTender

                  ' With no parameters the WHERE clause is left out, so this fills the "Tender"
                  ' table with every row, just as GetDataSet() does.
                  da.Fill(ds, "Tender")

                  Return ds
               End Using
            End Using

            cn.Close()
         End Using
      Catch exThread As Threading.ThreadAbortException
         ' Rethrown first for the same reason as above: the general Catch below would otherwise
         ' wrap the abort.
         Throw

      Catch ex As Exception
         ' Any SqlException, timeout or validation failure is wrapped with the GetDataSet prefix,
         ' and the original is kept as InnerException.
         Throw New ApplicationException("clsDbTender.GetDataSet: Error retrieving data from table """ & "Tender" & """: " & ex.Message, ex)
      End Try
   End Function
#End Region

End Class 'clsDbTender
