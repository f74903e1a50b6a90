Imports CyvoFen.ReportPackager

''' <summary>
''' Settings persists between tests, so the tests that depend on the company name set it first.
''' </summary>
Public Class EditorTests
    Private ReadOnly Folder As String = NewFolder()

    <Fact>
    Public Sub ConfigurationOkStoresCompanyNameTrimmedAndConnectionString()
        Using Dialog As New ConnectionDialog
            Dialog.Show()
            ' OK trims the spaces around the company name but stores the connection string exactly
            ' as typed.
            Dialog.txtCompanyName.Text = "  Acme Corp  "
            Dialog.txtConnectionString.Text = "server=localhost;database=sales;user id=sa;password=any"
            Dialog.OK_Button.PerformClick()
            Assert.Equal(DialogResult.OK, Dialog.DialogResult)
        End Using
        Assert.Equal("Acme Corp", Settings.CompanyName)
        Assert.Equal("server=localhost;database=sales;user id=sa;password=any", Settings.ConnectionString)
    End Sub

    <Fact>
    Public Sub MainFormStartsAnEditorAndSavesItsPackage()
        Settings.CompanyName = "Acme"
        Using Main As New MainForm
            Main.Show()
            ' Save is enabled at once, and the form holds exactly one editor in pnlReportHolder.
            Assert.True(Main.btnSave.Enabled)
            Dim Editor As ReportPackageEditor = Main.pnlReportHolder.Controls.OfType(Of ReportPackageEditor)().Single()
            Editor.txtReportFileName.Text = WriteFile(Folder, "Sales.rdl", "<Report/>")
            ' Index 1 is "No Stored Procedure Required", so no procedure is needed.
            Editor.cmbProc.SelectedIndex = 1
            Editor.cmbDateType.SelectedItem = "No Date Parameters"
            Editor.ReportPackage.PackageFile = Path.Combine(Folder, "Sales.nsr")

            Main.btnSave.PerformClick()
            ' The status names the package by its file name alone.
            Assert.Equal("Sales.nsr Saved.", Main.lblStatus.Text)
            Assert.True(File.Exists(Editor.ReportPackage.PackageFile))
        End Using
    End Sub

    <Fact>
    Public Sub EditorOpenedFromPackageWritesReportBesideItAndShowsItsOptions()
        Dim Saved As New ReportPackage("")
        ' The escaped ampersand checks that the report's text comes back byte for byte and is not
        ' unescaped by the package XML.
        Saved.ReportFile = WriteFile(Folder, "Sales.rdl", "<Report>&amp;</Report>")
        Saved.PackageFile = Path.Combine(NewFolder(), "Sales.nsr")
        Saved.Properties.Week = True
        Saved.Properties.Quarter = True
        Saved.Properties.Unit = False
        Saved.Properties.DisplayParameters = True
        Saved.Save()

        Dim Editor As ReportPackageEditor = Shown(New ReportPackageEditor(Saved.PackageFile))
        ' Opening the package writes the report into the package's own folder, which differs from
        ' Folder, where the report was made.
        Assert.Equal("<Report>&amp;</Report>", File.ReadAllText(Path.Combine(Path.GetDirectoryName(Saved.PackageFile), "Sales.rdl")))
        ' Only Week, Quarter, Unit and DisplayParameters were set, yet Day, District, Region and
        ' National come out checked, and the unset UseStartEndDates shows as Start and End Dates.
        Assert.Equal("Start and End Dates", Editor.cmbDateType.SelectedItem)
        Assert.Equal({True, True, False, False, True, False, False, False}, {Editor.chkDateDay, Editor.chkDateWeek, Editor.chkDateMonth, Editor.chkDatePeriod, Editor.chkDateQuarter, Editor.chkDateDateSelect, Editor.chkDateFlashPayPeriod, Editor.chkDateCommittedPayPeriod}.Select(Function(Box) Box.Checked))
        Assert.Equal({False, True, True, True, True}, {Editor.chkOnUnit, Editor.chkOnDistrict, Editor.chkOnRegion, Editor.chkOnNational, Editor.chkDisplayParameters}.Select(Function(Box) Box.Checked))
    End Sub

    <Fact>
    Public Sub EditorOpenedFromPackageSavesItUnchanged()
        Settings.CompanyName = "Acme"
        Dim Saved As New ReportPackage("")
        Saved.ReportFile = WriteFile(Folder, "Sales.rdl", "<Report/>")
        Saved.PackageFile = Path.Combine(NewFolder(), "Sales.nsr")
        Saved.Procedure.Procedure = "GetSales"
        ' With SprocFromFile, the procedure comes from the file at ProcedurePath, and that file's
        ' text is read back as QueryString.
        Saved.Procedure.ProcedurePath = WriteFile(Folder, "GetSales.sql", "CREATE PROCEDURE GetSales AS SELECT 1")
        Saved.Procedure.SprocFromFile = True
        Saved.Properties.UseStartEndDates = False
        Saved.Properties.Day = False
        ' The description already carries the company prefix in brackets, and the editor, which
        ' adds the prefix to a bare description, must not add it twice.
        Saved.Properties.Description = "[Acme] Monthly sales"
        ' Before saving, Files maps each name to its path; after Load, the same key holds the
        ' file's bytes.
        Saved.Files.Add("logo.txt", WriteFile(Folder, "logo.txt", "logo"))
        Saved.Save()

        Dim Editor As ReportPackageEditor = Shown(New ReportPackageEditor(Saved.PackageFile))
        ' SaveToObject reads every control back into the package, and the message shows the reason
        ' when it refuses.
        Assert.True(CBool(Editor.SaveToObject()), Editor.ErrorMessage)
        Editor.ReportPackage.Save()

        Dim Loaded As New ReportPackage("")
        Loaded.PackageFile = Saved.PackageFile
        Loaded.Load()
        Assert.Equal("CREATE PROCEDURE GetSales AS SELECT 1", Loaded.Procedure.QueryString)
        Assert.False(Loaded.Properties.UseStartEndDates)
        Assert.Equal("[Acme] Monthly sales", Loaded.Properties.Description)
        Assert.Equal("logo", Text.Encoding.Default.GetString(CType(Loaded.Files("logo.txt"), Byte())))
    End Sub

    <Fact>
    Public Sub SaveToObjectCollectsEveryErrorOfAnEmptyEditor()
        Dim Editor As ReportPackageEditor = Shown(New ReportPackageEditor())
        ' Checking Day with no date type chosen adds the date range error on top of the error for
        ' the missing type.
        Editor.chkDateDay.Checked = True
        ' A missing extra file is reported by its name alone.
        Editor.lstFileList.Items.Add(Path.Combine(Folder, "gone.txt"))

        Assert.False(CBool(Editor.SaveToObject()))
        ' Each error is a line made of "- " plus its text, and removing vbCr makes the check hold
        ' for either line end.
        Assert.Equal("- Invalid Report RDL path." & vbLf &
                     "- Stored procedure not defined." & vbLf &
                     "- Date parameter type not specified." & vbLf &
                     "- Cannot Specifiy Date Range Options with ""No Date Parameters"" selected." & vbLf &
                     "- gone.txt: File does not exist." & vbLf, Editor.ErrorMessage.Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub SaveToObjectRefusesMissingFilesAndDatesWithoutRange()
        Dim Editor As ReportPackageEditor = Shown(New ReportPackageEditor())
        Editor.txtReportFileName.Text = Path.Combine(Folder, "missing.rdl")
        ' Index 2 is From File, so the procedure path must name an existing file.
        Editor.cmbProc.SelectedIndex = 2
        Editor.txtStoredProcedure.Text = Path.Combine(Folder, "missing.sql")
        ' Choosing Start and End Dates with no range box checked gives the no-range error.
        Editor.cmbDateType.SelectedItem = "Start and End Dates"
        ' The same file twice is kept once; another file of the same name can't be stored beside it.
        Dim Logo As String = WriteFile(Folder, "logo.txt", "logo")
        Editor.lstFileList.Items.AddRange({Logo, Logo, WriteFile(NewFolder(), "logo.txt", "other")})

        Assert.False(CBool(Editor.SaveToObject()))
        Assert.Equal("- Invalid Report RDL path." & vbLf &
                     "- Invalid Stored Procedure file." & vbLf &
                     "- No Date Range options selected." & vbLf &
                     "- logo.txt: File name already used." & vbLf, Editor.ErrorMessage.Replace(vbCr, ""))
    End Sub

    Private Function ValidEditor() As ReportPackageEditor
        ' The company name prefixes the description, so "  Monthly sales  " is trimmed and saved
        ' after the name in square brackets, as SaveToObjectAcceptsValidEditor checks.
        Settings.CompanyName = "Acme"
        Dim Editor As ReportPackageEditor = Shown(New ReportPackageEditor())
        Editor.txtReportFileName.Text = WriteFile(Folder, "Sales.rdl", "<Report/>")
        Editor.cmbProc.SelectedIndex = 2
        Editor.txtStoredProcedure.Text = WriteFile(Folder, "GetSales.sql", "CREATE PROCEDURE GetSales AS SELECT 1")
        Editor.cmbDateType.SelectedItem = "No Date Parameters"
        Editor.txtDescription.Text = "  Monthly sales  "
        Editor.lstFileList.Items.Add(WriteFile(Folder, "logo.txt", "logo"))
        Return Editor
    End Function

    <Fact>
    Public Sub SaveToObjectAcceptsValidEditor()
        Dim Editor As ReportPackageEditor = ValidEditor()

        Assert.True(CBool(Editor.SaveToObject()))
        Assert.Equal("", Editor.ErrorMessage)
        Assert.Equal("[Acme] Monthly sales", Editor.ReportPackage.Properties.Description)
        Assert.Equal("GetSales", Editor.ReportPackage.Procedure.Procedure)
        Assert.True(Editor.ReportPackage.Procedure.SprocFromFile)
        ' Before saving, Files holds the file's path under the file's name.
        Assert.Equal(Path.Combine(Folder, "logo.txt"), Editor.ReportPackage.Files("logo.txt"))
    End Sub

    <Fact>
    Public Sub SaveToObjectAsksBeforeSavingWithoutReportOnOptions()
        Dim Editor As ReportPackageEditor = ValidEditor()
        ' With every Report On box cleared, SaveToObject asks before going on.
        For Each Box As CheckBox In {Editor.chkOnUnit, Editor.chkOnDistrict, Editor.chkOnRegion, Editor.chkOnNational}
            Box.Checked = False
        Next

        Dim Result As Boolean = True
        ' MessageBoxes answers the question with No, so SaveToObject returns false and records the
        ' refusal as an error.
        Dim Asked As List(Of String) = MessageBoxes(Sub() Result = CBool(Editor.SaveToObject()), DialogResult.No)
        Assert.Equal({"No Report On options selected. Continue?"}, Asked)
        Assert.False(Result)
        ' The expected text uses Environment.NewLine because no vbCr is stripped here.
        Assert.Equal("- No Report On options selected." & Environment.NewLine, Editor.ErrorMessage)
    End Sub

End Class
