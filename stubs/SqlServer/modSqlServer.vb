' SQL Server stand-in, not SQL Server: it speaks the part of TDS 7.4 that SqlClient uses for
' TELRORIA and runs each batch on SQLite, which keeps the tables in a file.
' Usage: SqlServer <SQLite file> [script ...] [--port N]; the port is 1433 unless told another.
Module modSqlServer
    Dim db As SqliteConnection

    Sub Main(ByVal args() As String)
        Dim files As New List(Of String)(args)
        Dim port As Integer = 1433
        Dim i As Integer = files.IndexOf("--port")
        If i >= 0 Then port = CInt(files(i + 1)) : files.RemoveRange(i, 2)
        db = New SqliteConnection("Data Source=" & files(0))
        db.Open()
        For Each f As String In files.Skip(1)
            Try
                Using cmd As New SqliteCommand(File.ReadAllText(f), db)
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Console.WriteLine(f & ": " & ex.Message)
            End Try
        Next
        Dim lsn As New TcpListener(IPAddress.Loopback, port)
        lsn.Start()
        Console.WriteLine("listening on localhost:" & port)
        Do
            Dim c As TcpClient = lsn.AcceptTcpClient()
            Task.Run(Sub() Serve(c))
        Loop
    End Sub

    Sub Serve(ByVal c As TcpClient)
        Using c
            Dim s As NetworkStream = c.GetStream()
            Try
                Do
                    Dim typ As Byte
                    Dim msg() As Byte = ReadMessage(s, typ)
                    Select Case typ
                        Case &H12 ' PRELOGIN: version 16.0, encryption not supported
                            Send(s, New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 16, 0, 0, 0, 0, 0, 2})
                        Case &H10 ' LOGIN7: any login is taken; the collation (en-US) serves names looked up
                            Dim ms As New MemoryStream
                            Dim w As New BinaryWriter(ms)
                            w.Write(New Byte() {&HE3, 8, 0, 7, 5, 9, 4, &HD0, 0, &H34, 0})
                            w.Write(CByte(&HAD))
                            w.Write(CShort(1 + 4 + 1 + 18 + 4))
                            w.Write(New Byte() {1, &H74, 0, 0, 4})
                            BVarChar(w, "SqlServer")
                            w.Write(New Byte() {16, 0, 0, 0})
                            Done(w, 0, 0)
                            Send(s, ms.ToArray())
                        Case &H1 ' SQL batch: ALL_HEADERS, then the text
                            Dim skip As Integer = BitConverter.ToInt32(msg, 0)
                            Send(s, Run(Encoding.Unicode.GetString(msg, skip, msg.Length - skip)))
                    End Select
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ' Packets up to the end-of-message status bit.
    Function ReadMessage(ByVal s As Stream, ByRef typ As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim h(7) As Byte
        Do
            s.ReadExactly(h)
            typ = h(0)
            Dim body((CInt(h(2)) << 8 Or h(3)) - 9) As Byte
            s.ReadExactly(body)
            ms.Write(body)
        Loop Until (h(1) And 1) = 1
        Return ms.ToArray()
    End Function

    ' A tabular result in packets of at most 4096 bytes.
    Sub Send(ByVal s As Stream, ByVal data() As Byte)
        Dim n As Integer = 0
        Dim last As Boolean
        Do
            Dim len As Integer = Math.Min(4088, data.Length - n)
            last = n + len = data.Length
            s.Write(New Byte() {4, CByte(If(last, 1, 0)), CByte((len + 8) >> 8), CByte((len + 8) And 255), 0, 0, 1, 0})
            s.Write(data, n, len)
            n += len
        Loop Until last
    End Sub

    Function Run(ByVal sql As String) As Byte()
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        SyncLock db
            Try
                Using cmd As New SqliteCommand(sql, db)
                    Using r As SqliteDataReader = cmd.ExecuteReader()
                        Do
                            If r.FieldCount > 0 Then WriteResult(w, r)
                        Loop While r.NextResult()
                        Done(w, If(r.RecordsAffected >= 0, &H10, 0), Math.Max(r.RecordsAffected, 0))
                    End Using
                End Using
            Catch ex As SqliteException
                Dim m() As Byte = Encoding.Unicode.GetBytes(ex.Message)
                w.Write(CByte(&HAA))
                w.Write(CShort(4 + 1 + 1 + 2 + m.Length + 1 + 1 + 4))
                ' The error number sent is SQLite's own result code, so SqlException.Number on the
                ' client will not match the number SQL Server gives for the same fault.
                w.Write(ex.SqliteErrorCode)
                w.Write(New Byte() {1, 16})
                w.Write(CShort(ex.Message.Length))
                w.Write(m)
                w.Write(New Byte() {0, 0})
                w.Write(1)
                Done(w, 2, 0)
            End Try
        End SyncLock
        Return ms.ToArray()
    End Function

    ' COLMETADATA and a ROW a row; a column of integers (or NULL) alone goes as INTN, any other as NVARCHAR.
    Sub WriteResult(ByVal w As BinaryWriter, ByVal r As SqliteDataReader)
        Dim rows As New List(Of Object())
        While r.Read()
            Dim v(r.FieldCount - 1) As Object
            r.GetValues(v)
            rows.Add(v)
        End While
        Dim isInt(r.FieldCount - 1) As Boolean
        w.Write(CByte(&H81))
        w.Write(CShort(r.FieldCount))
        For i As Integer = 0 To r.FieldCount - 1
            Dim k As Integer = i
            ' A column's type comes from the values SQLite returns, not from a declared type, so a
            ' bit or int column reaches SqlClient as a 64-bit integer and a decimal or date as
            ' text, where SQL Server would send each in its declared type.
            isInt(i) = rows.All(Function(v) TypeOf v(k) Is Long OrElse v(k) Is DBNull.Value)
            w.Write(0)
            w.Write(CShort(1))
            If isInt(i) Then
                w.Write(New Byte() {&H26, 8})
            Else
                w.Write(New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34})
            End If
            BVarChar(w, r.GetName(i))
        Next
        For Each v As Object() In rows
            w.Write(CByte(&HD1))
            For i As Integer = 0 To v.Length - 1
                If v(i) Is DBNull.Value Then
                    w.Write(If(isInt(i), New Byte() {0}, New Byte() {&HFF, &HFF}))
                ElseIf isInt(i) Then
                    w.Write(CByte(8))
                    w.Write(CLng(v(i)))
                Else
                    Dim b() As Byte = Encoding.Unicode.GetBytes(Convert.ToString(v(i), Globalization.CultureInfo.InvariantCulture))
                    w.Write(CUShort(b.Length))
                    w.Write(b)
                End If
            Next
        Next
        Done(w, &H11, rows.Count)
    End Sub

    Sub BVarChar(ByVal w As BinaryWriter, ByVal s As String)
        w.Write(CByte(s.Length))
        w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Sub Done(ByVal w As BinaryWriter, ByVal status As Integer, ByVal count As Long)
        w.Write(CByte(&HFD))
        w.Write(CShort(status))
        w.Write(CShort(0))
        w.Write(count)
    End Sub
End Module
