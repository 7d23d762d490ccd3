' Reads rows of the Register table into a new clsDtRegister through SqlDataAdapter.Fill. Overloads
' cover every row, rows matching SqlParameter filters (equality, or LIKE for string values) and
' rows with a given ID, each with a sorted variant. Each method builds one SELECT over the same
' explicit column list, adds a WHERE clause derived from parameter names, then appends an ORDER BY
' whose text has passed CheckOrderBy. It opens its own connection from
' Settings.RmsConnectionString and disposes it before returning, so calls share no state. Any
' failure other than a thread abort, including validation errors raised inside the Try blocks,
' reaches the caller as an ApplicationException wrapping the original exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRegister

#Region " GetDataTable Methods "

    ''' <summary>
    ''' Retrieves a data table of all records.
    ''' </summary>
    ''' <returns>Filled Register data table.</returns>
    ''' <remarks>Abstraction of RmsDataSet.Register.GetAvailable</remarks>
    Friend Shared Function GetDataTable() As clsDtRegister
        ' Building the SQL, opening the connection and filling the table all sit inside the Try,
        ' so any failure in these steps reaches the caller only as the wrapped
        ' ApplicationException from the final Catch.
        Try
            ' Const works here because nothing is appended at run time. The column list names each
            ' field explicitly, so a column added to the table is not returned until it is listed
            ' here and in every other SELECT in this class.
            Const cstrSelect As String = _
             "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
             "FROM [Register]"

            ' A new connection is opened for each call and released by Using, so no connection is
            ' held between calls.
            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(cstrSelect, cnSelect)
                    ' CommandTimeout counts seconds; a query still running after this limit fails
                    ' with a SqlException, which the Catch below turns into an
                    ' ApplicationException.
                    cmSelect.CommandTimeout = 15 '15s timeout
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        ' Assigning to the function name sets the return value. Because Fill runs
                        ' inside the Try, a failed fill throws instead of returning a partly
                        ' filled table. A query with no rows returns an empty table, not Nothing.
                        GetDataTable = New clsDtRegister
                        daSelect.Fill(GetDataTable)
                    End Using
                End Using
                ' Fill leaves an already open connection open, so it is closed here explicitly;
                ' leaving the Using block would also close and dispose it.
                cnSelect.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' The thread abort is caught first and rethrown unchanged so the general handler below
            ' does not wrap it as an ordinary ApplicationException.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is also appended
            ' after the prefix so the cause shows in the top-level message.
            Throw New ApplicationException( _
             "clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a sorted data table of all records.
    ''' </summary>
    ''' <param name="strOrderBy">Fields to order by, including optional ASC or DESC following each field name.</param>
    ''' <returns>Filled Register data table.</returns>
    ''' <remarks>Abstraction of RmsDataSet.Register.GetAvailableSort</remarks>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String) As clsDtRegister
        ' A call with only a sort string binds to this overload rather than the ParamArray one
        ' below, because Visual Basic prefers the candidate that needs no ParamArray expansion.
        Try
            ' Dim rather than Const because the ORDER BY text comes from the caller. CheckOrderBy
            ' runs while the string is built, so an invalid sort throws before any connection is
            ' opened. Example: "Number DESC" yields ... FROM [Register] ORDER BY Number DESC.
            Dim strSelect As String = _
             "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
             "FROM [Register]" & _
              " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelect, cnSelect)
                    cmSelect.CommandTimeout = 15 '15s timeout
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        GetDataTableSort = New clsDtRegister
                        daSelect.Fill(GetDataTableSort)
                    End Using
                End Using
                cnSelect.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a data table of records that match the specified parameters.
    ''' </summary>
    ''' <param name="aspParams">Parameters to select on. Parameter names must match field names.</param>
    ''' <returns>Filled Register data table.</returns>
    ''' <remarks>Abstraction of RmsDataSet.Register.WhereDynamic</remarks>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtRegister
        ' A call with no arguments binds to the parameterless overload above, and a single Integer
        ' binds to the ID overload below. This overload runs only when SqlParameter values, or an
        ' explicit array of them, are passed.
        Try
            ' lst collects one condition per parameter. The conditions are joined with AND, so a
            ' row is returned only if it meets every one.
            Dim lst As New List(Of String)

            Dim strSelect As String = _
             "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
             "FROM [Register]"

            ' Each parameter name doubles as the column name: "@StoreID" becomes the condition
            ' [StoreID] = @StoreID. A name that is not a Register column makes SQL Server reject
            ' the query when it runs.
            For Each prm As SqlParameter In aspParams
                ' This check runs before any SQL is sent. A name such as "StoreID" without the @
                ' throws here, and the Catch at the end of the method then wraps that exception.
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                ' Trim removes @ from both ends of the name, and the brackets keep column names
                ' that are reserved words valid. The value never enters the SQL text; it travels
                ' only as the parameter.
                lst.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            ' With no parameters lst stays empty and no WHERE is added, so the call returns every
            ' row, as the parameterless overload does.
            If lst.Count > 0 Then
                strSelect &= " WHERE " & _
                 Join(lst.ToArray(), " AND ")
            End If

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelect, cnSelect)
                    cmSelect.CommandTimeout = 15 '15s timeout
                    ' The caller's parameter objects are added as they are and supply the values
                    ' for the names placed in the WHERE text. Their types and sizes come from how
                    ' the caller built them.
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        GetDataTable = New clsDtRegister
                        daSelect.Fill(GetDataTable)
                    End Using
                End Using
                cnSelect.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a sorted data table of records that match the specified parameters.
    ''' </summary>
    ''' <param name="strOrderBy">Fields to order by, including optional ASC or DESC following each field name.</param>
    ''' <param name="aspParams">Parameters to select on. Parameter names must match field names.</param>
    ''' <returns>Filled Register data table.</returns>
    ''' <remarks>Abstraction of RmsDataSet.Register.WhereDynamicSort</remarks>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtRegister
        ' A call with a sort string and one Integer binds to the ID overload further down, not to
        ' this one, because an Integer is not a SqlParameter.
        Try
            Dim lst As New List(Of String)

            Dim strSelect As String = _
             "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
             "FROM [Register]"

            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                lst.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            If lst.Count > 0 Then
                strSelect &= " WHERE " & _
                 Join(lst.ToArray(), " AND ")
            End If

            ' ORDER BY must follow WHERE in T-SQL, so it is appended only after the filter loop.
            ' With @StoreID and @Number and strOrderBy "Description", the tail reads WHERE
            ' [StoreID] = @StoreID AND [Number] = @Number ORDER BY Description.
            strSelect &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelect, cnSelect)
                    cmSelect.CommandTimeout = 15 '15s timeout
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        GetDataTableSort = New clsDtRegister
                        daSelect.Fill(GetDataTableSort)
                    End Using
                End Using
                cnSelect.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a data table of records that match the specified wildcard parameters.
    ''' </summary>
    ''' <param name="aspParams">Parameters to select on. Parameter names must match field names.</param>
    ''' <returns>Filled Register data table.</returns>
    ''' <remarks>Abstraction of RmsDataSet.Register.WhereLikeDynamic</remarks>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtRegister
        Try
            Dim lst As New List(Of String)

            Dim strSelect As String = _
             "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
             "FROM [Register]"

            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                'If value is a string, assume we want to use LIKE
                If TypeOf prm.Value Is String Then
                    ' A string value is matched as a pattern, so the caller supplies any
                    ' wildcards. A value of "Front%" for @Description returns rows whose
                    ' Description starts with Front; a value with no % or _ must match the whole
                    ' column value.
                    lst.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    ' Numbers, dates, booleans, Nothing and DBNull values all fall through to
                    ' equality. A DBNull value gives [Column] = NULL, which under the default
                    ' ANSI_NULLS setting matches no row.
                    lst.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If
            Next
            ' Mixed filters combine with AND. For example, @Description "%Lane%" and @StoreID 2
            ' yield WHERE [Description] LIKE @Description AND [StoreID] = @StoreID.
            If lst.Count > 0 Then
                strSelect &= " WHERE " & _
                 Join(lst.ToArray(), " AND ")
            End If

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelect, cnSelect)
                    cmSelect.CommandTimeout = 15 '15s timeout
                    ' The values are sent separately from the SQL text, so % and _ in a string
                    ' value act only as LIKE wildcards.
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        GetDataTableLike = New clsDtRegister
                        daSelect.Fill(GetDataTableLike)
                    End Using
                End Using
                cnSelect.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a data table of records that match the specified wildcard parameters.
    ''' </summary>
    ''' <param name="strOrderBy">Fields to order by, including optional ASC or DESC following each field name.</param>
    ''' <param name="aspParams">Parameters to select on. Parameter names must match field names.</param>
    ''' <returns>Filled Register data table.</returns>
    ''' <remarks>Abstraction of RmsDataSet.Register.WhereLikeDynamicSort</remarks>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtRegister
        Try
            Dim lst As New List(Of String)

            Dim strSelect As String = _
             "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
             "FROM [Register]"

            ' This filter loop repeats the one in GetDataTableLike. A change to either loop must
            ' be made in both to keep sorted and unsorted results consistent.
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                'If value is a string, assume we want to use LIKE
                If TypeOf prm.Value Is String Then
                    lst.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    lst.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If
            Next
            If lst.Count > 0 Then
                strSelect &= " WHERE " & _
                 Join(lst.ToArray(), " AND ")
            End If

            ' Appended after any WHERE clause so the statement stays in valid order; an empty
            ' strOrderBy becomes a constant sort in CheckOrderBy.
            strSelect &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()
                Using cmSelect As New SqlCommand(strSelect, cnSelect)
                    cmSelect.CommandTimeout = 15 '15s timeout
                    cmSelect.Parameters.AddRange(aspParams)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        GetDataTableLikeSort = New clsDtRegister
                        daSelect.Fill(GetDataTableLikeSort)
                    End Using
                End Using
                cnSelect.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & _
             ex.Message, ex)
        End Try
    End Function

#End Region 'GetDataTable Methods

#Region " GetDataTable By Primary Key Methods "

    ''' <summary>
    ''' Retrieves a Register data table by Primary Key fields.
    ''' </summary>
    ''' <returns>Filled Register data table</returns>
    ''' <remarks>Abstraction of RmsDataSet.Register.GetByPK</remarks>
    Friend Shared Function GetDataTable( _
     ByVal intID As Integer) As clsDtRegister
        Try
            ' The ID travels as the @ID parameter. An ID with no matching row gives an empty
            ' table, not an exception.
            Const cstrSelect As String = _
             "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
             "FROM [Register] WHERE [ID] = @ID"

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()

                Using cmSelect As New SqlCommand(cstrSelect, cnSelect)
                    cmSelect.CommandTimeout = 15 '15s timeout
                    ' AddWithValue infers SqlDbType.Int from the Integer argument, under the same
                    ' name the WHERE text uses.
                    cmSelect.Parameters.AddWithValue("@ID", intID)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        GetDataTable = New clsDtRegister
                        daSelect.Fill(GetDataTable)
                    End Using
                End Using

                cnSelect.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & _
             ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieves a sorted Register data table by Primary Key fields.
    ''' </summary>
    ''' <param name="strOrderBy">Fields to order by, including optional ASC or DESC following each field name.</param>
    ''' <returns>Filled Register data table</returns>
    ''' <remarks>Abstraction of RmsDataSet.Register.GetByPK</remarks>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal intID As Integer) As clsDtRegister
        ' A sort string plus an Integer binds here rather than to the filtered sort overload. The
        ' caller's sort text is still checked and can still throw, even though only rows with this
        ' ID are returned.
        Try
            Dim strSelect As String = _
             "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
             "FROM [Register] WHERE [ID] = @ID" & _
              " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cnSelect As New SqlConnection(Settings.RmsConnectionString)
                cnSelect.Open()

                Using cmSelect As New SqlCommand(strSelect, cnSelect)
                    cmSelect.CommandTimeout = 15 '15s timeout
                    ' The parameter must be added before Fill, which executes the command with
                    ' whatever parameters it holds at that moment.
                    cmSelect.Parameters.AddWithValue("@ID", intID)
                    Using daSelect As New SqlDataAdapter(cmSelect)
                        GetDataTableSort = New clsDtRegister
                        daSelect.Fill(GetDataTableSort)
                    End Using
                End Using

                cnSelect.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & _
             ex.Message, ex)
        End Try
    End Function

