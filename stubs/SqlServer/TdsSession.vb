' SQL Server stand-in: one client connection. PRELOGIN (encryption not supported), LOGIN7 (opens
' the PostgreSQL connection with the login's user, password and database), SQL batches answered
' with column metadata, rows and DONE, or an ERROR token carrying PostgreSQL's message.
Imports System.IO
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text
Imports Npgsql

''' <summary>
''' Serves one client connection on a single thread, reading one message at a time, and runs each
''' SQL batch on a PostgreSQL connection opened with the LOGIN7 user, password and database after
''' passing the text through TSqlTranslator.Translate. Unlike SQL Server, every result comes from
''' that PostgreSQL query, mapped column by column onto a few TDS types.
''' </summary>
Public Class TdsSession
    Private Const PRELOGIN As Byte = &H12
    Private Const LOGIN7 As Byte = &H10
    Private Const SQL_BATCH As Byte = &H1
    Private Const ATTENTION As Byte = &H6
    Private Const TABULAR_RESULT As Byte = &H4

    Private Const DONE_FINAL As UShort = &H0
    Private Const DONE_ERROR As UShort = &H2
    Private Const DONE_COUNT As UShort = &H10
    Private Const DONE_ATTN As UShort = &H20

    ' Latin1_General_CI_AS; the text columns go out as NVARCHAR, so it names no code page in use.
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private ReadOnly glbClient As TcpClient
    Private ReadOnly glbStream As NetworkStream
    Private ReadOnly glbPostgresHost As String
    Private ReadOnly glbPostgresPort As Integer
    Private glbConnection As NpgsqlConnection
    Private glbPacketSize As Integer = 4096

    Public Sub New(ByVal client As TcpClient, ByVal postgresHost As String, ByVal postgresPort As Integer)
        glbClient = client
        glbStream = client.GetStream()
        glbPostgresHost = postgresHost
        glbPostgresPort = postgresPort
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim message As Byte() = ReadMessage(type)
                If message Is Nothing Then Exit Do
                Select Case type
                    Case PRELOGIN
                        Send(PreloginResponse())
                    Case LOGIN7
                        If Not Login(message) Then Exit Do
                    Case SQL_BATCH
                        Batch(message)
                    ' Each batch has already run to its end before the next message is read, so
                    ' this only acknowledges; SQL Server instead cancels the request still
                    ' running.
                    Case ATTENTION
                        Dim tokens As New TokenWriter
                        tokens.Done(DONE_ATTN, 0)
                        Send(tokens.ToArray())
                    ' Any other message type, RPC calls included, gets an error, where SQL Server
                    ' would execute them.
                    Case Else
                        SendError(0, "The stand-in does not answer TDS message type " & type & ".")
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Finally
            If glbConnection IsNot Nothing Then glbConnection.Dispose()
            glbClient.Close()
        End Try
    End Sub

    ''' <summary>Reads the packets of one message; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Do
            Dim header As Byte() = ReadExactly(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim length As Integer = header(2) * 256 + header(3)
            Dim body As Byte() = ReadExactly(length - 8)
            If body Is Nothing Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And &H1) <> 0 Then Return message.ToArray()
        Loop
    End Function

    Private Function ReadExactly(ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim offset As Integer = 0
        While offset < count
            Dim read As Integer = glbStream.Read(buffer, offset, count - offset)
            If read = 0 Then Return Nothing
            offset += read
        End While
        Return buffer
    End Function

    ''' <summary>Sends a tabular result, split into packets of the negotiated size.</summary>
    Private Sub Send(ByVal payload As Byte())
        Dim offset As Integer = 0
        Dim packetId As Byte = 1
        Do
            Dim size As Integer = Math.Min(glbPacketSize - 8, payload.Length - offset)
            Dim last As Boolean = offset + size >= payload.Length
            Dim packet(size + 7) As Byte
            packet(0) = TABULAR_RESULT
            packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(6) = packetId
            Array.Copy(payload, offset, packet, 8, size)
            glbStream.Write(packet, 0, packet.Length)
            offset += size
            packetId = CByte((packetId + 1) And &HFF)
            If last Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Encryption is always answered as not supported, whatever the client asked, so the session
    ''' never switches to TLS as SQL Server can.
    ''' </summary>
    Private Shared Function PreloginResponse() As Byte()
        ' Options: VERSION, ENCRYPTION (2 = not supported), INSTOPT, MARS; then the terminator.
        Dim data As Byte()() = {New Byte() {14, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0}}
        Dim response As New MemoryStream
        Dim offset As Integer = data.Length * 5 + 1
        For ii As Integer = 0 To data.Length - 1
            response.WriteByte(CByte(ii))
            response.WriteByte(CByte(offset >> 8))
            response.WriteByte(CByte(offset And &HFF))
            response.WriteByte(0)
            response.WriteByte(CByte(data(ii).Length))
            offset += data(ii).Length
        Next
        response.WriteByte(&HFF)
        For Each item As Byte() In data
            response.Write(item, 0, item.Length)
        Next
        Return response.ToArray()
    End Function

    Private Function Login(ByVal message As Byte()) As Boolean
        Dim requestedPacketSize As Integer = BitConverter.ToInt32(message, 8)
        Dim user As String = LoginText(message, 40)
        Dim password As String = LoginPassword(message)
        Dim database As String = LoginText(message, 68)

        Dim builder As New NpgsqlConnectionStringBuilder()
        builder.Host = glbPostgresHost
        builder.Port = glbPostgresPort
        builder.Username = user
        builder.Password = password
        builder.Database = database
        Try
            glbConnection = New NpgsqlConnection(builder.ConnectionString)
            glbConnection.Open()
        Catch ex As Exception
            SendError(18456, "Login failed for user '" & user & "'. " & ex.Message, 14)
            Return False
        End Try

        If requestedPacketSize >= 512 AndAlso requestedPacketSize <= 32767 Then glbPacketSize = requestedPacketSize
        Dim tokens As New TokenWriter
        tokens.EnvChange(1, database, "master")
        tokens.EnvChange(4, glbPacketSize.ToString(), "4096")
        tokens.CollationChange(Collation)
        tokens.LoginAck("Microsoft SQL Server")
        tokens.Done(DONE_FINAL, 0)
        Send(tokens.ToArray())
        Return True
    End Function

    Private Shared Function LoginText(ByVal message As Byte(), ByVal position As Integer) As String
        Dim offset As Integer = BitConverter.ToUInt16(message, position)
        Dim length As Integer = BitConverter.ToUInt16(message, position + 2)
        Return Encoding.Unicode.GetString(message, offset, length * 2)
    End Function

    ''' <summary>LOGIN7 hides the password: each byte has its nibbles swapped and is XORed with A5.</summary>
    Private Shared Function LoginPassword(ByVal message As Byte()) As String
        Dim offset As Integer = BitConverter.ToUInt16(message, 44)
        Dim length As Integer = BitConverter.ToUInt16(message, 46) * 2
        Dim plain(length - 1) As Byte
        For ii As Integer = 0 To length - 1
            Dim b As Integer = message(offset + ii) Xor &HA5
            plain(ii) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Return Encoding.Unicode.GetString(plain)
    End Function

    Private Sub Batch(ByVal message As Byte())
        ' ALL_HEADERS comes first; its first four bytes give its whole length.
        Dim headersLength As Integer = BitConverter.ToInt32(message, 0)
        Dim sql As String = Encoding.Unicode.GetString(message, headersLength, message.Length - headersLength)
        Dim tokens As New TokenWriter
        Try
            Using command As NpgsqlCommand = TSqlTranslator.Translate(sql, glbConnection)
                ' Only the first result set of the batch is read and sent, with one DONE; SQL
                ' Server sends every result set a batch produces.
                Using reader As NpgsqlDataReader = command.ExecuteReader()
                    If reader.FieldCount = 0 Then
                        tokens.Done(DONE_COUNT, Math.Max(reader.RecordsAffected, 0))
                    Else
                        WriteResult(reader, tokens)
                    End If
                End Using
            End Using
        Catch ex As Exception
            Dim failure As New TokenWriter
            Dim postgres As PostgresException = TryCast(ex, PostgresException)
            ' Every failure goes out as error 50000 at severity 16 with PostgreSQL's text, not
            ' with the number SQL Server would give the same fault.
            failure.ErrorToken(50000, If(postgres IsNot Nothing, postgres.MessageText, ex.Message), 16)
            failure.Done(DONE_ERROR, 0)
            Send(failure.ToArray())
            Return
        End Try
        Send(tokens.ToArray())
    End Sub

    Private Sub SendError(ByVal number As Integer, ByVal text As String, Optional ByVal severity As Byte = 16)
        Dim tokens As New TokenWriter
        tokens.ErrorToken(number, text, severity)
        tokens.Done(DONE_ERROR, 0)
        Send(tokens.ToArray())
    End Sub

    ''' <summary>The rows are read first, so a decimal column's scale can fit every value.</summary>
    Private Shared Sub WriteResult(ByVal reader As NpgsqlDataReader, ByVal tokens As TokenWriter)
        Dim rows As New List(Of Object())
        While reader.Read()
            Dim values(reader.FieldCount - 1) As Object
            reader.GetValues(values)
            rows.Add(values)
        End While
        Dim columns(reader.FieldCount - 1) As TdsColumn
        For ii As Integer = 0 To columns.Length - 1
            Dim index As Integer = ii
            columns(ii) = New TdsColumn(reader.GetName(ii), reader.GetFieldType(ii), rows.Select(Function(r) r(index)))
        Next
        tokens.ColumnMetadata(columns, Collation)
        For Each row As Object() In rows
            tokens.Row(columns, row)
        Next
        tokens.Done(DONE_COUNT, rows.Count)
    End Sub

