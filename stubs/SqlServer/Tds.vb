' Stands in for SQL Server: one client connection speaking TDS 7.4, each statement run on PostgreSQL.
' PRELOGIN, LOGIN7, SQL batches and RPC sp_executesql calls; answers are result sets, row counts
' and errors.
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports Npgsql
Imports NpgsqlTypes

Public Class TdsSession
    Private Const TOKEN_DONE As Byte = &HFD, TOKEN_DONEPROC As Byte = &HFE, TOKEN_DONEINPROC As Byte = &HFF
    Private Const INT4 As Byte = 1, INT8 As Byte = 2, FLOAT As Byte = 3, BIT As Byte = 4, NVARCHAR As Byte = 5
    ''' <summary>Latin1_General, case-insensitive, as SQL Server's default collation.</summary>
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private pg As NpgsqlConnection
    Private ReadOnly packetSize As Integer = 4096

    Public Sub New(client As TcpClient)
        Me.client = client
        stream = client.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim message As Byte() = ReadMessage(type)
                If message Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : Send(PreLoginResponse())
                    Case &H10 : Send(Login())
                    Case &H1
                        Dim start As Integer = BitConverter.ToInt32(message, 0) ' past ALL_HEADERS
                        Send(Execute(Encoding.Unicode.GetString(message, start, message.Length - start), Nothing, False))
                    Case &H3 : Send(Rpc(message))
                    ' Any other request, such as an attention or a transaction-manager request,
                    ' gets only a DONE with the attention-acknowledged bit, whereas SQL Server
                    ' would begin, commit or roll back a transaction for the latter.
                    Case Else : Send(Tokens(Sub(w) Done(w, TOKEN_DONE, &H20, 0)))
                End Select
            Loop
        Catch ex As Exception
            ' the client went away, or its message could not be read
        Finally
            If pg IsNot Nothing Then pg.Dispose()
            client.Close()
        End Try
    End Sub

#Region "Packets"
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim body As New MemoryStream()
        Dim header(7) As Byte
        Do
            If Not ReadFully(header) Then Return Nothing
            type = header(0)
            Dim data((CInt(header(2)) << 8 Or header(3)) - 9) As Byte
            If Not ReadFully(data) Then Return Nothing
            body.Write(data, 0, data.Length)
            If (header(1) And 1) = 1 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadFully(buffer As Byte()) As Boolean
        Dim read As Integer = 0
        While read < buffer.Length
            Dim n As Integer = stream.Read(buffer, read, buffer.Length - read)
            If n = 0 Then Return False
            read += n
        End While
        Return True
    End Function

    ''' <summary>Sends a tabular result (type 4) in packets of at most packetSize bytes.</summary>
    Private Sub Send(data As Byte())
        Dim offset As Integer = 0
        Dim packetId As Integer = 1
        Do
            Dim size As Integer = Math.Min(packetSize - 8, data.Length - offset)
            Dim last As Boolean = offset + size >= data.Length
            stream.Write(New Byte() {4, CByte(If(last, 1, 0)), CByte((size + 8) >> 8), CByte((size + 8) And &HFF), 0, 0, CByte(packetId Mod 256), 0}, 0, 8)
            stream.Write(data, offset, size)
            offset += size
            packetId += 1
            If last Then Exit Do
        Loop
    End Sub
#End Region