#End Region 'GetDataTable By Primary Key Methods

    ''' <summary>
    ''' Ensures a sort expression holds only field names, each optionally followed by ASC or DESC.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Null or empty becomes a constant sort expression, because every caller appends the
        ' result after " ORDER BY ", so the rows come back unsorted.
        If String.IsNullOrEmpty(strOrderBy) Then Return "(SELECT NULL)"
        ' Each comma-separated piece is checked on its own. "Number DESC, [Description]" passes as
        ' two terms, while "Number," fails because its empty second term has no word characters.
        For Each strTerm As String In strOrderBy.Split(","c)
            ' A term is one bare or bracketed run of word characters (letters, digits,
            ' underscore), optionally followed by ASC or DESC in any case. Terms such as "Number +
            ' 1", "dbo.Register.Number" or "[Store ID]" throw. The pattern does not check that the
            ' name is a Register column, so an unknown name fails later in SQL Server.
            If Not Regex.IsMatch(strTerm, "^\s*(\[\w+\]|\w+)(\s+(ASC|DESC))?\s*$", RegexOptions.IgnoreCase) Then
                Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            End If
        Next
        ' The original string is returned unchanged, spacing and case included, once every term
        ' has passed. Callers rely on the exception, not the return value, to stop an invalid
        ' sort.
        Return strOrderBy
    End Function

End Class
