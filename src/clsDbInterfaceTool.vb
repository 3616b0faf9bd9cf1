' Wraps SQL Server access through SqlClient around a connection string that a constructor builds
' once with SQL authentication, plus a command timeout that most methods apply. Each public method
' opens its own connection, runs one operation and disposes it, so the only required order is
' constructing first and, optionally, calling setTimeout before the calls it should affect. The
' non-query methods run their statements inside one transaction that commits only when every
' statement succeeds. The reading methods return a scalar or DataTable, or write binary column
' data to a file, and executeScalarWithFile sends a file's bytes as a varbinary parameter.
Option Strict On
Imports System
Imports System.Windows.Forms

Imports System.IO

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.Common


Public Class clsDbInterfaceTool
    ''' <summary>
    ''' Seconds per command, used until setTimeout changes it; executeScalar and
    ''' executeScalarWithFile do not apply it and keep the SqlCommand default.
    ''' </summary>
    Private Const DEFAULT_COMMAND_TIMEOUT As Integer = 180
    ''' <summary>
    ''' Empty until a constructor sets it; every method passes it to a fresh SqlConnection.
    ''' </summary>
    Private m_ConnectionString As String = ""
    Private m_Timeout As Integer = DEFAULT_COMMAND_TIMEOUT

    '---------------------------------------------------------
    Public Sub New( _
                    ByVal aServerName As String, _
                    ByVal aDbName As String, _
                    ByVal aUserId As String, _
                    ByVal aPassword As String _
                    )
        Try
            ' Values are concatenated as given, with no quoting, so each argument must not itself
            ' contain a key separator.
            m_ConnectionString = "Data Source=" & aServerName & ";" & _
                    "Initial Catalog=" & aDbName & ";" & _
                    "Persist security info=True;" & _
                    "Integrated Security=False;" & _
                    "User id=" & aUserId & ";" & _
                    "Password=" & aPassword

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Omits Initial Catalog, so statements run in the login's default database unless they name
    ''' one.
    ''' </summary>
    Public Sub New( _
                    ByVal aServerName As String, _
                    ByVal aUserId As String, _
                    ByVal aPassword As String _
                    )
        Try
            m_ConnectionString = "Data Source=" & aServerName & ";" & _
                                "Persist security info=True;" & _
                                "Integrated Security=False;" & _
                                "User id=" & aUserId & ";" & _
                                "Password=" & aPassword

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    '---------------------------------------------------------
    Public Function setTimeout(ByVal aTimeout As Integer) As Boolean
        ' Negative values are rejected, returning False and keeping the old timeout; 0 is accepted
        ' and means no limit for SqlCommand.
        setTimeout = False
        If 0 <= aTimeout Then
            m_Timeout = aTimeout
            setTimeout = True
        End If
    End Function
    Public Function getTimeout() As Integer
        getTimeout = m_Timeout
    End Function

    '---------------------------------------------------------
    Public Structure ParameterStruct
        Dim Name As String
        Dim Value As Object
    End Structure

    '---------------------------------------------------------
    Public Function executeNonQuery(ByVal aSqlList() As String) As Integer
        Dim myConnection As SqlClient.SqlConnection
        Dim command As SqlCommand
        Dim i As Long = 0
        Dim rest As Long = 0
        Dim cnt As Long = 0
        Dim result As Integer = 0
        Dim activeSql As String = ""

        Try

            Dim isValidSqlIncluded As Boolean = False
            ' An empty array returns 0 without opening a connection; a Nothing array throws on
            ' Length and is rethrown.
            If 0 = aSqlList.Length Then Return result
            For i = 0 To aSqlList.Length - 1
                ' VB string comparison treats Nothing as "", so this skips both Nothing and empty
                ' entries, and the Trim check also skips whitespace-only ones.
                If aSqlList(CInt(i)) <> Nothing Then
                    If 0 < aSqlList(CInt(i)).Trim().Length Then
                        isValidSqlIncluded = True
                    End If
                End If
            Next
            ' When every entry is blank, 0 is returned before any connection is opened.
            If Not (True = isValidSqlIncluded) Then Return result

        Catch ex As Exception
            Throw (ex)
        End Try

        Try
            myConnection = New SqlClient.SqlConnection
            Using (myConnection)
                myConnection.ConnectionString = m_ConnectionString
                myConnection.Open()

                Dim trans As SqlTransaction = Nothing
                Try
                    ' All statements share this transaction, and each command must be given it,
                    ' because SqlClient refuses commands on a connection with a pending local
                    ' transaction.
                    trans = myConnection.BeginTransaction

                    For i = 0 To aSqlList.Length - 1
                        activeSql = aSqlList(CInt(i))
                        If aSqlList(CInt(i)) <> Nothing Then
                            If 0 < aSqlList(CInt(i)).Trim().Length Then
                                command = New SqlCommand(aSqlList(CInt(i)), myConnection)
                                Using (command)
                                    command.CommandType = CommandType.Text
                                    command.CommandTimeout = m_Timeout
                                    command.Transaction = trans
                                    rest = 0
                                    rest = command.ExecuteNonQuery()
                                    ' ExecuteNonQuery returns -1 for statements that report no row
                                    ' count, such as DDL or under SET NOCOUNT ON, so those are not
                                    ' counted.
                                    If 0 < rest Then
                                        cnt = cnt + 1
                                    End If
                                End Using
                            End If
                        End If

                    Next i
                    ' Reached only after every statement has succeeded; any exception skips this
                    ' and rolls back all of them.
                    trans.Commit()

                    result = CInt(cnt)

                Catch ex As Exception
                    ' Rollback errors are swallowed so the original exception is the one rethrown;
                    ' if BeginTransaction failed, trans is Nothing and that error is swallowed
                    ' too.
                    Try
                        trans.Rollback()

                    Catch rollbackEx As Exception
                    End Try

                    Throw (ex)
                End Try
            End Using

        Catch ex As Exception
            Throw (ex)
        End Try

        Return result
    End Function

    '---------------------------------------------------------
    Public Function executeNonQuery(ByVal aSql As String) As Integer
        Dim i As Long = 0
        Dim rest As Long = 0
        Dim cnt As Long = 0
        Dim result As Integer = 0
        Dim activeSql As String = ""

        Try
            Dim isValidSqlIncluded As Boolean = False
            If 0 < aSql.Trim().Length Then
                isValidSqlIncluded = True
            End If
            If Not (True = isValidSqlIncluded) Then Return result

        Catch ex As Exception
            Throw (ex)
        End Try

        Try

            Using myConnection As New SqlClient.SqlConnection
                myConnection.ConnectionString = m_ConnectionString
                myConnection.Open()

                Dim trans As SqlTransaction = Nothing
                Try
                    trans = myConnection.BeginTransaction

                    activeSql = aSql
                    If aSql <> Nothing Then
                        If 0 < aSql.Trim().Length Then
                            Using command As New SqlCommand(aSql, myConnection)
                                command.CommandType = CommandType.Text
                                command.CommandTimeout = m_Timeout
                                command.Transaction = trans
                                rest = 0
                                rest = command.ExecuteNonQuery()
                                If 0 < rest Then
                                    cnt = cnt + 1
                                End If
                            End Using
                        End If
                    End If
                    trans.Commit()

                    result = CInt(cnt)

                Catch ex As Exception
                    Try
                        trans.Rollback()

                    Catch rollbackEx As Exception
                    End Try

                    Throw (ex)
                End Try
            End Using

        Catch ex As Exception
            Throw (ex)
        End Try

        Return result
    End Function

    '---------------------------------------------------------
    Public Function executeScalar(ByVal aSql As String) As Object
        ' Holds the first column of the first row, Nothing when there are no rows, or DBNull.Value
        ' when that cell is NULL.
        Dim result As Object = Nothing

        Try

            Using myConnection As New SqlClient.SqlConnection
                myConnection.ConnectionString = m_ConnectionString
                myConnection.Open()

                Using cmd As New SqlCommand(aSql, myConnection)
                    result = cmd.ExecuteScalar()
                End Using
            End Using

        Catch ex As Exception
            Throw (ex)
        End Try

        Return result
    End Function

    '-----------------------------------------------------------------------
    Public Function executeScalarWithFile(ByVal argSql As String, _
    ByVal argFileName As String) As Integer
        ' Despite the name, runs ExecuteNonQuery and returns the affected row count, so argSql
        ' must refer to @filedata, for example in an INSERT or UPDATE.
        Dim numRowsAffected As Integer = 0
        Try

            ' Read a file on the hard disk and save
            ' its contents to a byte array.
            Dim myFileData As Byte()
            Dim myFileStream As New FileStream(argFileName, FileMode.Open, FileAccess.Read)
            Dim myBinaryReader As New BinaryReader(myFileStream)
            ' The whole file is read into memory before connecting; a length above
            ' Integer.MaxValue makes CInt throw.
            myFileData = myBinaryReader.ReadBytes(CInt(myFileStream.Length))
            myBinaryReader.Close()
            myFileStream.Close()

            Using myConnection As New SqlConnection(m_ConnectionString)
                Using myCommand As New SqlCommand
                    myCommand.Connection = myConnection
                    myCommand.CommandText = argSql

                    ' No size is given, so SqlClient sizes the parameter from the array length.
                    Dim myParameter As New SqlParameter("@filedata", SqlDbType.VarBinary)
                    myParameter.Value = myFileData
                    myCommand.Parameters.Add(myParameter)

                    myConnection.Open()

                    numRowsAffected = myCommand.ExecuteNonQuery()

                    myConnection.Close()

                End Using  ' command
            End Using  ' connection

        Catch ex As Exception
            Throw (ex)
        End Try

        Return numRowsAffected

    End Function


    '---------------------------------------------------------
    Public Function getDataTable(ByVal aSql As String) As System.Data.DataTable
        Dim result As System.Data.DataTable = Nothing

        Try

            Using myConnection As New SqlClient.SqlConnection
                myConnection.ConnectionString = m_ConnectionString
                myConnection.Open()

                Using command As SqlCommand = New SqlCommand(aSql, myConnection)
                    command.CommandType = System.Data.CommandType.Text
                    command.CommandTimeout = m_Timeout

                    Using da As SqlDataAdapter = New SqlDataAdapter
                        da.SelectCommand = command

                        Using dt As DataTable = New DataTable
                            ' Fill loads the result set, and the same reference is returned after
                            ' the Using block ends.
                            da.Fill(dt)
                            result = dt
                        End Using
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Throw (ex)
        End Try

        Return result
    End Function

    '---------------------------------------------------------
    Public Function getDataFile(ByVal argSql As String, _
    ByVal argOutputFileName As String) As Boolean
        Dim myFileData As Byte() = Nothing
        Dim myByteResult As Boolean = False

        Try

            Using myConnection As New SqlConnection(m_ConnectionString)
                Using myCommand As New SqlCommand
                    myCommand.Connection = myConnection
                    myCommand.CommandTimeout = m_Timeout
                    myCommand.CommandText = argSql

                    myConnection.Open()

                    Dim myDataReader As SqlDataReader
                    ' SequentialAccess streams each row's columns in order without buffering the
                    ' whole row, which suits reading only column 0 of large binary values.
                    myDataReader = myCommand.ExecuteReader(CommandBehavior.SequentialAccess)

                    If myDataReader.HasRows Then
                        ' FileMode.Create replaces any existing file. Using closes it when a
                        ' row throws, too.
                        Using myFileStream As New FileStream(argOutputFileName, FileMode.Create, FileAccess.Write)
                            Dim myBinaryWriter As New BinaryWriter(myFileStream)

                            Do While myDataReader.Read
                                ' A NULL or non-binary value in column 0 fails the cast, leaving
                                ' the rows already written in the file.
                                myFileData = CType(myDataReader.GetValue(0), Byte())
                                myBinaryWriter.Write(myFileData, 0, myFileData.Length)
                                myBinaryWriter.Flush()
                            Loop
                            myBinaryWriter.Close()
                            myFileStream.Close()
                            myByteResult = True
                        End Using
                    End If
                    myDataReader.Close()
                    myConnection.Close()

                End Using  ' command
            End Using  ' connection

        Catch ex As Exception
            Throw (ex)
        End Try

        Return myByteResult

    End Function

    '---------------------------------------------------------
    Public Function executeStoredProcedure(ByVal aProcedureName As String, ByVal aParameterList() As ParameterStruct, ByRef aReturnValue As Integer) As System.Data.DataTable
        ' Adds every list entry as an Input parameter, then a return-value parameter, fills a
        ' table from the first result set and reports the procedure's RETURN value through
        ' aReturnValue.
        Dim result As System.Data.DataTable = Nothing
        Dim i As Integer
        Dim ParameterInstance As System.Data.SqlClient.SqlParameter

        Try

            Using myConnection As New SqlClient.SqlConnection
                myConnection.ConnectionString = m_ConnectionString
                myConnection.Open()

                Using command As SqlCommand = New SqlCommand(aProcedureName, myConnection)
                    command.CommandTimeout = m_Timeout
                    command.CommandType = CommandType.StoredProcedure

                    ' An empty array adds no inputs; a Nothing array throws on Length.
                    For i = 0 To aParameterList.Length - 1
                        ParameterInstance = command.Parameters.AddWithValue(aParameterList(i).Name, aParameterList(i).Value)
                        ParameterInstance.Direction = ParameterDirection.Input
                    Next i

                    ' ReturnValue parameters are not passed to the procedure by name, so this name
                    ' only identifies the parameter inside the collection.
                    ParameterInstance = command.Parameters.Add("RetValue", SqlDbType.Int)
                    ParameterInstance.Direction = ParameterDirection.ReturnValue

                    ' コマンドを実行できるように設定するオブジェクトを作成する.
                    Using da As SqlDataAdapter = New SqlDataAdapter
                        da.SelectCommand = command

                        Using dt As DataTable = New DataTable
                            da.Fill(dt)
                            result = dt
                        End Using
                    End Using

                    ' Read after Fill, because the return value is only set once the adapter has
                    ' consumed and closed the results; ParameterInstance now refers to the
                    ' return-value parameter added above.
                    aReturnValue = CInt(ParameterInstance.Value)

                End Using
            End Using

        Catch ex As Exception
            Throw (ex)
        End Try

        Return result
    End Function

End Class
