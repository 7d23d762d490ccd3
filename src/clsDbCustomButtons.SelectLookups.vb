' Filters rows of an existing typed CustomButtons table in memory rather than querying the
' database. Each SQL parameter becomes an equality term in a DataTable.Select expression, and the
' terms are joined with AND. Rows that match are copied into a new table.
Option Strict On
Option Explicit On
Option Infer Off

Partial Friend Class clsDbCustomButtons

    Friend Shared Function LookupDataTableFromTable(dtTable As clsDtCustomButtons, ParamArray aspParams() As SqlClient.SqlParameter) As clsDtCustomButtons
        Dim aFilter As New List(Of String)()
        Dim sParam As SqlClient.SqlParameter

        Try
            Dim dtRtn As New clsDtCustomButtons()
            For Each sParam In aspParams
                If sParam.ParameterName.StartsWith("@") = False Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sParam.ParameterName)
                If TypeOf (sParam.Value) Is String Then
                    ' A single quote is doubled so that it does not end the string literal in the
                    ' filter expression.
                    aFilter.Add(sParam.ParameterName.Substring(1) & " = '" & CStr(sParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (sParam.Value) Is Boolean Then
                    aFilter.Add(sParam.ParameterName.Substring(1) & " = '" & CStr(CBool(sParam.Value)) & "'")
                ElseIf TypeOf (sParam.Value) Is DateTime Then
                    ' Date literals in a filter expression must be wrapped in # and use the
                    ' invariant format.
                    aFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, sParam.ParameterName.Substring(1) & " = #{0}#", sParam.Value))
                ElseIf IsNumeric(sParam.Value) Then
                    aFilter.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, sParam.ParameterName.Substring(1) & " = {0}", sParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & sParam.Value.GetType().ToString() & "' on field [" & sParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' Select returns rows of the source table. ImportRow copies each one, so the result
            ' shares no rows with dtTable.
            Dim dr() As clsDrCustomButtons = CType(dtTable.Select(String.Join(" AND ", aFilter.ToArray())), clsDrCustomButtons())
            If dr IsNot Nothing Then
                Dim row As clsDrCustomButtons
                For Each row In dr
                    dtRtn.ImportRow(row)
                Next
            End If
            Return dtRtn
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomButtons.LookupDataTableFromTable: Error filtering data in table ""CustomButtons"": " & ex.Message, ex)
        End Try

    End Function

End Class
