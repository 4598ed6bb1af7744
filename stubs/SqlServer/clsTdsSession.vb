' Part of the SQL Server stand-in: one client connection. It answers the TDS 7.4 requests Mono's
' System.Data.SqlClient sends (PRELOGIN, LOGIN7, SQLBatch, RPC sp_executesql) on its own SQLite connection.
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Valtatia.NexusMobilityAddon
''' <summary>
''' Serves one client socket: ReadMessage joins incoming packets, Run picks a reply by message type,
''' and each reply is built in memory and sent by SendReply, which uses the packet size that
''' SendLoginReply settles. Unlike SQL Server, it accepts any login, offers no encryption and
''' handles only batches and sp_executesql calls. Each statement runs on this session's own SQLite
''' connection after clsTSqlRewriter rewrites it, so SQLite's typing and behaviour apply rather than
''' SQL Server's. Every failure comes back as the same generic error.
''' </summary>
Public Class clsTdsSession

    ' TYPE_INFO codes, for parameters and for result columns.
    Private Const TYPE_NVARCHAR As Byte = &HE7
    Private Const TYPE_NCHAR As Byte = &HEF
    Private Const TYPE_BIGVARCHAR As Byte = &HA7
    Private Const TYPE_BIGCHAR As Byte = &HAF
    Private Const TYPE_INTN As Byte = &H26
    Private Const TYPE_BITN As Byte = &H68
    Private Const TYPE_FLTN As Byte = &H6D
    Private Const TYPE_NUMERICN As Byte = &H6C
    Private Const TYPE_DECIMALN As Byte = &H6A
    Private Const TYPE_DATETIMN As Byte = &H6F
    Private Const TYPE_GUID As Byte = &H24

    ' Tokens.
    Private Const TOKEN_DONE As Byte = &HFD
    Private Const TOKEN_DONEPROC As Byte = &HFE
    Private Const TOKEN_DONEINPROC As Byte = &HFF
    Private Const DONE_MORE As Integer = &H1
    Private Const DONE_ERROR As Integer = &H2
    Private Const DONE_COUNT As Integer = &H10

    ' Latin1_General_CI_AS: LCID 0x0409, code page 1252.
    Private Shared ReadOnly m_abytCollation() As Byte = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly m_dtBaseDate As New DateTime(1900, 1, 1)

    ''' <summary>A result column as it goes to the client.</summary>
    Private Class clsColumn
        Public strName As String
        Public bytType As Byte
        Public intLength As Integer
        Public bytPrecision As Byte
        Public bytScale As Byte
    End Class

    Private m_tcpClient As TcpClient
    Private m_stream As NetworkStream
    Private m_connSQLite As SqliteConnection
    Private m_intSpid As Integer
    Private m_intPacketSize As Integer = 4096

    Public Sub New(ByVal tcpClient As TcpClient, ByVal strConnectionString As String, ByVal intSpid As Integer)
        m_tcpClient = tcpClient
        m_connSQLite = New SqliteConnection(strConnectionString)
        m_intSpid = intSpid
    End Sub

    ''' <summary>
    ''' Answers requests until the client disconnects, abruptly or not.
    ''' </summary>
    Public Sub Run()
        Try
            m_stream = m_tcpClient.GetStream()
            m_connSQLite.Open()
            Do
                Dim intType As Integer
                Dim abytMessage() As Byte = ReadMessage(intType)
                If abytMessage Is Nothing Then Exit Do

                ' A first packet with the reset-connection status (0x08) comes from a pooled connection
                ' being reused. Requests here leave no session state to reset, so it is answered like
                ' any other.
                Select Case intType
                    Case &H12
                        SendPreLoginReply()
                    Case &H10
                        SendLoginReply(abytMessage)
                    Case &H1, &H3
                        SendReply(RunRequest(intType, abytMessage))
                    Case &H6
                        ' Attention: every reply has already been sent in full.
                        SendReply(DoneToken(TOKEN_DONE, &H20, 0))
                    Case Else
                        ' Message types that SQL Server handles, such as bulk load and transaction
                        ' manager requests, end here with an error instead.
                        SendReply(ErrorReply("Request type 0x" & intType.ToString("X2") & " is not supported by this stand-in."))
                End Select
            Loop
        Catch ex As Exception
            Console.Error.WriteLine("session " & m_intSpid & ": " & ex.Message)
        Finally
            m_connSQLite.Dispose()
            m_tcpClient.Close()
        End Try
    End Sub

