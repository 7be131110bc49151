' Stand-in for SQL Server, which can't be had here. It speaks the TDS protocol on 127.0.0.1 to
' the SqlClient of the forms and does no SQL work itself: each login opens a MariaDB session
' (sql_mode MSSQL) with the login's user, password and database, and every batch, sp_executesql
' call and stored procedure is handed to it. Only what MariaDB refuses in the given SQL is
' translated (ISNULL, CONVERT(nvarchar, x) and string concatenation with +).
'
' Usage: SqlServer [port (1433)] [MariaDB port (3306)]
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports MySqlConnector

Public Module Program

    Public MariaDbPort As Integer = 3306

    Public Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 1433)
        If args.Length > 1 Then MariaDbPort = CInt(args(1))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New TdsSession(client)
            Dim worker As New Threading.Thread(AddressOf session.Run)
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

End Module

''' <summary>One client connection: reads TDS messages and answers them from one MariaDB session.</summary>
Public Class TdsSession

    Private Const PacketSize As Integer = 4096
    Private ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly m_Client As TcpClient
    Private ReadOnly m_Stream As NetworkStream
    Private m_Db As MySqlConnection
    Private m_Out As New MemoryStream
    Private m_Procedures As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal client As TcpClient)
        m_Client = client
        m_Stream = client.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Integer
                Dim message() As Byte = ReadMessage(type)
                If message Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10 : If Not Login(message) Then Exit Do
                    Case &H1 : SqlBatch(message)
                    Case &H3 : Rpc(message)
                    Case &HE : TransactionRequest(message)
                    ' An attention (cancel) message is only acknowledged with a DONE flagged as
                    ' attention. Each request has already run to its end before the next message
                    ' is read, so a long statement is never cut short the way SQL Server would cut
                    ' it.
                    Case &H6 : WriteDone(&HFD, &H20, 0, 0)
                End Select
                Flush()
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
        Finally
            If m_Db IsNot Nothing Then m_Db.Dispose()
            m_Client.Close()
        End Try
    End Sub

#Region "Packets"

    Private Function ReadMessage(ByRef type As Integer) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadExactly(header, 8) Then Return Nothing
            type = header(0)
            Dim length As Integer = header(2) * 256 + header(3)
            Dim body(length - 9) As Byte
            If Not ReadExactly(body, length - 8) Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return message.ToArray()
        Loop
    End Function

    Private Function ReadExactly(ByVal buffer() As Byte, ByVal count As Integer) As Boolean
        Dim done As Integer = 0
        While done < count
            Dim n As Integer = m_Stream.Read(buffer, done, count - done)
            If n = 0 Then Return False
            done += n
        End While
        Return True
    End Function

    ''' <summary>Sends what was written since the last flush as one tabular-result message.</summary>
    Private Sub Flush()
        Dim data() As Byte = m_Out.ToArray()
        m_Out = New MemoryStream
        If data.Length = 0 Then Return
        Dim offset As Integer = 0, packetId As Integer = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last As Boolean = offset + size >= data.Length
            Dim header() As Byte = {&H4, CByte(If(last, 1, 0)), CByte((size + 8) >> 8), CByte((size + 8) And &HFF), 0, 0, CByte(packetId And &HFF), 0}
            m_Stream.Write(header, 0, 8)
            m_Stream.Write(data, offset, size)
            offset += size
            packetId += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Sub WriteBytes(ByVal ParamArray values() As Byte)
        m_Out.Write(values, 0, values.Length)
    End Sub

    Private Sub WriteUShort(ByVal value As Integer)
        WriteBytes(CByte(value And &HFF), CByte((value >> 8) And &HFF))
    End Sub

    Private Sub WriteInt(ByVal value As Integer)
        m_Out.Write(BitConverter.GetBytes(value), 0, 4)
    End Sub

    Private Sub WriteLong(ByVal value As Long)
        m_Out.Write(BitConverter.GetBytes(value), 0, 8)
    End Sub

    ''' <summary>B_VARCHAR: a length byte, then UCS-2 text.</summary>
    Private Sub WriteBVarChar(ByVal text As String)
        WriteBytes(CByte(text.Length))
        WriteBytes(Encoding.Unicode.GetBytes(text))
    End Sub

    Private Sub WriteToken(ByVal token As Byte, ByVal body() As Byte)
        WriteBytes(token)
        WriteUShort(body.Length)
        WriteBytes(body)
    End Sub

    Private Sub WriteDone(ByVal token As Byte, ByVal status As Integer, ByVal command As Integer, ByVal rows As Long)
        WriteBytes(token)
        WriteUShort(status)
        WriteUShort(command)
        WriteLong(rows)
    End Sub

    Private Sub WriteError(ByVal number As Integer, ByVal text As String)
        Dim body As New MemoryStream
        body.Write(BitConverter.GetBytes(number), 0, 4)
        body.WriteByte(1)
        body.WriteByte(16)
        body.Write(BitConverter.GetBytes(CUShort(text.Length)), 0, 2)
        body.Write(Encoding.Unicode.GetBytes(text), 0, text.Length * 2)
        body.WriteByte(0)
        body.WriteByte(0)
        body.Write(BitConverter.GetBytes(1), 0, 4)
        WriteToken(&HAA, body.ToArray())
    End Sub

    Private Sub WriteEnvChange(ByVal type As Byte, ByVal newValue() As Byte, ByVal oldValue() As Byte)
        Dim body As New List(Of Byte) From {type, CByte(newValue.Length)}
        body.AddRange(newValue)
        body.Add(CByte(oldValue.Length))
        body.AddRange(oldValue)
        WriteToken(&HE3, body.ToArray())
    End Sub

#End Region

#Region "Login"

    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (2 = not supported), INSTOPT, MARS; then the terminator and the data.
        WriteBytes(0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF)
        WriteBytes(15, 0, 7, &HD0, 0, 0, 2, 0, 0)
    End Sub

    Private Function LoginText(ByVal message() As Byte, ByVal at As Integer) As String
        Dim offset As Integer = BitConverter.ToUInt16(message, at)
        Dim length As Integer = BitConverter.ToUInt16(message, at + 2)
        Return Encoding.Unicode.GetString(message, offset, length * 2)
    End Function

    Private Function Login(ByVal message() As Byte) As Boolean
        Dim user As String = LoginText(message, 40)
        ' The login packet obscures the password: XOR A5, then swap each byte's halves, undoes it.
        Dim offset As Integer = BitConverter.ToUInt16(message, 44)
        Dim length As Integer = BitConverter.ToUInt16(message, 46) * 2
        Dim clear(length - 1) As Byte
        For i As Integer = 0 To length - 1
            Dim b As Integer = message(offset + i) Xor &HA5
            clear(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Dim password As String = Encoding.Unicode.GetString(clear)
        Dim database As String = LoginText(message, 68)
        Dim builder As New MySqlConnectionStringBuilder With {
            .Server = "127.0.0.1", .Port = CUInt(MariaDbPort), .UserID = user, .Password = password,
            .Database = database, .AllowUserVariables = True, .SslMode = MySqlSslMode.None,
            .ConvertZeroDateTime = True, .Pooling = False, .IgnoreCommandTransaction = True,
            .GuidFormat = MySqlGuidFormat.None, .CharacterSet = "utf8mb4"}
        Try
            m_Db = New MySqlConnection(builder.ConnectionString)
            m_Db.Open()
            Using cmd As New MySqlCommand("SET SESSION sql_mode='MSSQL'", m_Db)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As MySqlException
            WriteError(18456, ex.Message)
            WriteDone(&HFD, 2, 0, 0)
            Flush()
            Return False
        End Try
        Dim dbName() As Byte = Encoding.Unicode.GetBytes(database)
        Dim env As New List(Of Byte) From {1, CByte(database.Length)}
        env.AddRange(dbName)
        env.Add(0)
        WriteToken(&HE3, env.ToArray())
        WriteEnvChange(7, Collation, {})
        Dim size() As Byte = Encoding.Unicode.GetBytes(PacketSize.ToString())
        env = New List(Of Byte) From {4, CByte(size.Length \ 2)}
        env.AddRange(size)
        env.Add(0)
        WriteToken(&HE3, env.ToArray())
        Dim ack As New List(Of Byte) From {1, &H74, 0, 0, 4}
        Dim name As String = "SQL Server stand-in"
        ack.Add(CByte(name.Length))
        ack.AddRange(Encoding.Unicode.GetBytes(name))
        ack.AddRange({15, 0, 7, &HD0})
        WriteToken(&HAD, ack.ToArray())
        WriteDone(&HFD, 0, 0, 0)
        Return True
    End Function

#End Region

#Region "Requests"

    ''' <summary>Skips the ALL_HEADERS block at the start of a request.</summary>
    Private Function SkipHeaders(ByVal message() As Byte) As Integer
        Return BitConverter.ToInt32(message, 0)
    End Function

    Private Sub SqlBatch(ByVal message() As Byte)
        Dim start As Integer = SkipHeaders(message)
        Dim text As String = Encoding.Unicode.GetString(message, start, message.Length - start)
        Using cmd As New MySqlCommand(Translate(text), m_Db)
            Execute(cmd, &HFD)
        End Using
        WriteDone(&HFD, 0, &HC1, 0)
    End Sub

    Private Sub TransactionRequest(ByVal message() As Byte)
        Dim request As Integer = BitConverter.ToUInt16(message, SkipHeaders(message))
        Dim id() As Byte = BitConverter.GetBytes(CLng(1))
        ' Only begin (5), commit (7) and rollback (8) are acted on. The isolation level and
        ' transaction name are ignored, and the descriptor sent back is always 1. Any other
        ' request, such as a save point, gets only a bare DONE.
        Select Case request
            Case 5
                Run("START TRANSACTION")
                WriteEnvChange(8, id, {})
            Case 7
                Run("COMMIT")
                WriteEnvChange(9, {}, id)
            Case 8
                Run("ROLLBACK")
                WriteEnvChange(10, {}, id)
        End Select
        WriteDone(&HFD, 0, 0, 0)
    End Sub

    Private Sub Run(ByVal text As String)
        Using cmd As New MySqlCommand(text, m_Db)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub Rpc(ByVal message() As Byte)
        Dim reader As New BinaryReader(New MemoryStream(message), Encoding.Unicode)
        reader.BaseStream.Position = SkipHeaders(message)
        Dim nameLength As Integer = reader.ReadUInt16()
        Dim procedure As String = Nothing
        If nameLength = &HFFFF Then
            reader.ReadUInt16()
        Else
            procedure = Encoding.Unicode.GetString(reader.ReadBytes(nameLength * 2))
        End If
        reader.ReadUInt16()
        Dim names As New List(Of String), values As New List(Of Object)
        While reader.BaseStream.Position < reader.BaseStream.Length
            Dim name As String = Encoding.Unicode.GetString(reader.ReadBytes(reader.ReadByte() * 2))
            reader.ReadByte()
            names.Add(name)
            values.Add(ReadValue(reader))
        End While
        Using cmd As New MySqlCommand()
            cmd.Connection = m_Db
            If procedure Is Nothing Then
                ' sp_executesql: the statement, the declarations, then the named values.
                cmd.CommandText = Translate(CStr(values(0)))
                For i As Integer = 2 To names.Count - 1
                    If Not cmd.Parameters.Contains(names(i)) Then cmd.Parameters.AddWithValue(names(i), values(i))
                Next
            Else
                procedure = procedure.Replace("[", "").Replace("]", "")
                Dim declared As List(Of String) = ProcedureParameters(procedure)
                Dim arguments As New List(Of String)
                For i As Integer = 0 To declared.Count - 1
                    Dim index As Integer = names.FindIndex(Function(n) String.Equals(n.TrimStart("@"c), declared(i), StringComparison.OrdinalIgnoreCase))
                    ' Arguments are matched by name only. An unnamed argument matches nothing and
                    ' is dropped, and a declared parameter the caller leaves out gets NULL. SQL
                    ' Server would use the procedure's default instead.
                    cmd.Parameters.AddWithValue("@p__" & i, If(index < 0, DBNull.Value, values(index)))
                    arguments.Add("@p__" & i)
                Next
                cmd.CommandText = "CALL " & procedure & "(" & String.Join(", ", arguments) & ")"
            End If
            Execute(cmd, &HFF)
        End Using
        ' The return status is always 0, and output parameter values are never sent back. SQL
        ' Server returns the procedure's own status and outputs.
        WriteBytes(&H79)
        WriteInt(0)
        WriteDone(&HFE, 0, &HE0, 0)
    End Sub

    Private Function ProcedureParameters(ByVal procedure As String) As List(Of String)
        Dim result As List(Of String) = Nothing
        If m_Procedures.TryGetValue(procedure, result) Then Return result
        result = New List(Of String)
        Using cmd As New MySqlCommand("SELECT PARAMETER_NAME FROM information_schema.PARAMETERS WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @name AND ROUTINE_TYPE = 'PROCEDURE' ORDER BY ORDINAL_POSITION", m_Db)
            cmd.Parameters.AddWithValue("@name", procedure)
            Using reader As MySqlDataReader = cmd.ExecuteReader()
                While reader.Read()
                    result.Add(reader.GetString(0))
                End While
            End Using
        End Using
        m_Procedures(procedure) = result
        Return result
    End Function

    ''' <summary>
    ''' Runs the command and writes each result: column metadata and rows for a result set, and
    ''' a DONE (or DONEINPROC) token with its row count for every statement.
    ''' </summary>
    Private Sub Execute(ByVal cmd As MySqlCommand, ByVal doneToken As Byte)
        Try
            Using reader As MySqlDataReader = cmd.ExecuteReader()
                Dim affected As Integer = 0
                Do
                    If reader.FieldCount > 0 Then
                        Dim rows As Long = WriteResultSet(reader)
                        WriteDone(doneToken, &H11, &HC5, rows)
                    Else
                        ' The affected count is handled as a running total: totals of 2, then 5,
                        ' give DONE tokens of 2 and 3. A statement that adds nothing gets no DONE,
                        ' whereas SQL Server sends one for every statement.
                        Dim total As Integer = Math.Max(reader.RecordsAffected, 0)
                        If total > affected Then WriteDone(doneToken, &H11, &HC5, total - affected)
                        affected = total
                    End If
                Loop While reader.NextResult()
                Dim last As Integer = Math.Max(reader.RecordsAffected, 0)
                If last > affected Then WriteDone(doneToken, &H11, &HC5, last - affected)
            End Using
        Catch ex As MySqlException
            ' MariaDB's duplicate-key error 1062 becomes 2627, SQL Server's key-violation number.
            ' Any other error n goes out as 50000 + n (1054 becomes 51054), not as the number SQL
            ' Server would give.
            WriteError(If(ex.Number = 1062, 2627, 50000 + ex.Number), ex.Message)
            WriteDone(doneToken, &H2, 0, 0)
        End Try
    End Sub

