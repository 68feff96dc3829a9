' Stand-in for SQL Server: the part of TDS that SqlClient uses here, on 127.0.0.1 at the port
' given as the first argument. PRELOGIN (no encryption), LOGIN7 (any login), and stored-procedure
' RPCs with positional parameters, answered by Procedures from in-memory tables.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module Tds

    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Threading.Thread(Sub() Serve(client)) With {.IsBackground = True}
            worker.Start()
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Try
                Do
                    Dim type As Byte
                    Dim message As Byte() = ReadMessage(stream, type)
                    If message Is Nothing Then Exit Do
                    Select Case type
                        Case &H12 : Send(stream, PreloginAnswer())
                        Case &H10 : Send(stream, LoginAnswer())
                        Case &H3 : Send(stream, RpcAnswer(New BinaryReader(New MemoryStream(message), Encoding.Unicode)))
                        Case &H6 : Send(stream, Done(&H20, 0))
                        ' Any other message is answered with an empty DONE and nothing is carried
                        ' out, where SQL Server would act on it.
                        Case Else : Send(stream, Done(0, 0))
                    End Select
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ''' <summary>Joins the packets of one message; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByVal stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not Fill(stream, header) Then Return Nothing
            type = header(0)
            Dim body((header(2) * 256 + header(3)) - 9) As Byte
            If Not Fill(stream, body) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function Fill(ByVal stream As Stream, ByVal buffer As Byte()) As Boolean
        Dim read As Integer = 0
        While read < buffer.Length
            Dim count As Integer = stream.Read(buffer, read, buffer.Length - read)
            If count = 0 Then Return False
            read += count
        End While
        Return True
    End Function

    Private Sub Send(ByVal stream As Stream, ByVal payload As Byte())
        Dim offset As Integer = 0
        Dim packet As Byte = 1
        Do
            Dim size As Integer = Math.Min(4088, payload.Length - offset)
            Dim last As Boolean = offset + size = payload.Length
            Dim length As Integer = size + 8
            stream.Write({4, CByte(If(last, 1, 0)), CByte(length >> 8), CByte(length And 255), 0, 0, packet, 0}, 0, 8)
            stream.Write(payload, offset, size)
            offset += size
            packet = CByte((packet + 1) And 255)
            If last Then Exit Do
        Loop
    End Sub

    Private Function PreloginAnswer() As Byte()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, MARS; then their data.
        Return {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                15, 0, 7, &HD0, 0, 0, 2, 0, 0}
    End Function

    Private Function LoginAnswer() As Byte()
        Dim tokens As New MemoryStream
        Dim w As New BinaryWriter(tokens, Encoding.Unicode)
        w.Write(CByte(&HE3)) : w.Write(CUShort(1 + 9 + 9)) : w.Write(CByte(4)) : WriteBVarchar(w, "4096") : WriteBVarchar(w, "4096")
        w.Write(CByte(&HE3)) : w.Write(CUShort(8)) : w.Write(CByte(7)) : w.Write(CByte(5)) : w.Write(Collation) : w.Write(CByte(0))
        Dim name As String = "SqlServer stand-in"
        w.Write(CByte(&HAD)) : w.Write(CUShort(1 + 4 + 1 + name.Length * 2 + 4)) : w.Write(CByte(1))
        w.Write(New Byte() {&H74, 0, 0, 4}) : WriteBVarchar(w, name) : w.Write(New Byte() {15, 0, 7, &HD0})
        w.Write(Done(0, 0))
        Return tokens.ToArray()
    End Function

    Friend Function Done(ByVal status As Integer, ByVal count As Long) As Byte()
        Dim tokens As New MemoryStream
        Dim w As New BinaryWriter(tokens)
        w.Write(CByte(&HFD)) : w.Write(CUShort(status)) : w.Write(CUShort(0)) : w.Write(count)
        Return tokens.ToArray()
    End Function

    Private Sub WriteBVarchar(ByVal w As BinaryWriter, ByVal text As String)
        w.Write(CByte(text.Length)) : w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    ''' <summary>Reads a stored-procedure call and answers it from Procedures.</summary>
    Private Function RpcAnswer(ByVal r As BinaryReader) As Byte()
        r.ReadBytes(r.ReadInt32() - 4)
        Dim nameLength As Integer = r.ReadUInt16()
        ' A call by procedure ID becomes "#" and the number, which Run never finds, so it fails
        ' with 2812, where SQL Server runs the built-in procedure with that ID.
        Dim procedure As String = If(nameLength = &HFFFF, "#" & r.ReadUInt16(), Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2)))
        r.ReadUInt16()
        Dim values As New List(Of Object)
        While r.BaseStream.Position < r.BaseStream.Length
            ' Parameter names are skipped, so values bind by position even when SqlClient sends
            ' names, and the status byte marking output parameters is ignored.
            r.ReadBytes(r.ReadByte() * 2)
            r.ReadByte()
            values.Add(ReadValue(r))
        End While
        Dim answer As New MemoryStream
        Try
            Dim result As Procedures.Result = Procedures.Run(procedure, values)
            If result.Columns IsNot Nothing Then WriteRows(New BinaryWriter(answer, Encoding.Unicode), result)
            ' No return-status token goes before this DONE, unlike SQL Server after a procedure
            ' call, and reads report a count of 0 because Run sets Count only when writing.
            answer.Write(Done(&H10, result.Count), 0, 13)
        Catch ex As Procedures.SqlError
            Dim w As New BinaryWriter(answer, Encoding.Unicode)
            w.Write(CByte(&HAA)) : w.Write(CUShort(4 + 1 + 1 + 2 + ex.Message.Length * 2 + 1 + 1 + 4))
            w.Write(ex.Number) : w.Write(CByte(1)) : w.Write(CByte(16))
            w.Write(CUShort(ex.Message.Length)) : w.Write(Encoding.Unicode.GetBytes(ex.Message))
            w.Write(CByte(0)) : w.Write(CByte(0)) : w.Write(0)
            w.Write(Done(2, 0))
        End Try
        Return answer.ToArray()
    End Function

    Private Function ReadValue(ByVal r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte()
        Select Case type
            Case &H26, &H68 ' INTN, BITN
                r.ReadByte()
                Dim bytes As Byte() = r.ReadBytes(r.ReadByte())
                If bytes.Length = 0 Then Return Nothing
                Dim number As Long
                Select Case bytes.Length
                    Case 1 : number = bytes(0)
                    Case 2 : number = BitConverter.ToInt16(bytes, 0)
                    Case 4 : number = BitConverter.ToInt32(bytes, 0)
                    Case Else : number = BitConverter.ToInt64(bytes, 0)
                End Select
                If type = &H68 Then Return number <> 0
                Return number
            Case &H38 : Return CLng(r.ReadInt32())
            Case &H32 : Return r.ReadByte() <> 0
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, VARCHAR, CHAR
                Dim maxLength As Integer = r.ReadUInt16()
                ' The five collation bytes are skipped and varchar text is always decoded as code
                ' page 1252, where SQL Server uses the collation sent.
                r.ReadBytes(5)
                Dim textEncoding As Encoding = If(type = &HE7 OrElse type = &HEF, Encoding.Unicode, Encoding.GetEncoding(1252))
                If maxLength <> &HFFFF Then
                    Dim length As Integer = r.ReadUInt16()
                    Return If(length = &HFFFF, Nothing, textEncoding.GetString(r.ReadBytes(length)))
                End If
                If r.ReadUInt64() = ULong.MaxValue Then Return Nothing
                Dim chunks As New MemoryStream
                Do
                    Dim chunk As Integer = r.ReadInt32()
                    If chunk = 0 Then Exit Do
                    chunks.Write(r.ReadBytes(chunk), 0, chunk)
                Loop
                Return textEncoding.GetString(chunks.ToArray())
            Case Else
                ' Other parameter types, which SQL Server accepts, fail here with this error.
                Throw New Procedures.SqlError(8009, "Parameter type 0x" & Hex(type) & " is not supported.")
        End Select
    End Function

    ''' <summary>COLMETADATA and ROW tokens: int as INTN, Boolean as BITN, String as nvarchar(max).</summary>
    Private Sub WriteRows(ByVal w As BinaryWriter, ByVal result As Procedures.Result)
        w.Write(CByte(&H81)) : w.Write(CUShort(result.Columns.Length))
        For c As Integer = 0 To result.Columns.Length - 1
            Dim kind As Type = result.Types(c)
            w.Write(0) : w.Write(CUShort(1))
            If kind Is GetType(Integer) Then
                w.Write(New Byte() {&H26, 4})
            ElseIf kind Is GetType(Boolean) Then
                w.Write(New Byte() {&H68, 1})
            Else
                w.Write(CByte(&HE7)) : w.Write(CUShort(&HFFFF)) : w.Write(Collation)
            End If
            WriteBVarchar(w, result.Columns(c))
        Next
        For Each row As Object() In result.Rows
            w.Write(CByte(&HD1))
            For i As Integer = 0 To row.Length - 1
                Dim value As Object = row(i)
                If result.Types(i) Is GetType(String) Then
                    If value Is Nothing Then
                        w.Write(ULong.MaxValue)
                    Else
                        Dim bytes As Byte() = Encoding.Unicode.GetBytes(CStr(value))
                        w.Write(CULng(bytes.Length))
                        If bytes.Length > 0 Then w.Write(bytes.Length) : w.Write(bytes)
                        w.Write(0)
                    End If
                ElseIf value Is Nothing Then
                    w.Write(CByte(0))
                ElseIf result.Types(i) Is GetType(Boolean) Then
                    w.Write(CByte(1)) : w.Write(CByte(If(CBool(value), 1, 0)))
                Else
                    w.Write(CByte(4)) : w.Write(CInt(value))
                End If
            Next
        Next
    End Sub

End Module
