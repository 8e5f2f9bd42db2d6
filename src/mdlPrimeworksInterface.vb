''' <summary>
''' Gives the desktop program access to a SQL CE database through the Primeworks DesktopSqlCe
''' library. Callers open a connection with openSqlCeConnection, pass it to readTable, clearTable,
''' executeNonQuery, executeScalar or returnDataset, and release it with closeSqlCeConnection.
''' SQLCEExecuteNonQuery and FillDeviceDatabase open and close their own connections instead. Each
''' method catches exceptions from its main work and logs them through clsUtility.WriteToLogFile
''' instead of passing them on. Callers therefore see a failure only in the return value, in the
''' log, and for the last two, in a message box.
''' </summary>
Module mdlPrimeworksInterface
    ''' <summary>
    ''' Hands back the connection it built: Nothing if the constructor failed, or an unopened object
    ''' if only Open failed, so a non-Nothing result alone does not show the connection is open.
    ''' </summary>
    Public Function openSqlCeConnection(ByVal strConn As String)
        Dim sqlceConn As Primeworks.DesktopSqlCe.SqlCeConnection = Nothing
        Try
            'Setting up the connection
            Dim sqlceLic As New Primeworks.DesktopSqlCe.License("Sample Licensee Company", "YOUR-LICENSE-KEY")
            sqlceConn = New Primeworks.DesktopSqlCe.SqlCeConnection(strConn)
            sqlceConn.License = sqlceLic

            sqlceConn.Open()

        Catch ex As Exception
            clsUtility.WriteToLogFile("openSqlCeConnection", ex.Message)
        End Try
        Return sqlceConn

    End Function

    ''' <summary>
    ''' Closes, then disposes, and returns the same object passed in; if it is Nothing, Close
    ''' throws, the error is logged and Nothing comes back.
    ''' </summary>
    Public Function closeSqlCeConnection(ByRef sqlCeConn As Primeworks.DesktopSqlCe.SqlCeConnection)
        Try
            sqlCeConn.Close()
            sqlCeConn.Dispose()
        Catch ex As Exception
            clsUtility.WriteToLogFile("closeSqlCeConnection", ex.Message)
        End Try
        Return sqlCeConn
    End Function

    ''' <summary>
    ''' Loads the connection's database schema, then fills a fresh DataSet with every row of the
    ''' table; the DataTable takes tableName as its name, so callers read it through
    ''' Tables(tableName). On failure the DataSet is returned as it stood, empty if the error came
    ''' before Fill.
    ''' </summary>
    Public Function readTable(ByRef sqlCeConn As Primeworks.DesktopSqlCe.SqlCeConnection, ByVal tableName As String) As DataSet
        Dim objDS As New DataSet()
        Try
            'Load the schema
            Dim db As Primeworks.DesktopSqlCe.SqlCeDatabase = sqlCeConn.SqlCeDatabase
            db.LoadSchema()
            objDS = New DataSet()
            Dim sqlceDa As New Primeworks.DesktopSqlCe.SqlCeDataAdapter("SELECT * FROM " & tableName, sqlCeConn)
            sqlceDa.Fill(objDS, tableName)
        Catch ex As Exception
            clsUtility.WriteToLogFile("readTable", ex.Message)
        End Try
        Return objDS
    End Function

    ''' <summary>
    ''' Deletes every row of the table; the returned DataSet is always the empty one made at the
    ''' start, so success or failure is seen only in the log.
    ''' </summary>
    Public Function clearTable(ByRef sqlCeConn As Primeworks.DesktopSqlCe.SqlCeConnection, ByVal tableName As String) As DataSet
        Dim objDS As New DataSet()
        Dim sqlCeCmd As Primeworks.DesktopSqlCe.SqlCeCommand = Nothing
        Try
            'Create Command's Object
            sqlCeCmd = New Primeworks.DesktopSqlCe.SqlCeCommand
            'Assign the query
            sqlCeCmd.CommandText = "DELETE FROM " & tableName
            'Assign the connection object
            sqlCeCmd.Connection = sqlCeConn
            'execute non query 
            sqlCeCmd.ExecuteNonQuery()
        Catch ex As Exception
            clsUtility.WriteToLogFile("clearTable", ex.Message)
        End Try
        Return objDS
    End Function

    Public Function executeNonQuery(ByRef sqlceConn As Primeworks.DesktopSqlCe.SqlCeConnection, ByVal strSql As String) As Boolean
        Dim blnReturn As Boolean = True
        Dim sqlceCmd As Primeworks.DesktopSqlCe.SqlCeCommand = Nothing
        Try
            'Create command object
            sqlceCmd = New Primeworks.DesktopSqlCe.SqlCeCommand
            'assign the query
            sqlceCmd.CommandText = strSql
            'assign the connection object
            sqlceCmd.Connection = sqlceConn
            'execute non query 
            sqlceCmd.ExecuteNonQuery()

        Catch ex As Exception
            blnReturn = False
            clsUtility.WriteToLogFile("executeNonQuery", ex.Message)
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Returns the value ExecuteScalar gives for strsql; objReturn is not assigned when an
    ''' exception is caught, so the caller gets Nothing after a logged failure.
    ''' </summary>
    Public Function executeScalar(ByRef sqlceConn As Primeworks.DesktopSqlCe.SqlCeConnection, ByVal strsql As String)
        Dim objReturn
        Dim sqlceCmd As Primeworks.DesktopSqlCe.SqlCeCommand = Nothing
        Try
            'Create command object
            sqlceCmd = New Primeworks.DesktopSqlCe.SqlCeCommand
            'assign the query
            sqlceCmd.CommandText = strsql
            'assign the connection object
            sqlceCmd.Connection = sqlceConn
            'Execute query and assign result to objReturn
            objReturn = sqlceCmd.ExecuteScalar

        Catch ex As Exception
            clsUtility.WriteToLogFile("executeScalar", ex.Message)
        End Try
        Return objReturn
    End Function

    ''' <summary>
    ''' Same steps as readTable but for any SELECT text; on success the result table is named
    ''' "Table", so callers can read Tables("Table") whatever the query.
    ''' </summary>
    Public Function returnDataset(ByRef sqlCeConn As Primeworks.DesktopSqlCe.SqlCeConnection, ByVal strSql As String) As DataSet
        Dim objDS As New DataSet("Table")
        Try
            'Load the schema
            Dim db As Primeworks.DesktopSqlCe.SqlCeDatabase = sqlCeConn.SqlCeDatabase
            db.LoadSchema()

            ' The named DataSet made above is replaced here, so success returns an unnamed DataSet
            ' holding "Table", while an earlier error returns the original empty one.
            objDS = New DataSet()
            Dim sqlceDa As New Primeworks.DesktopSqlCe.SqlCeDataAdapter(strSql, sqlCeConn)
            sqlceDa.Fill(objDS, "Table")

        Catch ex As Exception
            clsUtility.WriteToLogFile("returnDataset", ex.Message)
        End Try
        Return objDS
    End Function

    ''' <summary>
    ''' Takes the device file path as the text after the first "=" and before any second one: "Data
    ''' Source=\My Documents\a.sdf" gives "\My Documents\a.sdf". A string without "=" makes
    ''' arrStrOne(1) throw, which is logged and returns False.
    ''' </summary>
    Public Function checkDatabaseExists(ByVal strConn As String) As Boolean
        Dim blnReturn As Boolean = False
        Try

            Dim arrStrOne() As String = Split(strConn, "=")
            Dim strFileLocation As String = arrStrOne(1)

            If mdlStartUp.m_rapi.DeviceFileExists(strFileLocation) Then
                blnReturn = True
            End If

        Catch ex As Exception
            clsUtility.WriteToLogFile("checkDatabaseExists", ex.Message)
        End Try

        Return blnReturn
    End Function

    ''' <summary>
    ''' Opens its own licensed connection, runs one statement and closes it, so the caller needs no
    ''' open connection; errors are shown and logged, with SqlCeException caught first for its own
    ''' caption.
    ''' </summary>
    Public Sub SQLCEExecuteNonQuery(ByVal strConnectionString As String, ByVal strQuery As String)
        Dim dbConnection As Primeworks.DesktopSqlCe.SqlCeConnection = Nothing
        Dim sqlCeCmd As Primeworks.DesktopSqlCe.SqlCeCommand = Nothing

        Try
            'Setting up the connection
            Dim sqlceLic As New Primeworks.DesktopSqlCe.License("Sample Licensee Company", "YOUR-LICENSE-KEY")
            dbConnection = New Primeworks.DesktopSqlCe.SqlCeConnection(strConnectionString)
            dbConnection.License = sqlceLic

            dbConnection.Open()
            sqlCeCmd = New Primeworks.DesktopSqlCe.SqlCeCommand(strQuery, dbConnection)
            sqlCeCmd.ExecuteNonQuery()

        Catch ex As Primeworks.DesktopSqlCe.SqlCeException
            MessageBox.Show(ex.Message, "SQLCE Exception")
            clsUtility.WriteToLogFile("SQLCEExecuteNonQuery", ex.Message)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Exception")
            clsUtility.WriteToLogFile("SQLCEExecuteNonQuery", ex.Message)
        Finally
            If Not sqlCeCmd Is Nothing Then sqlCeCmd.Dispose()
            If Not dbConnection Is Nothing Then dbConnection.Close()

        End Try
    End Sub

    ''' <summary>
    ''' Copies a SQL Server query's rows into a device table: the device connection and database
    ''' open, a batch insert is built on that database, the server query runs into a reader, and the
    ''' batch insert takes its rows from that reader.
    ''' </summary>
    Public Sub FillDeviceDatabase(ByVal strSQLConnectionString As String, ByVal strSQLCEConnectionString As String, ByVal strDeviceTable As String, ByVal strSQLQuery As String)
        Dim dbConnection As Primeworks.DesktopSqlCe.SqlCeConnection = Nothing
        Dim sqlceLic As New Primeworks.DesktopSqlCe.License("Sample Licensee Company", "YOUR-LICENSE-KEY")
        Dim db As Primeworks.DesktopSqlCe.SqlCeDatabase = Nothing
        Dim batchInsert As Primeworks.DesktopSqlCe.SqlCeBatchInsert = Nothing
        Dim sqlConnection As System.Data.SqlClient.SqlConnection = Nothing
        Dim sqlCmd As System.Data.SqlClient.SqlCommand = Nothing
        Dim sqlReader As System.Data.SqlClient.SqlDataReader = Nothing

        Try
            'Setting up the connection
            dbConnection = New Primeworks.DesktopSqlCe.SqlCeConnection(strSQLCEConnectionString)
            dbConnection.License = sqlceLic
            dbConnection.Open()

            'get teh device database
            db = dbConnection.SqlCeDatabase
            'open the device database 
            db.Open()
            'initialise the batchincert object
            batchInsert = New Primeworks.DesktopSqlCe.SqlCeBatchInsert(db)

            'connect to the server and execute query
            sqlConnection = New System.Data.SqlClient.SqlConnection(strSQLConnectionString)
            sqlConnection.Open()
            'execute query
            sqlCmd = New System.Data.SqlClient.SqlCommand(strSQLQuery, sqlConnection)
            ' The reader stays open until the Finally block, because batchInsert.Execute reads its
            ' rows from it.
            sqlReader = sqlCmd.ExecuteReader
            'open the table->will clear the table 
            batchInsert.Open(strDeviceTable)
            'execute insert query agains jast opened table in device
            batchInsert.Execute(sqlReader)

        Catch ex As Primeworks.DesktopSqlCe.SqlCeException
            MessageBox.Show(ex.Message, "SQLCE Exception")
            clsUtility.WriteToLogFile("FillDeviceDatabase", ex.Message)

        Catch ex As System.Data.SqlClient.SqlException
            MessageBox.Show(ex.Message, "SQL Exception")
            clsUtility.WriteToLogFile("FillDeviceDatabase", ex.Message)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Exception")
            clsUtility.WriteToLogFile("FillDeviceDatabase", ex.Message)

        Finally
            'close the database
            If Not batchInsert Is Nothing Then batchInsert.Dispose()
            ' The database closes only after the batch insert built on it is disposed, then the
            ' device connection, and last the server reader, command and connection.
            If Not db Is Nothing Then db.Close()
            'close the connection
            If Not dbConnection Is Nothing Then
                dbConnection.Close()
                dbConnection.Dispose()
            End If
            If Not sqlReader Is Nothing Then sqlReader.Close()
            If Not sqlCmd Is Nothing Then sqlCmd.Dispose()
            If Not sqlConnection Is Nothing Then
                sqlConnection.Close()
                sqlConnection.Dispose()
            End If


        End Try
    End Sub
End Module
