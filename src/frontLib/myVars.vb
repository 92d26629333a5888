Imports System.Data.SqlServerCe

Namespace frontLib
''' <summary>
''' Holds program-wide state. DbTools reads and writes pubSqlCon, pubdbPath, pubdbName, pubSqlConStr
''' and pubErrorMsg.
''' </summary>
Module myVars
    ' Public Vars
    Public pubSqlConStr As String
    ''' <summary>
    ''' The single connection that every DbTools method uses.
    ''' </summary>
    Public pubSqlCon As SqlCeConnection
    Public pubdbName As String
    ''' <summary>
    ''' When empty, openthedbconn replaces it with the application directory.
    ''' </summary>
    Public pubdbPath As String
    Public ovlSqlConStr As String
    Public ovlSqlCon As SqlCeConnection
    Public ovldbName As String
    Public ovldbPath As String
    Public pubDebugging As Boolean = True
    Public pubSSConStr As String
    Public pubSSCon As SqlClient.SqlConnection
    Public pubSSDb As String
    Public pubSsInstance As String
    Public ovlSSConStr As String
    Public ovlSSCon As SqlClient.SqlConnection
    Public ovlSSDb As String
    ''' <summary>
    ''' The DbTools data methods pass this, rather than their own message parameter, when they
    ''' reopen the connection.
    ''' </summary>
    Public pubErrorMsg As String

    ' Public Const
    Public pubdefdbFile As String = "frontdb.sdf"
End Module
End Namespace