#Region "Requests"
    Private Shared Function PreLoginResponse() As Byte()
        ' VERSION, ENCRYPTION (2: not supported), INSTOPT, THREADID, MARS
        Dim options As Byte()() = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim ms As New MemoryStream()
        Dim offset As Integer = options.Length * 5 + 1
        For i As Integer = 0 To options.Length - 1
            ms.Write(New Byte() {CByte(i), CByte(offset >> 8), CByte(offset And &HFF), 0, CByte(options(i).Length)}, 0, 5)
            offset += options(i).Length
        Next
        ms.WriteByte(&HFF)
        For Each data As Byte() In options
            ms.Write(data, 0, data.Length)
        Next
        Return ms.ToArray()
    End Function

    ''' <summary>
    ''' Accepts every login: the user name and password in the LOGIN7 message are never read, and
    ''' the session opens PostgreSQL with Program's one connection string, whereas SQL Server checks
    ''' the credentials and rejects a bad login.
    ''' </summary>
    Private Function Login() As Byte()
        Try
            pg = New NpgsqlConnection(Program.ConnectionString)
            pg.Open()
        Catch ex As Exception
            Return Tokens(Sub(w) Failed(w, ex.Message, TOKEN_DONE))
        End Try
        Return Tokens(Sub(w)
                          WithLength(w, &HE3, Sub(b)
                                                  b.Write(CByte(1))
                                                  BVarchar(b, "StockControl")
                                                  ' Reports a change to StockControl from master
                                                  ' whatever database the login names, whereas SQL
                                                  ' Server switches to the database the client asked
                                                  ' for.
                                                  BVarchar(b, "master")
                                              End Sub)
                          WithLength(w, &HE3, Sub(b)
                                                  b.Write(CByte(7))
                                                  b.Write(CByte(Collation.Length))
                                                  b.Write(Collation)
                                                  b.Write(CByte(0))
                                              End Sub)
                          WithLength(w, &HE3, Sub(b)
                                                  b.Write(CByte(4))
                                                  BVarchar(b, packetSize.ToString())
                                                  BVarchar(b, packetSize.ToString())
                                              End Sub)
                          WithLength(w, &HAD, Sub(b)
                                                  b.Write(CByte(1))
                                                  b.Write(New Byte() {&H74, 0, 0, 4})
                                                  BVarchar(b, "SQL Server stand-in")
                                                  b.Write(New Byte() {15, 0, 0, 0})
                                              End Sub)
                          Done(w, TOKEN_DONE, 0, 0)
                      End Sub)
    End Function

    ''' <summary>sp_executesql: @stmt, @params (the declarations), then the statement's parameters.</summary>
    Private Function Rpc(message As Byte()) As Byte()
        Dim values As New List(Of KeyValuePair(Of String, String))
        Try
            Dim r As New BinaryReader(New MemoryStream(message))
            r.BaseStream.Position = BitConverter.ToInt32(message, 0)
            Dim nameLength As Integer = r.ReadUInt16()
            Dim proc As String = If(nameLength = &HFFFF, If(r.ReadUInt16() = 10, "sp_executesql", "?"), Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2)))
            If Not proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then Throw New NotSupportedException("Only sp_executesql is served, not " & proc)
            r.ReadUInt16() ' option flags
            While r.BaseStream.Position < message.Length
                Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2)).TrimStart("@"c)
                ' The status byte is skipped, so output parameters are treated as input and never
                ' returned, whereas SQL Server sends their values back after the call.
                r.ReadByte() ' status flags
                values.Add(New KeyValuePair(Of String, String)(name, ReadValue(r)))
            End While
        Catch ex As Exception
            Return Tokens(Sub(w) Failed(w, ex.Message, TOKEN_DONEPROC))
        End Try
        Return Execute(values(0).Value, values.Skip(2).ToList(), True)
    End Function

    ''' <summary>A parameter's value as text (invariant culture), Nothing for NULL.</summary>
    Private Shared Function ReadValue(r As BinaryReader) As String
        Dim type As Byte = r.ReadByte()
        Select Case type
            Case &H26, &H6D, &H68 ' INTN, FLTN, BITN
                r.ReadByte()
                Dim data As Byte() = r.ReadBytes(r.ReadByte())
                If data.Length = 0 Then Return Nothing
                If type = &H68 Then Return If(data(0) <> 0, "1", "0")
                If type = &H6D Then
                    Return If(data.Length = 4, BitConverter.ToSingle(data, 0).ToString("R", CultureInfo.InvariantCulture), BitConverter.ToDouble(data, 0).ToString("R", CultureInfo.InvariantCulture))
                End If
                Select Case data.Length
                    Case 1 : Return data(0).ToString()
                    Case 2 : Return BitConverter.ToInt16(data, 0).ToString()
                    Case 4 : Return BitConverter.ToInt32(data, 0).ToString()
                    Case Else : Return BitConverter.ToInt64(data, 0).ToString()
                End Select
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, VARCHAR, CHAR
                Dim maxLength As Integer = r.ReadUInt16()
                r.ReadBytes(5) ' collation
                Dim bytes As Byte()
                If maxLength = &HFFFF Then
                    bytes = ReadPlp(r)
                Else
                    Dim length As Integer = r.ReadUInt16()
                    bytes = If(length = &HFFFF, Nothing, r.ReadBytes(length))
                End If
                If bytes Is Nothing Then Return Nothing
                Return If(type = &HE7 OrElse type = &HEF, Encoding.Unicode, Encoding.Latin1).GetString(bytes)
            Case Else
                Throw New NotSupportedException("Parameter type 0x" & type.ToString("X2") & " is not served")
        End Select
    End Function

    ''' <summary>A partially length-prefixed value: total length, then chunks up to a zero length.</summary>
    Private Shared Function ReadPlp(r As BinaryReader) As Byte()
        If r.ReadUInt64() = UInt64.MaxValue Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim chunk As Integer = CInt(r.ReadUInt32())
            If chunk = 0 Then Return ms.ToArray()
            ms.Write(r.ReadBytes(chunk), 0, chunk)
        Loop
    End Function
