' Reads the settings table from the SQL Server database named by Settings.RmsConnectionString,
' either as one typed row or as a typed table. Each method builds the same 31-column SELECT. Some
' add a WHERE clause built from caller-supplied SqlParameters whose names double as column names,
' and some add a validated ORDER BY. Each then opens its own connection, fills a new
' clsDtNORLELIA_Settings through SqlDataAdapter and closes the connection, so no state is shared
' between calls. The "Like" variants turn string-valued parameters into LIKE tests while other
' values stay equality tests, and any failure other than a thread abort reaches the caller as an
' ApplicationException wrapping the original.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbNORLELIA_Settings

#Region "Get Data from Table *NORLELIA_Settings*"

'    //================================================================
'    // Methods to load the following data columns:
'    //   Mask
'    //   EnableCashBack        EnableGratuity        UseRRTender
'    //   FooterLine1           FooterLine2           FooterLine3
'    //   FooterLine4           FooterLine5           CreditCardLine1
'    //   CreditCardLine2       PrintICCDebugInfo     MaximumNoOfUsers
'    //   PCCW_CCProcessingCompany1                   PCCW_CCMerchantNo1
'    //   PCCW_CCProcessingCompany2                   PCCW_CCMerchantNo2
'    //   PCCW_CCPrimaryPhone                         PCCW_CCSecondaryPhone
'    //   PCCW_DCProcessingCompany1                   PCCW_DCMerchantNo1
'    //   PCCW_DCProcessingCompany2                   PCCW_DCMerchantNo2
'    //   PCCW_DCPrimaryPhone                         PCCW_DCSecondaryPhone
'    //   PCCW_DCWorkingKey     PCCW_COMPortNumber    PCCW_Baud
'    //   PCCW_Parity           PCCW_DataBits         ReceiptName
'    //================================================================

