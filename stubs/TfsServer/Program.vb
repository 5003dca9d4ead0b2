' Stand-in for the TFS 2010/2012 servers RenamingTool talks to, for this machine only:
' - the data tier, a SQL Server: a TDS listener on 127.0.0.1 at the port given (1433), with each catalog
'   (Tfs_Configuration, Tfs_Warehouse, ReportServer$TFSD, Tfs_<Collection>) one SQLite file, attached as
'   [dbo] so the program's bracketed T-SQL runs as written;
' - the application tier: HTTP on localhost:8080 under /tfs, read by stubs/TeamFoundation, answering
'   from the same files in its own plain format (one record a line, escaped fields separated by tabs).
' A fresh data folder is made from seeds/<catalog>.sql when none exists; each collection's catalog
' (seeds/collections) starts from seeds/collection-schema.sql.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Microsoft.Data.Sqlite

Module Program
    Private dataFolder As String

    Sub Main(args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 1433)
        dataFolder = If(args.Length > 1, args(1), "data")
        If Not Directory.Exists(dataFolder) Then
            Directory.CreateDirectory(dataFolder)
            Dim seeds As String = Path.Combine(AppContext.BaseDirectory, "seeds")
            For Each seed In Directory.GetFiles(seeds, "*.sql", SearchOption.AllDirectories).Where(Function(file) Path.GetFileName(file) <> "collection-schema.sql")
                Dim script As String = File.ReadAllText(seed)
                If Path.GetFileName(Path.GetDirectoryName(seed)) = "collections" Then script = File.ReadAllText(Path.Combine(seeds, "collection-schema.sql")) & script
                Using conn As New SqliteConnection("Data Source=" & Path.Combine(dataFolder, Path.GetFileNameWithoutExtension(seed) & ".db"))
                    conn.Open()
                    Using cmd As New SqliteCommand(script, conn)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            Next
        End If
        Dim http As New HttpListener()
        http.Prefixes.Add("http://localhost:8080/tfs/")
        http.Start()
        Dim httpThread As New Threading.Thread(Sub() ServeHttp(http)) With {.IsBackground = True}
        httpThread.Start()
        Dim tds As New TcpListener(IPAddress.Loopback, port)
        tds.Start()
        Console.WriteLine("TfsServer: TDS on 127.0.0.1:" & port & ", HTTP on localhost:8080/tfs, data in " & dataFolder)
        Do
            Dim client As TcpClient = tds.AcceptTcpClient()
            Dim session As New Threading.Thread(Sub() ServeTds(client)) With {.IsBackground = True}
            session.Start()
        Loop
    End Sub

    ''' <summary>Opens a catalog with its file attached as dbo; Nothing when the catalog does not exist.</summary>
    Function OpenCatalog(catalog As String) As SqliteConnection
        Dim file As String = Path.Combine(dataFolder, catalog & ".db")
        If catalog = "" OrElse catalog.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse Not IO.File.Exists(file) Then Return Nothing
        Dim conn As New SqliteConnection("Data Source=:memory:")
        conn.Open()
        Using cmd As New SqliteCommand("ATTACH DATABASE @file AS dbo", conn)
            cmd.Parameters.AddWithValue("@file", file)
            cmd.ExecuteNonQuery()
        End Using
        Return conn
    End Function

    Function Query(conn As SqliteConnection, sql As String, ParamArray values As Object()) As List(Of String())
        Dim rows As New List(Of String())
        Using cmd As New SqliteCommand(sql, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Using reader = cmd.ExecuteReader()
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As String
                    For c As Integer = 0 To reader.FieldCount - 1
                        row(c) = If(reader.IsDBNull(c), "", Convert.ToString(reader.GetValue(c), Globalization.CultureInfo.InvariantCulture))
                    Next
                    rows.Add(row)
                End While
            End Using
        End Using
        Return rows
    End Function

#Region "HTTP side"
    ''' <summary>
    ''' Requests are answered one at a time on this single thread, so a slow query delays every
    ''' other HTTP caller, unlike the real application tier.
    ''' </summary>
    Sub ServeHttp(http As HttpListener)
        Do
            Dim context As HttpListenerContext = http.GetContext()
            Dim status As Integer = 200
            Dim rows As List(Of String()) = Nothing
            Try
                rows = Answer(context.Request.Url.AbsolutePath.Substring(5).Trim("/"c).Split("/"c), context.Request.QueryString)
                If rows Is Nothing Then status = 404
            Catch ex As Exception
                Console.Error.WriteLine(ex)
                status = 500
            End Try
            context.Response.StatusCode = status
            Dim text As New StringBuilder()
            If rows IsNot Nothing Then
                For Each row In rows
                    text.Append(String.Join(vbTab, row.Select(Function(field) Uri.EscapeDataString(field))) & vbLf)
                Next
            End If
            Dim body As Byte() = Encoding.UTF8.GetBytes(text.ToString())
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

    ''' <summary>
    ''' catalog?parent=&amp;type= lists catalog children (id, name, description); every other path starts
    ''' with a collection name: projects, groups?scope=, identity?name=&amp;query=, identities?ids=&amp;query=,
    ''' permissions?account=&amp;item=, acl?item=. Nothing (404) for an unknown collection or identity.
    ''' </summary>
    Function Answer(parts As String(), q As Specialized.NameValueCollection) As List(Of String())
        Using config = OpenCatalog("Tfs_Configuration")
            If parts(0) = "catalog" Then
                Return Query(config, "SELECT Identifier, DisplayName, Description FROM [dbo].[tbl_CatalogResource] WHERE ParentIdentifier = @p0 AND ResourceType = @p1 ORDER BY DisplayName", If(q("parent"), ""), If(q("type"), ""))
            End If
            Dim collection = Query(config, "SELECT Identifier FROM [dbo].[tbl_CatalogResource] WHERE DisplayName = @p0 AND ParentIdentifier = ''", parts(0))
            If collection.Count = 0 OrElse parts.Length < 2 Then Return Nothing
            If parts(1) = "projects" Then
                Return Query(config, "SELECT Identifier, DisplayName FROM [dbo].[tbl_CatalogResource] WHERE ParentIdentifier = @p0 ORDER BY DisplayName", collection(0)(0))
            End If
        End Using
        Using db = OpenCatalog("Tfs_" & parts(0))
            If db Is Nothing Then Return Nothing
            Select Case parts(1)
                Case "groups"
                    Dim ids = Query(db, "SELECT ObjectId FROM [dbo].[ADObjects] WHERE fGroup = 1 AND Scope = @p0 ORDER BY DisplayName", If(q("scope"), ""))
                    Return ids.Select(Function(id) Identity(db, id(0), "None")).ToList()
                Case "identity"
                    Dim ids = Query(db, "SELECT ObjectId FROM [dbo].[ADObjects] WHERE DisplayName = @p0 OR SamAccountName = @p0", If(q("name"), ""))
                    If ids.Count = 0 Then Return Nothing
                    Return New List(Of String()) From {Identity(db, ids(0)(0), q("query"))}
                Case "identities"
                    Return q("ids").Split(","c, StringSplitOptions.RemoveEmptyEntries).Select(Function(id) Identity(db, id, q("query"))).Where(Function(row) row IsNot Nothing).ToList()
                Case "permissions"
                    Return EffectivePermissions(db, If(q("account"), ""), If(q("item"), ""))
                Case "acl"
                    Return Query(db, "SELECT o.DisplayName, e.AllowPermission, e.DenyPermission FROM [dbo].[tbl_SecurityAccessControlEntry] e JOIN [dbo].[ADObjects] o ON o.ObjectId = e.TeamFoundationId WHERE e.SecurityToken = @p0", q("item") & "/")
            End Select
        End Using
        Return Nothing
    End Function

    ''' <summary>id, display name, group flag, members and the groups it is a member of: direct ones, all nested ones (Expanded) or none.</summary>
    Function Identity(db As SqliteConnection, id As String, membership As String) As String()
        Dim found = Query(db, "SELECT ObjectId, DisplayName, fGroup FROM [dbo].[ADObjects] WHERE ObjectId = @p0", id)
        If found.Count = 0 Then Return Nothing
        Dim members = Related(db, "SELECT MemberId FROM [dbo].[tbl_GroupMembership] WHERE GroupId = @p0", id, membership)
        Dim memberOf = Related(db, "SELECT GroupId FROM [dbo].[tbl_GroupMembership] WHERE MemberId = @p0", id, membership)
        Return {found(0)(0), found(0)(1), found(0)(2), String.Join(",", members), String.Join(",", memberOf)}
    End Function

    ''' <summary>The ids that sql gives for id, then, when Expanded, for each id found in turn.</summary>
    Function Related(db As SqliteConnection, sql As String, id As String, membership As String) As List(Of String)
        Dim ids As New List(Of String)
        If membership = "Direct" OrElse membership = "Expanded" Then
            Dim pending As New Queue(Of String)({id})
            While pending.Count > 0
                For Each other In Query(db, sql, pending.Dequeue())
                    If Not ids.Contains(other(0)) Then
                        ids.Add(other(0))
                        If membership = "Expanded" Then pending.Enqueue(other(0))
                    End If
                Next
            End While
        End If
        Return ids
    End Function

    ''' <summary>
    ''' The permissions allowed on item to the account or to any group that holds it, nested groups too,
    ''' less those denied to any of them.
    ''' </summary>
    Function EffectivePermissions(db As SqliteConnection, account As String, item As String) As List(Of String())
        Dim holders As New List(Of String)
        Dim pending As New Queue(Of String)(Query(db, "SELECT ObjectId FROM [dbo].[ADObjects] WHERE SamAccountName = @p0", account).Select(Function(row) row(0)))
        While pending.Count > 0
            Dim id As String = pending.Dequeue()
            If holders.Contains(id) Then Continue While
            holders.Add(id)
            For Each group In Query(db, "SELECT GroupId FROM [dbo].[tbl_GroupMembership] WHERE MemberId = @p0", id)
                pending.Enqueue(group(0))
            Next
        End While
        Dim allow, deny As Integer
        For Each holder In holders
            For Each entry In Query(db, "SELECT AllowPermission, DenyPermission FROM [dbo].[tbl_SecurityAccessControlEntry] WHERE SecurityToken = @p0 AND TeamFoundationId = @p1", item & "/", holder)
                allow = allow Or CInt(entry(0))
                deny = deny Or CInt(entry(1))
            Next
        Next
        Return Query(db, "SELECT Name FROM [dbo].[tbl_PermissionBit] WHERE (Bit & @p0) <> 0 ORDER BY Bit", allow And Not deny)
    End Function
