Imports System.Data.Odbc

''' <summary>
''' Builds the ODBC connection to the VALNEVIK company file from the settings.
''' </summary>
Public Class clsValnevikInterface

    ''' <summary>
    ''' The name VALNEVIK's ODBC driver is registered under.
    ''' </summary>
    Public Const g_constValnevikDriver As String = "VALNEVIK ODBC Driver"

    ''' <summary>
    ''' Returns a new, unopened connection to the VALNEVIK company file. With the connection method
    ''' "VALNEVIK" (Direct) it names VALNEVIK's ODBC driver and passes the company file, user,
    ''' password and executable from the settings; with "DSN" it names the DSN, which holds the
    ''' driver and company file, and passes the user and password.
    ''' </summary>
    ''' <param name="blnReadWrite">True opens the company file for reading and writing, False for
    ''' reading only.</param>
    Public Shared Function GetOdbcConnection(ByVal blnReadWrite As Boolean) As OdbcConnection

        Dim strConnectionString As String

        If Settings.ValnevikConnectionMethod = "DSN" Then
            strConnectionString = "DSN=" & Settings.ValnevikDsnName & ";"
        Else
            strConnectionString = "Driver={" & g_constValnevikDriver & "};" & _
             "Database=" & Settings.ValnevikDatabase & ";" & _
             "EXE=" & Settings.ValnevikExecutable & ";"
        End If

        strConnectionString &= "UID=" & Settings.ValnevikUserID & ";" & _
         "PWD=" & Settings.ValnevikPassword & ";"

        If blnReadWrite Then
            strConnectionString &= "Access=ReadWrite;"
        Else
            strConnectionString &= "Access=Read;"
        End If

        Return New OdbcConnection(strConnectionString)

    End Function

End Class
