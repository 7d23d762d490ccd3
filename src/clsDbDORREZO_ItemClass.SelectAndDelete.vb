' Reads and deletes rows of the DORREZO_ItemClass table through ADO.NET, using a caller's
' SqlConnection and optional SqlTransaction or, for one Delete overload, a connection of its own.
' Each reader builds a SELECT over the same fifteen-column list and adds a filter: a single ID, or
' one condition per caller-supplied SqlParameter whose name doubles as the column name. The Sort
' variants then append an ORDER BY clause, which must first pass CheckOrderBy. A SqlDataAdapter
' fills the results into a new clsDsDORREZO_ItemClass dataset or clsDtDORREZO_ItemClass table. Any
' failure other than a ThreadAbortException is rethrown as an ApplicationException that carries
' the method name and the original as its inner exception.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDORREZO_ItemClass

#Region " Methods "

    ' Allows only column names, brackets, dots, commas and whitespace (e.g. "[ID] DESC, [Title1]").
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' The order text is pasted straight into the SQL, so it must match in full. Each item is a
        ' bracketed name of word characters and spaces, or a bare word, optionally dotted, with an
        ' optional ASC or DESC in any letter case, and items are separated by commas.
        ' "dbo.[Title1] asc,ID" passes, while "ID;X" or "ID --" fails because semicolons and
        ' dashes are not allowed. Nothing skips the check and is returned unchanged.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        End If
        ' The string is returned unchanged, so a call can sit inline inside the SQL concatenation,
        ' and a failed check throws before any command is built.
        Return strOrderBy
    End Function

    ''' <summary>
    ''' Returns a typed DataTable rather than a dataset, holding the rows whose ID equals intID,
    ''' sorted by the checked strOrderBy. Because CheckOrderBy runs while the SQL string is built,
    ''' inside the Try, a rejected sort expression comes back wrapped in the ApplicationException
    ''' below.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal intID As Integer _
    ) As clsDtDORREZO_ItemClass

        Dim strSql As String

        Try

            strSql = _
                "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
                        "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
                        "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " & _
                "FROM [DORREZO_ItemClass] WHERE [ID] = @ID" & _
                " ORDER BY " & CheckOrderBy(strOrderBy)

            ' The transaction may be Nothing. When it is not, it has to belong to scConnection, or
            ' the command fails when it runs.
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                ' CommandTimeout is in seconds. A query that runs longer raises a SqlException,
                ' which the general Catch wraps.
                cmdSelect.CommandTimeout = 15


                ' Create parameters
                cmdSelect.Parameters.AddWithValue("@ID", intID)

                ' If the connection is closed, Fill opens it and closes it again afterward. If it
                ' is already open, Fill leaves it open, so callers can pass the connection in
                ' either state.
                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

                    Dim dt As New clsDtDORREZO_ItemClass()
                    ' Fill maps result columns onto the typed table's columns by name. An ID with
                    ' no match leaves the table empty and raises no error.
                    daSelect.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' This Catch is listed first so that a thread abort is rethrown as is, and never
            ' turned into an ApplicationException by the general Catch below it.
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Function


    ''' <summary>
    ''' Returns every row of DORREZO_ItemClass, unsorted. An empty table gives a dataset with no rows,
    ''' not an error.
    ''' </summary>
    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction _
    ) As clsDsDORREZO_ItemClass

        Dim strSql As String

        Try

            strSql = _
                "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
                        "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
                        "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " & _
                "FROM [DORREZO_ItemClass]"

            ' The same fifteen columns, with no WHERE clause, so the result holds the whole table.
            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15


                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

                    Dim ds As New clsDsDORREZO_ItemClass()
                    ' Fill loads rows into the dataset's table named "DORREZO_ItemClass" and creates a
                    ' new table if none has that name.
                    daSelect.Fill(ds, "DORREZO_ItemClass")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Function


    ''' <summary>
    ''' Like the unsorted GetDataSet, it returns every row of the table, but ordered by strOrderBy.
    ''' For example, "[ClassType], [ID] DESC" gives SQL ending in " ORDER BY [ClassType], [ID]
    ''' DESC".
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction _
    ) As clsDsDORREZO_ItemClass

        Dim strSql As String

        Try

            strSql = _
                "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
                        "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
                        "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " & _
                "FROM [DORREZO_ItemClass]" & _
                " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15


                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

                    Dim ds As New clsDsDORREZO_ItemClass()
                    ' Naming the table in Fill puts the rows into the dataset's DORREZO_ItemClass
                    ' table, so callers find them there whichever reader they used.
                    daSelect.Fill(ds, "DORREZO_ItemClass")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Function

    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDsDORREZO_ItemClass

        Dim lstrWhere As New List(Of String)

        Dim sp As SqlClient.SqlParameter
        Dim strSql As String


        Try
            strSql = _
                "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
                        "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
                        "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " & _
                "FROM [DORREZO_ItemClass]"

            ' The loop builds only the text of the conditions. The parameter objects themselves
            ' are attached to the command further down, so the names in the SQL and the parameters
            ' supplied always match one to one.
            For Each sp In aspParams

                ' A name without the "@" prefix would yield "[X] = X", which compares two columns
                ' rather than a value, so it is rejected before any SQL is sent.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                ' The parameter name without its "@" becomes the column name, so "@ClassType"
                ' yields "[ClassType] = @ClassType". A name that is not a column of DORREZO_ItemClass
                ' fails on the server. Trim removes "@" from both ends of the name.
                lstrWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & sp.ParameterName)
            Next

            ' This guard keeps an empty ParamArray from producing a dangling " WHERE ".
            If lstrWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Strings.Join(lstrWhere.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15


                ' The caller's own SqlParameter objects, with their types and values, are added to
                ' the command. A parameter already held by another command's collection is
                ' rejected by ADO.NET, so each call needs parameter objects that are not already
                ' in use elsewhere.
                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

                    Dim ds As New clsDsDORREZO_ItemClass()
                    daSelect.Fill(ds, "DORREZO_ItemClass")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Function


    ''' <summary>
    ''' Combines the equality filter of the ParamArray GetDataSet with a checked ORDER BY. The WHERE
    ''' clause has to be built first, because ORDER BY must come after it in the SQL.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDsDORREZO_ItemClass

        Dim lstrWhere As New List(Of String)

        Dim sp As SqlClient.SqlParameter
        Dim strSql As String

        Try

            strSql = _
                "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
                        "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
                        "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " & _
                "FROM [DORREZO_ItemClass]"

            For Each sp In aspParams

                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                lstrWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & sp.ParameterName)
            Next

            If lstrWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Strings.Join(lstrWhere.ToArray, " AND ")
            End If

            ' With no parameters the SQL goes straight from FROM to ORDER BY, so the result is the
            ' whole table, sorted.
            strSql = strSql & _
                " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15


                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

                    Dim ds As New clsDsDORREZO_ItemClass()
                    daSelect.Fill(ds, "DORREZO_ItemClass")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Function


    ''' <summary>
    ''' Filters on every parameter, using LIKE for string values and = for everything else. The
    ''' caller supplies any wildcards inside the value itself.
    ''' </summary>
    Friend Shared Function GetDataSetLike( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDsDORREZO_ItemClass

        Dim lstrWhere As New List(Of String)

        Dim sp As SqlClient.SqlParameter
        Dim strSql As String

        Try

            strSql = _
                "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
                        "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
                        "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " & _
                "FROM [DORREZO_ItemClass]"

            For Each sp In aspParams

                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                ' The choice depends on the parameter's runtime Value and not on its SqlDbType. A
                ' string value gets LIKE; an integer, a date or DBNull gets =.
                If TypeOf sp.Value Is String Then

                    ' With "@Description" = "%oak%" this adds "[Description] LIKE @Description"
                    ' and matches any description that contains "oak". A value with no % or _
                    ' matches only whole values.
                    lstrWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "]" & " LIKE " & sp.ParameterName)
                Else

                    ' Values that are not strings are compared exactly, so "@ClassType" = 2 adds
                    ' "[ClassType] = @ClassType".
                    lstrWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & sp.ParameterName)
                End If
            Next

            If lstrWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Strings.Join(lstrWhere.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15


                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

                    Dim ds As New clsDsDORREZO_ItemClass()
                    daSelect.Fill(ds, "DORREZO_ItemClass")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Function


    ''' <summary>
    ''' Builds the same LIKE-or-equals filter as GetDataSetLike, then appends a checked ORDER BY
    ''' after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
            ByVal strOrderBy As String, _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDsDORREZO_ItemClass

        Dim lstrWhere As New List(Of String)

        Dim sp As SqlClient.SqlParameter
        Dim strSql As String

        Try

            strSql = _
                "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
                        "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
                        "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " & _
                "FROM [DORREZO_ItemClass]"

            For Each sp In aspParams

                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                If TypeOf sp.Value Is String Then

                    lstrWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "]" & " LIKE " & sp.ParameterName)
                Else

                    lstrWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & sp.ParameterName)
                End If
            Next

            If lstrWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Strings.Join(lstrWhere.ToArray, " AND ")
            End If

            ' CheckOrderBy runs only after the WHERE clause is built. A bad sort expression
            ' therefore throws after the parameter names have already passed their "@" check.
            strSql = strSql & _
                " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15


                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

                    Dim ds As New clsDsDORREZO_ItemClass()
                    daSelect.Fill(ds, "DORREZO_ItemClass")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Function


    ''' <summary>
    ''' Returns a dataset whose DORREZO_ItemClass table holds the rows with the given ID, and no
    ''' rows if there is none. It builds the same query as GetRecord(scConnection, stTransaction,
    ''' intID).
    ''' </summary>
    Friend Shared Function GetDataSet( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal intID As Integer _
    ) As clsDsDORREZO_ItemClass

        Dim strSql As String

        Try

            strSql = _
                "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
                        "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
                        "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " & _
                "FROM [DORREZO_ItemClass] WHERE [ID] = @ID"

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15


                ' Create parameters
                cmdSelect.Parameters.AddWithValue("@ID", intID)

                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

                    Dim ds As New clsDsDORREZO_ItemClass()
                    daSelect.Fill(ds, "DORREZO_ItemClass")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Function


    ''' <summary>
    ''' It is given a dataset rather than a single row, so callers must check the table's row count.
    ''' An unknown ID gives zero rows and no exception.
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal intID As Integer _
    ) As clsDsDORREZO_ItemClass

        Dim strSql As String

        Try

            strSql = _
                "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
                        "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
                        "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " & _
                "FROM [DORREZO_ItemClass] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15


                ' Create parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim ds As New clsDsDORREZO_ItemClass()
                    sdaAdapter.Fill(ds, "DORREZO_ItemClass")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.GetRecord: Error retrieving data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Function

    ''' <summary>
    ''' Runs the same equality filter as the ParamArray GetDataSet. It differs only in the method
    ''' name carried by the wrapped exception.
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDsDORREZO_ItemClass

        Dim lstrWhere As New List(Of String)

        Dim sp As SqlClient.SqlParameter
        Dim strSql As String

        Try

            strSql = _
                "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
                        "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
                        "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " & _
                "FROM [DORREZO_ItemClass]"

            ' Every parameter adds one more AND condition, so each extra parameter can only narrow
            ' the result.
            For Each sp In aspParams

                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                lstrWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & sp.ParameterName)
            Next

            If lstrWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Strings.Join(lstrWhere.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15


                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

                    Dim ds As New clsDsDORREZO_ItemClass()
                    daSelect.Fill(ds, "DORREZO_ItemClass")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.GetRecord: Error retrieving data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Function


    ''' <summary>
    ''' Runs the same LIKE-or-equals filter as GetDataSetLike, and names GetRecord in its wrapped
    ''' exception.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal ParamArray aspParams As SqlClient.SqlParameter() _
    ) As clsDsDORREZO_ItemClass

        Dim lstrWhere As New List(Of String)

        Dim sp As SqlClient.SqlParameter
        Dim strSql As String

        Try

            strSql = _
                "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], " & _
                        "[Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], " & _
                        "[AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] " & _
                "FROM [DORREZO_ItemClass]"

            For Each sp In aspParams

                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If

                ' Because the test is on the runtime type, a string parameter whose value is
                ' Nothing or DBNull is not treated as a string and gets = instead of LIKE.
                If TypeOf sp.Value Is String Then

                    lstrWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "]" & " LIKE " & sp.ParameterName)
                Else

                    lstrWhere.Add("[" & sp.ParameterName.Trim(New Char() {"@"c}) & "]" & " = " & sp.ParameterName)
                End If
            Next

            If lstrWhere.Count > 0 Then
                strSql = strSql & " WHERE " & Strings.Join(lstrWhere.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15


                cmdSelect.Parameters.AddRange(aspParams)

                Using daSelect As New SqlClient.SqlDataAdapter(cmdSelect)

                    Dim ds As New clsDsDORREZO_ItemClass()
                    daSelect.Fill(ds, "DORREZO_ItemClass")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.GetRecord: Error retrieving data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Function


    ''' <summary>
    ''' Opens its own connection from modDeclarations.Settings.RmsConnectionString, so the delete
    ''' runs outside any caller's transaction and is committed as soon as the statement completes.
    ''' </summary>
    Friend Overloads Shared Sub Delete(ByVal intID As Integer)

        Dim strSql As String

        Try
            strSql = "DELETE FROM [DORREZO_ItemClass] WHERE [ID] = @ID"

            ' The Using block disposes the connection even when Open or ExecuteNonQuery throws, so
            ' no connection is left open on failure.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                scConnection.Open()

                Using cmdDelete As New SqlClient.SqlCommand(strSql, scConnection)
                    cmdDelete.CommandTimeout = 15


                    ' Create parameters
                    cmdDelete.Parameters.AddWithValue("@ID", intID)

                    ' ExecuteNonQuery's count of affected rows is discarded, so deleting an ID
                    ' that does not exist completes silently.
                    cmdDelete.ExecuteNonQuery()
                End Using

                ' Close is also done by the End Using that follows. Calling it here first only
                ' releases the connection sooner on the success path.
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.Delete: Error deleting data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Sub

    ''' <summary>
    ''' Uses the caller's connection and sends the command with no transaction. ExecuteNonQuery
    ''' needs the connection already open, and ADO.NET refuses a command with no transaction when
    ''' the connection has a local transaction pending, so callers holding a transaction must use
    ''' the overload below.
    ''' </summary>
    Friend Overloads Shared Sub Delete( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal intID As Integer _
    )

        Dim strSql As String

        Try
            strSql = "DELETE FROM [DORREZO_ItemClass] WHERE [ID] = @ID"

            ' Unlike Fill in the readers, ExecuteNonQuery never opens the connection itself, so a
            ' closed connection fails here and is wrapped by the general Catch.
            Using cmdDelete As New SqlClient.SqlCommand(strSql, scConnection)
                cmdDelete.CommandTimeout = 15


                ' Create parameters
                cmdDelete.Parameters.AddWithValue("@ID", intID)

                cmdDelete.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.Delete: Error deleting data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Sub

    ''' <summary>
    ''' Enlists the delete in the caller's transaction, so it is committed or rolled back together
    ''' with the caller's other work. The caller must open the connection beforehand and then finish
    ''' the transaction.
    ''' </summary>
    Friend Overloads Shared Sub Delete( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal intID As Integer _
    )

        Dim strSql As String

        Try
            strSql = "DELETE FROM [DORREZO_ItemClass] WHERE [ID] = @ID"

            Using cmdDelete As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                cmdDelete.CommandTimeout = 15


                ' Create parameters
                cmdDelete.Parameters.AddWithValue("@ID", intID)

                ' Inside a transaction the deleted row stays locked until the caller commits or
                ' rolls back, so other sessions that read it may wait for that to happen.
                cmdDelete.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wrap the exception with additional information.
            Throw New ApplicationException( _
                "clsDbDORREZO_ItemClass.Delete: Error deleting data from table " & _
                Chr(34) & "DORREZO_ItemClass" & Chr(34) & ": " & ex.Message, _
                ex _
            )
        End Try

    End Sub
#End Region

End Class