#Region "Packets"
    ''' <summary>
    ''' Reads one message, joining its packets. Returns Nothing when the client has gone.
    ''' </summary>
    Private Function ReadMessage(ByRef intType As Integer) As Byte()
        Dim msMessage As New MemoryStream()
        Dim abytHeader(7) As Byte
        Do
            If Not ReadFully(abytHeader) Then Return Nothing
            intType = abytHeader(0)
            Dim abytBody((CInt(abytHeader(2)) << 8 Or abytHeader(3)) - 9) As Byte
            If Not ReadFully(abytBody) Then Return Nothing
            msMessage.Write(abytBody, 0, abytBody.Length)
            If (abytHeader(1) And 1) <> 0 Then Return msMessage.ToArray()
        Loop
    End Function

    Private Function ReadFully(ByVal abytBuffer() As Byte) As Boolean
        Dim intRead As Integer = 0
        While intRead < abytBuffer.Length
            Dim intCount As Integer = m_stream.Read(abytBuffer, intRead, abytBuffer.Length - intRead)
            If intCount <= 0 Then Return False
            intRead += intCount
        End While
        Return True
    End Function

    ''' <summary>
    ''' Sends a reply as tabular-result packets no bigger than the negotiated packet size.
    ''' </summary>
    Private Sub SendReply(ByVal abytReply() As Byte)
        Dim intOffset As Integer = 0
        Dim intPacketId As Integer = 1
        Do
            Dim intChunk As Integer = Math.Min(m_intPacketSize - 8, abytReply.Length - intOffset)
            Dim blnLast As Boolean = intOffset + intChunk >= abytReply.Length
            Dim abytPacket(intChunk + 7) As Byte
            abytPacket(0) = &H4
            abytPacket(1) = If(blnLast, CByte(1), CByte(0))
            abytPacket(2) = CByte((intChunk + 8) >> 8)
            abytPacket(3) = CByte((intChunk + 8) And &HFF)
            abytPacket(4) = CByte(m_intSpid >> 8)
            abytPacket(5) = CByte(m_intSpid And &HFF)
            abytPacket(6) = CByte(intPacketId And &HFF)
            Array.Copy(abytReply, intOffset, abytPacket, 8, intChunk)
            m_stream.Write(abytPacket, 0, abytPacket.Length)
            intOffset += intChunk
            intPacketId += 1
            If blnLast Then Exit Do
        Loop
    End Sub
#End Region

