' One client of the SQL Server stand-in, spoken to in TDS 7.4 (MS-TDS): pre-login with no
' encryption, LOGIN7 with an SQL login, then SQL batches answered with token streams.
Imports System.Net.Sockets

Friend Class Session
    Private Const PacketSize As Integer = 4096
    ' Latin1_General_CI_AS
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private ReadOnly m_Server As Server
    Private ReadOnly m_Client As TcpClient
    Private ReadOnly m_Stream As NetworkStream
    Private m_LoginDatabase As String
    Private m_Database As String

    Public Sub New(ByVal Server As Server, ByVal Client As TcpClient)
        m_Server = Server
        m_Client = Client
        m_Stream = Client.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim Type As Byte
                Dim Reset As Boolean = False
                Dim Message As Byte() = ReadMessage(Type, Reset)
                If Message Is Nothing Then Exit Do
                Select Case Type
                    Case &H12
                        Send(PreLogin())
                    Case &H10
                        Login(Message)
                    Case &H1
                        ' A pooled connection asks for a reset on its first batch: back to the
                        ' login's database, as the client expects.
                        If Reset Then m_Database = m_LoginDatabase
                        Send(Batch(Message))
                    Case Else
                        Dim Tokens As New BinaryWriter(New MemoryStream)
                        WriteError(Tokens, 50000, "The SQL Server stand-in does not support TDS messages of type " & Type & ".")
                        WriteDone(Tokens, 2, 0)
                        Send(Tokens)
                End Select
            Loop
        Catch ex As IOException
            ' The client went away.
        Finally
            m_Client.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the packets of one message and joins their data; Nothing when the client closed.
    ''' Reset tells whether a packet asked for the session to be reset.
    ''' </summary>
    Private Function ReadMessage(ByRef Type As Byte, ByRef Reset As Boolean) As Byte()
        Dim Message As New MemoryStream
        Dim Header(7) As Byte
        Do
            If Not ReadExactly(Header) Then Return Nothing
            Type = Header(0)
            Reset = Reset OrElse (Header(1) And &H18) <> 0
            Dim Data(Header(2) * 256 + Header(3) - 9) As Byte
            If Not ReadExactly(Data) Then Return Nothing
            Message.Write(Data, 0, Data.Length)
            If (Header(1) And 1) = 1 Then Return Message.ToArray()
        Loop
    End Function

    Private Function ReadExactly(ByVal Buffer As Byte()) As Boolean
        Dim Done As Integer = 0
        While Done < Buffer.Length
            Dim Count As Integer = m_Stream.Read(Buffer, Done, Buffer.Length - Done)
            If Count = 0 Then Return False
            Done += Count
        End While
        Return True
    End Function

    ''' <summary>
    ''' Sends the written tokens as one tabular result, in packets of at most PacketSize bytes.
    ''' </summary>
    Private Sub Send(ByVal Tokens As BinaryWriter)
        Dim Data As Byte() = CType(Tokens.BaseStream, MemoryStream).ToArray()
        Dim Offset As Integer = 0
        Dim PacketID As Byte = 1
        Do
            Dim Count As Integer = Math.Min(PacketSize - 8, Data.Length - Offset)
            Dim Last As Boolean = Offset + Count = Data.Length
            Dim Length As Integer = Count + 8
            m_Stream.Write(New Byte() {&H4, CByte(If(Last, 1, 0)), CByte(Length \ 256), CByte(Length Mod 256), 0, 0, PacketID, 0}, 0, 8)
            m_Stream.Write(Data, Offset, Count)
            Offset += Count
            PacketID = CByte((PacketID + 1) Mod 256)
            If Last Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Options VERSION, ENCRYPTION (not supported, so no TLS), INSTOPT and MARS, then their data.
    ''' </summary>
    Private Shared Function PreLogin() As BinaryWriter
        Dim Tokens As New BinaryWriter(New MemoryStream)
        Tokens.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF})
        Tokens.Write(New Byte() {11, 0, 0, 0, 0, 0, 2, 0, 0})
        Return Tokens
    End Function

    ''' <summary>
    ''' Takes any user and password; the database named in the login must exist, else the client
    ''' gets the login errors and closes the connection itself.
    ''' </summary>
    Private Sub Login(ByVal Message As Byte())
        Dim User As String = LoginText(Message, 40)
        Dim Database As String = LoginText(Message, 68)
        If Database = "" Then Database = "master"
        Dim Tokens As New BinaryWriter(New MemoryStream)
        If Not m_Server.HasDatabase(Database) Then
            WriteError(Tokens, 4060, "Cannot open database """ & Database & """ requested by the login. The login failed.", 11)
            WriteError(Tokens, 18456, "Login failed for user '" & User & "'.", 14)
            WriteDone(Tokens, 2, 0)
            Send(Tokens)
            Return
        End If
        m_LoginDatabase = Database
        m_Database = Database
        WriteDatabaseChange(Tokens, Database, "master")
        Tokens.Write(CByte(&HE3))
        Tokens.Write(CShort(3 + Collation.Length))
        Tokens.Write(New Byte() {7, CByte(Collation.Length)})
        Tokens.Write(Collation)
        Tokens.Write(CByte(0))
        Dim Program As Byte() = Encoding.Unicode.GetBytes("SQL Server stand-in")
        Tokens.Write(CByte(&HAD))
        Tokens.Write(CShort(1 + 4 + 1 + Program.Length + 4))
        Tokens.Write(New Byte() {1, &H74, 0, 0, 4, CByte(Program.Length \ 2)})
        Tokens.Write(Program)
        Tokens.Write(New Byte() {11, 0, 0, 0})
        WriteDone(Tokens, 0, 0)
        Send(Tokens)
    End Sub

    ''' <summary>
    ''' A text of the LOGIN7 message, found through its offset and its length in characters.
    ''' </summary>
    Private Shared Function LoginText(ByVal Message As Byte(), ByVal Position As Integer) As String
        Return Encoding.Unicode.GetString(Message, BitConverter.ToUInt16(Message, Position), BitConverter.ToUInt16(Message, Position + 2) * 2)
    End Function

    Private Function Batch(ByVal Message As Byte()) As BinaryWriter
        ' The batch text follows the ALL_HEADERS block, whose first four bytes give its length.
        Dim Headers As Integer = BitConverter.ToInt32(Message, 0)
        Dim Sql As String = Encoding.Unicode.GetString(Message, Headers, Message.Length - Headers)
        Dim Before As String = m_Database
        Dim Outcome As Result = m_Server.Execute(m_Database, Sql)
        Dim Tokens As New BinaryWriter(New MemoryStream)
        If Outcome.ErrorNumber <> 0 Then
            WriteError(Tokens, Outcome.ErrorNumber, Outcome.ErrorMessage)
            WriteDone(Tokens, 2, 0)
        ElseIf Outcome.Column IsNot Nothing Then
            ' One nullable nvarchar(4000) column, then a row for each value.
            Dim Name As Byte() = Encoding.Unicode.GetBytes(Outcome.Column)
            Tokens.Write(New Byte() {&H81, 1, 0, 0, 0, 0, 0, 1, 0, &HE7, &H40, &H1F})
            Tokens.Write(Collation)
            Tokens.Write(CByte(Name.Length \ 2))
            Tokens.Write(Name)
            For Each Value As String In Outcome.Rows
                Dim Text As Byte() = Encoding.Unicode.GetBytes(Value)
                Tokens.Write(CByte(&HD1))
                Tokens.Write(CUShort(Text.Length))
                Tokens.Write(Text)
            Next
            WriteDone(Tokens, &H10, Outcome.Rows.Count)
        Else
            If m_Database <> Before Then WriteDatabaseChange(Tokens, m_Database, Before)
            WriteDone(Tokens, 0, 0)
        End If
        Return Tokens
    End Function

    Private Shared Sub WriteDatabaseChange(ByVal Tokens As BinaryWriter, ByVal NewName As String, ByVal OldName As String)
        Tokens.Write(CByte(&HE3))
        Tokens.Write(CShort(3 + 2 * (NewName.Length + OldName.Length)))
        Tokens.Write(CByte(1))
        WriteShortText(Tokens, NewName)
        WriteShortText(Tokens, OldName)
    End Sub

    Private Shared Sub WriteError(ByVal Tokens As BinaryWriter, ByVal Number As Integer, ByVal Message As String, Optional ByVal Severity As Byte = 16)
        Dim Server As String = "localhost"
        Tokens.Write(CByte(&HAA))
        Tokens.Write(CShort(4 + 1 + 1 + 2 + 2 * Message.Length + 1 + 2 * Server.Length + 1 + 4))
        Tokens.Write(Number)
        Tokens.Write(New Byte() {1, Severity})
        Tokens.Write(CShort(Message.Length))
        Tokens.Write(Encoding.Unicode.GetBytes(Message))
        WriteShortText(Tokens, Server)
        WriteShortText(Tokens, "")
        Tokens.Write(1)
    End Sub

    ''' <summary>
    ''' DONE: status 0 for a plain end, &amp;H2 after an error, &amp;H10 when RowCount counts.
    ''' </summary>
    Private Shared Sub WriteDone(ByVal Tokens As BinaryWriter, ByVal Status As Short, ByVal RowCount As Long)
        Tokens.Write(CByte(&HFD))
        Tokens.Write(Status)
        Tokens.Write(CShort(0))
        Tokens.Write(RowCount)
    End Sub

    Private Shared Sub WriteShortText(ByVal Tokens As BinaryWriter, ByVal Text As String)
        Tokens.Write(CByte(Text.Length))
        Tokens.Write(Encoding.Unicode.GetBytes(Text))
    End Sub
End Class
