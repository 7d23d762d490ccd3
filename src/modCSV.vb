''' <summary>
''' Builds one comma-separated line from values, quoting any value that contains a quote, comma, CR
''' or LF and doubling the quotes inside it.
''' </summary>
Module modCSV

    Public Function CompileCsvLine(ByVal ParamArray astrEntries As String()) As String
        Dim strLine = ""

        Dim blnFirst As Boolean = True
        For Each strItem In astrEntries
            strLine &= If(blnFirst, "", ",") & EscapeCsvEntry(strItem)
            blnFirst = False
        Next

        Return strLine
    End Function

    Private Function EscapeCsvEntry(ByVal strData As String) As String
        Dim blnEscaped As Boolean = False
        Dim strEscapedData As String = strData

        ' For example, a"b,c becomes "a""b,c": inner quotes are doubled first, then the whole
        ' value is wrapped.
        If strData.Contains("""") Then
            blnEscaped = True
            strEscapedData = strEscapedData.Replace("""", """""")
        End If

        If strData.Contains(",") OrElse strData.Contains(vbCr) OrElse strData.Contains(vbLf) Then
            blnEscaped = True
        End If

        If blnEscaped Then
            strEscapedData = """" & strEscapedData & """"
        End If

        Return strEscapedData
    End Function

End Module
