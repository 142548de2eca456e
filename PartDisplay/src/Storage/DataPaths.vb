' Helpers that locate the program's storage. GetDataDirectory builds a company-then-product folder
' under the machine-wide application data folder and caches the path. BuildSqlConnectionString
' assembles a SQL Server connection string using either Windows or SQL login.
Namespace Storage


Module DataPaths

    Friend Function GetDataDirectory() As String
        ' The static local keeps the computed path across calls, so the lookup runs once per
        ' process. The directory itself is not created here.
        Static dataDir As String = Nothing
        If dataDir Is Nothing Then
            dataDir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            'Make a subdirectory for this program
            dataDir = System.IO.Path.Combine(dataDir, My.Application.Info.CompanyName.Trim(System.IO.Path.GetInvalidPathChars()))
            ' Trim removes invalid path characters only at the ends of each name, and characters
            ' inside the name stay.
            dataDir = System.IO.Path.Combine(dataDir, My.Application.Info.ProductName.Trim(System.IO.Path.GetInvalidPathChars()))
        End If
        Return dataDir
    End Function

    ''' <summary>
    ''' Creates a connection string to MSSQL
    ''' </summary>
    ''' <param name="integratedSecurity">If true, no need to supply userID and password</param>
    Friend Function BuildSqlConnectionString(ByVal server As String,
                                             ByVal database As String,
                                             ByVal integratedSecurity As Boolean,
                                             ByVal userID As String,
                                             ByVal password As String) As String

        Dim connstr As New SqlClient.SqlConnectionStringBuilder

        connstr.ApplicationName = My.Application.Info.ProductName
        ' A five-second timeout makes an unreachable server fail quickly.
        connstr.ConnectTimeout = 5
        connstr.DataSource = server
        connstr.InitialCatalog = database

        ' With integrated security, the userID and password arguments are ignored.
        If integratedSecurity Then
            connstr.IntegratedSecurity = True
        Else
            connstr.IntegratedSecurity = False
            connstr.UserID = userID
            connstr.Password = password
        End If

        Return connstr.ConnectionString

    End Function

End Module

End Namespace