'    //================================================================
' Get the NORLELIA_Setting DAO object
'    //================================================================
    Friend Shared Function GetDataRow( _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDrNORLELIA_Settings

        ' Returns the first row for which every parameter holds as an equality test, or Nothing
        ' when no row matches. With no parameters the query has no WHERE, and the first row of the
        ' whole table is returned. drObject starts as Nothing, so the Return below yields Nothing
        ' on an empty result.
        Dim drObject As clsDrNORLELIA_Settings

        drObject = Nothing

        ' Everything from building the SQL to filling the table sits in one Try, so any failure,
        ' including a badly named parameter, reaches the caller as one ApplicationException with
        ' the original as InnerException.
        Try
            Dim lstCriteria As New List(Of String)

            ' The same column list is repeated in every method of this region, so a change to the
            ' selected columns has to be made in each copy.
            Dim strSQL As String =
                 "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], " &
                "[FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], " &
                "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " &
                "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " &
                "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " &
                "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " &
                "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " &
                "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " &
                "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], " &
                "[PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], " &
                "[PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"

            ' Each parameter adds one criterion and the criteria are joined with AND. For example,
            ' passing @EnableCashBack and @ReceiptName gives "WHERE [EnableCashBack] =
            ' @EnableCashBack AND [ReceiptName] = @ReceiptName", so both must hold for a row to
            ' match.
            For Each prmThis As SqlParameter In aspParams
                ' The check runs before any connection is opened, so a name such as "ReceiptName"
                ' without '@' fails at once with this message, wrapped by the outer Catch.
                If Not prmThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        prmThis.ParameterName)
                End If
                ' The text after the '@' becomes the column name, so parameter names must match
                ' columns of NORLELIA_Settings; for example @ReceiptName gives "[ReceiptName] =
                ' @ReceiptName". Trim removes '@' from both ends of the name. Only the value
                ' travels as a parameter.
                lstCriteria.Add("[" & prmThis.ParameterName.Trim("@"c) & "] = " & prmThis.ParameterName)
            Next prmThis
            ' With an empty parameter list nothing is appended and the query reads the whole
            ' table.
            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
            End If

            ' A new connection is opened per call, so no connection or transaction is shared
            ' between these methods. SqlClient connection pooling, on by default, keeps repeated
            ' opens cheap.
            Using conDb As New SqlConnection(Settings.RmsConnectionString)
                conDb.Open()
                Using cmdDb As New SqlCommand(strSQL, conDb)
                    ' The command gives up after 15 seconds, and the resulting timeout exception
                    ' is wrapped like any other failure.
                    cmdDb.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are placed in this command's
                    ' collection. SqlClient rejects a parameter that already belongs to another
                    ' command's collection, so reusing the same parameter objects in a later call
                    ' can fail; build fresh ones for each call.
                    cmdDb.Parameters.AddRange(aspParams)
                    Using adpDb As New SqlDataAdapter(cmdDb)
                        Using dtObject As New clsDtNORLELIA_Settings
                            ' The connection is already open, so Fill leaves it open for the
                            ' explicit Close below.
                            adpDb.Fill(dtObject)
                            If dtObject.Rows.Count > 0 Then
                                ' With several matches, the first row in server order is returned,
                                ' since the query has no ORDER BY. The cast expects
                                ' clsDtNORLELIA_Settings to create clsDrNORLELIA_Settings rows;
                                ' otherwise the InvalidCastException is wrapped below.
                                drObject = DirectCast(dtObject.Rows(0), clsDrNORLELIA_Settings)
                            End If
                        End Using
                    End Using
                End Using
                conDb.Close()
            End Using
        Catch XcpAbort As Threading.ThreadAbortException
            ' A thread abort is rethrown as it is, so the general handler below does not turn it
            ' into an ApplicationException.
            Throw
        Catch Xcp As Exception
            ' The original exception is kept as InnerException, so SqlException details such as
            ' the server error number and the stack trace survive the wrapping.
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataRow: Error retrieving data " &
                "from table ""NORLELIA_Settings"": " & Xcp.Message, Xcp)
        End Try

        ' Nothing here means no row matched. A non-Nothing row is handed back after its table has
        ' been disposed by the Using block above.
        Return drObject

    End Function

    Friend Shared Function GetDataRowLike( _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDrNORLELIA_Settings

        Dim drObject As clsDrNORLELIA_Settings

        drObject = Nothing

        Try
            Dim lstCriteria As New List(Of String)

            Dim strSQL As String =
                 "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], " &
                "[FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], " &
                "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " &
                "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " &
                "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " &
                "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " &
                "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " &
                "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " &
                "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], " &
                "[PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], " &
                "[PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"

            For Each prmThis As SqlParameter In aspParams
                If Not prmThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        prmThis.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A Nothing or DBNull.Value value is not a String, so it falls through
                ' to "=".
                If TypeOf prmThis.Value Is String Then
                    lstCriteria.Add("[" & prmThis.ParameterName.Trim("@"c) & "] LIKE " & prmThis.ParameterName)
                Else
                    lstCriteria.Add("[" & prmThis.ParameterName.Trim("@"c) & "] = " & prmThis.ParameterName)
                End If
            Next prmThis
            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
            End If

            Using conDb As New SqlConnection(Settings.RmsConnectionString)
                conDb.Open()
                Using cmdDb As New SqlCommand(strSQL, conDb)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using adpDb As New SqlDataAdapter(cmdDb)
                        Using dtObject As New clsDtNORLELIA_Settings
                            adpDb.Fill(dtObject)
                            If dtObject.Rows.Count > 0 Then
                                ' As in GetDataRow, only the first row is kept when several match.
                                ' That is more likely here, since a pattern such as "%" matches
                                ' every non-null value in the column.
                                drObject = DirectCast(dtObject.Rows(0), clsDrNORLELIA_Settings)
                            End If
                        End Using
                    End Using
                End Using
                conDb.Close()
            End Using
        Catch XcpAbort As Threading.ThreadAbortException
            Throw
        Catch Xcp As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataRow: Error retrieving data " &
                "from table ""NORLELIA_Settings"": " & Xcp.Message, Xcp)
        End Try

        Return drObject

    End Function

    ''' <summary>
    ''' Returns every row of the table, with no filter and no ORDER BY, so row order is whatever the
    ''' server returns. The caller owns the returned table.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtNORLELIA_Settings

        Dim dtObject As clsDtNORLELIA_Settings

        dtObject = Nothing

        Try
            Dim strSQL As String =
                "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], " &
                "[FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], " &
                "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " &
                "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " &
                "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " &
                "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " &
                "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " &
                "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " &
                "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], " &
                "[PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], " &
                "[PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"

            Using conDb As New SqlConnection(Settings.RmsConnectionString)
                conDb.Open()
                Using cmdDb As New SqlCommand(strSQL, conDb)
                    cmdDb.CommandTimeout = 15
                    Using adpDb As New SqlDataAdapter(cmdDb)
                        ' The table is created only after the connection has opened. If opening
                        ' fails, the method throws instead of returning an empty table.
                        dtObject = New clsDtNORLELIA_Settings
                        adpDb.Fill(dtObject)
                    End Using
                End Using
                conDb.Close()
            End Using
        Catch XcpAbort As Threading.ThreadAbortException
            Throw
        Catch Xcp As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data " &
                "from table ""NORLELIA_Settings"": " & Xcp.Message, Xcp)
        End Try

        ' This line is reached only when Fill succeeded. A table with zero rows, not Nothing,
        ' means the settings table is empty.
        Return dtObject

    End Function

    ''' <summary>
    ''' Returns all rows ordered by strOrderBy. That text is appended to the SQL as it stands
    ''' instead of travelling as a parameter, which is why it is checked against a pattern first.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String) _
    As clsDtNORLELIA_Settings

        Dim dtObject As clsDtNORLELIA_Settings

        dtObject = Nothing

        Try
            ' The pattern accepts one or more comma-separated names, each a plain word or a
            ' bracketed name that may contain spaces, optionally joined by dots and optionally
            ' followed by ASC or DESC in any case. For example, "[ReceiptName] desc, Mask" passes,
            ' while an empty string or "Mask + 1" fails with the message below. A column ordinal
            ' such as "1 DESC" also passes, since \w covers digits. Names are not checked against
            ' the table, so an unknown column passes here and fails on the server.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If

            ' The checked expression follows ORDER BY with no WHERE clause, so every row is
            ' returned in that order.
            Dim strSQL As String =
                "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], " &
                "[FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], " &
                "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " &
                "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " &
                "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " &
                "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " &
                "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " &
                "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " &
                "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], " &
                "[PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], " &
                "[PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings] ORDER BY " & strOrderBy

            Using conDb As New SqlConnection(Settings.RmsConnectionString)
                conDb.Open()
                Using cmdDb As New SqlCommand(strSQL, conDb)
                    cmdDb.CommandTimeout = 15
                    Using adpDb As New SqlDataAdapter(cmdDb)
                        dtObject = New clsDtNORLELIA_Settings
                        adpDb.Fill(dtObject)
                    End Using
                End Using
                conDb.Close()
            End Using
        Catch XcpAbort As Threading.ThreadAbortException
            Throw
        Catch Xcp As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data " &
                "from table ""NORLELIA_Settings"": " & Xcp.Message, Xcp)
        End Try

        Return dtObject

    End Function

    ''' <summary>
    ''' This overload filters like GetDataRow, one equality test per parameter joined by AND, but
    ''' returns all matching rows instead of the first. A call with no arguments binds to the
    ''' parameterless overload above, which returns the same rows.
    ''' </summary>
    Friend Shared Function GetDataTable( _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtNORLELIA_Settings

        Dim dtObject As clsDtNORLELIA_Settings

        dtObject = Nothing

        Try
            Dim lstCriteria As New List(Of String)

            Dim strSQL As String =
                "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], " &
                "[FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], " &
                "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " &
                "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " &
                "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " &
                "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " &
                "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " &
                "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " &
                "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], " &
                "[PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], " &
                "[PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"

            For Each prmThis As SqlParameter In aspParams
                If Not prmThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        prmThis.ParameterName)
                End If
                ' The name after '@' is used unchanged as the column name. A name that is not a
                ' column of the table gets past this loop and fails only when the server runs the
                ' query.
                lstCriteria.Add("[" & prmThis.ParameterName.Trim("@"c) & "] = " & prmThis.ParameterName)
            Next prmThis
            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
            End If

            Using conDb As New SqlConnection(Settings.RmsConnectionString)
                conDb.Open()
                Using cmdDb As New SqlCommand(strSQL, conDb)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using adpDb As New SqlDataAdapter(cmdDb)
                        ' The table is created inside the adapter's Using but has no Using of its
                        ' own, so it outlives this block and is returned to the caller, who then
                        ' owns it.
                        dtObject = New clsDtNORLELIA_Settings
                        adpDb.Fill(dtObject)
                    End Using
                End Using
                conDb.Close()
            End Using
        Catch XcpAbort As Threading.ThreadAbortException
            Throw
        Catch Xcp As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data " &
                "from table ""NORLELIA_Settings"": " & Xcp.Message, Xcp)
        End Try

        Return dtObject

    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataTable(aspParams) with the ordering of
    ''' GetDataTableSort. strOrderBy comes before the ParamArray, so it is always required, even
    ''' when no parameters are passed.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtNORLELIA_Settings

        Dim dtObject As clsDtNORLELIA_Settings

        dtObject = Nothing

        Try
            Dim lstCriteria As New List(Of String)

            Dim strSQL As String =
                "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], " &
                "[FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], " &
                "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " &
                "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " &
                "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " &
                "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " &
                "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " &
                "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " &
                "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], " &
                "[PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], " &
                "[PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"

            For Each prmThis As SqlParameter In aspParams
                If Not prmThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        prmThis.ParameterName)
                End If
                lstCriteria.Add("[" & prmThis.ParameterName.Trim("@"c) & "] = " & prmThis.ParameterName)
            Next prmThis
            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
            End If

            ' The sort check runs after the WHERE clause is built but still before the connection
            ' opens, so an invalid sort expression fails without a database round trip. It uses
            ' the same pattern as GetDataTableSort.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' ORDER BY must follow WHERE in the SQL text, which is why it is appended only after
            ' the criteria. The result looks like "... FROM [NORLELIA_Settings] WHERE [Mask] =
            ' @Mask ORDER BY ReceiptName DESC".
            strSQL &= " ORDER BY " & strOrderBy

            Using conDb As New SqlConnection(Settings.RmsConnectionString)
                conDb.Open()
                Using cmdDb As New SqlCommand(strSQL, conDb)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using adpDb As New SqlDataAdapter(cmdDb)
                        dtObject = New clsDtNORLELIA_Settings
                        adpDb.Fill(dtObject)
                    End Using
                End Using
                conDb.Close()
            End Using
        Catch XcpAbort As Threading.ThreadAbortException
            Throw
        Catch Xcp As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data " &
                "from table ""NORLELIA_Settings"": " & Xcp.Message, Xcp)
        End Try

        Return dtObject

    End Function

    ''' <summary>
    ''' Returns all rows matching every parameter, with string values compared by LIKE and others by
    ''' equality, as in GetDataRowLike. A string with no wildcard acts as an equality test under the
    ''' column's collation.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
    ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtNORLELIA_Settings

        Dim dtObject As clsDtNORLELIA_Settings

        dtObject = Nothing

        Try
            Dim lstCriteria As New List(Of String)

            Dim strSQL As String =
                "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], " &
                "[FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], " &
                "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " &
                "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " &
                "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " &
                "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " &
                "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " &
                "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " &
                "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], " &
                "[PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], " &
                "[PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"

            For Each prmThis As SqlParameter In aspParams
                If Not prmThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        prmThis.ParameterName)
                End If
                ' A mixed list shows both branches: @ReceiptName = "%Cafe%" and @UseRRTender =
                ' False give "WHERE [ReceiptName] LIKE @ReceiptName AND [UseRRTender] =
                ' @UseRRTender".
                If TypeOf prmThis.Value Is String Then
                    lstCriteria.Add("[" & prmThis.ParameterName.Trim("@"c) & "] LIKE " & prmThis.ParameterName)
                Else
                    lstCriteria.Add("[" & prmThis.ParameterName.Trim("@"c) & "] = " & prmThis.ParameterName)
                End If
            Next prmThis
            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
            End If

            Using conDb As New SqlConnection(Settings.RmsConnectionString)
                conDb.Open()
                Using cmdDb As New SqlCommand(strSQL, conDb)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using adpDb As New SqlDataAdapter(cmdDb)
                        dtObject = New clsDtNORLELIA_Settings
                        adpDb.Fill(dtObject)
                    End Using
                End Using
                conDb.Close()
            End Using
        Catch XcpAbort As Threading.ThreadAbortException
            Throw
        Catch Xcp As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data " &
                "from table ""NORLELIA_Settings"": " & Xcp.Message, Xcp)
        End Try

        Return dtObject

    End Function

    ''' <summary>
    ''' Works like GetDataTableLike, with the rows ordered by strOrderBy. The sort text is checked
    ''' by the same pattern as the other sort methods and appended after any WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
    ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlParameter) _
    As clsDtNORLELIA_Settings

        Dim dtObject As clsDtNORLELIA_Settings

        dtObject = Nothing

        Try
            Dim lstCriteria As New List(Of String)

            Dim strSQL As String =
                "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], " &
                "[FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], " &
                "[CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], " &
                "[PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], " &
                "[PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], " &
                "[PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], " &
                "[PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], " &
                "[PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], " &
                "[PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], " &
                "[PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], " &
                "[PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"

            For Each prmThis As SqlParameter In aspParams
                If Not prmThis.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        prmThis.ParameterName)
                End If
                If TypeOf prmThis.Value Is String Then
                    lstCriteria.Add("[" & prmThis.ParameterName.Trim("@"c) & "] LIKE " & prmThis.ParameterName)
                Else
                    lstCriteria.Add("[" & prmThis.ParameterName.Trim("@"c) & "] = " & prmThis.ParameterName)
                End If
            Next prmThis
            If lstCriteria.Count > 0 Then
                strSQL &= " WHERE " & Join(lstCriteria.ToArray(), " AND ")
            End If

            ' This check happens after the criteria loop, so a parameter without '@' is reported
            ' before a bad sort expression when both are wrong.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
            ' With no parameters there is no WHERE clause, and the text ends as "FROM
            ' [NORLELIA_Settings] ORDER BY Mask" for a sort of "Mask".
            strSQL &= " ORDER BY " & strOrderBy

            Using conDb As New SqlConnection(Settings.RmsConnectionString)
                conDb.Open()
                Using cmdDb As New SqlCommand(strSQL, conDb)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using adpDb As New SqlDataAdapter(cmdDb)
                        dtObject = New clsDtNORLELIA_Settings
                        adpDb.Fill(dtObject)
                    End Using
                End Using
                conDb.Close()
            End Using
        Catch XcpAbort As Threading.ThreadAbortException
            Throw
        Catch Xcp As Exception
            Throw New ApplicationException("clsDbNORLELIA_Settings.GetDataTable: Error retrieving data " &
                "from table ""NORLELIA_Settings"": " & Xcp.Message, Xcp)
        End Try

        ' Any failure has already thrown by this point, so the returned table is always the filled
        ' one, possibly with zero rows, and the caller owns it.
        Return dtObject

    End Function

#End Region

End Class
