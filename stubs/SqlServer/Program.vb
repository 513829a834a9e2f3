' SQL Server stand-in. No SQL Server can be had here, so this small program plays instance
' (local)\DralaLio with database Sayac_Database for the parts' System.Data.SqlClient: it answers
' the SQL Server Browser request on UDP 127.0.0.1:1434 with the TCP port it listens on, speaks as
' much TDS on that port as the parts use (PRELOGIN without encryption, LOGIN7, SQL batches, RPC
' sp_executesql with nvarchar and datetime parameters) and hands the SQL to an in-memory SQLite
' database that it makes from Sayac_Database.sql. Text meets int and datetime columns as with SQL
' Server's us_english login. The data lasts while the program runs.
' Start: dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll Sayac_Database.sql
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

''' <summary>
''' Runs all clients' SQL on one shared in-memory SQLite connection, one statement at a time under a
''' lock, in SQLite's dialect rather than T-SQL. It listens on loopback only and reports a fixed
''' version and collation.
''' </summary>
Module Program

    Const Instance As String = "DralaLio"
    Const Database As String = "Sayac_Database"
    ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    ReadOnly UsDates As String() = {"M/d/yyyy H:m:s", "M/d/yyyy h:m:s tt", "M/d/yyyy H:m:s.fff", "M/d/yyyy H:m", "M/d/yyyy", "yyyy-MM-dd HH:mm:ss.fff"}
    ReadOnly Db As New SqliteConnection("Data Source=:memory:")
    ReadOnly ColumnTypes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Sub Main(args As String())
        Db.Open()
        Using schema = Db.CreateCommand()
            schema.CommandText = File.ReadAllText(args(0))
            schema.ExecuteNonQuery()
            schema.CommandText = "SELECT p.name, lower(p.type) FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type = 'table'"
            Using columns = schema.ExecuteReader()
                While columns.Read()
                    ColumnTypes(columns.GetString(0)) = columns.GetString(1)
                End While
            End Using
        End Using
        Dim tds As New TcpListener(IPAddress.Loopback, 0)
        tds.Start()
        Dim port As Integer = CType(tds.LocalEndpoint, IPEndPoint).Port
        Dim browser As New UdpClient(New IPEndPoint(IPAddress.Loopback, 1434))
        Task.Run(Sub() Browse(browser, port))
        Console.WriteLine($"{Instance} listens on 127.0.0.1:{port}")
        Do
            Dim client As TcpClient = tds.AcceptTcpClient()
            Task.Run(Sub() Serve(client))
        Loop
    End Sub

    ''' <summary>SQL Server Browser: byte 4 and an instance name ask for that instance's port.</summary>
    Sub Browse(udp As UdpClient, port As Integer)
        Do
            Try
                Dim from As New IPEndPoint(IPAddress.Any, 0)
                Dim request As Byte() = udp.Receive(from)
                Dim name As String = Encoding.ASCII.GetString(request, 1, request.Length - 1).TrimEnd(ChrW(0))
                ' Only request type 4, which asks for one named instance, gets an answer. The real
                ' SQL Server Browser also answers the enumeration requests 2 and 3, which go
                ' unanswered here.
                If request(0) <> 4 OrElse Not name.Equals(Instance, StringComparison.OrdinalIgnoreCase) Then Continue Do
                Dim text As Byte() = Encoding.ASCII.GetBytes($"ServerName;{Dns.GetHostName()};InstanceName;{Instance};IsClustered;No;Version;15.0.2000.5;tcp;{port};;")
                Dim answer As Byte() = New Byte() {5, CByte(text.Length And 255), CByte(text.Length >> 8)}.Concat(text).ToArray()
                udp.Send(answer, answer.Length, from)
            Catch ex As SocketException
            End Try
        Loop
    End Sub

    Sub Serve(client As TcpClient)
        Using client
            Dim net As NetworkStream = client.GetStream()
            Try
                Do
                    Dim type As Byte
                    Dim message As Byte() = Receive(net, type)
                    Dim reply As New MemoryStream
                    Dim w As New BinaryWriter(reply, Encoding.Unicode)
                    Select Case type
                        Case &H12
                            PreLogin(w)
                        Case &H10
                            Login(message, w)
                        Case 1
                            Dim sql As String = Encoding.Unicode.GetString(message, BitConverter.ToInt32(message, 0), message.Length - BitConverter.ToInt32(message, 0))
                            Execute(w, sql, New Dictionary(Of String, String), &HFD)
                        Case 3
                            Rpc(message, w)
                        ' Any other message type, attention (6) included, gets error 40508 here.
                        ' SQL Server instead cancels the batch on attention and also takes bulk
                        ' load and transaction manager requests.
                        Case Else
                            Fail(w, 40508, $"TDS message type {type} is not supported.", &HFD)
                    End Select
                    Send(net, reply.ToArray())
                Loop
            Catch ex As IOException
            Catch ex As Exception
                Console.Error.WriteLine(ex)
            End Try
        End Using
    End Sub

    ''' <summary>Reads one TDS message, which may come in several packets.</summary>
    Function Receive(net As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            net.ReadExactly(header)
            type = header(0)
            Dim body((CInt(header(2)) << 8 Or header(3)) - 9) As Byte
            net.ReadExactly(body)
            message.Write(body)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    ''' <summary>Sends one tabular result, cut into packets of at most 4096 bytes.</summary>
    Sub Send(net As Stream, payload As Byte())
        Dim at As Integer = 0
        Dim id As Byte = 1
        Dim last As Boolean
        Do
            Dim size As Integer = Math.Min(4088, payload.Length - at)
            last = at + size = payload.Length
            net.Write(New Byte() {4, If(last, 1, 0), CByte((size + 8) >> 8), CByte((size + 8) And 255), 0, 0, id, 0})
            net.Write(payload, at, size)
            at += size
            id = CByte((id + 1) And 255)
        Loop Until last
    End Sub

    ''' <summary>Answers with version 15.0, encryption not supported, instance matched and MARS off.</summary>
    Sub PreLogin(w As BinaryWriter)
        ' Encryption is always answered as 2, not supported, and the client's own PRELOGIN is not
        ' read. A client that requires encryption therefore fails here, while SQL Server
        ' negotiates TLS.
        Dim options As Byte()() = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0}}
        Dim offset As Integer = options.Length * 5 + 1
        For token As Integer = 0 To options.Length - 1
            Dim kind As Integer = If(token = 3, 4, token)
            w.Write(New Byte() {CByte(kind), CByte(offset >> 8), CByte(offset And 255), 0, CByte(options(token).Length)})
            offset += options(token).Length
        Next
        w.Write(CByte(&HFF))
        For Each data As Byte() In options
            w.Write(data)
        Next
    End Sub

    Sub Login(message As Byte(), w As BinaryWriter)
        Dim name As String = Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, 68), BitConverter.ToUInt16(message, 70) * 2)
        ' Only the database name is checked, and user name and password are never read, unlike SQL
        ' Server, which authenticates each login.
        If name <> "" AndAlso Not name.Equals(Database, StringComparison.OrdinalIgnoreCase) Then
            Fail(w, 4060, $"Cannot open database ""{name}"" requested by the login. The login failed.", &HFD)
            Return
        End If
        EnvChange(w, 1, Database, "master")
        Token(w, &HE3, Sub(t)
                            t.Write(CByte(7))
                            t.Write(CByte(Collation.Length))
                            t.Write(Collation)
                            t.Write(CByte(0))
                        End Sub)
        Token(w, &HAD, Sub(t)
                            t.Write(New Byte() {1, &H74, 0, 0, 4})
                            BVarChar(t, "Microsoft SQL Server")
                            t.Write(New Byte() {15, 0, 7, &HD0})
                        End Sub)
        ' The packet size stays 4096 whatever size the client asked for, and Send cuts replies to
        ' match. SQL Server takes the requested size within its limits.
        EnvChange(w, 4, "4096", "4096")
        Done(w, &HFD, 0, 0)
    End Sub

    ''' <summary>Runs sp_executesql: its statement, its declarations, then the nvarchar and datetime values.</summary>
    Sub Rpc(message As Byte(), w As BinaryWriter)
        Dim r As New BinaryReader(New MemoryStream(message), Encoding.Unicode)
        r.ReadBytes(r.ReadInt32() - 4)
        Dim nameLength As UShort = r.ReadUInt16()
        Dim proc As String = If(nameLength = &HFFFF, CStr(r.ReadUInt16()), New String(r.ReadChars(nameLength)))
        r.ReadUInt16()
        Dim values As New List(Of KeyValuePair(Of String, String))
        While r.BaseStream.Position < message.Length
            Dim name As New String(r.ReadChars(r.ReadByte()))
            r.ReadByte()
            Dim type As Byte = r.ReadByte()
            ' Parameters of any other TDS type are refused here, while SQL Server accepts every
            ' RPC parameter type.
            If type <> &HE7 AndAlso type <> &H6F Then
                Fail(w, 8016, $"Parameter {name} has TDS type {type}; this server takes nvarchar and datetime alone.", &HFE)
                Return
            End If
            Dim value As String = Nothing
            If type = &H6F Then
                ' DATETIMN: its maximum length, its length, then days since 1900-01-01 and
                ' three-hundredths of a second since midnight.
                r.ReadByte()
                If r.ReadByte() = 8 Then value = New Date(1900, 1, 1).AddDays(r.ReadInt32()).AddMilliseconds(r.ReadUInt32() / 0.3).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                values.Add(New KeyValuePair(Of String, String)(name, value))
                Continue While
            End If
            Dim size As UShort = r.ReadUInt16()
            r.ReadBytes(Collation.Length)
            If size = &HFFFF Then
                If r.ReadUInt64() <> ULong.MaxValue Then
                    Dim text As New MemoryStream
                    Do
                        Dim chunk As UInteger = r.ReadUInt32()
                        If chunk = 0 Then Exit Do
                        text.Write(r.ReadBytes(CInt(chunk)))
                    Loop
                    value = Encoding.Unicode.GetString(text.ToArray())
                End If
            Else
                Dim length As UShort = r.ReadUInt16()
                If length <> &HFFFF Then value = Encoding.Unicode.GetString(r.ReadBytes(length))
            End If
            values.Add(New KeyValuePair(Of String, String)(name, value))
        End While
        If proc <> "10" AndAlso Not proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Fail(w, 2812, $"Could not find stored procedure '{proc}'.", &HFE)
            Return
        End If
        Dim parameters As New Dictionary(Of String, String)
        For Each value In values.Skip(2)
            parameters(value.Key) = value.Value
        Next
        Execute(w, values(0).Value, parameters, &HFE)
    End Sub

    ''' <summary>Runs one statement in SQLite and answers with its rows or its row count.</summary>
    Sub Execute(w As BinaryWriter, sql As String, parameters As Dictionary(Of String, String), final As Byte)
        Dim names As New List(Of String)
        Dim rows As New List(Of Object())
        Dim count As Integer
        Try
            SyncLock Db
                Using command = Db.CreateCommand()
                    command.CommandText = sql
                    For Each parameter In parameters
                        command.Parameters.AddWithValue(parameter.Key, ToColumn(sql, parameter.Key, parameter.Value))
                    Next
                    Using reader = command.ExecuteReader()
                        For i As Integer = 0 To reader.FieldCount - 1
                            names.Add(reader.GetName(i))
                        Next
                        While reader.Read()
                            Dim row(reader.FieldCount - 1) As Object
                            reader.GetValues(row)
                            rows.Add(row)
                        End While
                        count = If(names.Count > 0, rows.Count, reader.RecordsAffected)
                    End Using
                End Using
            End SyncLock
        Catch ex As Exception When TypeOf ex Is SqliteException OrElse TypeOf ex Is FormatException
            ' Every SQLite error becomes number 102 and every date conversion becomes 241, both at
            ' severity 16. SQL Server's number and severity follow the actual fault.
            Fail(w, If(TypeOf ex Is FormatException, 241, 102), ex.Message, final)
            Return
        End Try
        If names.Count > 0 Then Results(w, names, rows)
        If final = &HFE Then
            Done(w, &HFF, &H11, count)
            w.Write(CByte(&H79))
            w.Write(0)
            Done(w, &HFE, 0, 0)
        Else
            Done(w, &HFD, &H10, count)
        End If
    End Sub

    ''' <summary>
    ''' Text bound for a datetime column is read as SQL Server's us_english login reads it and kept
    ''' as yyyy-MM-dd HH:mm:ss.fff, so that comparisons order by time. Text for an int column is left
    ''' to SQLite, whose integer affinity turns it into a number.
    ''' </summary>
    Function ToColumn(sql As String, name As String, value As String) As Object
        If value Is Nothing Then Return DBNull.Value
        Dim type As String = Nothing
        If Not ColumnTypes.TryGetValue(ColumnOf(sql, name), type) OrElse type <> "datetime" Then Return value
        Dim time As Date
        ' Only the patterns in UsDates are read. SQL Server under us_english also takes forms such
        ' as yyyymmdd or month names, which fail here with error 241.
        If Not Date.TryParseExact(value.Trim(), UsDates, CultureInfo.InvariantCulture, DateTimeStyles.None, time) Then
            Throw New FormatException("Conversion failed when converting date and/or time from character string.")
        End If
        Return time.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The column that a parameter is compared with, set to or inserted into.</summary>
    Function ColumnOf(sql As String, name As String) As String
        Dim compared As Match = Regex.Match(sql, "\[?(\w+)\]?\s*(?:=|<>|!=|>=|<=|<|>)\s*" & Regex.Escape(name) & "\b")
        If compared.Success Then Return compared.Groups(1).Value
        Dim insert As Match = Regex.Match(sql, "INSERT\s+INTO\s+[\w\[\]\.]+\s*\(([^)]*)\)\s*VALUES\s*\(([^)]*)\)", RegexOptions.IgnoreCase)
        If Not insert.Success Then Return ""
        Dim values As String() = insert.Groups(2).Value.Split(","c).Select(Function(v) v.Trim()).ToArray()
        Dim at As Integer = Array.FindIndex(values, Function(v) v.Equals(name, StringComparison.OrdinalIgnoreCase))
        Return If(at < 0, "", insert.Groups(1).Value.Split(","c)(at).Trim(" "c, "["c, "]"c))
    End Function

    ''' <summary>COLMETADATA and ROW tokens: int, datetime, float or nvarchar, all nullable.</summary>
    Sub Results(w As BinaryWriter, names As List(Of String), rows As List(Of Object()))
        Dim types(names.Count - 1) As String
        w.Write(CByte(&H81))
        w.Write(CUShort(names.Count))
        For i As Integer = 0 To names.Count - 1
            ' A column whose name is in no table's schema takes its type from its first non-null
            ' value, and an all-null one becomes int. SQL Server reports the expression's own
            ' type.
            If Not ColumnTypes.TryGetValue(names(i), types(i)) Then
                Dim column As Integer = i
                Dim first As Object = rows.Select(Function(row) row(column)).FirstOrDefault(Function(v) Not IsDBNull(v))
                types(i) = If(TypeOf first Is Double, "float", If(TypeOf first Is String, "nvarchar", "int"))
            End If
            w.Write(0UI)
            w.Write(CUShort(1))
            If types(i) = "int" Then
                w.Write(New Byte() {&H26, 4})
            ElseIf types(i) = "datetime" Then
                w.Write(New Byte() {&H6F, 8})
            ElseIf types(i) = "float" Then
                w.Write(New Byte() {&H6D, 8})
            Else
                w.Write(CByte(&HE7))
                w.Write(CUShort(8000))
                w.Write(Collation)
            End If
            BVarChar(w, names(i))
        Next
        For Each row As Object() In rows
            w.Write(CByte(&HD1))
            For i As Integer = 0 To row.Length - 1
                Dim value As Object = row(i)
                If IsDBNull(value) Then
                    w.Write(If(types(i) = "int" Or types(i) = "datetime" Or types(i) = "float", New Byte() {0}, New Byte() {&HFF, &HFF}))
                ElseIf types(i) = "int" Then
                    w.Write(CByte(4))
                    w.Write(Convert.ToInt32(value))
                ElseIf types(i) = "datetime" Then
                    Dim time As Date = Date.ParseExact(CStr(value), UsDates, CultureInfo.InvariantCulture, DateTimeStyles.None)
                    w.Write(CByte(8))
                    w.Write(CInt((time.Date - New Date(1900, 1, 1)).TotalDays))
                    w.Write(CUInt(Math.Round(time.TimeOfDay.TotalMilliseconds * 0.3)))
                ElseIf types(i) = "float" Then
                    w.Write(CByte(8))
                    w.Write(Convert.ToDouble(value))
                Else
                    Dim text As String = Convert.ToString(value, CultureInfo.InvariantCulture)
                    w.Write(CUShort(text.Length * 2))
                    w.Write(text.ToCharArray())
                End If
            Next
        Next
    End Sub

    ''' <summary>An ERROR token of severity 16, which the client raises as a SqlException.</summary>
    Sub Fail(w As BinaryWriter, number As Integer, text As String, final As Byte)
        Token(w, &HAA, Sub(t)
                            t.Write(number)
                            t.Write(New Byte() {1, 16})
                            t.Write(CUShort(text.Length))
                            t.Write(text.ToCharArray())
                            BVarChar(t, Instance)
                            BVarChar(t, "")
                            t.Write(1)
                        End Sub)
        Done(w, final, 2, 0)
    End Sub

    Sub Done(w As BinaryWriter, kind As Byte, status As UShort, count As Long)
        w.Write(kind)
        w.Write(status)
        w.Write(CUShort(0))
        w.Write(count)
    End Sub

    Sub EnvChange(w As BinaryWriter, type As Byte, value As String, old As String)
        Token(w, &HE3, Sub(t)
                            t.Write(type)
                            BVarChar(t, value)
                            BVarChar(t, old)
                        End Sub)
    End Sub

    ''' <summary>A token whose body follows its USHORT length.</summary>
    Sub Token(w As BinaryWriter, type As Byte, body As Action(Of BinaryWriter))
        Dim data As New MemoryStream
        body(New BinaryWriter(data, Encoding.Unicode))
        w.Write(type)
        w.Write(CUShort(data.Length))
        w.Write(data.ToArray())
    End Sub

    Sub BVarChar(w As BinaryWriter, text As String)
        w.Write(CByte(text.Length))
        w.Write(text.ToCharArray())
    End Sub

End Module
