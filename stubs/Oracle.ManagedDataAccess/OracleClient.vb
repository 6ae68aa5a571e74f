' Stand-in for Oracle's managed ADO.NET provider (Oracle.ManagedDataAccess.Client), which cannot be
' had here. It hands every call on to MySql.Data, talking to a MariaDB server that runs each session
' in Oracle mode (sql_mode=ORACLE), so "SELECT sysdate FROM dual" answers as on Oracle.
' Only the members the program calls are here.
Imports System.Data
Imports System.Data.Common
Imports MySql.Data.MySqlClient

Namespace Oracle.ManagedDataAccess.Client

    Public NotInheritable Class OracleConnection
        Implements IDisposable

        Friend Session As MySqlConnection

        ''' <summary>Oracle style: "User Id=u;Password=p;Data Source=host[:port]/service".</summary>
        Public Property ConnectionString As String = ""

        ''' <summary>Opens the MariaDB session named by Data Source and puts it in Oracle mode.</summary>
        Public Sub Open()
            Dim cnn As New MySqlConnection(ToMySql(ConnectionString))
            Try
                cnn.Open()
                Using cmd As New MySqlCommand("SET SESSION sql_mode=ORACLE", cnn)
                    cmd.ExecuteNonQuery()
                End Using
            Catch
                cnn.Dispose()
                Throw
            End Try
            If Session IsNot Nothing Then Session.Dispose()
            Session = cnn
        End Sub

        Public Sub Close()
            If Session IsNot Nothing Then Session.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If Session IsNot Nothing Then Session.Dispose()
            Session = Nothing
        End Sub

        ' Data Source "[//]host[:port]/service" gives server, port (1521 when left out) and database.
        Private Shared Function ToMySql(oracle As String) As String
            Dim src As New DbConnectionStringBuilder() With {.ConnectionString = oracle}
            Dim ds As String = Value(src, "Data Source").Trim()
            If ds.StartsWith("//") Then ds = ds.Substring(2)
            If ds = "" Then Throw New ArgumentException("Data Source is missing from the connection string.")

            Dim service As String = ""
            Dim slash As Integer = ds.IndexOf("/"c)
            If slash >= 0 Then
                service = ds.Substring(slash + 1)
                ds = ds.Substring(0, slash)
            End If
            Dim port As UInteger = 1521
            Dim colon As Integer = ds.IndexOf(":"c)
            If colon >= 0 Then
                port = UInteger.Parse(ds.Substring(colon + 1).Trim())
                ds = ds.Substring(0, colon)
            End If

            Dim dst As New MySqlConnectionStringBuilder With {
                .Server = ds.Trim(),
                .Port = port,
                .Database = service.Trim(),
                .UserID = Value(src, "User Id"),
                .Password = Value(src, "Password")
            }
            Return dst.ConnectionString
        End Function

        Private Shared Function Value(b As DbConnectionStringBuilder, key As String) As String
            Dim v As Object = Nothing
            If b.TryGetValue(key, v) AndAlso v IsNot Nothing Then Return v.ToString()
            Return ""
        End Function
    End Class

    Public NotInheritable Class OracleCommand
        Implements IDisposable

        Public Property Connection As OracleConnection
        Public Property CommandText As String = ""
        Public Property CommandType As CommandType = CommandType.Text

        Public Function ExecuteReader() As OracleDataReader
            If Connection Is Nothing OrElse Connection.Session Is Nothing Then
                Throw New InvalidOperationException("The connection is not open.")
            End If
            Dim cmd As New MySqlCommand(CommandText, Connection.Session) With {.CommandType = CommandType}
            Return New OracleDataReader(cmd.ExecuteReader())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public NotInheritable Class OracleDataReader
        Private ReadOnly inner As MySqlDataReader

        Friend Sub New(reader As MySqlDataReader)
            inner = reader
        End Sub

        Public Function Read() As Boolean
            Return inner.Read()
        End Function

        Public Sub Close()
            inner.Close()
        End Sub
    End Class

End Namespace
