' Stand-in for SQL Server Compact (System.Data.SqlServerCe): the connection, command and data
' adapter members that Frontlator calls, handing the work on to SQLite through Mono.Data.Sqlite.
Imports System.Data
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

  Public Class SqlCeConnection
    Implements IDisposable

    Friend ReadOnly Sqlite As SqliteConnection
    Private ReadOnly databaseFile As String

    Public Sub New()
      Me.New("")
    End Sub

    ''' <summary>Only Data Source counts; backslashes in it are folder separators.</summary>
    Public Sub New(ByVal connectionString As String)
      databaseFile = Regex.Match(connectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim().Replace("\"c, Path.DirectorySeparatorChar)
      Sqlite = New SqliteConnection("Data Source=" & databaseFile)
    End Sub

    Public ReadOnly Property State As ConnectionState
      Get
        Return Sqlite.State
      End Get
    End Property

    ''' <summary>Like SQL Server Compact, opens only a database file that is there.</summary>
    Public Sub Open()
      If Not File.Exists(databaseFile) Then
        Throw New FileNotFoundException("The database file cannot be found. Check the path to the database. [ Data Source = " & databaseFile & " ]")
      End If
      Sqlite.Open()
    End Sub

    Public Sub Close()
      Sqlite.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      Sqlite.Dispose()
    End Sub
  End Class

  Public Class SqlCeCommand
    Implements IDisposable

    Friend ReadOnly Sqlite As New SqliteCommand

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Rewrites the T-SQL forms that SQLite lacks: SELECT TOP (n) ... becomes SELECT ... LIMIT n,
    ''' DELETE table WHERE ... becomes DELETE FROM table WHERE ..., and ORDER BY LEN( becomes ORDER BY length(.
    ''' </summary>
    Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
      Dim sql As String = Regex.Replace(commandText, "^\s*SELECT\s+TOP\s*\(\s*(\d+)\s*\)\s*(.*)$", "SELECT $2 LIMIT $1", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
      sql = Regex.Replace(sql, "\bORDER\s+BY\s+LEN\(", "ORDER BY length(", RegexOptions.IgnoreCase)
      Sqlite.CommandText = Regex.Replace(sql, "^\s*DELETE\s+(?!FROM\b)", "DELETE FROM ", RegexOptions.IgnoreCase)
      Sqlite.Connection = connection.Sqlite
    End Sub

    Public Function ExecuteNonQuery() As Integer
      Return Sqlite.ExecuteNonQuery()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
      Sqlite.Dispose()
    End Sub
  End Class

  Public Class SqlCeDataAdapter
    Implements IDisposable

    Public Property SelectCommand As SqlCeCommand

    Public Function Fill(ByVal dataSet As DataSet) As Integer
      Using adapter As New SqliteDataAdapter(SelectCommand.Sqlite)
        Return adapter.Fill(dataSet)
      End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
  End Class

End Namespace
