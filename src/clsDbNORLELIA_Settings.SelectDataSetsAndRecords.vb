' Reads the NORLELIA_Settings table into a new typed clsDsNORLELIA_Settings dataset, with variants
' that filter by equality or LIKE and that sort by a checked ORDER BY text. Every method builds
' the same fixed column list, adds an optional WHERE made from the names of the SqlParameter
' objects passed in, and adds an optional ORDER BY. Each call then opens its own connection from
' modDeclarations.Settings.RmsConnectionString and fills the typed table. Nothing is shared
' between calls, so the methods can be called in any order. Failures reach the caller as an
' ApplicationException that keeps the original as InnerException, except thread aborts, which pass
' through unchanged.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNORLELIA_Settings

#Region "Public Methods"
    ''' <summary>
    ''' returns a dataset containing all records &amp; columns
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsNORLELIA_Settings
        ' The column list must match the typed dataset clsDsNORLELIA_Settings. Fill adds any column
        ' the typed table lacks as an untyped extra instead of failing.
        Const SQL_STR As String = "" _
         & "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " _
         & "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " _
         & "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " _
         & "[ReceiptName] " _
         & "FROM [NORLELIA_Settings]"

        ' Everything from opening the connection to Fill sits inside Try, so a SqlException, login
        ' failure or timeout all leave through the wrapping handler below.
        Try
            ' The connection lives only for this call and nothing is kept afterwards, so no state
            ' carries over between calls.
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(SQL_STR, cn)
                    ' Fifteen seconds, half the SqlCommand default of 30; a slower query raises a
                    ' timeout SqlException, which the general Catch wraps.
                    cm.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cm)
                        Dim ds As New clsDsNORLELIA_Settings
                        ' The table name maps the result onto the typed table of that name inside
                        ' the dataset; a different name would make Fill add a separate untyped
                        ' table and leave the typed one empty.
                        da.Fill(ds, "NORLELIA_Settings")
                        ' Assigning to the function name sets the return value; the Using blocks
                        ' still dispose the adapter and command before the function returns.
                        GetDataSet = ds
                    End Using
                End Using
                ' End Using disposes and so closes the connection as well, which releases it even
                ' when Fill throws and this line is skipped.
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' Caught on its own so a thread abort is not wrapped by the general handler below; the
            ' runtime re-raises it at the end of any Catch anyway.
            Throw	' no code - thread abort flows through try block
        Catch ex As Exception
            ' Callers only have to handle one exception type; the message names the method and the
            ' table, and ex is kept as InnerException with the full stack.
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataSet: Error retrieving data from " _
             & "table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' returns a dataset containing all records &amp; columns
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsNORLELIA_Settings
        ' Concatenating Nothing gives an empty string, so a Nothing sort leaves a bare trailing
        ' "ORDER BY " in the text; the text is only sent after the pattern test below.
        Dim strSQL_STR As String = "" _
         & "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " _
         & "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " _
         & "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " _
         & "[ReceiptName] " _
         & "FROM [NORLELIA_Settings] ORDER BY " & strOrderBy

        ' The validation sits inside Try, so its ApplicationException is caught by the general
        ' handler and wrapped again, giving a message ending "...table "NORLELIA_Settings":
        ' Invalid sort expression: X".
        Try
            ' The case-insensitive pattern accepts a comma-separated list of column names. Each
            ' name is a bare word or a bracketed name that may contain spaces, may be dotted as in
            ' t.[Mask], and may be followed by ASC or DESC. For example, "Mask DESC,
            ' [ReceiptName]" passes, while "LEN(Mask)" and "Mask; x" fail because parentheses and
            ' semicolons are not allowed. Nothing skips the test. An empty or blank string also
            ' passes, which leaves ORDER BY with no column, and the server rejects that.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") _
             Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL_STR, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cm)
                        Dim ds As New clsDsNORLELIA_Settings
                        da.Fill(ds, "NORLELIA_Settings")
                        GetDataSetSort = ds
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw	' no code - thread abort flows through try block
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataSet: Error retrieving data from " _
             & "table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Filters by exact equality, with one condition per parameter joined by AND.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Settings
        Try
            Dim lst As New List(Of String)
            Dim strSql As String = "" _
             & "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " _
             & "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " _
             & "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " _
             & "[ReceiptName] " _
             & "FROM [NORLELIA_Settings]"
            ' An empty ParamArray leaves the list empty, so no WHERE is added and every row comes
            ' back, the same as the parameterless overload.
            For Each prm As SqlParameter In aspParams
                ' The name check runs before any SQL is built or sent, so a bad name fails at once
                ' and shows the offending name in the wrapped message.
                If Not prm.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' Trim strips '@' from both ends to form the column name, so "@Mask" becomes
                ' "[Mask] = @Mask". The parameter name must therefore equal a column of
                ' NORLELIA_Settings, or the server rejects the query.
                lst.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            If lst.Count > 0 Then
                ' With @Mask and @ReceiptName this appends " WHERE [Mask] = @Mask AND
                ' [ReceiptName] = @ReceiptName".
                strSql &= " WHERE " & Join(lst.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' The objects that named the WHERE conditions are attached here, so text and
                    ' parameters match by construction. A value of DBNull.Value compares as "=
                    ' NULL", which matches no row. A parameter whose Value is Nothing is reported
                    ' by SqlClient as not supplied. ADO.NET lets a SqlParameter belong to only one
                    ' command's collection, so callers should pass fresh objects to each call.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        Dim ds As New clsDsNORLELIA_Settings
                        da.Fill(ds, "NORLELIA_Settings")
                        GetDataSet = ds
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw	' no code - thread abort flows through try block
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataSet: Error retrieving data from " _
             & "table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataSet with the checked ORDER BY of GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Settings
        Try
            Dim lst As New List(Of String)
            Dim strSql As String = "" _
             & "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " _
             & "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " _
             & "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " _
             & "[ReceiptName] " _
             & "FROM [NORLELIA_Settings]"
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' As in GetDataSet, "@Mask" yields "[Mask] = @Mask"; two parameters with the same
                ' name give a repeated condition and a duplicate parameter, which the server
                ' rejects.
                lst.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            If lst.Count > 0 Then
                strSql &= " WHERE " & Join(lst.ToArray, " AND ")
            End If
            ' Here the check runs after the WHERE is built but still before anything is sent; it
            ' accepts the same forms as in GetDataSetSort.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") _
             Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' T-SQL requires ORDER BY after WHERE, so it is appended last: "@Mask" plus
            ' "ReceiptName DESC" gives "...FROM [NORLELIA_Settings] WHERE [Mask] = @Mask ORDER BY
            ' ReceiptName DESC".
            strSql &= " ORDER BY " & strOrderBy

            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' Parameters are attached only after both clauses are final; the sort text
                    ' itself is never a parameter, which is why it is pattern-checked instead.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        Dim ds As New clsDsNORLELIA_Settings
                        da.Fill(ds, "NORLELIA_Settings")
                        GetDataSetSort = ds
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw	' no code - thread abort flows through try block
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataSet: Error retrieving data from " _
             & "table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Like GetDataSet with parameters, but string values are matched with LIKE, so callers can
    ''' search by pattern.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Settings
        Try
            Dim lst As New List(Of String)
            Dim strSql As String = "" _
             & "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " _
             & "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " _
             & "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " _
             & "[ReceiptName] " _
             & "FROM [NORLELIA_Settings]"
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' The choice follows the runtime type of Value, not SqlDbType. A parameter
                ' declared NVarChar but holding DBNull gets "=", and one holding a String gets
                ' LIKE whatever its declared type.
                If TypeOf prm.Value Is String Then
                    ' string, so do "like" instead of equality
                    lst.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    ' not a string, stick to the equality test (e.g. date, numeric, bool etc)
                    lst.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If
            Next
            If lst.Count > 0 Then
                strSql &= " WHERE " & Join(lst.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' No "%" or "_" is added, so wildcards must be inside the value. "Main%"
                    ' matches values starting with Main, while "Main" alone acts like equality,
                    ' and any "%" or "_" already in the value acts as a wildcard too.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        Dim ds As New clsDsNORLELIA_Settings
                        da.Fill(ds, "NORLELIA_Settings")
                        GetDataSetLike = ds
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw	' no code - thread abort flows through try block
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataSet: Error retrieving data from " _
             & "table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' The LIKE filter of GetDataSetLike followed by the checked ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Settings
        Try
            Dim lst As New List(Of String)
            Dim strSql As String = "" _
             & "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " _
             & "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " _
             & "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " _
             & "[ReceiptName] " _
             & "FROM [NORLELIA_Settings]"
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' With @ReceiptName = "R%" and @Mask = 3 the filter becomes "WHERE [ReceiptName]
                ' LIKE @ReceiptName AND [Mask] = @Mask".
                If TypeOf prm.Value Is String Then
                    ' string, so do "like" instead of equality
                    lst.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    ' not a string, stick to the equality test (e.g. date, numeric, bool etc)
                    lst.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If
            Next
            If lst.Count > 0 Then
                strSql &= " WHERE " & Join(lst.ToArray, " AND ")
            End If
            ' A rejected expression is thrown before the connection opens, so no round trip is
            ' made for a bad sort.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") _
             Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' Appended after the WHERE, for the same T-SQL ordering reason as in GetDataSetSort
            ' with parameters.
            strSql &= " ORDER BY " & strOrderBy

            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' String parameters keep their values unchanged here, so the wildcards the
                    ' caller put in the value are what LIKE uses.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        Dim ds As New clsDsNORLELIA_Settings
                        da.Fill(ds, "NORLELIA_Settings")
                        GetDataSetLikeSort = ds
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw	' no code - thread abort flows through try block
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataSet: Error retrieving data from " _
             & "table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Function to return only 1 record (the settings record)
    ''' </summary>
    Friend Shared Function GetRecord() As clsDsNORLELIA_Settings
        ' The text matches GetDataSet's, with no TOP and no WHERE, so the dataset holds every row
        ' the table returns.
        Const SQL_STR As String = "" _
        & "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " _
        & "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " _
        & "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " _
        & "[ReceiptName] " _
        & "FROM [NORLELIA_Settings]"

        ' Same open, fill and wrap sequence as GetDataSet; only the method name in the error
        ' message differs.
        Try
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(SQL_STR, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cm)
                        Dim ds As New clsDsNORLELIA_Settings
                        da.Fill(ds, "NORLELIA_Settings")
                        GetRecord = ds
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw	' no code - thread abort flows through try block
        Catch ex As Exception
            ' The prefix names GetRecord, so failures here can be told apart from the GetDataSet
            ' family in logs.
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetRecord: Error retrieving data from " _
             & "table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Function to return only 1 record
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Settings
        ' Builds the same equality filter as GetDataSet with parameters; nothing limits the result
        ' to one row, so every match appears in the typed table.
        Try
            Dim lst As New List(Of String)
            Dim strSql As String = "" _
            & "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " _
            & "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " _
            & "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " _
            & "[ReceiptName] " _
            & "FROM [NORLELIA_Settings]"
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' "@Mask" becomes "[Mask] = @Mask"; the name after the "@" must equal a column of
                ' the table.
                lst.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            If lst.Count > 0 Then
                ' No parameters means no WHERE, which returns the whole table.
                strSql &= " WHERE " & Join(lst.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' The same parameter objects are attached, so their values reach the server
                    ' unchanged through the named placeholders.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        Dim ds As New clsDsNORLELIA_Settings
                        da.Fill(ds, "NORLELIA_Settings")
                        GetRecord = ds
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw	' no code - thread abort flows through try block
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetRecord: Error retrieving data from " _
             & "table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Like GetRecord with parameters, but String values use LIKE; as there, the result may hold
    ''' several rows.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_Settings
        Try
            Dim lst As New List(Of String)
            Dim strSql As String = "" _
             & "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " _
             & "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " _
             & "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], " _
             & "[ReceiptName] " _
             & "FROM [NORLELIA_Settings]"
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") _
                 Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                ' Branches on the runtime type of Value: a String value takes LIKE, and anything
                ' else, including DBNull, takes "=".
                If TypeOf prm.Value Is String Then
                    ' string, so do "like" instead of equality
                    lst.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    ' not a string, stick to the equality test (e.g. date, numeric, bool etc)
                    lst.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If
            Next
            If lst.Count > 0 Then
                strSql &= " WHERE " & Join(lst.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' A String value without "%" or "_" matches like equality, so "Main" finds
                    ' only rows equal to "Main" under the column's collation.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        Dim ds As New clsDsNORLELIA_Settings
                        da.Fill(ds, "NORLELIA_Settings")
                        GetRecordLike = ds
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw	' no code - thread abort flows through try block
        Catch ex As Exception
            ' As in GetRecord, the message and inner exception carry the failure, and a thread
            ' abort skips this handler.
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetRecord: Error retrieving data from " _
             & "table ""NORLELIA_Settings"": " & ex.Message, ex)
        End Try
    End Function

#End Region
End Class
