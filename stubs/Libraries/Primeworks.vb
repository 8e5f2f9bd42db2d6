' Stand-in for Primeworks.DesktopSqlCe (desktop access to the SQL CE database on the handheld).
' The device database is a SQLite file at the local path OpenNETCF's RAPI.LocalPath gives for the
' connection string's "Data Source"; Open never creates it. SQL is passed to SQLite as given.
' The licence check stays: no key is accepted, so Open refuses unless a test has set
' License.GrantedForTests. Every failure is raised as a SqlCeException.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Primeworks.DesktopSqlCe

    Public Class SqlCeException
        Inherits Exception
        Public Sub New(ByVal message As String, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
        End Sub

        ' Runs f, turning any other exception into a SqlCeException.
        Friend Shared Function Guard(Of T)(ByVal f As Func(Of T)) As T
            Try
                Return f()
            Catch ex As Exception When Not TypeOf ex Is SqlCeException
                Throw New SqlCeException(ex.Message, ex)
            End Try
        End Function
    End Class

    Public Class License
        ' Only tests set this; nothing in the program or the stand-in does.
        Public Shared Property GrantedForTests As Boolean
        Public ReadOnly Name As String

        Public Sub New(ByVal name As String, ByVal key As String)
            Me.Name = name
        End Sub
    End Class

    Public Class SqlCeConnection
        Implements IDisposable
        Public Property License As License
        Private m_connectionString As String
        Private m_db As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            m_connectionString = connectionString
        End Sub

        Public ReadOnly Property SqlCeDatabase As SqlCeDatabase
            Get
                Return New SqlCeDatabase(Me)
            End Get
        End Property

        Public Sub Open()
            If License Is Nothing Then Throw New SqlCeException("SQL CE licence refused: no licence attached.")
            If Not License.GrantedForTests Then Throw New SqlCeException("SQL CE licence refused: the key for '" & License.Name & "' is not valid.")
            Close()
            m_db = SqlCeException.Guard(Function()
                                            Dim cs As New DbConnectionStringBuilder With {.ConnectionString = m_connectionString}
                                            Dim b As New SqliteConnectionStringBuilder With {.DataSource = OpenNETCF.Desktop.Communication.RAPI.LocalPath(cs("Data Source")), .FailIfMissing = True}
                                            Dim c As New SqliteConnection(b.ConnectionString)
                                            c.Open()
                                            Return c
                                        End Function)
        End Sub

        Friend Function Live() As SqliteConnection
            If m_db Is Nothing Then Throw New SqlCeException("The SQL CE connection is not open.")
            Return m_db
        End Function

        Public Sub Close()
            If m_db IsNot Nothing Then m_db.Dispose()
            m_db = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class SqlCeDatabase
        Friend ReadOnly Connection As SqlCeConnection

        Friend Sub New(ByVal connection As SqlCeConnection)
            Me.Connection = connection
        End Sub

        Public Sub LoadSchema()
            Connection.Live()
        End Sub

        Public Sub Open()
            Connection.Live()
        End Sub

        Public Sub Close()
        End Sub
    End Class

    Public Class SqlCeCommand
        Implements IDisposable
        Public Property CommandText As String
        Public Property Connection As SqlCeConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal connection As SqlCeConnection)
            CommandText = sql
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return Run(Function(c) c.ExecuteNonQuery())
        End Function

        Public Function ExecuteScalar() As Object
            Return Run(Function(c) c.ExecuteScalar())
        End Function

        Private Function Run(Of T)(ByVal f As Func(Of SqliteCommand, T)) As T
            If Connection Is Nothing Then Throw New SqlCeException("The SQL CE command has no connection.")
            Return SqlCeException.Guard(Function()
                                            Using c As New SqliteCommand(CommandText, Connection.Live())
                                                Return f(c)
                                            End Using
                                        End Function)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Private m_sql As String
        Private m_connection As SqlCeConnection

        Public Sub New(ByVal sql As String, ByVal connection As SqlCeConnection)
            m_sql = sql
            m_connection = connection
        End Sub

        Public Function Fill(ByVal ds As DataSet, ByVal tableName As String) As Integer
            Return SqlCeException.Guard(Function()
                                            Using a As New SqliteDataAdapter(m_sql, m_connection.Live())
                                                Return a.Fill(ds, tableName)
                                            End Using
                                        End Function)
        End Function
    End Class

    ' Open(table) empties the table; Execute(reader) copies every row in, column by column name.
    Public Class SqlCeBatchInsert
        Implements IDisposable
        Private m_db As SqlCeDatabase
        Private m_table As String

        Public Sub New(ByVal db As SqlCeDatabase)
            m_db = db
        End Sub

        Private Shared Function Q(ByVal name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function

        Public Sub Open(ByVal tableName As String)
            m_table = tableName
            SqlCeException.Guard(Function()
                                     Using c As New SqliteCommand("DELETE FROM " & Q(tableName), m_db.Connection.Live())
                                         Return c.ExecuteNonQuery()
                                     End Using
                                 End Function)
        End Sub

        Public Sub Execute(ByVal reader As IDataReader)
            If m_table Is Nothing Then Throw New SqlCeException("The batch insert has no open table.")
            SqlCeException.Guard(Function()
                                     Dim conn As SqliteConnection = m_db.Connection.Live()
                                     Dim names As New List(Of String), values As New List(Of String)
                                     Using t As SqliteTransaction = conn.BeginTransaction(), c As New SqliteCommand(conn)
                                         For i As Integer = 0 To reader.FieldCount - 1
                                             names.Add(Q(reader.GetName(i)))
                                             values.Add("@p" & i)
                                             c.Parameters.Add(New SqliteParameter("@p" & i))
                                         Next
                                         c.CommandText = "INSERT INTO " & Q(m_table) & " (" & String.Join(",", names) & ") VALUES (" & String.Join(",", values) & ")"
                                         c.Transaction = t
                                         While reader.Read()
                                             For i As Integer = 0 To reader.FieldCount - 1
                                                 c.Parameters(i).Value = reader.GetValue(i)
                                             Next
                                             c.ExecuteNonQuery()
                                         End While
                                         t.Commit()
                                     End Using
                                     Return 0
                                 End Function)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_table = Nothing
        End Sub
    End Class

End Namespace
