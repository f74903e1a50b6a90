' Lets the user edit a report package: pick the report file, decide where its stored procedure
' comes from, choose date and "report on" options, and list supporting files. A package opened
' from disk is loaded when the form loads, and its report, script and supporting files are written
' beside the package file where they are missing. LoadToUI then fills the controls. SaveToObject
' writes the controls back into the package and returns whether every check passed, with the
' problems gathered in ErrorMessage. cmbProc's indices 0, 1 and 2 are fixed choices, and stored
' procedures listed from the database come after them.
Imports System.IO
Imports System.Net.WebRequestMethods
Imports System.Data.SqlClient
Imports File = System.IO.File

Public Class ReportPackageEditor

  Private m_ReportPackage As ReportPackage = Nothing
  ''' <summary>
  ''' While False, cmbProc_SelectedIndexChanged skips its index-specific branch.
  ''' RefreshStoredProcedures sets it to False so that rebinding the combo does not clear the text
  ''' box or reload the list again from inside the handler.
  ''' </summary>
  Private m_DetectIndexChange As Boolean = True
  ''' <summary>
  ''' Holds the table that RefreshStoredProcedures most recently bound to cmbProc.
  ''' </summary>
  Private m_StoredProcs As New DataTable
  ''' <summary>
  ''' Each problem found by SaveToObject adds its own "- ..." line here. The text is cleared at the
  ''' start of every save.
  ''' </summary>
  Private m_ErrorMessage As String = String.Empty
  Public Property ReportPackage() As ReportPackage
    Get
      Return m_ReportPackage
    End Get
    Set(ByVal value As ReportPackage)
      m_ReportPackage = value
    End Set
  End Property

  Public ReadOnly Property ErrorMessage() As String
    Get
      Return m_ErrorMessage
    End Get
  End Property


  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    ' Set Properties of default reportpackage
    m_ReportPackage = New ReportPackage(My.Settings.ConnectionString)
  End Sub
  ''' <summary>
  ''' The parameterless constructor runs first so that m_ReportPackage exists before it is pointed
  ''' at the file and loaded. The controls are filled later, in the Load handler.
  ''' </summary>
  Public Sub New(ByVal FileName As String)
    Me.New()
    m_ReportPackage.PackageFile = FileName
    m_ReportPackage.Load()

  End Sub

  Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
    Using ofd As New OpenFileDialog
      ofd.Filter = "Report Files|*.rdl"
      If ofd.ShowDialog(Me) = DialogResult.OK Then
        txtReportFileName.Text = ofd.FileName
      End If
    End Using
  End Sub

  Private Sub cmdAddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddFile.Click
    Using ofd As New OpenFileDialog
      ofd.Filter = "All Files|*.*"
      ofd.Multiselect = True
      If ofd.ShowDialog(Me) = DialogResult.OK Then
        For Each file As String In ofd.FileNames
          lstFileList.Items.Add(file)
        Next
      End If
      ofd.Multiselect = False
    End Using
  End Sub

  Private Sub cmdRemoveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveFile.Click
    If lstFileList.SelectedIndex > -1 Then
      lstFileList.Items.RemoveAt(lstFileList.SelectedIndex)
    End If

  End Sub

  ''' <summary>
  ''' Index 2 ("From File") enables the script path box and its browse button. Every other index
  ''' clears the path and disables them. Even when m_DetectIndexChange is False, the enable step at
  ''' the end still runs with False.
  ''' </summary>
  Private Sub cmbProc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProc.SelectedIndexChanged
    Dim BoolEnable As Boolean = False

    If m_DetectIndexChange Then
      Select Case cmbProc.SelectedIndex
        Case 2
          BoolEnable = True

        Case 3
          ' The procedure list is fetched from the database only when the combo is not yet bound
          ' to a table.
          If cmbProc.DataSource Is Nothing Then
            ' Reload the SprocList
            RefreshStoredProcedures()
          End If
          txtStoredProcedure.Text = ""

        Case Else
          txtStoredProcedure.Text = ""
      End Select
    End If


    txtStoredProcedure.Enabled = BoolEnable
    btnBrowseSprocFile.Enabled = BoolEnable
    lblFile.Enabled = BoolEnable
  End Sub

  Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
    RefreshStoredProcedures()
  End Sub

  Private Sub btnBrowseSprocFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSprocFile.Click
    Using ofd As New OpenFileDialog
      ofd.Filter = "SQL Files|*.sql;*.txt"
      If ofd.ShowDialog(Me) = DialogResult.OK Then
        txtStoredProcedure.Text = ofd.FileName
      End If
    End Using
  End Sub

  Private Sub lstFileList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFileList.SelectedIndexChanged
    If lstFileList.SelectedIndex > -1 Then
      ttSupportingFiles.SetToolTip(lstFileList, lstFileList.Items(lstFileList.SelectedIndex).ToString())
    End If
  End Sub

  Private Sub ReportPackageEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    ' Both combos start on their first entry, so a new package begins on "Select One...". A loaded
    ' package overrides this below.
    cmbProc.SelectedIndex = 0
    cmbDateType.SelectedIndex = 0

    ' A zero delay makes the full path of the selected supporting file show at once when hovering
    ' over the list.
    ttSupportingFiles.ShowAlways = True
    ttSupportingFiles.InitialDelay = 0
    ttSupportingFiles.Active = True
    ttSupportingFiles.ReshowDelay = 0

    ' If we selected a reportpackage file just load the new control with the current packages information.
    If m_ReportPackage.PackageFile <> String.Empty Then
      ' The report path is the package's folder plus the title and ".rdl". For example, a package
      ' in C:\Pkg titled "Sales" gives C:\Pkg\Sales.rdl.
      txtReportFileName.Text = IO.Path.Combine(Path.GetDirectoryName(m_ReportPackage.PackageFile), m_ReportPackage.Properties.Title & ".rdl")
      ' The loaded script is written beside the package and chosen "From File", so saving again keeps
      ' it. A package without a procedure chooses "No Stored Procedure Required".
      If m_ReportPackage.Procedure.Procedure = String.Empty Then
        cmbProc.SelectedIndex = 1
      Else
        cmbProc.SelectedIndex = 2
        txtStoredProcedure.Text = IO.Path.Combine(Path.GetDirectoryName(m_ReportPackage.PackageFile), m_ReportPackage.Procedure.Procedure & ".sql")
        ' The script is written only when no file with that name exists, so an existing file
        ' beside the package is kept as it is.
        If Not File.Exists(txtStoredProcedure.Text) Then File.WriteAllText(txtStoredProcedure.Text, m_ReportPackage.Procedure.QueryString)
      End If
      ' txtReportFileName.Text is already a rooted path, so Path.Combine returns it unchanged.
      If Not File.Exists(IO.Path.Combine(Path.GetDirectoryName(m_ReportPackage.PackageFile), txtReportFileName.Text)) Then
        File.WriteAllText(IO.Path.Combine(Path.GetDirectoryName(m_ReportPackage.PackageFile), txtReportFileName.Text), m_ReportPackage.ReportFile)
      End If
      LoadToUI()
    End If
  End Sub

  ''' <summary>
  ''' Each check records its problem and keeps going instead of returning early, so one call reports
  ''' every fault. The control values are copied into the package even when the result is False. The
  ''' Boolean result is returned as an Object.
  ''' </summary>
  Public Function SaveToObject() As Object
    Dim BoolReturnVal As Boolean = True
    m_ErrorMessage = String.Empty

    ' Set to output what we expect as an abstract
    ' Set Title to blank will be set in top level editor since we need filenames.
    m_ReportPackage.Properties.Title = String.Empty

    ' Get the report file.
    m_ReportPackage.ReportFile = txtReportFileName.Text
    ' At this point ReportFile holds the path typed or browsed by the user, not the report's
    ' contents.
    If m_ReportPackage.ReportFile = String.Empty OrElse Not File.Exists(m_ReportPackage.ReportFile) Then
      m_ErrorMessage &= "- Invalid Report RDL path." & Environment.NewLine
      BoolReturnVal = False
    End If

    ' Set Procedure Properties
    ' Load the stored procedure if we have chosen a file.
    m_ReportPackage.Procedure.SprocFromFile = False
    ' The indices follow the rows RefreshStoredProcedures inserts: 0 "Select One...", 1 "No Stored
    ' Procedure Required", 2 "From File", and 3 onward the database procedures.
    Select Case cmbProc.SelectedIndex
      Case 0
        m_ErrorMessage &= "- Stored procedure not defined." & Environment.NewLine
        BoolReturnVal = False
      Case 1
        m_ReportPackage.Procedure.Procedure = String.Empty
      Case 2
        If File.Exists(txtStoredProcedure.Text) Then
          ' The procedure name is the script's file name without its extension. For example,
          ' C:\Sql\GetSales.sql gives GetSales.
          m_ReportPackage.Procedure.Procedure = Path.GetFileNameWithoutExtension(txtStoredProcedure.Text)
          m_ReportPackage.Procedure.ProcedurePath = txtStoredProcedure.Text
          m_ReportPackage.Procedure.SprocFromFile = True
        Else
          m_ErrorMessage &= "- Invalid Stored Procedure file." & Environment.NewLine
          BoolReturnVal = False
        End If
      Case Else
        'Get the name of the selected procedure from the list.

        If cmbProc.SelectedValue IsNot Nothing Then
          ' The combo is bound to a table without a ValueMember, so SelectedValue is the row
          ' itself. Column 0 is the "name" column.
          m_ReportPackage.Procedure.Procedure = CStr(CType(cmbProc.SelectedValue, DataRowView)(0))
        Else
          m_ReportPackage.Procedure.Procedure = String.Empty
          ' Resetting to index 0 fires the change handler, which clears and disables the script
          ' path controls.
          cmbProc.SelectedIndex = 0
        End If
    End Select

    ' Set Date Time Properties
    m_ReportPackage.Properties.UseDateToProc = False
    m_ReportPackage.Properties.UseEndDate = False
    m_ReportPackage.Properties.UseStartEndDates = False

    ' "No Date Parameters" matches no case here, so all three date flags stay False for it.
    Select Case cmbDateType.SelectedItem
      Case "Date To Proc"
        m_ReportPackage.Properties.UseDateToProc = True
      Case "End Date"
        m_ReportPackage.Properties.UseEndDate = True
      Case "Start and End Dates"
        m_ReportPackage.Properties.UseStartEndDates = True
      Case "Select One..."
        m_ErrorMessage &= "- Date parameter type not specified." & Environment.NewLine
        BoolReturnVal = False
    End Select

    ' Additional Dates
    m_ReportPackage.Properties.Day = chkDateDay.Checked
    m_ReportPackage.Properties.Week = chkDateWeek.Checked
    m_ReportPackage.Properties.Month = chkDateMonth.Checked
    m_ReportPackage.Properties.Period = chkDatePeriod.Checked
    m_ReportPackage.Properties.Quarter = chkDateQuarter.Checked
    m_ReportPackage.Properties.DateSelect = chkDateDateSelect.Checked
    m_ReportPackage.Properties.FlashPayPeriod = chkDateFlashPayPeriod.Checked
    m_ReportPackage.Properties.CommitedPayPeriod = chkDateCommittedPayPeriod.Checked


    ' On Properties
    m_ReportPackage.Properties.Unit = chkOnUnit.Checked
    m_ReportPackage.Properties.District = chkOnDistrict.Checked
    m_ReportPackage.Properties.Region = chkOnRegion.Checked
    m_ReportPackage.Properties.All = chkOnNational.Checked
    m_ReportPackage.Properties.DisplayParameters = chkDisplayParameters.Checked

    ' Description Property
    m_ReportPackage.Properties.Description = String.Format("[{0}] {1}", My.Settings.CompanyName, txtDescription.Text.Trim())

    ' Validate user input.
    With m_ReportPackage.Properties
      ' Are any of the Timeperiod booleans true?
      Dim IsAny As Boolean = (.Day OrElse .Week OrElse .Month OrElse .Period OrElse .Quarter OrElse .DateSelect OrElse .FlashPayPeriod OrElse .CommitedPayPeriod)

      ' A date parameter needs at least one date range option.
      If Not IsAny AndAlso _
            (m_ReportPackage.Properties.UseDateToProc OrElse _
            m_ReportPackage.Properties.UseEndDate OrElse _
            m_ReportPackage.Properties.UseStartEndDates) Then
        ' For example, choosing "End Date" with no range boxes ticked fails here.
        m_ErrorMessage &= "- No Date Range options selected." & Environment.NewLine
        BoolReturnVal = False
      End If

      ' Date range options need a date parameter.
      If Not m_ReportPackage.Properties.UseDateToProc AndAlso _
            Not m_ReportPackage.Properties.UseEndDate AndAlso _
            Not m_ReportPackage.Properties.UseStartEndDates AndAlso _
            (.Day OrElse .Week OrElse .Month OrElse .Period OrElse .Quarter OrElse .DateSelect OrElse .FlashPayPeriod OrElse .CommitedPayPeriod) Then
        ' The reverse case also fails: "No Date Parameters" with, for example, Week ticked.
        m_ErrorMessage &= "- Cannot Specifiy Date Range Options with ""No Date Parameters"" selected." & Environment.NewLine
        BoolReturnVal = False
      End If

      ' You have to have at least one entity group selected.
      If Not (.Unit OrElse .District OrElse .Region OrElse .All) Then
        m_ErrorMessage &= "- No Report On options selected." & Environment.NewLine
        ' The prompt appears only when no other check has failed. Its line is still added to
        ' ErrorMessage, but answering Yes leaves the result True.
        If BoolReturnVal Then
          If MessageBox.Show("No Report On options selected. Continue?", "Continue Saving?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            BoolReturnVal = False
          End If
        End If
      End If
    End With

    ' Get the supporting files
    m_ReportPackage.Files.Clear()
    ' The list holds full paths. A path whose file no longer exists is reported and is not added.
    For Each SupportFile As String In lstFileList.Items
      If File.Exists(SupportFile) Then
        Try
          ' Entries are keyed by bare file name, so two paths ending in the same name collide. The
          ' same path twice is kept once; another file of that name is an error.
          m_ReportPackage.Files.Add(Path.GetFileName(SupportFile), SupportFile)
        Catch
          ' The stored path for this name is compared with the current one, so only a different
          ' path of the same name counts as an error.
          If m_ReportPackage.Files(Path.GetFileName(SupportFile)) <> SupportFile Then
            m_ErrorMessage &= "- " & Path.GetFileName(SupportFile) & ": File name already used." & Environment.NewLine
            BoolReturnVal = False
          End If
        End Try
      Else
        m_ErrorMessage &= "- " & Path.GetFileName(SupportFile) & ": File does not exist." & Environment.NewLine
        BoolReturnVal = False
      End If
    Next

    Return BoolReturnVal
  End Function

  ''' <summary>
  ''' Copies the loaded package into the controls. It is called from the Load handler only when a
  ''' package file was opened, after cmbProc has already been set.
  ''' </summary>
  Private Sub LoadToUI()
    ' The first flag that is set wins, in this order. A package with none of them set shows "No
    ' Date Parameters".
    If m_ReportPackage.Properties.UseDateToProc Then
      cmbDateType.SelectedItem = "Date To Proc"
    ElseIf m_ReportPackage.Properties.UseEndDate Then
      cmbDateType.SelectedItem = "End Date"
    ElseIf m_ReportPackage.Properties.UseStartEndDates Then
      cmbDateType.SelectedItem = "Start and End Dates"
    Else
      cmbDateType.SelectedItem = "No Date Parameters"
    End If

    chkDateDay.Checked = m_ReportPackage.Properties.Day
    chkDateWeek.Checked = m_ReportPackage.Properties.Week
    chkDateMonth.Checked = m_ReportPackage.Properties.Month
    chkDatePeriod.Checked = m_ReportPackage.Properties.Period
    chkDateQuarter.Checked = m_ReportPackage.Properties.Quarter
    chkDateDateSelect.Checked = m_ReportPackage.Properties.DateSelect
    chkDateFlashPayPeriod.Checked = m_ReportPackage.Properties.FlashPayPeriod
    chkDateCommittedPayPeriod.Checked = m_ReportPackage.Properties.CommitedPayPeriod

    chkOnUnit.Checked = m_ReportPackage.Properties.Unit
    chkOnDistrict.Checked = m_ReportPackage.Properties.District
    chkOnRegion.Checked = m_ReportPackage.Properties.Region
    chkOnNational.Checked = m_ReportPackage.Properties.All
    chkDisplayParameters.Checked = m_ReportPackage.Properties.DisplayParameters

    ' SaveToObject puts the company name before the description, so it is taken off here.
    Dim CompanyPrefix As String = String.Format("[{0}] ", My.Settings.CompanyName)
    txtDescription.Text = m_ReportPackage.Properties.Description
    ' For example, with a company name setting of North, "[North] Monthly totals" shows as
    ' "Monthly totals". Text without the prefix is shown unchanged.
    If txtDescription.Text.StartsWith(CompanyPrefix) Then txtDescription.Text = txtDescription.Text.Substring(CompanyPrefix.Length)

    ' Supporting files are written beside the package as the report is, so the list holds paths
    ' that SaveToObject reads again.
    For Each FileName As String In m_ReportPackage.Files.Keys
      Dim SupportFile As String = IO.Path.Combine(Path.GetDirectoryName(m_ReportPackage.PackageFile), FileName)
      ' The stored bytes are written out only when the file is absent, so a file already beside
      ' the package is kept.
      If Not File.Exists(SupportFile) Then File.WriteAllBytes(SupportFile, m_ReportPackage.Files(FileName))
      lstFileList.Items.Add(SupportFile)
    Next
  End Sub

  Private Sub RefreshStoredProcedures()
    Cursor.Current = Cursors.WaitCursor
    ' Turning off change detection stops the bind and the index reset below from triggering the
    ' handler's clearing and reloading.
    m_DetectIndexChange = False
    ' sysobjects rows with xtype 'P' are SQL Server stored procedures, sorted by name so the list
    ' is alphabetical.
    Dim SqlQuery As String = "SELECT [name] FROM sysobjects WHERE xtype='P' ORDER BY [name]"
    Dim SprocsTable As DataTable

    Try
      Dim SqlServer As New CyvoFenSQLClient(m_ReportPackage.Procedure.ConnectionString)
      SprocsTable = SqlServer.ExecuteDataTable(SqlQuery, "")

      ' Add the fixed choices to the procs.
      'Set up label to use for "From File"
      Dim WorkRow As DataRow = SprocsTable.NewRow()
      WorkRow(0) = "From File"
      ' Each row is inserted at position 0, so adding them in reverse order leaves "Select
      ' One...", "No Stored Procedure Required" and "From File" at indices 0, 1 and 2, ahead of
      ' the procedures.
      SprocsTable.Rows.InsertAt(WorkRow, 0)

      'Set up label to use for "No Stored Procedure Required"
      WorkRow = SprocsTable.NewRow()
      WorkRow(0) = "No Stored Procedure Required"
      SprocsTable.Rows.InsertAt(WorkRow, 0)

      'Set up label to use for "Select One"
      WorkRow = SprocsTable.NewRow()
      WorkRow(0) = "Select One..."
      SprocsTable.Rows.InsertAt(WorkRow, 0)

      'Populate the cmbProc with our table
      cmbProc.DataSource = SprocsTable
      ' Setting DataSource can change the selected index. The handler runs with detection off, so
      ' nothing is cleared here.
      cmbProc.DisplayMember = "name"

      m_StoredProcs = SprocsTable

      ' Free the objects.
      SprocsTable = Nothing
      SqlServer = Nothing

    Catch ex As InvalidOperationException
      ' All three failure kinds only show a message. Execution then continues with the index reset
      ' and re-enabling below, so the form stays usable after a failure.
      MessageBox.Show("Your connection string appears to be invalid. Check Tools->Options.", "CyvoFen Portal Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    Catch ex As ArgumentException
      MessageBox.Show("Your connection string appears to be invalid. Check Tools->Options. " & ControlChars.CrLf & ex.Message, "CyvoFen Portal Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    Catch ex As Exception
      MessageBox.Show(ex.Message, "CyvoFen Portal Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Try

    ' This runs after success or failure, leaving the combo on its first entry with the script
    ' path controls disabled.
    cmbProc.SelectedIndex = 0

    ' Detection is turned back on only after the combo has been rebound and reset.
    m_DetectIndexChange = True
    btnRefresh.Enabled = True
    Cursor.Current = Cursors.Arrow

  End Sub

End Class