#Region "Login"
    ''' <summary>
    ''' VERSION 10.0.1600, ENCRYPTION not supported (so the client starts no TLS), INSTOPT, an empty
    ''' THREADID and MARS off.
    ''' </summary>
    Private Sub SendPreLoginReply()
        ' The client's PRELOGIN is never read and every client gets this same reply, so a client
        ' that requires encryption cannot connect, whereas SQL Server answers the options the
        ' client sent.
        SendReply(New Byte() {
            &H0, &H0, &H1A, &H0, &H6,
            &H1, &H0, &H20, &H0, &H1,
            &H2, &H0, &H21, &H0, &H1,
            &H3, &H0, &H22, &H0, &H0,
            &H4, &H0, &H22, &H0, &H1,
            &HFF,
            &HA, &H0, &H6, &H40, &H0, &H0,
            &H2,
            &H0,
            &H0})
    End Sub

    ''' <summary>
    ''' Any login is accepted. The reply sets the collation, acknowledges TDS 7.4 and agrees to the
    ''' packet size the client asked for.
    ''' </summary>
    Private Sub SendLoginReply(ByVal abytLogin() As Byte)
        Dim intPacketSize As Integer = BitConverter.ToInt32(abytLogin, 8)
        If intPacketSize < 512 OrElse intPacketSize > 32767 Then intPacketSize = 4096

        Dim ms As New MemoryStream()
        Dim bw As New BinaryWriter(ms)
        ' SQL Server's login reply also reports the database and the language; here only collation
        ' and packet size are sent, so the database named in the login is neither checked nor
        ' switched to.
        bw.Write(CByte(&HE3)) : bw.Write(CUShort(8)) : bw.Write(CByte(7))
        bw.Write(CByte(5)) : bw.Write(m_abytCollation) : bw.Write(CByte(0))

        Dim strProgram As String = "SqlServerStandIn"
        bw.Write(CByte(&HAD)) : bw.Write(CUShort(1 + 4 + 1 + strProgram.Length * 2 + 4))
        bw.Write(CByte(1)) : bw.Write(New Byte() {&H74, &H0, &H0, &H4})
        WriteBVarchar(bw, strProgram)
        bw.Write(New Byte() {10, 0, &H6, &H40})

        Dim strNew As String = intPacketSize.ToString()
        bw.Write(CByte(&HE3)) : bw.Write(CUShort(1 + 1 + strNew.Length * 2 + 1 + 8)) : bw.Write(CByte(4))
        WriteBVarchar(bw, strNew)
        WriteBVarchar(bw, "4096")

        bw.Write(DoneToken(TOKEN_DONE, 0, 0))
        SendReply(ms.ToArray())
        m_intPacketSize = intPacketSize
    End Sub
#End Region

