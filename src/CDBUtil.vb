Namespace POSControl
    Public Class CDBUtil
        ''' <summary>
        ''' Takes the server and database from the app settings and hands them to the two-argument
        ''' overload, so both overloads return a connection that is already open.
        ''' </summary>
        Public Function EstablishConnection() As MySql.Data.MySqlClient.MySqlConnection
            Return EstablishConnection(ConfigurationManager.AppSettings("Server"), ConfigurationManager.AppSettings("Database"))
        End Function

        ''' <summary>
        ''' Only the server and database vary; the user and password always come from the app
        ''' settings, and the caller owns the open connection and must close it.
        ''' </summary>
        Public Function EstablishConnection(ByVal ipAddress As String, ByVal databaseName As String) As MySql.Data.MySqlClient.MySqlConnection
            Dim builder As New MySql.Data.MySqlClient.MySqlConnectionStringBuilder
            builder.Server = ipAddress
            builder.Database = databaseName
            builder.UserID = ConfigurationManager.AppSettings("User")
            builder.Password = ConfigurationManager.AppSettings("Password")
            Dim objCnn As New MySql.Data.MySqlClient.MySqlConnection(builder.ConnectionString)
            objCnn.Open()
            Return objCnn
        End Function

        ' Fills a DataTable from a SELECT whose values stand as @p0, @p1, ... in the order given
        Public Function List(ByVal sqlStatement As String, ByVal objCnn As MySql.Data.MySqlClient.MySqlConnection, ByVal ParamArray values() As Object) As DataTable
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sqlStatement, objCnn)
            For i As Integer = 0 To values.Length - 1
                ' Parameters are bound by position, so List(sql, cnn, 5, "x") binds @p0 to 5 and
                ' @p1 to "x", and a placeholder written twice in the SQL gets the same value both
                ' times.
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim dt As New DataTable
            Dim adapter As New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)
            ' Because the connection is already open, Fill leaves it open after reading.
            adapter.Fill(dt)
            Return dt
        End Function
    End Class
End Namespace