#End Region

#Region "TDS side"
    Sub ServeTds(client As TcpClient)
        Dim catalog As SqliteConnection = Nothing
        Try
            ' The catalog picked at login serves the whole connection. SQLite does not know USE,
            ' so such a statement comes back as an error token instead of switching database as
            ' SQL Server would.
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Do
                    Dim type As Integer
                    Dim message As Byte() = ReadMessage(stream, type)
                    If message Is Nothing Then Exit Do
                    Dim reply As New MemoryStream()
                    ' Message types with no case here, such as transaction-manager requests, get
                    ' an empty reply where SQL Server would act on them.
                    Select Case type
                        Case &H12 ' PRELOGIN: version, encryption not supported, instance accepted, no MARS
                            reply.Write({0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 11, 0, 12, 56, 0, 0, 2, 0, 0})
                        Case &H10 ' LOGIN7: the sign-in token is accepted unchecked; Initial Catalog picks the file
                            Dim name As String = Encoding.Unicode.GetString(message, BitConverter.ToUInt16(message, 68), 2 * BitConverter.ToUInt16(message, 70))
                            catalog = OpenCatalog(name)
                            If catalog Is Nothing Then
                                WriteError(reply, 4060, "Cannot open database """ & name & """ requested by the login.")
                                WriteDone(reply, &HFD, 2, 0)
                            Else
                                WriteEnvChange(reply, 1, UcsB(name), UcsB(""))
                                WriteEnvChange(reply, 7, {5, 9, 4, &HD0, 0, &H34}, {0})
                                Dim ack As New MemoryStream()
                                ack.Write({1, &H74, 0, 0, 4})
                                ack.Write(UcsB("Microsoft SQL Server"))
                                ack.Write({11, 0, 0, 0})
                                reply.WriteByte(&HAD)
                                reply.Write(BitConverter.GetBytes(CUShort(ack.Length)))
                                reply.Write(ack.ToArray())
                                ' The packet size is fixed at 4096 to match the packets
                                ' WriteMessage cuts, and the size the client asks for in LOGIN7 is
                                ' ignored, whereas SQL Server adopts the client's requested size.
                                WriteEnvChange(reply, 4, UcsB("4096"), UcsB("4096"))
                                WriteDone(reply, &HFD, 0, 0)
                            End If
                        Case 1 ' SQL batch
                            Dim skip As Integer = BitConverter.ToInt32(message, 0)
                            ' Statements run as SQLite SQL: bracketed names work, but T-SQL-only
                            ' forms such as TOP fail. Because NextResult is never called, only the
                            ' first result set of a batch reaches the client, where SQL Server
                            ' sends one per statement.
                            Execute(reply, catalog, Encoding.Unicode.GetString(message, skip, message.Length - skip), Nothing, &HFD)
                        Case 3 ' RPC: sp_executesql with NVARCHAR parameters
                            Dim p As Integer = BitConverter.ToInt32(message, 0)
                            If BitConverter.ToUInt16(message, p) = &HFFFF Then p += 4 Else p += 2 + 2 * BitConverter.ToUInt16(message, p)
                            p += 2
                            Dim values As New List(Of KeyValuePair(Of String, String))
                            While p < message.Length
                                Dim paramName As String = Encoding.Unicode.GetString(message, p + 1, 2 * message(p))
                                p += 1 + 2 * message(p) + 1
                                values.Add(New KeyValuePair(Of String, String)(paramName, ReadNVarChar(message, p)))
                            End While
                            Dim parameters As New Dictionary(Of String, String)
                            ' Values 0 and 1 are the statement and its parameter-definition
                            ' string, so binding starts at 2. The types declared in that string
                            ' are never applied, and every value is bound as text, where SQL
                            ' Server converts each to its declared type.
                            For i As Integer = 2 To values.Count - 1
                                parameters(values(i).Key) = values(i).Value
                            Next
                            Execute(reply, catalog, values(0).Value, parameters, &HFF)
                            reply.Write({&H79, 0, 0, 0, 0})
                            WriteDone(reply, &HFE, 0, 0)
                        Case 6 ' attention
                            WriteDone(reply, &HFD, &H20, 0)
                    End Select
                    WriteMessage(stream, reply.ToArray())
                Loop
            End Using
        Catch ex As IOException
        Finally
            If catalog IsNot Nothing Then catalog.Dispose()
        End Try
    End Sub

    Function ReadMessage(stream As Stream, ByRef type As Integer) As Byte()
        Dim message As New MemoryStream()
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header) Then Return Nothing
            type = header(0)
            Dim body((header(2) * 256 + header(3)) - 9) As Byte
            If Not ReadFully(stream, body) Then Return Nothing
            message.Write(body)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Function ReadFully(stream As Stream, buffer As Byte()) As Boolean
        Dim got As Integer = 0
        While got < buffer.Length
            Dim n As Integer = stream.Read(buffer, got, buffer.Length - got)
            If n = 0 Then Return False
            got += n
        End While
        Return True
    End Function

    Sub WriteMessage(stream As Stream, data As Byte())
        Dim offset As Integer = 0
        Dim packet As Integer = 1
        Do
            Dim size As Integer = Math.Min(4088, data.Length - offset)
            Dim last As Boolean = offset + size = data.Length
            stream.Write({4, CByte(If(last, 1, 0)), CByte((size + 8) >> 8), CByte((size + 8) And 255), 0, 0, CByte(packet And 255), 0})
            stream.Write(data, offset, size)
            offset += size
            packet += 1
        Loop Until offset = data.Length
    End Sub

    ''' <summary>A NVARCHAR value, plain or PLP (max); Nothing for NULL.</summary>
    Function ReadNVarChar(message As Byte(), ByRef p As Integer) As String
        Dim maxLength As Integer = BitConverter.ToUInt16(message, p + 1)
        p += 1 + 2 + 5
        If maxLength <> &HFFFF Then
            Dim length As Integer = BitConverter.ToUInt16(message, p)
            p += 2
            If length = &HFFFF Then Return Nothing
            p += length
            Return Encoding.Unicode.GetString(message, p - length, length)
        End If
        Dim total As ULong = BitConverter.ToUInt64(message, p)
        p += 8
        If total = ULong.MaxValue Then Return Nothing
        Dim text As New MemoryStream()
        Do
            Dim chunk As Integer = BitConverter.ToInt32(message, p)
            p += 4
            If chunk = 0 Then Exit Do
            text.Write(message, p, chunk)
            p += chunk
        Loop
        Return Encoding.Unicode.GetString(text.ToArray())
    End Function

    ''' <summary>Runs the statement on the catalog and writes its rows (NVARCHAR columns) and row count, or an ERROR token.</summary>
    Sub Execute(reply As MemoryStream, catalog As SqliteConnection, sql As String, parameters As Dictionary(Of String, String), doneToken As Integer)
        Try
            Using cmd As New SqliteCommand(sql, catalog)
                If parameters IsNot Nothing Then
                    For Each parameter In parameters
                        cmd.Parameters.AddWithValue(parameter.Key, If(CObj(parameter.Value), DBNull.Value))
                    Next
                End If
                Using reader = cmd.ExecuteReader()
                    Dim count As Long = 0
                    If reader.FieldCount > 0 Then
                        reply.WriteByte(&H81)
                        reply.Write(BitConverter.GetBytes(CUShort(reader.FieldCount)))
                        For c As Integer = 0 To reader.FieldCount - 1
                            ' Every column is described as NVARCHAR whatever its SQLite type, so a
                            ' client gets numbers as text and SqlDataReader.GetInt32 on them
                            ' throws, where SQL Server would send the column's own type.
                            reply.Write({0, 0, 0, 0, 9, 0, &HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34})
                            reply.Write(UcsB(reader.GetName(c)))
                        Next
                        While reader.Read()
                            reply.WriteByte(&HD1)
                            For c As Integer = 0 To reader.FieldCount - 1
                                If reader.IsDBNull(c) Then
                                    reply.Write({&HFF, &HFF})
                                Else
                                    Dim value As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(reader.GetValue(c), Globalization.CultureInfo.InvariantCulture))
                                    reply.Write(BitConverter.GetBytes(CUShort(value.Length)))
                                    reply.Write(value)
                                End If
                            Next
                            count += 1
                        End While
                    Else
                        count = reader.RecordsAffected
                    End If
                    WriteDone(reply, doneToken, &H10, count)
                End Using
            End Using
        Catch ex As Exception When TypeOf ex Is SqliteException OrElse TypeOf ex Is InvalidOperationException
            ' Every SQLite failure becomes error 50000 with SQLite's own message, so a client
            ' cannot tell a missing table from bad syntax by number as it can with SQL Server's
            ' numbered errors.
            WriteError(reply, 50000, ex.Message)
            WriteDone(reply, doneToken, 2, 0)
        End Try
    End Sub

    Function UcsB(text As String) As Byte()
        Return New Byte() {CByte(text.Length)}.Concat(Encoding.Unicode.GetBytes(text)).ToArray()
    End Function

    Sub WriteEnvChange(reply As MemoryStream, type As Byte, newValue As Byte(), oldValue As Byte())
        reply.WriteByte(&HE3)
        reply.Write(BitConverter.GetBytes(CUShort(1 + newValue.Length + oldValue.Length)))
        reply.WriteByte(type)
        reply.Write(newValue)
        reply.Write(oldValue)
    End Sub

    Sub WriteError(reply As MemoryStream, number As Integer, text As String)
        Dim body As New MemoryStream()
        body.Write(BitConverter.GetBytes(number))
        body.Write({1, 16})
        body.Write(BitConverter.GetBytes(CUShort(text.Length)))
        body.Write(Encoding.Unicode.GetBytes(text))
        body.Write(UcsB("TFS"))
        body.Write(UcsB(""))
        body.Write(BitConverter.GetBytes(1))
        reply.WriteByte(&HAA)
        reply.Write(BitConverter.GetBytes(CUShort(body.Length)))
        reply.Write(body.ToArray())
    End Sub

    Sub WriteDone(reply As MemoryStream, token As Integer, status As Integer, count As Long)
        reply.WriteByte(CByte(token))
        reply.Write(BitConverter.GetBytes(CUShort(status)))
        reply.Write({0, 0})
        reply.Write(BitConverter.GetBytes(count))
    End Sub
#End Region
End Module