#Region "Requests"
    ''' <summary>
    ''' Runs a SQLBatch (type 1) or an RPC to sp_executesql (type 3) and returns the whole reply. A
    ''' failure, in the request or in SQLite, gives an ERROR token, and the connection stays usable.
    ''' </summary>
    Private Function RunRequest(ByVal intType As Integer, ByVal abytMessage() As Byte) As Byte()
        Dim blnRpc As Boolean = (intType = &H3)
        Dim ms As New MemoryStream()
        Dim bw As New BinaryWriter(ms)
        Try
            Dim lstParams As New List(Of KeyValuePair(Of String, Object))
            Dim strSQL As String
            ' Both start with ALL_HEADERS, skipped by its total length.
            Dim intHeaders As Integer = BitConverter.ToInt32(abytMessage, 0)
            If blnRpc Then
                strSQL = ReadRpc(abytMessage, intHeaders, lstParams)
            Else
                strSQL = Encoding.Unicode.GetString(abytMessage, intHeaders, abytMessage.Length - intHeaders)
            End If

            Dim bytDone As Byte = If(blnRpc, TOKEN_DONEINPROC, TOKEN_DONE)
            Using cmdSQLite As New SqliteCommand(clsTSqlRewriter.RewriteStatement(strSQL), m_connSQLite)
                For Each kvpParam As KeyValuePair(Of String, Object) In lstParams
                    cmdSQLite.Parameters.AddWithValue(kvpParam.Key, kvpParam.Value)
                Next
                Using rdrSQLite As SqliteDataReader = cmdSQLite.ExecuteReader()
                    Dim blnResults As Boolean = False
                    Do
                        If rdrSQLite.FieldCount > 0 Then
                            ' Only statements that produce a result get a DONE of their own, where
                            ' SQL Server sends one for each statement with that statement's row
                            ' count.
                            bw.Write(DoneToken(bytDone, DONE_MORE Or DONE_COUNT, WriteResultSet(bw, rdrSQLite)))
                            blnResults = True
                        End If
                    Loop While rdrSQLite.NextResult()
                    If Not blnResults AndAlso rdrSQLite.RecordsAffected >= 0 Then
                        ' A command without results gets a single DONE carrying the reader's
                        ' RecordsAffected, not one count per statement as from SQL Server.
                        bw.Write(DoneToken(bytDone, DONE_MORE Or DONE_COUNT, rdrSQLite.RecordsAffected))
                    End If
                End Using
            End Using

            If blnRpc Then
                bw.Write(CByte(&H79)) : bw.Write(0)
                bw.Write(DoneToken(TOKEN_DONEPROC, 0, 0))
            Else
                bw.Write(DoneToken(TOKEN_DONE, 0, 0))
            End If
            Return ms.ToArray()
        Catch ex As Exception
            Return ErrorReply(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Reads an RPC to sp_executesql: the statement, the declarations (not needed, as every value
    ''' carries its own type) and the values, each stored the way the database keeps it.
    ''' </summary>
    Private Function ReadRpc(ByVal abytMessage() As Byte, ByVal intHeaders As Integer, ByVal lstParams As List(Of KeyValuePair(Of String, Object))) As String
        Dim br As New BinaryReader(New MemoryStream(abytMessage))
        br.BaseStream.Position = intHeaders
        Dim intNameLength As Integer = br.ReadUInt16()
        If intNameLength = &HFFFF Then
            ' Procedure ID 10 is sp_executesql. Other special procedures, such as sp_prepexec, and
            ' stored procedures called by name get an error here, unlike SQL Server.
            If br.ReadUInt16() <> 10 Then Throw New NotSupportedException("Only sp_executesql is supported by this stand-in.")
        ElseIf Not Encoding.Unicode.GetString(br.ReadBytes(intNameLength * 2)).EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            Throw New NotSupportedException("Only sp_executesql is supported by this stand-in.")
        End If
        br.ReadUInt16() ' option flags

        Dim strSQL As String = Nothing
        Dim intIndex As Integer = 0
        While br.BaseStream.Position < br.BaseStream.Length
            Dim strName As String = Encoding.Unicode.GetString(br.ReadBytes(br.ReadByte() * 2))
            ' These flags are ignored, so output parameters get no value back; SQL Server returns
            ' them in RETURNVALUE tokens.
            br.ReadByte() ' status flags
            Dim objValue As Object = ReadValue(br)
            If intIndex = 0 Then
                strSQL = CStr(objValue)
            ElseIf intIndex >= 2 Then
                lstParams.Add(New KeyValuePair(Of String, Object)(strName, ToStoredValue(objValue)))
            End If
            intIndex += 1
        End While
        Return strSQL
    End Function

    ''' <summary>
    ''' Reads a parameter's TYPE_INFO and value. NULL comes back as DBNull.Value.
    ''' </summary>
    Private Shared Function ReadValue(ByVal br As BinaryReader) As Object
        Dim bytType As Byte = br.ReadByte()
        Select Case bytType
            Case TYPE_NVARCHAR, TYPE_NCHAR, TYPE_BIGVARCHAR, TYPE_BIGCHAR
                Dim intMaxLength As Integer = br.ReadUInt16()
                br.ReadBytes(5) ' collation
                Dim abytText() As Byte
                If intMaxLength = &HFFFF Then
                    abytText = ReadPlp(br)
                Else
                    Dim intLength As Integer = br.ReadUInt16()
                    abytText = If(intLength = &HFFFF, Nothing, br.ReadBytes(intLength))
                End If
                If abytText Is Nothing Then Return DBNull.Value
                If bytType = TYPE_NVARCHAR OrElse bytType = TYPE_NCHAR Then Return Encoding.Unicode.GetString(abytText)
                ' The parameter's collation was skipped, so non-Unicode text is always decoded as
                ' code page 1252, whereas SQL Server decodes it by that collation.
                Return Encoding.GetEncoding(1252).GetString(abytText)

            Case TYPE_INTN, TYPE_BITN, TYPE_FLTN, TYPE_DATETIMN, TYPE_GUID
                br.ReadByte() ' maximum length
                Dim intLength As Integer = br.ReadByte()
                If intLength = 0 Then Return DBNull.Value
                Dim abytValue() As Byte = br.ReadBytes(intLength)
                Select Case bytType
                    Case TYPE_INTN
                        Select Case intLength
                            Case 1 : Return CLng(abytValue(0))
                            Case 2 : Return CLng(BitConverter.ToInt16(abytValue, 0))
                            Case 4 : Return CLng(BitConverter.ToInt32(abytValue, 0))
                            Case Else : Return BitConverter.ToInt64(abytValue, 0)
                        End Select
                    Case TYPE_BITN
                        Return abytValue(0) <> 0
                    Case TYPE_FLTN
                        If intLength = 4 Then Return CDbl(BitConverter.ToSingle(abytValue, 0))
                        Return BitConverter.ToDouble(abytValue, 0)
                    Case TYPE_DATETIMN
                        ' Days since 1900-01-01, then ticks of 1/300 second.
                        Return m_dtBaseDate.AddDays(BitConverter.ToInt32(abytValue, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(abytValue, 4) / 0.3))
                    Case Else
                        Return New Guid(abytValue)
                End Select

            Case TYPE_NUMERICN, TYPE_DECIMALN
                br.ReadByte() ' maximum length
                br.ReadByte() ' precision
                Dim bytScale As Byte = br.ReadByte()
                Dim intLength As Integer = br.ReadByte()
                If intLength = 0 Then Return DBNull.Value
                Dim blnPositive As Boolean = (br.ReadByte() = 1)
                Dim abytMagnitude(15) As Byte
                Array.Copy(br.ReadBytes(intLength - 1), abytMagnitude, intLength - 1)
                Return New Decimal(BitConverter.ToInt32(abytMagnitude, 0), BitConverter.ToInt32(abytMagnitude, 4), BitConverter.ToInt32(abytMagnitude, 8), Not blnPositive, bytScale)

            Case Else
                ' Types that SQL Server accepts but this method does not read, such as varbinary,
                ' money, date and datetime2, end the request with this error.
                Throw New NotSupportedException("Parameter type 0x" & bytType.ToString("X2") & " is not supported by this stand-in.")
        End Select
    End Function

    ''' <summary>
    ''' Reads a PLP value (8-byte total length, then chunks ending with an empty one).
    ''' </summary>
    Private Shared Function ReadPlp(ByVal br As BinaryReader) As Byte()
        If br.ReadUInt64() = UInt64.MaxValue Then Return Nothing
        Dim msValue As New MemoryStream()
        Do
            Dim intChunk As Integer = br.ReadInt32()
            If intChunk = 0 Then Return msValue.ToArray()
            msValue.Write(br.ReadBytes(intChunk), 0, intChunk)
        Loop
    End Function

    ''' <summary>
    ''' How values are kept in SQLite, so that comparisons work: a Guid as its lowercase "D" text, a
    ''' date as 'yyyy-MM-dd HH:mm:ss.fff' text, a bit as 0 or 1, a decimal as REAL.
    ''' </summary>
    Private Shared Function ToStoredValue(ByVal objValue As Object) As Object
        If TypeOf objValue Is Guid Then Return DirectCast(objValue, Guid).ToString("D")
        If TypeOf objValue Is DateTime Then Return DirectCast(objValue, DateTime).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        If TypeOf objValue Is Boolean Then Return If(DirectCast(objValue, Boolean), 1L, 0L)
        ' The decimal is kept as a double, so digits beyond a double's precision are lost, unlike
        ' SQL Server's exact decimal.
        If TypeOf objValue Is Decimal Then Return Convert.ToDouble(objValue)
        Return objValue
    End Function
#End Region

#Region "Results"
    ''' <summary>
    ''' Writes COLMETADATA and a ROW per row, and returns the number of rows.
    ''' </summary>
    Private Shared Function WriteResultSet(ByVal bw As BinaryWriter, ByVal rdrSQLite As SqliteDataReader) As Long
        Dim intCount As Integer = rdrSQLite.FieldCount
        Dim lstRows As New List(Of Object())
        While rdrSQLite.Read()
            Dim aobjRow(intCount - 1) As Object
            For intI As Integer = 0 To intCount - 1
                Try
                    aobjRow(intI) = rdrSQLite.GetValue(intI)
                Catch ex As Exception
                    ' Text the reader can't turn into the declared type, such as a date sent as text.
                    aobjRow(intI) = rdrSQLite.GetString(intI)
                End Try
            Next
            lstRows.Add(aobjRow)
        End While

        Dim acolColumns(intCount - 1) As clsColumn
        bw.Write(CByte(&H81)) : bw.Write(CUShort(intCount))
        For intI As Integer = 0 To intCount - 1
            acolColumns(intI) = ColumnOf(rdrSQLite.GetName(intI), rdrSQLite.GetDataTypeName(intI), lstRows, intI)
            Dim colColumn As clsColumn = acolColumns(intI)
            bw.Write(0) ' user type
            bw.Write(CUShort(&H9)) ' flags: nullable
            bw.Write(colColumn.bytType)
            Select Case colColumn.bytType
                Case TYPE_NVARCHAR
                    bw.Write(CUShort(colColumn.intLength)) : bw.Write(m_abytCollation)
                Case TYPE_DECIMALN
                    bw.Write(CByte(colColumn.intLength)) : bw.Write(colColumn.bytPrecision) : bw.Write(colColumn.bytScale)
                Case Else
                    bw.Write(CByte(colColumn.intLength))
            End Select
            WriteBVarchar(bw, colColumn.strName)
        Next

        For Each aobjRow As Object() In lstRows
            bw.Write(CByte(&HD1))
            For intI As Integer = 0 To intCount - 1
                WriteValue(bw, acolColumns(intI), aobjRow(intI))
            Next
        Next
        Return lstRows.Count
    End Function

    ''' <summary>
    ''' The column's type comes from its declared type in the schema. An expression column takes the
    ''' type of its values (integer: bigint, real: float, else nvarchar). SELECT @@Identity comes back
    ''' as an unnamed numeric(38,0), as from SQL Server.
    ''' </summary>
    Private Shared Function ColumnOf(ByVal strName As String, ByVal strDeclaredType As String, ByVal lstRows As List(Of Object()), ByVal intIndex As Integer) As clsColumn
        Dim colColumn As New clsColumn With {.strName = strName}
        If strName = "last_insert_rowid()" Then
            strDeclaredType = "numeric(38,0)"
            colColumn.strName = ""
        End If

        Dim mtType As Match = Regex.Match(If(strDeclaredType, "").ToLowerInvariant(), "^\s*(\w+)\s*(?:\(\s*(\d+)\s*(?:,\s*(\d+)\s*)?\))?")
        Dim strBase As String = If(mtType.Success, mtType.Groups(1).Value, TypeOfValues(lstRows, intIndex))
        Dim intSize As Integer = If(mtType.Groups(2).Success, CInt(mtType.Groups(2).Value), 0)

        Select Case strBase
            ' smallint and tinyint columns go out as 4-byte int, so the client reads Int32 where
            ' SQL Server gives Int16 or Byte; smalldatetime and date likewise come back as
            ' datetime.
            Case "int", "smallint", "tinyint"
                colColumn.bytType = TYPE_INTN : colColumn.intLength = 4
            Case "bigint", "integer"
                colColumn.bytType = TYPE_INTN : colColumn.intLength = 8
            Case "bit"
                colColumn.bytType = TYPE_BITN : colColumn.intLength = 1
            Case "float", "real", "double"
                colColumn.bytType = TYPE_FLTN : colColumn.intLength = 8
            Case "decimal", "numeric"
                colColumn.bytType = TYPE_DECIMALN
                colColumn.bytPrecision = CByte(If(intSize > 0, intSize, 18))
                colColumn.bytScale = CByte(If(mtType.Groups(3).Success, CInt(mtType.Groups(3).Value), 0))
                colColumn.intLength = If(colColumn.bytPrecision <= 9, 5, If(colColumn.bytPrecision <= 19, 9, If(colColumn.bytPrecision <= 28, 13, 17)))
            Case "datetime", "smalldatetime", "date"
                colColumn.bytType = TYPE_DATETIMN : colColumn.intLength = 8
            Case "uniqueidentifier"
                colColumn.bytType = TYPE_GUID : colColumn.intLength = 16
            Case Else
                colColumn.bytType = TYPE_NVARCHAR
                ' varchar, char and any other type not listed go out as nvarchar, and a size over
                ' 4000, or no size, is described as nvarchar(4000) rather than as a max type.
                colColumn.intLength = If(intSize > 0 AndAlso intSize <= 4000, intSize * 2, 8000)
        End Select
        Return colColumn
    End Function

    Private Shared Function TypeOfValues(ByVal lstRows As List(Of Object()), ByVal intIndex As Integer) As String
        Dim strType As String = "nvarchar"
        For Each aobjRow As Object() In lstRows
            Dim objValue As Object = aobjRow(intIndex)
            If TypeOf objValue Is Long Then
                If strType = "nvarchar" Then strType = "bigint"
            ElseIf TypeOf objValue Is Double Then
                strType = "float"
            ElseIf Not TypeOf objValue Is DBNull Then
                Return "nvarchar"
            End If
        Next
        Return strType
    End Function

    Private Shared Sub WriteValue(ByVal bw As BinaryWriter, ByVal colColumn As clsColumn, ByVal objValue As Object)
        objValue = ToColumnValue(colColumn, objValue)
        If objValue Is Nothing Then
            If colColumn.bytType = TYPE_NVARCHAR Then bw.Write(UShort.MaxValue) Else bw.Write(CByte(0))
            Return
        End If

        Select Case colColumn.bytType
            Case TYPE_NVARCHAR
                Dim abytText() As Byte = Encoding.Unicode.GetBytes(CStr(objValue))
                bw.Write(CUShort(abytText.Length)) : bw.Write(abytText)
            Case TYPE_INTN
                bw.Write(CByte(colColumn.intLength))
                If colColumn.intLength = 4 Then bw.Write(CInt(objValue)) Else bw.Write(CLng(objValue))
            Case TYPE_BITN
                bw.Write(CByte(1)) : bw.Write(If(CBool(objValue), CByte(1), CByte(0)))
            Case TYPE_FLTN
                bw.Write(CByte(8)) : bw.Write(CDbl(objValue))
            Case TYPE_DECIMALN
                ' Sign byte, then the value times 10^scale as a little-endian integer.
                Dim decValue As Decimal = Math.Round(CDec(objValue), colColumn.bytScale, MidpointRounding.AwayFromZero)
                Dim decMagnitude As Decimal = Math.Abs(decValue)
                For intI As Integer = 1 To colColumn.bytScale
                    decMagnitude *= 10D
                Next
                Dim aintBits() As Integer = Decimal.GetBits(Decimal.Truncate(decMagnitude))
                Dim abytMagnitude(15) As Byte
                For intI As Integer = 0 To 2
                    BitConverter.GetBytes(aintBits(intI)).CopyTo(abytMagnitude, intI * 4)
                Next
                bw.Write(CByte(colColumn.intLength)) : bw.Write(If(decValue < 0, CByte(0), CByte(1)))
                bw.Write(abytMagnitude, 0, colColumn.intLength - 1)
            Case TYPE_DATETIMN
                ' Days since 1900-01-01, then ticks of 1/300 second.
                Dim dtValue As DateTime = CDate(objValue)
                Dim intDays As Integer = (dtValue.Date - m_dtBaseDate).Days
                Dim lngTicks As Long = CLng(Math.Round(dtValue.TimeOfDay.Ticks * 3 / 100000.0))
                If lngTicks >= 25920000 Then intDays += 1 : lngTicks -= 25920000
                bw.Write(CByte(8)) : bw.Write(intDays) : bw.Write(CUInt(lngTicks))
            Case TYPE_GUID
                bw.Write(CByte(16)) : bw.Write(DirectCast(objValue, Guid).ToByteArray())
        End Select
    End Sub

    ''' <summary>
    ''' Converts a value read from SQLite to the column's .NET type. NULL, or a value that does not
    ''' convert (such as text that is no date), gives Nothing, sent as NULL.
    ''' </summary>
    Private Shared Function ToColumnValue(ByVal colColumn As clsColumn, ByVal objValue As Object) As Object
        If objValue Is Nothing OrElse TypeOf objValue Is DBNull Then Return Nothing
        Try
            Select Case colColumn.bytType
                Case TYPE_NVARCHAR : Return Convert.ToString(objValue, CultureInfo.InvariantCulture)
                Case TYPE_INTN : Return If(colColumn.intLength = 4, CObj(Convert.ToInt32(objValue)), CObj(Convert.ToInt64(objValue)))
                Case TYPE_BITN : Return Convert.ToBoolean(objValue)
                Case TYPE_FLTN : Return Convert.ToDouble(objValue)
                Case TYPE_DECIMALN : Return Convert.ToDecimal(objValue)
                Case TYPE_GUID : Return If(TypeOf objValue Is Guid, objValue, New Guid(CStr(objValue)))
                Case TYPE_DATETIMN
                    If TypeOf objValue Is DateTime Then Return objValue
                    Dim dtValue As DateTime
                    If DateTime.TryParse(CStr(objValue), CultureInfo.InvariantCulture, DateTimeStyles.None, dtValue) OrElse DateTime.TryParse(CStr(objValue), dtValue) Then Return dtValue
            End Select
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
#End Region

#Region "Tokens"
    Private Shared Function DoneToken(ByVal bytToken As Byte, ByVal intStatus As Integer, ByVal lngCount As Long) As Byte()
        Dim ms As New MemoryStream()
        Dim bw As New BinaryWriter(ms)
        bw.Write(bytToken) : bw.Write(CUShort(intStatus)) : bw.Write(CUShort(0)) : bw.Write(lngCount)
        Return ms.ToArray()
    End Function

    ''' <summary>
    ''' An ERROR token (number 50000, class 16, so the client raises SqlException) and a DONE with the
    ''' error bit.
    ''' </summary>
    Private Shared Function ErrorReply(ByVal strMessage As String) As Byte()
        Dim strServer As String = "SqlServerStandIn"
        Dim ms As New MemoryStream()
        Dim bw As New BinaryWriter(ms)
        bw.Write(CByte(&HAA))
        bw.Write(CUShort(4 + 1 + 1 + 2 + strMessage.Length * 2 + 1 + strServer.Length * 2 + 1 + 4))
        ' Every failure carries number 50000, state 1 and class 16, so client code that tests
        ' SqlException.Number for a particular SQL Server error, such as a duplicate key, never
        ' matches.
        bw.Write(50000) : bw.Write(CByte(1)) : bw.Write(CByte(16))
        bw.Write(CUShort(strMessage.Length)) : bw.Write(Encoding.Unicode.GetBytes(strMessage))
        WriteBVarchar(bw, strServer)
        WriteBVarchar(bw, "")
        bw.Write(1) ' line number
        bw.Write(DoneToken(TOKEN_DONE, DONE_ERROR, 0))
        Return ms.ToArray()
    End Function

    Private Shared Sub WriteBVarchar(ByVal bw As BinaryWriter, ByVal strText As String)
        bw.Write(CByte(strText.Length)) : bw.Write(Encoding.Unicode.GetBytes(strText))
    End Sub
#End Region

End Class
End Namespace
