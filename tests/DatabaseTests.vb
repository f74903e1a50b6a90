Imports System.Data
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets
Imports CyvoFen.ReportPackager

''' <summary>
''' The SQL Server stand-in with its sample script, on a free loopback port.
''' </summary>
Public Class StandIn
    Implements IDisposable

    ''' <summary>
    ''' One server serves every test in the class, so objects a test creates, such as the Regions
    ''' table or the AddedLater procedure, stay there for the tests that run after it.
    ''' </summary>
    Public ReadOnly Server As New SqlServer.Server

    Public Sub New()
        ' RunScript follows the script's USE statements, and any error it returns fails the
        ' fixture; the tests expect cyvofen to hold the Units table, the UnitNames view and the
        ' GetUnits and GetUnitSales procedures.
        Assert.Empty(Server.RunScript(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample.sql"))))
        Server.Start(0)
    End Sub

    ''' <summary>
    ''' Any user and password log in and only the database is checked, so "nowhere" gets the login
    ''' errors 4060 and 18456.
    ''' </summary>
    Public Function ConnectionString(Optional ByVal Database As String = "cyvofen") As String
        Return "server=127.0.0.1," & Server.Port & ";database=" & Database & ";user id=sa;password=any;Connect Timeout=2"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Stop()
    End Sub
End Class

Public Class DatabaseTests
    Implements IClassFixture(Of StandIn)

    Private ReadOnly Database As StandIn
    Private ReadOnly Folder As String = NewFolder()

    Public Sub New(ByVal Database As StandIn)
        Me.Database = Database
    End Sub

    <Fact>
    Public Sub ConfigurationTestReportsEachOutcome()
        ' Opening a listener on port 0 and stopping it at once gives a port where nothing listens,
        ' so a connection to NotRunning is refused.
        Dim Closed As New TcpListener(IPAddress.Loopback, 0)
        Closed.Start()
        Dim NotRunning As String = "server=127.0.0.1," & CType(Closed.LocalEndpoint, IPEndPoint).Port & ";database=cyvofen;user id=sa;password=any;Connect Timeout=1"
        Closed.Stop()

        Using Dialog As New ConnectionDialog
            Dialog.Show()
            ' Gives the text of the one message box that clicking Test shows; Single fails if it
            ' shows none or several.
            Dim Test As Func(Of String, String) =
                Function(Connection)
                    Dialog.txtConnectionString.Text = Connection
                    Return MessageBoxes(Sub() Dialog.cmdTest.PerformClick()).Single()
                End Function
            Assert.Equal("Database Connection Successful", Test(Database.ConnectionString()))
            ' A missing database gives the same message as an unreachable server; only a string
            ' the connection-string parser rejects gets a different one.
            Assert.Equal("Invalid Connection String." & vbCrLf & "Unable to connect using speficied information.", Test(Database.ConnectionString("nowhere")))
            Assert.Equal("Invalid Connection String." & vbCrLf & "Unable to connect using speficied information.", Test(NotRunning))
            Assert.StartsWith("Your connection string appears to be invalid. " & vbCrLf, Test("server=127.0.0.1;bogus"))
        End Using
    End Sub

    <Fact>
    Public Sub EditorListsProceduresAndSavesTheChosenScript()
        ' The first listing fails on the database that doesn't exist, and it succeeds once the
        ' package's own connection string names cyvofen.
        Settings.ConnectionString = Database.ConnectionString("nowhere")
        Dim Editor As ReportPackageEditor = Shown(New ReportPackageEditor())
        Dim Items As Func(Of IEnumerable(Of String)) = Function() Editor.cmbProc.Items.Cast(Of Object)().Select(Function(Item) Editor.cmbProc.GetItemText(Item)).ToList()

        ' Index 3 is the first entry after the three fixed ones.
        Assert.Equal({"Your connection string appears to be invalid. Check Tools->Options."}, MessageBoxes(Sub() Editor.cmbProc.SelectedIndex = 3))
        Editor.ReportPackage.Procedure.ConnectionString = Database.ConnectionString()
        Editor.cmbProc.SelectedIndex = 3
        Assert.Equal({"Select One...", "No Stored Procedure Required", "From File", "GetUnits", "GetUnitSales"}, Items())
        ' This is called on the server directly, outside TCP. The CR LF and the doubled quote
        ' check that the text is saved as written, and AddedLater sorts before GetUnits without
        ' regard to case, so it takes index 3.
        Database.Server.Execute("cyvofen", "CREATE PROC [dbo].[AddedLater] AS" & vbCrLf & "SELECT 'it''s' AS Quote")
        Editor.btnRefresh.PerformClick()
        Assert.Equal({"Select One...", "No Stored Procedure Required", "From File", "AddedLater", "GetUnits", "GetUnitSales"}, Items())

        Editor.cmbProc.SelectedIndex = 3
        Editor.txtReportFileName.Text = WriteFile(Folder, "Units.rdl", "<Report/>")
        Editor.cmbDateType.SelectedItem = "No Date Parameters"
        Assert.True(CBool(Editor.SaveToObject()), Editor.ErrorMessage)
        Editor.ReportPackage.PackageFile = Path.Combine(Folder, "Units.nsr")
        Editor.ReportPackage.Save()

        Dim Xml As New XmlDocument
        Xml.Load(Editor.ReportPackage.PackageFile)
        ' The sp_helptext rows join back into the full text, and the package writer stores line
        ' breaks as character references, so the CR survives the reload.
        Assert.Equal("CREATE PROC [dbo].[AddedLater] AS" & vbCrLf & "SELECT 'it''s' AS Quote", Xml.SelectSingleNode("CyvoFenReport/query[@name='AddedLater']").InnerText)
    End Sub

    <Fact>
    Public Sub ClientListsTheCatalog()
        Dim Client As New CyvoFenSQLClient(Database.ConnectionString())
        Assert.True(Client.TestConnection())
        ' The server's plain DONE token carries no row count, so SqlClient reports -1.
        Assert.Equal(-1, Client.ExecuteNonQuery("CREATE TABLE Regions (RegionID int)"))
        Assert.Equal({"cyvofen", "master"}, Client.GetDatabaseList())
        Assert.Equal({"Regions", "Units"}, Client.GetTableList("cyvofen"))
        Assert.Equal({"UnitNames"}, Client.GetViewList("cyvofen"))
        ' Contains is used because the shared fixture may already hold AddedLater from the editor
        ' test.
        Assert.Contains("GetUnitSales", Client.GetSPList("cyvofen"))
        Assert.Null(Client.GetSPList("master"))
    End Sub

    <Fact>
    Public Sub ClientReadsQueryResults()
        Dim Client As New CyvoFenSQLClient(Database.ConnectionString())
        Dim HelpText As String = "exec sp_helptext 'GetUnits'"
        ' Each row but the last keeps the line feed it was split after, and removing vbCr lets
        ' sample.sql use either LF or CR LF.
        Dim Lines As String() = {"CREATE PROCEDURE GetUnits AS" & vbLf, "SELECT UnitID, Name" & vbLf, "FROM Units" & vbLf, "ORDER BY Name"}

        Dim Reader As SqlDataReader = Client.ExecuteReader(HelpText)
        Dim Read As New List(Of String)
        While Reader.Read()
            Read.Add(Reader.GetString(0))
        End While
        ' The reader keeps the connection open, so the test closes both itself.
        Reader.Close()
        Client.SQLConnection.Close()
        Assert.Equal(Lines, Read.Select(Function(Line) Line.Replace(vbCr, "")))

        Assert.Equal(Lines, Client.ExecuteDataTable(HelpText).Rows.Cast(Of DataRow)().Select(Function(Row) CStr(Row(0)).Replace(vbCr, "")))
        Assert.Equal(Lines(0), CStr(Client.ExecuteDataRow(HelpText)(0)).Replace(vbCr, ""))
        Assert.Equal(Lines(0), CStr(Client.ExecuteValue(HelpText)).Replace(vbCr, ""))
        Dim Tables As DataSet = Client.ExecuteDataSet(HelpText)
        Assert.Equal("Text", Tables.Tables.Cast(Of DataTable)().Single().Columns(0).ColumnName)
        Assert.Equal(4, Tables.Tables(0).Rows.Count)
        ' Each call above closes the connection again when it is done.
        Assert.Equal(ConnectionState.Closed, Client.SQLConnection.State)
    End Sub

    <Fact>
    Public Sub ClientReportsServerErrors()
        Dim Refused As New CyvoFenSQLClient(Database.ConnectionString("nowhere"))
        ' A refused login leaves SQLConnection as Nothing and keeps the first error, 4060, in
        ' SQLError.
        Assert.Null(Refused.SQLConnection)
        Assert.StartsWith("Cannot open database ""nowhere"" requested by the login.", Refused.SQLError.Message)

        Dim Client As New CyvoFenSQLClient(Database.ConnectionString())
        Dim Missing As SqlException = Assert.Throws(Of SqlException)(Sub() Client.ExecuteDataTable("exec sp_helptext 'NoSuchProc'"))
        Assert.Equal("The object 'NoSuchProc' does not exist in database 'cyvofen' or is invalid for this operation.", Missing.Errors(0).Message)
        Assert.StartsWith("The SQL Server stand-in does not support this statement", Assert.Throws(Of SqlException)(Sub() Client.ExecuteValue("SELECT 1")).Message)

        ' A failed statement or listing leaves the connection closed, so the next call can open it.
        For Each Failing As Action In {Sub() Client.ExecuteNonQuery("SELECT 1"), Sub() Client.ExecuteValue("SELECT 1"), Sub() Client.ExecuteDataTable("SELECT 1"), Sub() Client.ExecuteDataSet("SELECT 1"),
                                       Sub() Client.GetTableList("nowhere"), Sub() Client.GetViewList("nowhere"), Sub() Client.GetSPList("nowhere")}
            ' Every action fails, because SELECT 1 is unsupported and nowhere is no database on
            ' the server.
            Assert.Throws(Of SqlException)(Failing)
            Assert.Equal(ConnectionState.Closed, Client.SQLConnection.State)
        Next

        ' After listing master's procedures, the client is back in its own database.
        Client.GetSPList("master")
        ' The four rows are GetUnits' four lines, since in master sp_helptext would fail with
        ' 15009.
        Assert.Equal(4, Client.ExecuteDataTable("exec sp_helptext 'GetUnits'").Rows.Count)
    End Sub

End Class
