Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Reflection

Namespace frontLib
''' <summary>
''' Wraps the shared SQL Server Compact connection from myVars. openthedbconn creates and opens
''' pubSqlCon, and closethedbconn releases it. Each data method builds one SQL string by
''' concatenation and runs it on that connection. Failures come back through ByRef message and flag
''' parameters instead of exceptions.
''' </summary>
Public Class DbTools

    ''' <summary>
    ''' Reads pubSqlCon.State, so openthedbconn must have run once first. Before that, pubSqlCon is
    ''' Nothing and this throws, and the data methods' Catch blocks turn that into a failure result.
    ''' </summary>
    Public ReadOnly Property ConnectionEstablished() As Boolean
        Get
            If pubSqlCon.State = ConnectionState.Broken Or pubSqlCon.State = ConnectionState.Closed Then Return False

            If pubSqlCon.State = ConnectionState.Open Or pubSqlCon.State = ConnectionState.Executing Or pubSqlCon.State = ConnectionState.Fetching Then Return True

            ' Reached for Connecting, so a connection that is still opening counts as not
            ' established.
            Return False

        End Get
    End Property
    ''' <summary>
    ''' Turns the executing assembly's CodeBase URI into a local path and returns its directory.
    ''' </summary>
    Public Function App_Path() As String
        Return (System.IO.Path.GetDirectoryName( _
         New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath))
    End Function
    ''' <summary>
    ''' pubdbPath and pubdbName must be strings rather than Nothing, because their Length is read.
    ''' Each call replaces pubSqlCon with a new connection.
    ''' </summary>
    Public Sub openthedbconn(ByVal parCallingFunction As String, ByRef dbconn_ok As Boolean, ByRef ErrMsg As String)

        Try

            If pubdbPath.Length = 0 Then pubdbPath = App_Path()

            ' Adds a trailing backslash, so a path of C:\app becomes C:\app\ and, with the default
            ' name, gives C:\app\frontdb.sdf.
            If pubdbPath.Substring(pubdbPath.Length - 1, 1) <> "\" Then pubdbPath = pubdbPath & "\"
            If pubdbName.Length = 0 Then pubdbName = pubdefdbFile


            pubSqlConStr = pubdbPath & pubdbName

            ' Max Database Size is in megabytes and Max Buffer Size in kilobytes. Exclusive file
            ' mode keeps other processes from opening the file while this connection is open.
            pubSqlCon = New SqlCeConnection("Data Source=" & pubSqlConStr & "; Max Database Size = 256; Max Buffer Size = 1024;File Mode=Exclusive; password=YOUR_DB_PASSWORD ")

            pubSqlCon.Open()

            ' Polls every 50 ms until the state leaves Connecting.
            While pubSqlCon.State = ConnectionState.Connecting
                System.Threading.Thread.Sleep(50)
            End While

            dbconn_ok = True
            ' Error handling
        Catch ex As Exception
            ' If the connection is open despite the exception, dbconn_ok and ErrMsg are left as
            ' the caller passed them.
            If pubSqlCon.State = ConnectionState.Open Then
            Else
                ErrMsg = ex.Message
                dbconn_ok = False
            End If


        End Try

    End Sub

    Public Sub closethedbconn(ByVal parCallingFunction As String)

        Try

            pubSqlCon.Close()

            ' Waits in 50 ms steps for Closed or Broken before disposing. Any exception is
            ' swallowed, so callers get no failure signal.
            While pubSqlCon.State <> ConnectionState.Closed And pubSqlCon.State <> ConnectionState.Broken
                System.Threading.Thread.Sleep(50)
            End While

            pubSqlCon.Dispose()


            ' Error handling
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' refDS is ByRef, so the caller's own variable ends up as Nothing. A Nothing argument is
    ''' ignored.
    ''' </summary>
    Sub CleanupDataSet(ByRef refDS As DataSet)
        Try

            If Not refDS Is Nothing Then
                refDS.Clear()
                refDS.Dispose()
                refDS = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function insdatarow(ByVal parTableName As String, ByVal parValues As String, ByRef parErrMsg As String, ByRef parErrFlg As Boolean) As Boolean
        Dim mycmd As New SqlCeCommand
        Dim insertsqlstr As String

        ' parValues is inserted verbatim, so it must be a complete, quoted value list in column
        ' order, e.g. "1, 'abc', 'def'".
        insertsqlstr = "INSERT INTO " & parTableName & " VALUES (" & parValues & ")"


        Try

            ' The literal True goes to a ByRef flag, so the open result is discarded and any open
            ' error goes to pubErrorMsg, not parErrMsg. If the connection still isn't open,
            ' executing the command throws and the Catch reports that instead.
            If ConnectionEstablished = False Then openthedbconn("InsDataRow", True, pubErrorMsg)

            mycmd = New SqlCeCommand(insertsqlstr, pubSqlCon)

            mycmd.ExecuteNonQuery()

            parErrFlg = False

            Return True

            ' Error handling
        Catch ex As Exception
            parErrMsg = ex.Message
            parErrFlg = True

            Return False

        Finally
            If Not mycmd Is Nothing Then
                mycmd.Dispose()
                mycmd = Nothing
            End If
        End Try


    End Function


    Public Function insdatarowfromtable(ByVal parTargetTable As String, ByVal parSourceFields As String, ByVal parSourceTable As String, ByVal parWhere As String, ByRef parErrMsg As String, ByRef parErrFlg As Boolean) As Boolean
        Dim mycmd As New SqlCeCommand
        Dim insertsqlstr As String

        ' parWhere is required, since an empty one leaves a bare WHERE and the statement fails.
        ' Unlike insdatarow, success does not reset parErrFlg.
        insertsqlstr = "INSERT INTO " & parTargetTable & " SELECT " & parSourceFields & " FROM " & parSourceTable & " WHERE " & parWhere

        Try

            If ConnectionEstablished = False Then openthedbconn("InsDataRow", True, pubErrorMsg)

            mycmd = New SqlCeCommand(insertsqlstr, pubSqlCon)

            mycmd.ExecuteNonQuery()

            Return True

            ' Error handling
        Catch ex As Exception
            parErrMsg = ex.Message
            parErrFlg = True

            Return False

        Finally
            If Not mycmd Is Nothing Then
                mycmd.Dispose()
                mycmd = Nothing
            End If
        End Try


    End Function

    Public Function deldatarow(ByVal parTableName As String, ByVal parWhere As String, ByRef parErrMsg As String, ByRef parErrFlg As Boolean) As Boolean
        Dim mycmd As New SqlCeCommand
        Dim delsqlstr As String

        ' The rows removed depend only on parWhere. Success leaves parErrFlg as the caller set it.
        delsqlstr = "DELETE " & parTableName & " WHERE " & parWhere

        Try

            If ConnectionEstablished = False Then openthedbconn("DelDataRow", True, pubErrorMsg)

            mycmd = New SqlCeCommand(delsqlstr, pubSqlCon)

            mycmd.ExecuteNonQuery()

            Return True

            ' Error handling
        Catch ex As Exception
            parErrMsg = ex.Message
            parErrFlg = True

            Return False

        Finally
            If Not mycmd Is Nothing Then
                mycmd.Dispose()
                mycmd = Nothing
            End If
        End Try


    End Function


    Public Function getdatacount(ByVal parTableName As String, ByVal parColName As String, ByVal parWhere As String, ByRef parErrMsg As String, ByRef parErrFlg As Boolean) As Long
        Dim select_sqlstr As String
        Dim mydataset As DataSet = New DataSet
        Dim da As SqlCeDataAdapter = New SqlCeDataAdapter

        ' COUNT of a column skips rows where that column is null. parWhere must be a non-empty
        ' condition.
        select_sqlstr = "SELECT COUNT(" & parColName & ") AS CNT FROM " & Trim(parTableName) & " WHERE " & Trim(parWhere)

        Try
            If ConnectionEstablished = False Then openthedbconn("GetDataCount", True, pubErrorMsg)

            da.SelectCommand = New SqlCeCommand(select_sqlstr, pubSqlCon)

            da.Fill(mydataset)

            parErrFlg = False
            ' The CNT cell is read as a string and converted to the Long return value, e.g. "42"
            ' becomes 42. -1 marks failure.
            Return mydataset.Tables(0).Rows(0).Item(0).ToString()
            ' Error handling
        Catch ex As Exception
            parErrFlg = True
            parErrMsg = ex.Message
            Return -1
        Finally
            mydataset.Dispose()
            da.Dispose()
        End Try


    End Function

    Public Function getdatarows(ByVal parTableName As String, ByVal parColName As String, ByVal parWhereOrder As String, ByRef parErrMsg As String, ByRef parErrFlg As Boolean) As DataSet
        Dim select_sqlstr As String

        Dim mydataset As DataSet = New DataSet
        Dim da As SqlCeDataAdapter = New SqlCeDataAdapter

        ' WHERE is added only when parWhereOrder is non-empty, and that text follows it unchanged.
        ' For example, "*", "T" and "Id > 5 ORDER BY Id" give SELECT * FROM T WHERE Id > 5 ORDER
        ' BY Id.
        select_sqlstr = "SELECT " & Trim(parColName) & " FROM " & Trim(parTableName) & IIf(parWhereOrder.Length > 0, " WHERE " & parWhereOrder, "")

        Try

            If ConnectionEstablished = False Then openthedbconn("GetDataRows", True, pubErrorMsg)

            da.SelectCommand = New SqlCeCommand(select_sqlstr, pubSqlCon)

            da.Fill(mydataset)

            mydataset.Dispose()
            da.Dispose()
            parErrFlg = False
            Return mydataset
            ' Error handling
        Catch ex As Exception
            parErrFlg = True
            parErrMsg = ex.Message
            ' On failure the empty or partly filled set is still returned, never Nothing, so
            ' callers must check parErrFlg.
            Return mydataset
        Finally

        End Try


    End Function

    Public Function upddatarows(ByVal parTableName As String, ByVal parColName As String, ByVal parWhere As String, ByRef parErrMsg As String, ByRef parErrFlg As Boolean) As Long
        Dim mycmd As New SqlCeCommand
        Dim updatesqlstr As String

        ' parColName carries the whole SET list, e.g. "Name = 'x', Lang = 2".
        updatesqlstr = "UPDATE " & Trim(parTableName) & " SET " & Trim(parColName) & " WHERE " & parWhere

        Try

            If ConnectionEstablished = False Then openthedbconn("UpdDataRows", True, pubErrorMsg)

            mycmd = New SqlCeCommand(updatesqlstr, pubSqlCon)

            ' The affected-row count is stored in the function's name and returned; this method
            ' alone also clears parErrMsg on success. Because failure returns 0, the same value as
            ' an update that matched no rows, only parErrFlg tells the two apart.
            upddatarows = mycmd.ExecuteNonQuery
            parErrFlg = False
            parErrMsg = ""
            Return upddatarows

            ' Error handling
        Catch ex As Exception
            parErrFlg = True
            parErrMsg = ex.Message
            Return 0

        Finally
            If Not mycmd Is Nothing Then
                mycmd.Dispose()
                mycmd = Nothing
            End If
        End Try


    End Function

    ''' <summary>
    ''' Runs parSqlStr unchanged. Only the adapter is disposed, so the caller owns the returned set
    ''' and can release it with CleanupDataSet.
    ''' </summary>
    Public Function ExecuteSelectSql(ByVal parSqlStr As String, ByRef parErrMsg As String, ByRef parErrFlg As Boolean) As DataSet
        Dim select_sqlstr As String

        Dim mydataset As DataSet = New DataSet
        Dim da As SqlCeDataAdapter = New SqlCeDataAdapter

        select_sqlstr = parSqlStr

        Try

            If ConnectionEstablished = False Then openthedbconn("GetDataRows", True, pubErrorMsg)

            da.SelectCommand = New SqlCeCommand(select_sqlstr, pubSqlCon)

            da.Fill(mydataset)

            parErrFlg = False
            Return mydataset
            ' Error handling
        Catch ex As Exception
            parErrFlg = True
            parErrMsg = ex.Message
            Return mydataset
        Finally
            da.Dispose()
        End Try


    End Function

End Class
End Namespace
