' Opens a MySQL connection from separate server, port, user, password and database values. The
' connection is handed back through the ByRef argument, and any failure returns False with the
' exception message in ErrorText.
Imports RALVORIA.General
Imports MySql.Data.MySqlClient

Friend Module QRDownload_Module

    Function OpenMySQLDatabase(ByRef SQLConnection As MySqlConnection, Server As String, Port As String, UserID As String, PassWord As String, Database As String, ByRef ErrorText As String) As Boolean

        Try
            SQLConnection = New MySqlConnection()

            SQLConnection.ConnectionString = "server=" & Server & ";Port=" & Port & ";user id=" & UserID &
                                             ";password=" & PassWord & ";database=" & Database & ""
            Try
                SQLConnection.Open()
            Catch myerror As MySqlException
                ErrorText = myerror.Message
                ' When the open fails, the connection is disposed, but SQLConnection still refers
                ' to it. Callers must rely on the False result rather than on the object.
                SQLConnection.Dispose()
                Return False
            End Try
        Catch ex As Exception
            ErrorText = ex.Message
            Return False
        End Try
        Return True

    End Function


End Module