End Class

''' <summary>A result column: the TDS type that carries the PostgreSQL value.</summary>
Public Class TdsColumn
    Public ReadOnly Name As String
    Public ReadOnly Type As Byte
    Public ReadOnly Length As Byte
    Public ReadOnly Scale As Byte

    Public Const INTN As Byte = &H26
    Public Const FLTN As Byte = &H6D
    Public Const DECIMALN As Byte = &H6A
    Public Const DATETIMN As Byte = &H6F
    Public Const BITN As Byte = &H68
    Public Const NVARCHAR As Byte = &HE7

    Public Sub New(ByVal name As String, ByVal fieldType As System.Type, ByVal values As IEnumerable(Of Object))
        Me.Name = name
        If fieldType Is GetType(Short) Then
            Type = INTN : Length = 2
        ElseIf fieldType Is GetType(Integer) Then
            Type = INTN : Length = 4
        ElseIf fieldType Is GetType(Long) Then
            Type = INTN : Length = 8
        ElseIf fieldType Is GetType(Single) Then
            Type = FLTN : Length = 4
        ElseIf fieldType Is GetType(Double) Then
            Type = FLTN : Length = 8
        ElseIf fieldType Is GetType(Decimal) Then
            Type = DECIMALN : Length = 17
            For Each value As Object In values
                If TypeOf value Is Decimal Then Scale = Math.Max(Scale, CByte((Decimal.GetBits(CDec(value))(3) >> 16) And &HFF))
            Next
        ElseIf fieldType Is GetType(DateTime) Then
            Type = DATETIMN : Length = 8
        ElseIf fieldType Is GetType(Boolean) Then
            Type = BITN : Length = 1
        Else
            Type = NVARCHAR
        End If
    End Sub
End Class

''' <summary>Builds the tokens of a tabular result.</summary>
Public Class TokenWriter
    Private ReadOnly glbData As New MemoryStream
    Private ReadOnly glbWriter As New BinaryWriter(glbData, Encoding.Unicode)

    Public Function ToArray() As Byte()
        glbWriter.Flush()
        Return glbData.ToArray()
    End Function

    Private Sub BVarChar(ByVal text As String)
        glbWriter.Write(CByte(text.Length))
        glbWriter.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    ''' <summary>A token whose body is preceded by its 2-byte length.</summary>
    Private Sub Sized(ByVal token As Byte, ByVal body As Action(Of TokenWriter))
        Dim inner As New TokenWriter
        body(inner)
        Dim bytes As Byte() = inner.ToArray()
        glbWriter.Write(token)
        glbWriter.Write(CUShort(bytes.Length))
        glbWriter.Write(bytes)
    End Sub

    Public Sub EnvChange(ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String)
        Sized(&HE3, Sub(w)
                        w.glbWriter.Write(type)
                        w.BVarChar(newValue)
                        w.BVarChar(oldValue)
                    End Sub)
    End Sub

    Public Sub CollationChange(ByVal collation As Byte())
        Sized(&HE3, Sub(w)
                        w.glbWriter.Write(CByte(7))
                        w.glbWriter.Write(CByte(collation.Length))
                        w.glbWriter.Write(collation)
                        w.glbWriter.Write(CByte(0))
                    End Sub)
    End Sub

    Public Sub LoginAck(ByVal programName As String)
        Sized(&HAD, Sub(w)
                        w.glbWriter.Write(CByte(1))
                        ' The TDS version acknowledged is fixed, whatever version the client's
                        ' LOGIN7 asked for, where SQL Server answers with the version it agrees
                        ' on.
                        w.glbWriter.Write(New Byte() {&H74, 0, 0, &H4})
                        w.BVarChar(programName)
                        w.glbWriter.Write(New Byte() {14, 0, 0, 0})
                    End Sub)
    End Sub

    Public Sub ErrorToken(ByVal number As Integer, ByVal text As String, ByVal severity As Byte)
        If text.Length > 4000 Then text = text.Substring(0, 4000)
        Sized(&HAA, Sub(w)
                        w.glbWriter.Write(number)
                        w.glbWriter.Write(CByte(1))
                        w.glbWriter.Write(severity)
                        w.glbWriter.Write(CUShort(text.Length))
                        w.glbWriter.Write(Encoding.Unicode.GetBytes(text))
                        w.BVarChar("stand-in")
                        w.BVarChar("")
                        w.glbWriter.Write(1)
                    End Sub)
    End Sub

    Public Sub Done(ByVal status As UShort, ByVal rowCount As Long)
        glbWriter.Write(CByte(&HFD))
        glbWriter.Write(status)
        glbWriter.Write(CUShort(&HC1))
        glbWriter.Write(rowCount)
    End Sub

    Public Sub ColumnMetadata(ByVal columns As TdsColumn(), ByVal collation As Byte())
        glbWriter.Write(CByte(&H81))
        glbWriter.Write(CUShort(columns.Length))
        For Each column As TdsColumn In columns
            glbWriter.Write(0)                  ' user type
            ' Every column is declared nullable, whatever PostgreSQL allows for it, unlike SQL
            ' Server, which reports each column's own nullability.
            glbWriter.Write(CUShort(&H1))       ' nullable
            glbWriter.Write(column.Type)
            Select Case column.Type
                Case TdsColumn.DECIMALN
                    glbWriter.Write(column.Length)
                    ' Precision is always 38, where SQL Server reports the column's declared
                    ' precision.
                    glbWriter.Write(CByte(38))
                    glbWriter.Write(column.Scale)
                Case TdsColumn.NVARCHAR
                    glbWriter.Write(CUShort(8000))
                    glbWriter.Write(collation)
                Case Else
                    glbWriter.Write(column.Length)
            End Select
            BVarChar(column.Name)
        Next
    End Sub

    Public Sub Row(ByVal columns As TdsColumn(), ByVal values As Object())
        glbWriter.Write(CByte(&HD1))
        For ii As Integer = 0 To columns.Length - 1
            Dim value As Object = values(ii)
            Dim column As TdsColumn = columns(ii)
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                If column.Type = TdsColumn.NVARCHAR Then glbWriter.Write(UShort.MaxValue) Else glbWriter.Write(CByte(0))
                Continue For
            End If
            Select Case column.Type
                Case TdsColumn.INTN
                    glbWriter.Write(column.Length)
                    Select Case column.Length
                        Case 2 : glbWriter.Write(CShort(value))
                        Case 4 : glbWriter.Write(CInt(value))
                        Case Else : glbWriter.Write(CLng(value))
                    End Select
                Case TdsColumn.FLTN
                    glbWriter.Write(column.Length)
                    If column.Length = 4 Then glbWriter.Write(CSng(value)) Else glbWriter.Write(CDbl(value))
                Case TdsColumn.DECIMALN
                    Dim number As Decimal = CDec(value)
                    Dim bits As Integer() = Decimal.GetBits(number)
                    Dim unsigned(12) As Byte
                    Buffer.BlockCopy(bits, 0, unsigned, 0, 12)
                    Dim mantissa As New BigInteger(unsigned)
                    mantissa *= BigInteger.Pow(10, column.Scale - ((bits(3) >> 16) And &HFF))
                    Dim magnitude As Byte() = mantissa.ToByteArray()
                    Dim sixteen(15) As Byte
                    Array.Copy(magnitude, sixteen, Math.Min(16, magnitude.Length))
                    glbWriter.Write(column.Length)
                    glbWriter.Write(If(number < 0, CByte(0), CByte(1)))
                    glbWriter.Write(sixteen)
                Case TdsColumn.DATETIMN
                    Dim moment As DateTime = CDate(value)
                    Dim ticks As Long = CLng(Math.Round(moment.TimeOfDay.TotalMilliseconds * 0.3))
                    glbWriter.Write(column.Length)
                    glbWriter.Write(CInt((moment.Date - New DateTime(1900, 1, 1)).TotalDays))
                    glbWriter.Write(CInt(Math.Min(ticks, 25919999)))
                Case TdsColumn.BITN
                    glbWriter.Write(column.Length)
                    glbWriter.Write(If(CBool(value), CByte(1), CByte(0)))
                Case Else
                    Dim text As String = Convert.ToString(value)
                    ' Text values are cut to 4000 characters, which SQL Server never does to a
                    ' value it returns.
                    If text.Length > 4000 Then text = text.Substring(0, 4000)
                    glbWriter.Write(CUShort(text.Length * 2))
                    glbWriter.Write(Encoding.Unicode.GetBytes(text))
            End Select
        Next
    End Sub
End Class
