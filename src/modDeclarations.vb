' Holds shared declarations: the global Settings instance, a field/value pair type, and helpers
' for truncating strings, compacting string arrays and finding a DataTable row by matching field
' values.
Imports System.Data.OleDb

Module modDeclarations

    Public Structure LookupField
        Public Field As String
        Public Value As Object

        Public Sub New(ByVal Field As String, ByVal Value As Object)
            Me.Field = Field
            Me.Value = Value
        End Sub
    End Structure

    Friend Settings As clsSettings

    Public Const g_constAdminPass As String = "<ADMIN_PASSWORD>"

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Function LimitStringLength(ByVal strString As String, ByVal intLength As Integer) As String
        If strString.Length > intLength Then
            Return strString.Substring(0, intLength)
        Else
            Return strString
        End If
    End Function

    ''' <summary>
    ''' Removes empty elements from a string array
    ''' </summary>
    ''' <param name="astrInput">Array to remove empty elements from.</param>
    ''' <param name="intNewArraySize">The new array size of the output.</param>
    Friend Function RemoveEmptyElements(ByVal astrInput() As String, ByVal intNewArraySize As Integer) As String()
        ' The output has exactly intNewArraySize elements, padded with String.Empty;
        ' {"a","","b",Nothing,"c"} gives {"a","b"} for size 2 and {"a","b","c",""} for size 4.
        Dim astrOutput(0 To intNewArraySize - 1) As String

        For intIndex = 0 To intNewArraySize - 1
            astrOutput(intIndex) = String.Empty
        Next intIndex

        Dim intInputIndex As Integer = 0
        Dim intOutputIndex As Integer = 0

        ' Stops when the output is full or the input is used up, so surplus non-empty elements are
        ' dropped.
        Do Until intOutputIndex >= intNewArraySize Or intInputIndex >= astrInput.Length
            If Not String.IsNullOrEmpty(astrInput(intInputIndex)) Then
                astrOutput(intOutputIndex) = astrInput(intInputIndex)
                intOutputIndex += 1
            End If

            intInputIndex += 1
        Loop

        Return astrOutput
    End Function

    Friend Function LookupDataRow(ByVal dtTable As DataTable, ByVal ParamArray alfParams As LookupField()) As DataRow
        For Each drRow As DataRow In dtTable.Rows
            For Each lsfParam In alfParams

                ' Object.Equals also compares the boxed type, so an Integer value does not match a
                ' Long column; a row matches only when every pair matches, and with no pairs the
                ' first row is returned.
                If Not drRow.Item(lsfParam.Field).Equals(lsfParam.Value) Then
                    GoTo lblNextRow
                End If
            Next

            Return drRow

lblNextRow:
        Next

        Return Nothing
    End Function

End Module
