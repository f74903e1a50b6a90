Imports CyvoFen.ReportPackager

''' <summary>
''' Each test builds a package in a new temporary folder and saves it, then reads the written XML
''' directly or loads a second package from the same file.
''' </summary>
Public Class ReportPackageTests
    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so each test writes into its own
    ''' folder and saved packages never collide.
    ''' </summary>
    Private ReadOnly Folder As String = NewFolder()
    Private Const Report As String = "<Report xmlns=""x"">" & vbCrLf & "  <Body a=""1 &amp; 2"">'quoted' & ""text""</Body>" & vbCrLf & "</Report>"

    Private Function NewPackage() As ReportPackage
        Dim Package As New ReportPackage("")
        Package.ReportFile = WriteFile(Folder, "Sales.rdl", Report)
        Package.PackageFile = Path.Combine(Folder, "Sales.nsr")
        Package.Files.Add("logo.txt", WriteFile(Folder, "logo.txt", "logo & <b>"))
        Package.Files.Add("sub.rdl", WriteFile(Folder, "sub.rdl", "<Sub a=""1""/>"))
        Return Package
    End Function

    ''' <summary>
    ''' The new package is given only the file path, so everything the assertions see must have been
    ''' read back from the saved file.
    ''' </summary>
    Private Function Reload(ByVal Saved As ReportPackage) As ReportPackage
        Dim Loaded As New ReportPackage("")
        Loaded.PackageFile = Saved.PackageFile
        Loaded.Load()
        Return Loaded
    End Function

    <Fact>
    Public Sub SaveWritesVersionConfigurationReportQueryAndFiles()
        Dim Package As ReportPackage = NewPackage()
        Package.Properties.Week = True
        Package.Save()

        Dim Xml As New XmlDocument
        Xml.Load(Package.PackageFile)
        Assert.Equal(String.Join(".", Application.ProductVersion.Split("."c).Take(2)), Xml.SelectSingleNode("CyvoFenReport/version").InnerText)
        Dim Keys As IEnumerable(Of String) = Xml.SelectNodes("CyvoFenReport/manifest/configuration/add").Cast(Of XmlElement)().Select(Function(Add) Add.GetAttribute("key"))
        ' Assert.Equal compares the sequences element by element, so the configuration entries
        ' must be written in exactly this order.
        Assert.Equal({"Enabled", "UseStartEndDates", "UseEndDate", "UseDateToProc", "Unit", "District", "Region", "All", "DisplayParameters", "DateSelect", "Day", "Week", "FlashPayPeriod", "CommitedPayPeriod", "Period", "Month", "Quarter", "Description"}, Keys)
        Assert.Equal("True", Xml.SelectSingleNode("//add[@key='Week']/@value").Value)
        Assert.Equal(Report, Xml.SelectSingleNode("CyvoFenReport/report[@name='Sales']").InnerText)
        ' No procedure was set on this package, yet the saved file still holds a GetObjectsCount
        ' query.
        Assert.StartsWith("CREATE PROCEDURE [dbo].[GetObjectsCount]", Xml.SelectSingleNode("CyvoFenReport/query[@name='GetObjectsCount']").InnerText)
        Assert.Equal("logo & <b>", Xml.SelectSingleNode("CyvoFenReport/files/file[@name='logo.txt']").InnerText)
        Assert.Equal("<Sub a=""1""/>", Xml.SelectSingleNode("CyvoFenReport/files/file[@name='sub.rdl']").InnerText)
    End Sub

    <Fact>
    Public Sub LoadGivesBackWhatSaveWrote()
        Dim Script As String = "CREATE PROCEDURE GetSales AS" & vbCrLf & "SELECT 'a & b' AS [<x>]"
        Dim Saved As ReportPackage = NewPackage()
        Saved.Procedure.Procedure = "GetSales"
        Saved.Procedure.ProcedurePath = WriteFile(Folder, "GetSales.sql", Script)
        Saved.Procedure.SprocFromFile = True
        Saved.Procedure.Database = ReportPackage.Databases.NSPortal
        ' Every flag is saved as the opposite of its default, so one that is not read back shows.
        Dim Flags As String() = {"Enabled", "UseStartEndDates", "UseEndDate", "UseDateToProc", "Unit", "District", "Region", "All", "DisplayParameters", "DateSelect", "Day", "Week", "FlashPayPeriod", "CommitedPayPeriod", "Period", "Month", "Quarter"}
        For Each Flag As String In Flags
            ' CallByName returns the property as an Object, so CBool is needed before Not can flip
            ' it.
            CallByName(Saved.Properties, Flag, CallType.Let, Not CBool(CallByName(Saved.Properties, Flag, CallType.Get)))
        Next
        Saved.Properties.Description = "[Acme] ""Q&A"" <sales>"
        Saved.Save()

        Dim Loaded As ReportPackage = Reload(Saved)
        Assert.Equal("Sales", Loaded.Properties.Title)
        Assert.Equal(Report, Loaded.ReportFile)
        Assert.Equal("GetSales", Loaded.Procedure.Procedure)
        ' QueryString holds the script text that was read from ProcedurePath, not the path itself.
        Assert.Equal(Script, Loaded.Procedure.QueryString)
        Assert.Equal(ReportPackage.Databases.NSPortal, Loaded.Procedure.Database)
        For Each Flag As String In Flags
            Assert.Equal(CallByName(Saved.Properties, Flag, CallType.Get), CallByName(Loaded.Properties, Flag, CallType.Get))
        Next
        Assert.Equal("[Acme] ""Q&A"" <sales>", Loaded.Properties.Description)
        Assert.Equal({"logo.txt", "sub.rdl"}, Loaded.Files.Keys.Cast(Of String)().OrderBy(Function(Name) Name))
        ' The texts are plain ASCII, so decoding them with Encoding.Default gives back exactly
        ' what WriteFile wrote.
        Assert.Equal("logo & <b>", Text.Encoding.Default.GetString(CType(Loaded.Files("logo.txt"), Byte())))
        Assert.Equal("<Sub a=""1""/>", Text.Encoding.Default.GetString(CType(Loaded.Files("sub.rdl"), Byte())))
    End Sub

    <Fact>
    Public Sub LoadedPackageWithPlaceholderProcedureSavesAgain()
        Dim Saved As ReportPackage = NewPackage()
        Saved.Save()
        Dim Loaded As ReportPackage = Reload(Saved)
        Assert.Equal("", Loaded.Procedure.Procedure)

        Loaded.Save()
        ' This reloads the second save, showing that file contents held as bytes after a load are
        ' written out again.
        Assert.Equal("logo & <b>", Text.Encoding.Default.GetString(CType(Reload(Loaded).Files("logo.txt"), Byte())))
    End Sub

    <Fact>
    Public Sub LoadRefusesPackageOfAnotherVersion()
        Dim Saved As ReportPackage = NewPackage()
        Saved.Save()
        Dim Xml As New XmlDocument
        Xml.Load(Saved.PackageFile)
        Dim ThisVersion As String = Xml.SelectSingleNode("CyvoFenReport/version").InnerText
        ' Any version other than the one this program writes makes Load throw.
        Xml.SelectSingleNode("CyvoFenReport/version").InnerText = "0.1"
        Xml.Save(Saved.PackageFile)

        Dim Refused As ReportPackage.ReportVersionException = Assert.Throws(Of ReportPackage.ReportVersionException)(Sub() Reload(Saved))
        ' GoodVersion carries the version found in the file, and BadVersion carries the version
        ' this program writes.
        Assert.Equal("0.1", Refused.GoodVersion)
        Assert.Equal(ThisVersion, Refused.BadVersion)
    End Sub

End Class
