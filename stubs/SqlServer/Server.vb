' Stand-in for Microsoft SQL Server, which no registry serves. It speaks TDS over TCP on loopback
' (Session.vb), holds its databases in memory, and answers only the statements that the packager
' sends and the CREATE statements that fill it; anything else gets an error saying so.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' What one statement gives: rows of one column, an error, or neither.
''' </summary>
Public Class Result
    Public Column As String
    Public Rows As New List(Of String)
    Public ErrorNumber As Integer
    Public ErrorMessage As String
End Class

Public Class Server
    ''' <summary>
    ''' Databases by name; each holds its objects by name as their type ("P", "U", "V") and their
    ''' CREATE text. Names are compared without case, as SQL Server's default collation does.
    ''' </summary>
    Private ReadOnly m_Databases As New Dictionary(Of String, Dictionary(Of String, String()))(StringComparer.OrdinalIgnoreCase)
    Private m_Listener As TcpListener

    Private Shared ReadOnly UseStatement As New Regex("^use\s+\[?(?<name>[^\]]+?)\]?$", RegexOptions.IgnoreCase)
    Private Shared ReadOnly DatabaseList As New Regex("^select\s+\[?name\]?\s+from\s+sysdatabases\s+order\s+by\s+\[?name\]?$", RegexOptions.IgnoreCase)
    Private Shared ReadOnly ObjectList As New Regex("^select\s+\[?name\]?\s+from\s+sysobjects\s+where\s+\(?\s*x?type\s*=\s*'(?<type>[PUV])'\s*\)?\s+order\s+by\s+\[?name\]?$", RegexOptions.IgnoreCase)
    Private Shared ReadOnly HelpText As New Regex("^exec(ute)?\s+sp_helptext\s+N?'(?<name>([^']|'')*)'$", RegexOptions.IgnoreCase)
    Private Shared ReadOnly CreateDatabase As New Regex("^create\s+database\s+\[?(?<name>[^\]\s]+)\]?$", RegexOptions.IgnoreCase)
    Private Shared ReadOnly CreateObject As New Regex("^create\s+(?<kind>proc|procedure|table|view)\s+((\[[^\]]+\]|\w+)\s*\.\s*)?(\[(?<name>[^\]]+)\]|(?<name>[\w#]+))", RegexOptions.IgnoreCase)

    Public Sub New()
        m_Databases.Add("master", New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase))
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(m_Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    ''' <summary>
    ''' Listens on 127.0.0.1 at Port (0 takes a free one) and serves each client on a thread of
    ''' its own.
    ''' </summary>
    Public Sub Start(ByVal Port As Integer)
        m_Listener = New TcpListener(IPAddress.Loopback, Port)
        m_Listener.Start()
        Dim Accept As New Thread(
            Sub()
                Try
                    Do
                        Dim Client As TcpClient = m_Listener.AcceptTcpClient()
                        Dim Serve As New Thread(AddressOf New Session(Me, Client).Run)
                        Serve.IsBackground = True
                        Serve.Start()
                    Loop
                Catch ex As SocketException
                    ' Stop closed the listener.
                Catch ex As ObjectDisposedException
                End Try
            End Sub)
        Accept.IsBackground = True
        Accept.Start()
    End Sub

    Public Sub [Stop]()
        m_Listener.Stop()
    End Sub

    Public Function HasDatabase(ByVal Name As String) As Boolean
        SyncLock m_Databases
            Return m_Databases.ContainsKey(Name)
        End SyncLock
    End Function

    ''' <summary>
    ''' Runs a script in master, batch by batch, split on GO lines. Gives the errors.
    ''' </summary>
    Public Function RunScript(ByVal Script As String) As List(Of String)
        Dim Database As String = "master"
        Dim Errors As New List(Of String)
        For Each Batch As String In Regex.Split(Script, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            If Batch.Trim() = "" Then Continue For
            Dim Outcome As Result = Execute(Database, Batch)
            If Outcome.ErrorNumber <> 0 Then Errors.Add(Outcome.ErrorMessage)
        Next
        Return Errors
    End Function

    ''' <summary>
    ''' Runs one batch of one statement in Database, which a USE statement changes.
    ''' </summary>
    Public Function Execute(ByRef Database As String, ByVal Batch As String) As Result
        Dim Text As String = Batch.Trim()
        Dim Statement As String = Regex.Replace(Text.TrimEnd(";"c), "\s+", " ").Trim()
        Dim Outcome As New Result
        Dim Found As Match
        SyncLock m_Databases
            Dim Objects As Dictionary(Of String, String()) = m_Databases(Database)
            Found = UseStatement.Match(Statement)
            If Found.Success Then
                If m_Databases.ContainsKey(Found.Groups("name").Value) Then
                    Database = m_Databases.Keys.First(Function(Name) String.Equals(Name, Found.Groups("name").Value, StringComparison.OrdinalIgnoreCase))
                Else
                    Fail(Outcome, 911, "Database '" & Found.Groups("name").Value & "' does not exist. Make sure that the name is entered correctly.")
                End If
                Return Outcome
            End If

            If DatabaseList.IsMatch(Statement) Then
                Return Rows("name", m_Databases.Keys)
            End If

            Found = ObjectList.Match(Statement)
            If Found.Success Then
                Dim Type As String = Found.Groups("type").Value.ToUpper()
                Return Rows("name", From Item In Objects Where Item.Value(0) = Type Select Item.Key)
            End If

            Found = HelpText.Match(Statement)
            If Found.Success Then
                Dim Name As String = Found.Groups("name").Value.Replace("''", "'")
                Dim Key As String = Name.Split("."c).Last().Trim("["c, "]"c)
                If Not Objects.ContainsKey(Key) Then
                    Fail(Outcome, 15009, "The object '" & Name & "' does not exist in database '" & Database & "' or is invalid for this operation.")
                    Return Outcome
                End If
                Outcome.Column = "Text"
                Outcome.Rows.AddRange(Regex.Split(Objects(Key)(1), "(?<=\n)").Where(Function(Line) Line <> ""))
                Return Outcome
            End If

            Found = CreateDatabase.Match(Statement)
            If Found.Success Then
                If m_Databases.ContainsKey(Found.Groups("name").Value) Then
                    Fail(Outcome, 1801, "Database '" & Found.Groups("name").Value & "' already exists. Choose a different database name.")
                Else
                    m_Databases.Add(Found.Groups("name").Value, New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase))
                End If
                Return Outcome
            End If

            Found = CreateObject.Match(Statement)
            If Found.Success Then
                If Objects.ContainsKey(Found.Groups("name").Value) Then
                    Fail(Outcome, 2714, "There is already an object named '" & Found.Groups("name").Value & "' in the database.")
                Else
                    Dim Kind As String = Found.Groups("kind").Value.ToUpper()
                    Objects.Add(Found.Groups("name").Value, {If(Kind = "TABLE", "U", Kind.Substring(0, 1)), Text})
                End If
                Return Outcome
            End If
        End SyncLock

        Fail(Outcome, 50000, "The SQL Server stand-in does not support this statement: " & Statement)
        Return Outcome
    End Function

    Private Shared Function Rows(ByVal Column As String, ByVal Values As IEnumerable(Of String)) As Result
        Dim Outcome As New Result
        Outcome.Column = Column
        Outcome.Rows.AddRange(Values.OrderBy(Function(Value) Value, StringComparer.OrdinalIgnoreCase))
        Return Outcome
    End Function

    Private Shared Sub Fail(ByVal Outcome As Result, ByVal Number As Integer, ByVal Message As String)
        Outcome.ErrorNumber = Number
        Outcome.ErrorMessage = Message
    End Sub
End Class
