' Packs a report, its SQL query text, a set of report options and attached files into one XML
' package file, and unpacks it again. Save builds a CyvoFenReport root holding a major.minor
' version, the option keys written by ReportProperties.Save, a report node, a query node filled
' from StoredProcedure.GetQueryString, and one node per attachment. Load rejects a package whose
' version differs from the running program's, then restores the options, title, report text,
' procedure and attachments. Attachments change form along the way: before a save they may be file
' paths, after Load they are byte arrays, and Save accepts both. A caller sets PackageFile, and
' ReportFile for Save, before calling either method.
Imports OneSource.OneSource.File
Imports System.IO
Imports System.Xml
Imports System.Windows.Forms
''' <summary>
''' Holds the state that Save writes and Load fills. Load overwrites the scalar fields but adds to
''' the existing attachment table without clearing it, so an instance that is reused keeps entries
''' from earlier work.
''' </summary>
Public Class ReportPackage
    Private m_Properties As New ReportProperties
    ''' <summary>
    ''' Keys are attachment names. Values are file paths, which Save reads through XMLFromFile, or
    ''' after Load byte arrays, which Save writes back as the text Load read them from.
    ''' </summary>
    Private m_FileList As New Hashtable
    ''' <summary>
    ''' Created once in the constructor and never replaced. Load and GetQueryString change its
    ''' fields in place.
    ''' </summary>
    Private m_Procedure As StoredProcedure
    ''' <summary>
    ''' Holds a path when Save has no Title and reads the file through XMLFromFile. After Load it
    ''' holds the report text itself, which Save writes back unchanged when a Title is set.
    ''' </summary>
    Private m_ReportFile As String
    Private m_PackageFile As String

    ''' <summary>
    ''' The connection string is only passed on to StoredProcedure, which uses it only when
    ''' GetQueryString has to run sp_helptext.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String)
        m_Procedure = New StoredProcedure(ConnectionString)
    End Sub

    Public ReadOnly Property Properties() As ReportProperties
        Get
            Return m_Properties
        End Get
    End Property

    Public Property ReportFile() As String
        Get
            Return m_ReportFile
        End Get
        Set(ByVal value As String)
            m_ReportFile = value
        End Set
    End Property

    Public Property PackageFile() As String
        Get
            Return m_PackageFile
        End Get
        Set(ByVal value As String)
            m_PackageFile = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the live table, so callers add attachments to it directly. Save accepts a value only
    ''' as a path String or a Byte() array.
    ''' </summary>
    Public ReadOnly Property Files() As Hashtable
        Get
            Return m_FileList
        End Get
    End Property

    Public ReadOnly Property Procedure() As StoredProcedure
        Get
            Return m_Procedure
        End Get
    End Property

    Public Sub Save()
        ' Deleting first means the package is built from an empty file. If a later step throws, no
        ' package is left at this path.
        If File.Exists(m_PackageFile) = True Then
            File.Delete(m_PackageFile)
        End If

        Dim FileName, QueryName As String
        Dim xDoc As New OneSource.OneSource.File.XML(m_PackageFile, "")
        xDoc.Create("CyvoFenReport")
        xDoc.CreateXPath("version", "CyvoFenReport", "", "")
        ' Load compares this major.minor string with its own and refuses the file on any
        ' difference.
        xDoc.AppendNode("CyvoFenReport/version", GetThisVersion)
        xDoc.CreateXPath("manifest", "CyvoFenReport", "", "")
        ' The configuration node must exist before ReportProperties.Save runs, because every
        ' option is added beneath it.
        xDoc.CreateXPath("configuration", "CyvoFenReport/manifest", "", "")

        m_Properties.Save(xDoc)

        ' With a Title, the ReportFile string itself is stored after escaping, which matches what
        ' Load puts back into ReportFile. Without one, ReportFile is treated as a path, and the
        ' file name without extension becomes the report name.
        If Properties.Title <> String.Empty Then
            xDoc.CreateXPath("report", "CyvoFenReport", "name", Properties.Title)
            ' The name is placed inside a single-quoted XPath predicate, so a title containing an
            ' apostrophe ends the literal early. The same rule holds for query and attachment
            ' names below.
            xDoc.AppendNode("CyvoFenReport/report[@name='" & Properties.Title & "']", OneSource.OneSource.File.XML.MakeSafeXML(ReportFile))
        Else
            xDoc.CreateXPath("report", "CyvoFenReport", "name", Path.GetFileNameWithoutExtension(ReportFile))
            xDoc.AppendNode("CyvoFenReport/report[@name='" & Path.GetFileNameWithoutExtension(ReportFile) & "']", XMLFromFile(ReportFile))
        End If

        QueryName = m_Procedure.Procedure
        ' In Visual Basic, comparing with = treats Nothing as equal to String.Empty. An unset
        ' Procedure therefore also gets the placeholder name GetObjectsCount.
        If m_Procedure.Procedure = String.Empty Then QueryName = "GetObjectsCount"
        xDoc.CreateXPath("query", "CyvoFenReport", "name", QueryName)
        ' Database is written by enum name (e.g. "CyvoFen") and read back with Enum.Parse, so
        ' renaming an enum member breaks older packages. For the placeholder, this value is
        ' written before GetQueryString forces CyvoFen, and Load ignores it.
        xDoc.CreateAttribute("CyvoFenReport/query[@name='" & QueryName & "']", "database", m_Procedure.Database.ToString)
        ' GetQueryString does not read QueryString. For an empty or placeholder Procedure it also
        ' sets Procedure to "GetObjectsCount" and Database to CyvoFen on m_Procedure, so Procedure
        ' is no longer empty after Save.
        xDoc.AppendNode("CyvoFenReport/query[@name='" & QueryName & "']", XML.MakeSafeXML(m_Procedure.GetQueryString))

        xDoc.CreateXPath("files", "CyvoFenReport", "", "")
        ' Hashtable key order is not insertion order, so the order of file nodes can differ from
        ' the order in which attachments were added.
        For Each FileName In m_FileList.Keys
            xDoc.CreateXPath("file", "CyvoFenReport/files", "name", FileName)
            If TypeOf m_FileList.Item(FileName) Is Byte() Then
                ' Byte arrays come from Load. Decoding them with Encoding.Default reverses the
                ' GetBytes call Load made, giving back the text that was read from the package.
                xDoc.AppendNode("CyvoFenReport/files/file[@name='" & FileName & "']", XML.MakeSafeXML(System.Text.Encoding.Default.GetString(m_FileList.Item(FileName))))
            Else
                ' Any other value is cast to a path. A missing file makes the read throw and ends
                ' Save partway through.
                xDoc.AppendNode("CyvoFenReport/files/file[@name='" & FileName & "']", XMLFromFile(m_FileList.Item(FileName)))
            End If
        Next
        xDoc = Nothing

    End Sub

    ''' <summary>
    ''' Nothing is changed before the version check, so a mismatched package leaves the instance as
    ''' it was.
    ''' </summary>
    Public Sub Load()
        Dim xDoc As New OneSource.OneSource.File.XML(m_PackageFile, "")
        If GetThisVersion <> xDoc.XPathQuery("CyvoFenReport/version").InnerText Then
            ' The package's version goes into the ExpectedVersion argument and the running version
            ' into CurrentVersion. GoodVersion therefore reports the file's version, and
            ' BadVersion reports this program's version.
            Throw New ReportVersionException("Version does not match", xDoc.XPathQuery("CyvoFenReport/version").InnerText, GetThisVersion)
        End If
        m_Properties.Load(xDoc)
        ' The title comes from the report node's name attribute. For a package saved without a
        ' Title, that is the report file name without its extension.
        m_Properties.Title = xDoc.XPathQuery("CyvoFenReport/report").Attributes.ItemOf("name").Value
        ' ReportFile now holds the report text rather than a path. That is why a Save after Load
        ' writes it directly whenever the Title is not empty.
        m_ReportFile = xDoc.XPathQuery("CyvoFenReport/report").InnerText
        m_Procedure.Procedure = xDoc.XPathQuery("CyvoFenReport/query").Attributes.ItemOf("name").Value
        ' The check ignores case. Only a real procedure restores its saved text and database, and
        ' the placeholder keeps whatever QueryString and Database were before.
        If m_Procedure.Procedure.ToLower <> "getobjectscount" Then

            m_Procedure.QueryString = xDoc.XPathQuery("CyvoFenReport/query").InnerText
            ' Enum.Parse with two arguments matches case-sensitively. It throws for a name that is
            ' not a Databases member, and it throws when the database attribute is missing.
            m_Procedure.Database = [Enum].Parse(GetType(Databases), xDoc.XPathQuery("CyvoFenReport/query").Attributes.ItemOf("database").Value)

        Else
            ' Resetting to empty lets the next GetQueryString rebuild the placeholder text instead
            ' of looking up a procedure named GetObjectsCount.
            m_Procedure.Procedure = String.Empty
        End If


        ' Reads the same option keys a second time. Title is not touched by ReportProperties.Load,
        ' so the value set just above stays.
        m_Properties.Load(xDoc)


        ' A package with no files node simply leaves the attachment table as it was.
        If xDoc.XPathQuery("CyvoFenReport/files") Is Nothing = False Then
            Dim xNode As XmlNode
            For Each xNode In xDoc.XPathQuery("CyvoFenReport/files").SelectNodes("file")
                Try
                    ' Hashtable.Add throws on a key that is already present, and the empty Catch
                    ' swallows that error. A name already in the table, or repeated in the file,
                    ' keeps its first value, and a node without a name attribute is skipped.
                    m_FileList.Add(xNode.Attributes.ItemOf("name").Value, System.Text.Encoding.Default.GetBytes(xNode.InnerText))
                Catch
                End Try
            Next
        End If
        xDoc = Nothing
    End Sub

    ''' <summary>
    ''' Save stores these by member name and Load parses them by name, so the names are part of the
    ''' file format. The numbers 0 and 1 are not stored.
    ''' </summary>
    Public Enum Databases As Integer
        CyvoFen
        NSPortal
    End Enum

    ''' <summary>
    ''' Supplies the query text for the package in one of three ways: a fixed placeholder procedure,
    ''' a script file, or the definition fetched from the database.
    ''' </summary>
    Public Class StoredProcedure
        Public Database As Databases
        Public Procedure As String
        Public ProcedurePath As String
        ''' <summary>
        ''' Load sets this and ToString returns it, but GetQueryString never reads it. Save
        ''' therefore regenerates the text from ProcedurePath or the database.
        ''' </summary>
        Public QueryString As String
        Public ConnectionString As String

        ''' <summary>
        ''' When True and Procedure names a real procedure, GetQueryString reads ProcedurePath
        ''' instead of asking the database.
        ''' </summary>
        Private m_SprocFromFile As Boolean = False
        Public Property SprocFromFile() As Boolean
            Get
                Return m_SprocFromFile
            End Get
            Set(ByVal value As Boolean)
                m_SprocFromFile = value
            End Set
        End Property


        Public Sub New(ByVal ConnectionString As String)
            Me.ConnectionString = ConnectionString
        End Sub

        Public Overrides Function ToString() As String
            Return QueryString
        End Function


        ''' <summary>
        ''' The checks run in order, and the placeholder test comes first. A placeholder name wins
        ''' even when SprocFromFile is True.
        ''' </summary>
        Public Function GetQueryString() As String
            Dim Text As String = String.Empty
            If Procedure = String.Empty OrElse Procedure.ToLower = "getobjectscount" Then
                Database = Databases.CyvoFen
                Procedure = "GetObjectsCount"
                ' The placeholder script contains a GO separator on its own line after the CREATE
                ' statement.
                Text = "CREATE PROCEDURE [dbo].[GetObjectsCount] AS Select Count(*) from sysobjects" & System.Environment.NewLine & "GO"
            ElseIf m_SprocFromFile = True Then
                ' A missing file yields an empty string rather than an exception, and Save then
                ' writes an empty query node.
                If File.Exists(ProcedurePath) Then
                    Text = File.ReadAllText(ProcedurePath)
                End If

            Else

                Dim Table As DataTable
                Dim Con As New CyvoFenSQLClient(ConnectionString)
                ' The name goes inside a quoted T-SQL literal, so each apostrophe is doubled: a
                ' name such as it's becomes 'it''s'.
                Table = Con.ExecuteDataTable("exec sp_helptext '" & Procedure.Replace("'", "''") & "'", "")
                ' If no table comes back, Text stays empty.
                If Table Is Nothing = False Then
                    Dim Row As DataRow
                    For Each Row In Table.Rows
                        ' The first column of each row is appended in row order with no separator
                        ' added between rows.
                        Text = Text & Row.Item(0)
                    Next
                End If
                Table = Nothing

                Con = Nothing
            End If
            Return Text

        End Function

    End Class

    ''' <summary>
    ''' Carries both version strings so a caller can report which versions disagreed.
    ''' </summary>
    Public Class ReportVersionException : Inherits System.Exception
        Dim m_ExpectedVersion, m_CurrentVersion As String

        Public Sub New(ByVal Message As String, ByVal ExpectedVersion As String, ByVal CurrentVersion As String)
            MyBase.New(Message)
            m_ExpectedVersion = ExpectedVersion
            m_CurrentVersion = CurrentVersion
        End Sub

        Public ReadOnly Property GoodVersion() As String
            Get
                Return m_ExpectedVersion
            End Get
        End Property

        Public ReadOnly Property BadVersion() As String
            Get
                Return m_CurrentVersion
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Report options saved as add key/value pairs under CyvoFenReport/manifest/configuration.
    ''' Title is saved separately as the report node's name. ServerURL and ConfigID are not written
    ''' here.
    ''' </summary>
    Public Class ReportProperties
        Dim m_Title As String = ""
        Dim m_ServerURL As String = ""
        Dim m_Description As String = ""
        Dim m_ConfigID As Integer = 0
        Dim m_Enabled As Boolean = True
        Dim m_UseStartEndDates As Boolean = True
        Dim m_UseEndDate As Boolean = False
        Dim m_UseDateToProc As Boolean = False
        Dim m_Unit As Boolean = True
        Dim m_District As Boolean = True
        Dim m_Region As Boolean = True
        Dim m_All As Boolean = True
        Dim m_DisplayParameters As Boolean = False
        Dim m_DateSelect As Boolean = False
        Dim m_Day As Boolean = True
        Dim m_Week As Boolean = False
        Dim m_FlashPayPeriod As Boolean = False
        Dim m_CommitedPayPeriod As Boolean = False
        Dim m_Period As Boolean = False
        Dim m_Month As Boolean = False
        Dim m_Quarter As Boolean = False

        ''' <summary>
        ''' Each option becomes an add element keyed by name under the configuration node, with its
        ''' value in a value attribute. Keys must match exactly the ones Load looks up.
        ''' </summary>
        Public Sub Save(ByVal xDoc As OneSource.OneSource.File.XML)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "Enabled")
            ' The Boolean is passed as it is, and Load converts the stored value back to Boolean.
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='Enabled']", "value", Enabled)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "UseStartEndDates")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='UseStartEndDates']", "value", UseStartEndDates)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "UseEndDate")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='UseEndDate']", "value", UseEndDate)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "UseDateToProc")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='UseDateToProc']", "value", UseDateToProc)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "Unit")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='Unit']", "value", Unit)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "District")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='District']", "value", District)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "Region")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='Region']", "value", Region)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "All")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='All']", "value", All)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "DisplayParameters")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='DisplayParameters']", "value", DisplayParameters)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "DateSelect")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='DateSelect']", "value", DateSelect)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "Day")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='Day']", "value", Day)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "Week")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='Week']", "value", Week)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "FlashPayPeriod")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='FlashPayPeriod']", "value", FlashPayPeriod)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "CommitedPayPeriod")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='CommitedPayPeriod']", "value", CommitedPayPeriod)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "Period")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='Period']", "value", Period)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "Month")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='Month']", "value", Month)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "Quarter")
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='Quarter']", "value", Quarter)

            xDoc.CreateXPath("add", "CyvoFenReport/manifest/configuration", "key", "Description")
            ' Only Description is escaped, because it is the one free-text value. The getter
            ' supplies Title when no description is set, so that value is what gets written.
            xDoc.CreateAttribute("CyvoFenReport/manifest/configuration/add[@key='Description']", "value", OneSource.OneSource.File.XML.MakeSafeXML(Description))

        End Sub

        ''' <summary>
        ''' Values are matched by key, so the order here does not need to follow Save. The ""
        ''' argument is passed as the fallback for a missing value.
        ''' </summary>
        Public Sub Load(ByVal xDoc As OneSource.OneSource.File.XML)
            Enabled = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='Enabled']", "value", "")
            UseStartEndDates = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='UseStartEndDates']", "value", "")
            UseEndDate = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='UseEndDate']", "value", "")
            UseDateToProc = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='UseDateToProc']", "value", "")
            Unit = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='Unit']", "value", "")
            District = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='District']", "value", "")
            Region = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='Region']", "value", "")
            All = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='All']", "value", "")
            ' Only this key has a guard: if the value cannot become a Boolean, DisplayParameters
            ' becomes False. A failed conversion on any other key ends Load with an exception.
            Try
                DisplayParameters = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='DisplayParameters']", "value", "")
            Catch ex As Exception
                DisplayParameters = False
            End Try
            DateSelect = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='DateSelect']", "value", "")
            Day = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='Day']", "value", "")
            Week = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='Week']", "value", "")
            FlashPayPeriod = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='FlashPayPeriod']", "value", "")
            CommitedPayPeriod = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='CommitedPayPeriod']", "value", "")
            Month = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='Month']", "value", "")
            Quarter = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='Quarter']", "value", "")
            Period = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='Period']", "value", "")
            ' If the package stored the Title as a fallback, it now becomes an explicit
            ' description. For example, Title "Sales" with no description is saved as Description
            ' "Sales", and after Load, renaming Title no longer changes Description.
            Description = xDoc.GetConfigValue("CyvoFenReport/manifest/configuration/add[@key='Description']", "value", "")
        End Sub

        ''' <summary>
        ''' Category groups the property in a property grid. DefaultValue matches the field's
        ''' initial value, and the grid shows a value in bold when it differs from this, so keep the
        ''' two in step.
        ''' </summary>
        <System.ComponentModel.Category("Date Parameter Options"), _
        System.ComponentModel.DefaultValue(True), _
        System.ComponentModel.Browsable(True)> _
        Public Property UseStartEndDates() As Boolean
            Get
                Return m_UseStartEndDates
            End Get
            Set(ByVal value As Boolean)
                m_UseStartEndDates = value
            End Set
        End Property
        <System.ComponentModel.Category("Date Parameter Options"), _
        System.ComponentModel.DefaultValue(False), _
        System.ComponentModel.Browsable(True)> _
        Public Property UseEndDate() As Boolean
            Get
                Return m_UseEndDate
            End Get
            Set(ByVal value As Boolean)
                m_UseEndDate = value
            End Set
        End Property
        <System.ComponentModel.Category("Date Parameter Options"), _
       System.ComponentModel.DefaultValue(False), _
       System.ComponentModel.Browsable(True)> _
        Public Property UseDateToProc() As Boolean
            Get
                Return m_UseDateToProc
            End Get
            Set(ByVal value As Boolean)
                m_UseDateToProc = value
            End Set
        End Property
        <System.ComponentModel.Category("Date Range Types"), _
       System.ComponentModel.DefaultValue(False), _
       System.ComponentModel.Browsable(True)> _
        Public Property DateSelect() As Boolean
            Get
                Return m_DateSelect
            End Get
            Set(ByVal value As Boolean)
                m_DateSelect = value
            End Set
        End Property
        <System.ComponentModel.Category("Date Range Types"), _
        System.ComponentModel.DefaultValue(True), _
        System.ComponentModel.Browsable(True)> _
        Public Property Day() As Boolean
            Get
                Return m_Day
            End Get
            Set(ByVal value As Boolean)
                m_Day = value
            End Set
        End Property
        <System.ComponentModel.Category("Date Range Types"), _
       System.ComponentModel.DefaultValue(False), _
       System.ComponentModel.Browsable(True)> _
        Public Property Week() As Boolean
            Get
                Return m_Week
            End Get
            Set(ByVal value As Boolean)
                m_Week = value
            End Set
        End Property
        <System.ComponentModel.Category("Date Range Types"), _
       System.ComponentModel.DefaultValue(False), _
       System.ComponentModel.Browsable(True)> _
        Public Property FlashPayPeriod() As Boolean
            Get
                Return m_FlashPayPeriod
            End Get
            Set(ByVal value As Boolean)
                m_FlashPayPeriod = value
            End Set
        End Property
        <System.ComponentModel.Category("Date Range Types"), _
        System.ComponentModel.DefaultValue(False), _
        System.ComponentModel.Browsable(True)> _
        Public Property CommitedPayPeriod() As Boolean
            Get
                Return m_CommitedPayPeriod
            End Get
            Set(ByVal value As Boolean)
                m_CommitedPayPeriod = value
            End Set
        End Property
        <System.ComponentModel.Category("Date Range Types"), _
        System.ComponentModel.DefaultValue(False), _
        System.ComponentModel.Browsable(True)> _
        Public Property Period() As Boolean
            Get
                Return m_Period
            End Get
            Set(ByVal value As Boolean)
                m_Period = value
            End Set
        End Property
        <System.ComponentModel.Category("Date Range Types"), _
        System.ComponentModel.DefaultValue(False), _
        System.ComponentModel.Browsable(True)> _
        Public Property Month() As Boolean
            Get
                Return m_Month
            End Get
            Set(ByVal value As Boolean)
                m_Month = value
            End Set
        End Property
        <System.ComponentModel.Category("Date Range Types"), _
        System.ComponentModel.DefaultValue(False), _
        System.ComponentModel.Browsable(True)> _
        Public Property Quarter() As Boolean
            Get
                Return m_Quarter
            End Get
            Set(ByVal value As Boolean)
                m_Quarter = value
            End Set
        End Property
        <System.ComponentModel.Category("Report Type Options"), _
                System.ComponentModel.DefaultValue(True), _
                System.ComponentModel.Browsable(True)> _
        Public Property Unit() As Boolean
            Get
                Return m_Unit
            End Get
            Set(ByVal value As Boolean)
                m_Unit = value
            End Set
        End Property
        <System.ComponentModel.Category("Report Type Options"), _
                System.ComponentModel.DefaultValue(True), _
                System.ComponentModel.Browsable(True)> _
        Public Property District() As Boolean
            Get
                Return m_District
            End Get
            Set(ByVal value As Boolean)
                m_District = value
            End Set
        End Property
        <System.ComponentModel.Category("Report Type Options"), _
                System.ComponentModel.DefaultValue(True), _
                System.ComponentModel.Browsable(True)> _
        Public Property Region() As Boolean
            Get
                Return m_Region
            End Get
            Set(ByVal value As Boolean)
                m_Region = value
            End Set
        End Property

        <System.ComponentModel.Category("Report Type Options"), _
                System.ComponentModel.DefaultValue(True), _
                System.ComponentModel.Browsable(True)> _
        Public Property All() As Boolean
            Get
                Return m_All
            End Get
            Set(ByVal value As Boolean)
                m_All = value
            End Set
        End Property

        <System.ComponentModel.Category("Display Reporting Services Parameters"), _
       System.ComponentModel.DefaultValue(False), _
       System.ComponentModel.Browsable(True)> _
        Public Property DisplayParameters() As Boolean
            Get
                Return m_DisplayParameters
            End Get
            Set(ByVal value As Boolean)
                m_DisplayParameters = value
            End Set
        End Property

        ''' <summary>
        ''' Browsable(False) hides the property from a property grid. It stays fully usable from
        ''' code and is still saved as described above.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Title() As String
            Get
                Return m_Title
            End Get
            Set(ByVal value As String)
                m_Title = value
            End Set
        End Property
        <System.ComponentModel.Browsable(False)> _
        Public Property Enabled() As Boolean
            Get
                Return m_Enabled
            End Get
            Set(ByVal value As Boolean)
                m_Enabled = value
            End Set
        End Property
        <System.ComponentModel.Browsable(False)> _
        Public Property ServerURL() As String
            Get
                Return m_ServerURL
            End Get
            Set(ByVal value As String)
                m_ServerURL = value
            End Set
        End Property
        <System.ComponentModel.Browsable(False)> _
        Public Property Description() As String
            Get
                ' An empty description falls back to the Title, and it only reads as empty when
                ' both are empty.
                If m_Description = "" Then Return m_Title
                Return m_Description
            End Get
            Set(ByVal value As String)
                m_Description = value
            End Set
        End Property
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property ConfigID() As Integer
            Get
                Return m_ConfigID
            End Get
        End Property
    End Class


    Private Function GetThisVersion() As String
        Return Application.ProductVersion.Split(".")(0) & "." & Application.ProductVersion.Split(".")(1)
    End Function

    ''' <summary>
    ''' Returns a file's contents as escaped text ready to be placed inside an XML node. Save uses
    ''' it for the report file when there is no Title and for path-valued attachments.
    ''' </summary>
    Private Function XMLFromFile(ByVal FileName As String) As String
        Dim Text As String = String.Empty
        ' The extension includes its dot and the test is a case-sensitive substring match. ".rdlc"
        ' counts as text because it contains "rdl", but ".RDL" does not and takes the byte path.
        If Path.GetExtension(FileName).Contains("sql") OrElse Path.GetExtension(FileName).Contains("txt") OrElse Path.GetExtension(FileName).Contains("rdl") Then
            Text = File.ReadAllText(FileName)
        Else
            ' Other files are decoded byte for byte with Encoding.Default, the same encoding Load
            ' uses to turn node text back into bytes.
            Text = System.Text.Encoding.Default.GetString(File.ReadAllBytes(FileName))
        End If

        Return XML.MakeSafeXML(Text)
    End Function

End Class
