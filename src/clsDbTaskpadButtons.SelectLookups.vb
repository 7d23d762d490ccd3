Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTaskpadButtons

    ''' <summary>
    ''' Column names come from the parameter names minus the leading '@', and all criteria are
    ''' ANDed. With no parameters the filter is empty and every row is returned. Result rows are
    ''' imported copies, so edits to them do not reach dtTable.
    ''' </summary>
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtTaskpadButtons, ByVal ParamArray aspParams As SqlParameter()) _
            As clsDtTaskpadButtons

        ' Searches the given dataTable and returns filtered data in a new datatable:

        Dim arrRows() As clsDrTaskpadButtons
        Dim drRow As clsDrTaskpadButtons
        Dim dtResult As clsDtTaskpadButtons
        ' Holds one 'Column = value' term per parameter, in parameter order. Dates and numbers use
        ' the invariant culture, so 1.5 is written with a '.' and is not split by a locale comma.
        Dim lstWhere As New List(Of String)
        Dim sp As SqlParameter
        Dim ThreadEx As Threading.ThreadAbortException
        Dim ex As Exception

        ' A thread abort is rethrown as is. Any other error is wrapped with the table name and
        ' kept as InnerException, including the unsupported-type error raised for a DBNull or
        ' Byte() value.
        Try

            ' Create a return DataTable:
            dtResult = New clsDtTaskpadButtons

            ' Loop through each parameter and build the where clause:
            For Each sp In aspParams

                ' Criteria values MUST have a parameter name specified - ensure it's there:
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                ' Format and add the criteria by data type:
                If TypeOf sp.Value Is String Then

                    ' If a string, quote the string and escape any quotes:
                    lstWhere.Add(sp.ParameterName.Substring(1) & " = '" & CStr(sp.Value).Replace("'", "''") & "'")

                ElseIf TypeOf sp.Value Is Boolean Then

                    ' If a boolean field, quote the value as "True"/"False":
                    lstWhere.Add(sp.ParameterName.Substring(1) & " = '" & CStr(CBool(sp.Value)) & "'")

                ElseIf TypeOf sp.Value Is Date Then

                    ' If a date field, write the date as a date literal in the invariant culture format
                    lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                        sp.ParameterName.Substring(1) & " = #{0}#", sp.Value))

                ElseIf IsNumeric(sp.Value) Then

                    ' If a numeric (real value, not string or object type containing a number)
                    lstWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                        sp.ParameterName.Substring(1) & " = {0}", sp.Value))

                Else

                    ' All other types are unsupported
                    Throw New ApplicationException("Cannot select by data type '" & sp.Value.GetType.ToString & "' on field [" & sp.ParameterName.Substring(1) & "]")

                End If

            Next

            ' Select the matching rows from the table:
            arrRows = dtTable.Select(String.Join(" AND ", lstWhere.ToArray))
            ' When nothing matches, dtResult comes back empty but still has the full column set.
            If Not arrRows Is Nothing Then

                ' Copy each matching row:
                For Each drRow In arrRows

                    ' Add the row to the return table:
                    dtResult.ImportRow(drRow)

                Next

            End If

        Catch ThreadEx

            ' Rethrow:
            Throw

        Catch ex

            ' Wrap and rethrow the error:
            Throw New ApplicationException("clsDbTaskpadButtons.LookupDataTableFromTable: Error filtering data in table ""TaskpadButtons"": " & ex.Message, ex)

        End Try

        ' If we get here, we have success - return the filtered datatable:
        Return dtResult

    End Function


End Class