#End Region

#Region "Answers"
    ''' <summary>Runs a batch or an sp_executesql statement; answers its results, counts or error.</summary>
    Private Function Execute(sql As String, params As List(Of KeyValuePair(Of String, String)), rpc As Boolean) As Byte()
        Return Tokens(
            Sub(w)
                Dim doneToken As Byte = If(rpc, TOKEN_DONEINPROC, TOKEN_DONE)
                Try
                    Dim names As New Dictionary(Of String, String)
                    For Each name As String In TSql.Identifiers(sql)
                        names.TryAdd(name.ToLowerInvariant(), name)
                    Next
                    Using cmd As New NpgsqlCommand(TSql.Translate(sql, params?.Select(Function(p) p.Key).ToList()), pg)
                        If params IsNot Nothing Then
                            ' Untyped, so PostgreSQL converts each as its context needs, as SQL Server does.
                            For Each p As KeyValuePair(Of String, String) In params
                                cmd.Parameters.Add(New NpgsqlParameter With {.NpgsqlDbType = NpgsqlDbType.Unknown, .Value = If(CObj(p.Value), DBNull.Value)})
                            Next
                        End If
                        Using rdr As NpgsqlDataReader = cmd.ExecuteReader()
                            Dim statement As Integer = 0
                            Do
                                If rdr.FieldCount > 0 Then
                                    Done(w, doneToken, &H11, WriteResult(w, rdr, names))
                                Else
                                    Done(w, doneToken, &H11, CLng(rdr.Statements(statement).Rows))
                                End If
                                statement += 1
                            Loop While rdr.NextResult()
                        End Using
                    End Using
                    If rpc Then
                        ' The return status is always 0, since no stored procedure actually runs.
                        w.Write(CByte(&H79))
                        w.Write(0)
                        Done(w, TOKEN_DONEPROC, 0, 0)
                    Else
                        Done(w, TOKEN_DONE, 0, 0)
                    End If
                Catch ex As Exception
                    Failed(w, ex.Message, If(rpc, TOKEN_DONEPROC, TOKEN_DONE))
                End Try
            End Sub)
    End Function

    ''' <summary>COLMETADATA and the ROWs of the current result; returns the row count.</summary>
    Private Shared Function WriteResult(w As BinaryWriter, rdr As NpgsqlDataReader, names As Dictionary(Of String, String)) As Long
        Dim kinds(rdr.FieldCount - 1) As Byte
        w.Write(CByte(&H81))
        w.Write(CUShort(rdr.FieldCount))
        For i As Integer = 0 To rdr.FieldCount - 1
            Dim t As Type = rdr.GetFieldType(i)
            If t Is GetType(Short) OrElse t Is GetType(Integer) Then
                kinds(i) = INT4
            ElseIf t Is GetType(Long) Then
                kinds(i) = INT8
            ElseIf t Is GetType(Double) OrElse t Is GetType(Single) OrElse t Is GetType(Decimal) Then
                ' Decimal columns are sent as 8-byte floats, so SqlClient reads a Double, whereas
                ' SQL Server sends them as decimal with their precision and scale.
                kinds(i) = FLOAT
            ElseIf t Is GetType(Boolean) Then
                kinds(i) = BIT
            Else
                kinds(i) = NVARCHAR
            End If
            w.Write(0UI)          ' user type
            w.Write(CUShort(1))   ' flags: nullable
            Select Case kinds(i)
                Case INT4 : w.Write(New Byte() {&H26, 4})
                Case INT8 : w.Write(New Byte() {&H26, 8})
                Case FLOAT : w.Write(New Byte() {&H6D, 8})
                Case BIT : w.Write(New Byte() {&H68, 1})
                Case Else
                    w.Write(CByte(&HE7))
                    w.Write(CUShort(8000))
                    w.Write(Collation)
            End Select
            ' PostgreSQL folds unquoted names to lower case: give back the statement's or the schema's spelling.
            Dim name As String = rdr.GetName(i)
            If Not names.TryGetValue(name, name) AndAlso Not Program.SchemaNames.TryGetValue(rdr.GetName(i), name) Then name = rdr.GetName(i)
            BVarchar(w, name)
        Next
        Dim count As Long = 0
        While rdr.Read()
            w.Write(CByte(&HD1))
            For i As Integer = 0 To rdr.FieldCount - 1
                If rdr.IsDBNull(i) Then
                    If kinds(i) = NVARCHAR Then w.Write(UShort.MaxValue) Else w.Write(CByte(0))
                    Continue For
                End If
                Select Case kinds(i)
                    Case INT4
                        w.Write(CByte(4))
                        w.Write(Convert.ToInt32(rdr.GetValue(i)))
                    Case INT8
                        w.Write(CByte(8))
                        w.Write(rdr.GetInt64(i))
                    Case FLOAT
                        w.Write(CByte(8))
                        w.Write(Convert.ToDouble(rdr.GetValue(i)))
                    Case BIT
                        w.Write(CByte(1))
                        w.Write(CByte(If(rdr.GetBoolean(i), 1, 0)))
                    Case Else
                        Dim text As String = Convert.ToString(rdr.GetValue(i), CultureInfo.InvariantCulture)
                        ' Text longer than 4000 characters is cut at that length, whereas SQL
                        ' Server returns a whole nvarchar(max) value.
                        Dim bytes As Byte() = Encoding.Unicode.GetBytes(If(text.Length > 4000, text.Substring(0, 4000), text))
                        w.Write(CUShort(bytes.Length))
                        w.Write(bytes)
                End Select
            Next
            count += 1
        End While
        Return count
    End Function

    Private Shared Function Tokens(write As Action(Of BinaryWriter)) As Byte()
        Dim ms As New MemoryStream()
        Using w As New BinaryWriter(ms)
            write(w)
        End Using
        Return ms.ToArray()
    End Function

    ''' <summary>A token whose body follows its two-byte length.</summary>
    Private Shared Sub WithLength(w As BinaryWriter, token As Byte, body As Action(Of BinaryWriter))
        Dim data As Byte() = Tokens(body)
        w.Write(token)
        w.Write(CUShort(data.Length))
        w.Write(data)
    End Sub

    Private Shared Sub Done(w As BinaryWriter, token As Byte, status As Integer, count As Long)
        w.Write(token)
        w.Write(CUShort(status))
        w.Write(CUShort(0))
        w.Write(count)
    End Sub

    ''' <summary>An ERROR token, so that SqlClient throws with the message, and the DONE that ends in error.</summary>
    Private Shared Sub Failed(w As BinaryWriter, message As String, doneToken As Byte)
        WithLength(w, &HAA, Sub(b)
                                b.Write(50000)
                                b.Write(CByte(1))   ' state
                                b.Write(CByte(16))  ' class: an error the user can correct
                                b.Write(CUShort(message.Length))
                                b.Write(Encoding.Unicode.GetBytes(message))
                                BVarchar(b, "")
                                BVarchar(b, "")
                                b.Write(1)
                            End Sub)
        Done(w, doneToken, 2, 0)
    End Sub

    Private Shared Sub BVarchar(w As BinaryWriter, text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub
#End Region
End Class
