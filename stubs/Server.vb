' Stand-in for SQL Server: a small server that speaks SQL Server's wire protocol (TDS 7.4) on
' localhost, puts the little T-SQL that SeldaTec sends into PostgreSQL's terms and hands each batch
' on to PostgreSQL, whose catalog.sql (beside this file) gives it SQL Server's sys views. It checks
' no password and offers no encryption.
' Usage: SqlServerStandIn "<Npgsql connection string>" [port, 1433 by default]
Module Server

    Private pgConnStr As String

    ' A string literal (after LIKE or not), a [bracketed] identifier, or an unquoted column alias.
    Private ReadOnly tsql As New Regex("(?<like>\blike\s+)?'(?:[^']|'')*'|\[(?<id>(?:[^\]]|\]\])*)\]|\bas\s+(?<alias>[a-z_]\w*)\b(?=\s*(,|from\b|$))", RegexOptions.IgnoreCase)

    Sub Main(ByVal args As String())
        pgConnStr = New NpgsqlConnectionStringBuilder(args(0)) With {.SearchPath = "public, sys"}.ToString()
        Using conn As New NpgsqlConnection(pgConnStr), cmd As New NpgsqlCommand(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "catalog.sql")), conn)
            conn.Open()
            cmd.ExecuteNonQuery()
        End Using
        Dim listener As New TcpListener(IPAddress.Loopback, If(args.Length > 1, CInt(args(1)), 1433))
        listener.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Task.Run(Sub() Serve(client))
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using connection As TcpClient = client, stream As NetworkStream = client.GetStream(), pg As New NpgsqlConnection(pgConnStr)
            Try
                Do
                    Dim type As Byte
                    Dim message As Byte() = ReadMessage(stream, type)
                    Dim reply As New MemoryStream
                    Dim w As New BinaryWriter(reply)
                    Select Case type
                        Case &H12 ' PRELOGIN: VERSION 15.0 and ENCRYPTION 2 (not supported), so the link stays plain
                            w.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 15, 0, 0, 0, 0, 0, 2})
                        Case &H10 ' LOGIN7
                            pg.Open()
                            EnvChange(w, 1, pg.Database)
                            EnvChange(w, 4, "4096")
                            w.Write(CByte(&HAD)) ' LOGINACK: SQL interface, TDS 7.4, program name and version
                            w.Write(CUShort(10 + 2 * "stand-in".Length))
                            w.Write(New Byte() {1, &H74, 0, 0, 4})
                            BVarChar(w, "stand-in")
                            w.Write(New Byte() {15, 0, 0, 0})
                            Done(w, 0, 0)
                        Case 1 ' SQL batch: ALL_HEADERS, whose first 4 bytes give its length, then UTF-16LE text
                            Dim skip As Integer = BitConverter.ToInt32(message, 0)
                            RunBatch(w, pg, Translate(Encoding.Unicode.GetString(message, skip, message.Length - skip)))
                        Case 6 ' attention: the batch has already run to its end
                            Done(w, &H20, 0)
                        Case Else
                            ErrorToken(w, "The SQL Server stand-in takes SQL batches only.")
                            Done(w, 2, 0)
                    End Select
                    Send(stream, reply.ToArray())
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Puts the T-SQL of SeldaTec's queries into PostgreSQL's terms: a [bracketed] identifier
    ''' becomes a quoted one, a one-character class such as [_] in a LIKE pattern matches just that
    ''' character, and an unquoted column alias keeps its case.
    ''' </summary>
    Private Function Translate(ByVal sql As String) As String
        Return tsql.Replace(sql, Function(m)
                                     If m.Groups("like").Success Then Return Regex.Replace(m.Value, "\[(.)\]", Function(c) If("_%\".Contains(c.Groups(1).Value), "\", "") & c.Groups(1).Value)
                                     If m.Groups("id").Success Then Return """" & m.Groups("id").Value.Replace("]]", "]").Replace("""", """""") & """"
                                     If m.Groups("alias").Success Then Return m.Value.Substring(0, m.Groups("alias").Index - m.Index) & """" & m.Groups("alias").Value & """"
                                     Return m.Value
                                 End Function)
    End Function

    ''' <summary>
    ''' Runs the batch on PostgreSQL and writes each result set as COLMETADATA, ROW tokens and a
    ''' DONE with its row count; a failure as an ERROR token.
    ''' </summary>
    Private Sub RunBatch(ByVal w As BinaryWriter, ByVal pg As NpgsqlConnection, ByVal sql As String)
        Try
            Using cmd As New NpgsqlCommand(sql, pg), reader As NpgsqlDataReader = cmd.ExecuteReader()
                Do
                    If reader.FieldCount > 0 Then
                        Dim infos(reader.FieldCount - 1)() As Byte
                        w.Write(CByte(&H81))
                        w.Write(CUShort(reader.FieldCount))
                        For i As Integer = 0 To reader.FieldCount - 1
                            infos(i) = TypeInfo(Type.GetTypeCode(reader.GetFieldType(i)))
                            w.Write(0) ' UserType
                            w.Write(CUShort(1)) ' Flags: nullable
                            w.Write(infos(i))
                            BVarChar(w, reader.GetName(i))
                        Next
                        Dim rows As Long = 0
                        While reader.Read()
                            w.Write(CByte(&HD1))
                            For i As Integer = 0 To reader.FieldCount - 1
                                WriteValue(w, infos(i), If(reader.IsDBNull(i), Nothing, reader.GetValue(i)))
                            Next
                            rows += 1
                        End While
                        Done(w, &H11, rows)
                    End If
                Loop While reader.NextResult()
            End Using
            Done(w, 0, 0)
        Catch ex As Exception
            ErrorToken(w, ex.Message)
            Done(w, 2, 0)
        End Try
    End Sub

    ' TDS type info: INTN, BITN and DATETIMN with their lengths, anything else NVARCHAR(4000).
    Private Function TypeInfo(ByVal code As TypeCode) As Byte()
        Select Case code
            Case TypeCode.Int16 : Return New Byte() {&H26, 2}
            Case TypeCode.Int32 : Return New Byte() {&H26, 4}
            Case TypeCode.Int64 : Return New Byte() {&H26, 8}
            Case TypeCode.Boolean : Return New Byte() {&H68, 1}
            Case TypeCode.DateTime : Return New Byte() {&H6F, 8}
            Case Else : Return New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34} ' with collation Latin1_General_CI_AS
        End Select
    End Function

    Private Sub WriteValue(ByVal w As BinaryWriter, ByVal info As Byte(), ByVal value As Object)
        If info(0) = &HE7 Then
            If value Is Nothing Then w.Write(UShort.MaxValue) : Return
            Dim text As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
            w.Write(CUShort(text.Length))
            w.Write(text)
        ElseIf value Is Nothing Then
            w.Write(CByte(0))
        Else
            w.Write(info(1))
            Select Case info(0)
                Case &H26 : w.Write(BitConverter.GetBytes(CLng(value)), 0, info(1))
                Case &H68 : w.Write(CBool(value))
                Case &H6F ' days since 1900 and three-hundredths of a second since midnight
                    Dim d As DateTime = value
                    w.Write((d.Date - New DateTime(1900, 1, 1)).Days)
                    w.Write(CInt(d.TimeOfDay.TotalMilliseconds * 0.3))
            End Select
        End If
    End Sub

    Private Sub BVarChar(ByVal w As BinaryWriter, ByVal s As String)
        w.Write(CByte(s.Length))
        w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Sub EnvChange(ByVal w As BinaryWriter, ByVal type As Byte, ByVal value As String)
        w.Write(CByte(&HE3))
        w.Write(CUShort(3 + 2 * value.Length))
        w.Write(type)
        BVarChar(w, value)
        w.Write(CByte(0)) ' no old value
    End Sub

    Private Sub Done(ByVal w As BinaryWriter, ByVal status As UShort, ByVal count As Long)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(CUShort(0))
        w.Write(count)
    End Sub

    ' ERROR token: number 50000, state 1, class 16 (raised by the client), no server, procedure or line.
    Private Sub ErrorToken(ByVal w As BinaryWriter, ByVal message As String)
        w.Write(CByte(&HAA))
        w.Write(CUShort(14 + 2 * message.Length))
        w.Write(50000)
        w.Write(New Byte() {1, 16})
        w.Write(CUShort(message.Length))
        w.Write(Encoding.Unicode.GetBytes(message))
        w.Write(New Byte() {0, 0})
        w.Write(0)
    End Sub

    ' A message is one or more packets: an 8-byte header (type, status with bit 0 on the last one,
    ' big-endian length) and a body.
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            stream.ReadExactly(header)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            stream.ReadExactly(body)
            message.Write(body)
            type = header(0)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Sub Send(ByVal stream As Stream, ByVal data As Byte())
        Dim offset As Integer = 0, packet As Integer = 1, last As Boolean
        Do
            Dim size As Integer = Math.Min(4088, data.Length - offset)
            last = offset + size = data.Length
            stream.Write(New Byte() {4, If(last, 1, 0), (size + 8) >> 8, (size + 8) And 255, 0, 0, packet And 255, 0})
            stream.Write(data, offset, size)
            offset += size
            packet += 1
        Loop Until last
    End Sub

End Module
