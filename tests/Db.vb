Imports System.Data.SqlClient

''' <summary>Reads the sample through the SQL Server stand-in, as the program does.</summary>
Public Module Db
    ''' <summary>
    ''' Each call opens its own connection and returns the first column of the first row, or Nothing
    ''' when the query gives no rows.
    ''' </summary>
    Public Function Scalar(ByVal database As String, ByVal sql As String) As Object
        Using connection As New SqlConnection("Data Source=127.0.0.1,14330;Initial Catalog=" & database & ";User id=tsuser;Password=tspass")
            connection.Open()
            Using command As New SqlCommand(sql, connection)
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function LogCount(ByVal control As String) As Integer
        ' Doubling each single quote keeps the control name inside the N'' Unicode literal, so the
        ' count covers only log rows for exactly that control.
        Return CInt(Scalar("tslog", "SELECT Count(*) FROM [operation_log] WHERE コントロール = N'" & control.Replace("'", "''") & "'"))
    End Function
End Module
