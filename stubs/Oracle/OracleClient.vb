' Stand-in for Oracle.DataAccess (Oracle's data provider), which cannot be had here.
' It holds only the types that clsDBAccessForOracle and frmList name, so the Oracle branch
' compiles. Nothing reaches it: frmMain fixes the database kind to "SQLServer".
Imports System.Data
Imports System.Data.Common

Namespace Oracle.DataAccess.Client

    Public Class OracleConnection
        Implements IDisposable

        Public Property ConnectionString As String

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>
        ''' Open and Fill always throw OracleException here. The real provider would connect to the
        ''' server and fill the table.
        ''' </summary>
        Public Sub Open()
            Throw New OracleException("Oracle is not available: this is a stand-in.")
        End Sub

        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OracleCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OracleConnection
        Public Property CommandTimeout As Integer

        Public Sub New(ByVal commandText As String, ByVal connection As OracleConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OracleDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OracleCommand

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Throw New OracleException("Oracle is not available: this is a stand-in.")
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OracleException
        Inherits DbException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace

Namespace Oracle.DataAccess.Types

    Public Structure OracleDecimal
        Public Value As Decimal
    End Structure

End Namespace