#End Region

#Region "Values"

    Private Shared ReadOnly BaseDate As New Date(1900, 1, 1)

    ''' <summary>A parameter value of a type SqlClient sends: int, bit, float, money, datetime, decimal or nvarchar.</summary>
    Private Function ReadValue(ByVal r As BinaryReader) As Object
        Dim type As Integer = r.ReadByte()
        Select Case type
            ' Only these parameter types are read. Any other type, such as varbinary or
            ' uniqueidentifier, throws NotSupportedException, which Run logs before closing the
            ' connection; SQL Server accepts every type.
            Case &H26, &H68, &H6D, &H6E, &H6F
                r.ReadByte()
                Dim length As Integer = r.ReadByte()
                If length = 0 Then Return DBNull.Value
                Select Case type
                    Case &H26
                        Select Case length
                            Case 1 : Return r.ReadByte()
                            Case 2 : Return r.ReadInt16()
                            Case 4 : Return r.ReadInt32()
                            Case Else : Return r.ReadInt64()
                        End Select
                    Case &H68 : Return r.ReadByte() <> 0
                    Case &H6D : Return r.ReadDouble()
                    Case &H6E
                        Dim high As Long = r.ReadInt32()
                        Return ((high << 32) Or r.ReadUInt32()) / 10000D
                    Case Else : Return ReadDateTime(r)
                End Select
            Case &H6C
                r.ReadByte()
                r.ReadByte()
                Dim scale As Integer = r.ReadByte()
                Dim length As Integer = r.ReadByte()
                If length = 0 Then Return DBNull.Value
                Dim positive As Boolean = r.ReadByte() = 1
                Dim magnitude() As Byte = r.ReadBytes(length - 1)
                Dim number As New Numerics.BigInteger(magnitude.Concat({CByte(0)}).ToArray())
                Dim value As Decimal = CDec(number) / CDec(Math.Pow(10, scale))
                Return If(positive, value, -value)
            Case &HE7
                Dim maxLength As Integer = r.ReadUInt16()
                r.ReadBytes(5)
                Dim data() As Byte
                If maxLength = &HFFFF Then
                    If r.ReadUInt64() = ULong.MaxValue Then Return DBNull.Value
                    Dim buffer As New MemoryStream
                    Do
                        Dim chunk As Integer = r.ReadInt32()
                        If chunk = 0 Then Exit Do
                        buffer.Write(r.ReadBytes(chunk), 0, chunk)
                    Loop
                    data = buffer.ToArray()
                Else
                    Dim length As Integer = r.ReadUInt16()
                    If length = &HFFFF Then Return DBNull.Value
                    data = r.ReadBytes(length)
                End If
                Return Encoding.Unicode.GetString(data)
            Case Else
                Throw New NotSupportedException("TDS type 0x" & type.ToString("X2"))
        End Select
    End Function

    Private Shared Function ReadDateTime(ByVal r As BinaryReader) As Date
        Dim days As Integer = r.ReadInt32()
        Dim ticks As UInteger = r.ReadUInt32()
        Return BaseDate.AddDays(days).AddMilliseconds(Math.Round(ticks * 10 / 3.0))
    End Function

    ''' <summary>Writes COLMETADATA and the rows of the current result set; returns the row count.</summary>
    Private Function WriteResultSet(ByVal reader As MySqlDataReader) As Long
        Dim count As Integer = reader.FieldCount
        Dim kinds(count - 1) As Char, scales(count - 1) As Integer
        Dim schema As System.Collections.ObjectModel.ReadOnlyCollection(Of Data.Common.DbColumn) = reader.GetColumnSchema()
        WriteBytes(&H81)
        WriteUShort(count)
        For i As Integer = 0 To count - 1
            WriteInt(0)
            WriteUShort(&H9)
            Dim type As Type = reader.GetFieldType(i)
            Select Case Type.GetTypeCode(type)
                Case TypeCode.Boolean
                    kinds(i) = "b"c : WriteBytes(&H68, 1)
                Case TypeCode.Int32
                    kinds(i) = "i"c : WriteBytes(&H26, 4)
                Case TypeCode.Int64, TypeCode.UInt64
                    kinds(i) = "l"c : WriteBytes(&H26, 8)
                Case TypeCode.Double
                    kinds(i) = "f"c : WriteBytes(&H6D, 8)
                Case TypeCode.Decimal
                    kinds(i) = "m"c
                    scales(i) = Math.Min(If(schema(i).NumericScale, 0), 38)
                    ' Decimals always go out as precision 38, whatever the column's own precision;
                    ' only the scale comes from the schema.
                    WriteBytes(&H6A, 17, 38, CByte(scales(i)))
                Case TypeCode.DateTime
                    kinds(i) = "d"c : WriteBytes(&H6F, 8)
                Case Else
                    ' Every other column type is sent as nvarchar(max) text made from its
                    ' invariant-culture string, not in a type of its own. This includes 16-bit
                    ' integers, single-precision floats, byte arrays and GUIDs.
                    kinds(i) = "t"c : WriteBytes(&HE7) : WriteUShort(&HFFFF) : WriteBytes(Collation)
            End Select
            WriteBVarChar(reader.GetName(i))
        Next
        Dim rows As Long = 0
        While reader.Read()
            rows += 1
            WriteBytes(&HD1)
            For i As Integer = 0 To count - 1
                Dim value As Object = If(reader.IsDBNull(i), Nothing, reader.GetValue(i))
                WriteColumnValue(kinds(i), scales(i), value)
            Next
        End While
        Return rows
    End Function

    Private Sub WriteColumnValue(ByVal kind As Char, ByVal scale As Integer, ByVal value As Object)
        If value Is Nothing Then
            If kind = "t"c Then WriteLong(-1) Else WriteBytes(0)
            Return
        End If
        Select Case kind
            Case "b"c : WriteBytes(1, CByte(If(CBool(value), 1, 0)))
            Case "i"c : WriteBytes(4) : WriteInt(Convert.ToInt32(value))
            Case "l"c : WriteBytes(8) : WriteLong(Convert.ToInt64(value))
            Case "f"c : WriteBytes(8) : m_Out.Write(BitConverter.GetBytes(Convert.ToDouble(value)), 0, 8)
            Case "m"c
                Dim d As Decimal = Convert.ToDecimal(value)
                Dim number As Numerics.BigInteger = New Numerics.BigInteger(Math.Abs(Math.Round(d * CDec(Math.Pow(10, scale)))))
                Dim magnitude(15) As Byte
                Dim bytes() As Byte = number.ToByteArray()
                Array.Copy(bytes, magnitude, Math.Min(bytes.Length, 16))
                WriteBytes(17, CByte(If(d < 0, 0, 1)))
                WriteBytes(magnitude)
            Case "d"c
                Dim d As Date = CDate(value)
                WriteBytes(8)
                WriteInt(CInt((d.Date - BaseDate).TotalDays))
                m_Out.Write(BitConverter.GetBytes(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))), 0, 4)
            Case Else
                Dim data() As Byte = Encoding.Unicode.GetBytes(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
                WriteLong(data.Length)
                If data.Length > 0 Then
                    WriteInt(data.Length)
                    WriteBytes(data)
                End If
                WriteInt(0)
        End Select
    End Sub

#End Region

#Region "Translation"

    ''' <summary>
    ''' Rewrites only the T-SQL that MariaDB refuses or reads otherwise: the SET options SqlClient
    ''' wraps around a keyed Fill, ISNULL(a, b), CONVERT(nvarchar, x) and + joining strings.
    ''' </summary>
    Public Shared Function Translate(ByVal text As String) As String
        ' SET FMTONLY is dropped rather than obeyed. A statement sent under it is therefore really
        ' executed and returns its rows, where SQL Server would return only the column metadata.
        text = Regex.Replace(text, "SET\s+(FMTONLY|NO_BROWSETABLE)\s+(ON|OFF)\s*;?", "", RegexOptions.IgnoreCase)
        text = Regex.Replace(text, "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
        ' Only conversions to varchar or nvarchar are rewritten, and the length is lost. For
        ' example, CONVERT(nvarchar(10), Price) becomes CAST(Price AS CHAR), which is not cut to
        ' 10 characters as it would be in SQL Server.
        Dim convert As New Regex("\bCONVERT\s*\(\s*n?varchar\s*(\(\s*\d+\s*\))?\s*,", RegexOptions.IgnoreCase)
        Dim m As Match = convert.Match(text)
        While m.Success
            Dim depth As Integer = 1, i As Integer = m.Index + m.Length
            While depth > 0
                If text(i) = "("c Then depth += 1
                If text(i) = ")"c Then depth -= 1
                i += 1
            End While
            Dim inner As String = text.Substring(m.Index + m.Length, i - 1 - m.Index - m.Length)
            text = text.Substring(0, m.Index) & "CAST(" & inner.Trim() & " AS CHAR)" & text.Substring(i)
            m = convert.Match(text)
        End While
        ' A + becomes || only beside a quoted literal: Name + ' ' + City becomes Name || ' ' ||
        ' City. A + between two columns is left alone, so in MariaDB it stays numeric addition
        ' rather than joining strings.
        text = Regex.Replace(text, "\+(\s*')", "||$1")
        text = Regex.Replace(text, "('\s*)\+", "$1||")
        Return text
    End Function

#End Region

End Class
