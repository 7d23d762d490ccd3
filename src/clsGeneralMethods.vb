''' <summary>
''' Small conversions shared by the forms.
''' </summary>
Public Class clsGeneralMethods

    ''' <summary>
    ''' Turns a database value that may be DBNull into a Decimal?, with Nothing for DBNull.
    ''' </summary>
    Public Shared Function ParseDecimal(ByVal objValue As Object) As Decimal?
        If objValue Is Nothing OrElse IsDBNull(objValue) Then
            Return Nothing
        End If

        Return CDec(objValue)
    End Function

End Class
