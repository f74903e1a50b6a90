<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportPackageEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.grbReportProperties = New System.Windows.Forms.GroupBox
        Me.lblFile = New System.Windows.Forms.Label
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.btnBrowseSprocFile = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbDateType = New System.Windows.Forms.ComboBox
        Me.cmbProc = New System.Windows.Forms.ComboBox
        Me.lblStoredProcedureTitle = New System.Windows.Forms.Label
        Me.txtStoredProcedure = New System.Windows.Forms.TextBox
        Me.cmdRemoveFile = New System.Windows.Forms.Button
        Me.cmdAddFile = New System.Windows.Forms.Button
        Me.lstFileList = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblReportFileNameTitle = New System.Windows.Forms.Label
        Me.txtReportFileName = New System.Windows.Forms.TextBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkDateCommittedPayPeriod = New System.Windows.Forms.CheckBox
        Me.chkDateFlashPayPeriod = New System.Windows.Forms.CheckBox
        Me.chkDateDateSelect = New System.Windows.Forms.CheckBox
        Me.chkDateQuarter = New System.Windows.Forms.CheckBox
        Me.chkDatePeriod = New System.Windows.Forms.CheckBox
        Me.chkDateMonth = New System.Windows.Forms.CheckBox
        Me.chkDateWeek = New System.Windows.Forms.CheckBox
        Me.chkDateDay = New System.Windows.Forms.CheckBox
        Me.tabOptions = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkDisplayParameters = New System.Windows.Forms.CheckBox
        Me.chkOnNational = New System.Windows.Forms.CheckBox
        Me.chkOnRegion = New System.Windows.Forms.CheckBox
        Me.chkOnDistrict = New System.Windows.Forms.CheckBox
        Me.chkOnUnit = New System.Windows.Forms.CheckBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.ttSupportingFiles = New System.Windows.Forms.ToolTip(Me.components)
        Me.grbReportProperties.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabOptions.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbReportProperties
        '
        Me.grbReportProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbReportProperties.Controls.Add(Me.lblFile)
        Me.grbReportProperties.Controls.Add(Me.btnRefresh)
        Me.grbReportProperties.Controls.Add(Me.btnBrowseSprocFile)
        Me.grbReportProperties.Controls.Add(Me.Label2)
        Me.grbReportProperties.Controls.Add(Me.cmbDateType)
        Me.grbReportProperties.Controls.Add(Me.cmbProc)
        Me.grbReportProperties.Controls.Add(Me.lblStoredProcedureTitle)
        Me.grbReportProperties.Controls.Add(Me.txtStoredProcedure)
        Me.grbReportProperties.Location = New System.Drawing.Point(4, 70)
        Me.grbReportProperties.Name = "grbReportProperties"
        Me.grbReportProperties.Size = New System.Drawing.Size(516, 107)
        Me.grbReportProperties.TabIndex = 5
        Me.grbReportProperties.TabStop = False
        Me.grbReportProperties.Text = "Data Source Properties"
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Enabled = False
        Me.lblFile.Location = New System.Drawing.Point(11, 49)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(26, 13)
        Me.lblFile.TabIndex = 3
        Me.lblFile.Text = "File:"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Enabled = False
        Me.btnRefresh.Location = New System.Drawing.Point(483, 18)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(22, 20)
        Me.btnRefresh.TabIndex = 2
        Me.btnRefresh.Text = "..."
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'btnBrowseSprocFile
        '
        Me.btnBrowseSprocFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseSprocFile.Enabled = False
        Me.btnBrowseSprocFile.Location = New System.Drawing.Point(483, 46)
        Me.btnBrowseSprocFile.Name = "btnBrowseSprocFile"
        Me.btnBrowseSprocFile.Size = New System.Drawing.Size(22, 20)
        Me.btnBrowseSprocFile.TabIndex = 5
        Me.btnBrowseSprocFile.Text = "..."
        Me.btnBrowseSprocFile.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Date Parameters:"
        '
        'cmbDateType
        '
        Me.cmbDateType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDateType.FormattingEnabled = True
        Me.cmbDateType.Items.AddRange(New Object() {"Select One...", "Start and End Dates", "No Date Parameters"})
        Me.cmbDateType.Location = New System.Drawing.Point(106, 72)
        Me.cmbDateType.Name = "cmbDateType"
        Me.cmbDateType.Size = New System.Drawing.Size(176, 21)
        Me.cmbDateType.TabIndex = 7
        '
        'cmbProc
        '
        Me.cmbProc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProc.FormattingEnabled = True
        Me.cmbProc.Items.AddRange(New Object() {"Select One...", "No Stored Procedure Required", "From File...", "Retrieve Stored Procedure List From Database..."})
        Me.cmbProc.Location = New System.Drawing.Point(106, 19)
        Me.cmbProc.Name = "cmbProc"
        Me.cmbProc.Size = New System.Drawing.Size(371, 21)
        Me.cmbProc.TabIndex = 1
        '
        'lblStoredProcedureTitle
        '
        Me.lblStoredProcedureTitle.AutoSize = True
        Me.lblStoredProcedureTitle.Location = New System.Drawing.Point(11, 22)
        Me.lblStoredProcedureTitle.Name = "lblStoredProcedureTitle"
        Me.lblStoredProcedureTitle.Size = New System.Drawing.Size(59, 13)
        Me.lblStoredProcedureTitle.TabIndex = 0
        Me.lblStoredProcedureTitle.Text = "Procedure:"
        '
        'txtStoredProcedure
        '
        Me.txtStoredProcedure.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStoredProcedure.Enabled = False
        Me.txtStoredProcedure.Location = New System.Drawing.Point(106, 46)
        Me.txtStoredProcedure.Name = "txtStoredProcedure"
        Me.txtStoredProcedure.Size = New System.Drawing.Size(371, 20)
        Me.txtStoredProcedure.TabIndex = 4
        '
        'cmdRemoveFile
        '
        Me.cmdRemoveFile.Location = New System.Drawing.Point(478, 67)
        Me.cmdRemoveFile.Name = "cmdRemoveFile"
        Me.cmdRemoveFile.Size = New System.Drawing.Size(21, 23)
        Me.cmdRemoveFile.TabIndex = 3
        Me.cmdRemoveFile.Text = "-"
        Me.cmdRemoveFile.UseVisualStyleBackColor = True
        '
        'cmdAddFile
        '
        Me.cmdAddFile.Location = New System.Drawing.Point(478, 38)
        Me.cmdAddFile.Name = "cmdAddFile"
        Me.cmdAddFile.Size = New System.Drawing.Size(21, 23)
        Me.cmdAddFile.TabIndex = 2
        Me.cmdAddFile.Text = "+"
        Me.cmdAddFile.UseVisualStyleBackColor = True
        '
        'lstFileList
        '
        Me.lstFileList.FormattingEnabled = True
        Me.lstFileList.Location = New System.Drawing.Point(9, 38)
        Me.lstFileList.Name = "lstFileList"
        Me.lstFileList.Size = New System.Drawing.Size(463, 134)
        Me.lstFileList.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(206, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Supporting Files (Subreports, Images, etc):"
        '
        'lblReportFileNameTitle
        '
        Me.lblReportFileNameTitle.AutoSize = True
        Me.lblReportFileNameTitle.Location = New System.Drawing.Point(15, 42)
        Me.lblReportFileNameTitle.Name = "lblReportFileNameTitle"
        Me.lblReportFileNameTitle.Size = New System.Drawing.Size(67, 13)
        Me.lblReportFileNameTitle.TabIndex = 2
        Me.lblReportFileNameTitle.Text = "Report RDL:"
        '
        'txtReportFileName
        '
        Me.txtReportFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReportFileName.Location = New System.Drawing.Point(109, 39)
        Me.txtReportFileName.Name = "txtReportFileName"
        Me.txtReportFileName.Size = New System.Drawing.Size(371, 20)
        Me.txtReportFileName.TabIndex = 3
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Location = New System.Drawing.Point(486, 38)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(22, 20)
        Me.cmdBrowse.TabIndex = 4
        Me.cmdBrowse.Text = "..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDateCommittedPayPeriod)
        Me.GroupBox1.Controls.Add(Me.chkDateFlashPayPeriod)
        Me.GroupBox1.Controls.Add(Me.chkDateDateSelect)
        Me.GroupBox1.Controls.Add(Me.chkDateQuarter)
        Me.GroupBox1.Controls.Add(Me.chkDatePeriod)
        Me.GroupBox1.Controls.Add(Me.chkDateMonth)
        Me.GroupBox1.Controls.Add(Me.chkDateWeek)
        Me.GroupBox1.Controls.Add(Me.chkDateDay)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(311, 165)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Date Range Options"
        '
        'chkDateCommittedPayPeriod
        '
        Me.chkDateCommittedPayPeriod.AutoSize = True
        Me.chkDateCommittedPayPeriod.Location = New System.Drawing.Point(150, 44)
        Me.chkDateCommittedPayPeriod.Name = "chkDateCommittedPayPeriod"
        Me.chkDateCommittedPayPeriod.Size = New System.Drawing.Size(129, 17)
        Me.chkDateCommittedPayPeriod.TabIndex = 7
        Me.chkDateCommittedPayPeriod.Text = "Committed Pay Period"
        Me.chkDateCommittedPayPeriod.UseVisualStyleBackColor = True
        '
        'chkDateFlashPayPeriod
        '
        Me.chkDateFlashPayPeriod.AutoSize = True
        Me.chkDateFlashPayPeriod.Location = New System.Drawing.Point(150, 20)
        Me.chkDateFlashPayPeriod.Name = "chkDateFlashPayPeriod"
        Me.chkDateFlashPayPeriod.Size = New System.Drawing.Size(105, 17)
        Me.chkDateFlashPayPeriod.TabIndex = 6
        Me.chkDateFlashPayPeriod.Text = "Flash Pay Period"
        Me.chkDateFlashPayPeriod.UseVisualStyleBackColor = True
        '
        'chkDateDateSelect
        '
        Me.chkDateDateSelect.AutoSize = True
        Me.chkDateDateSelect.Location = New System.Drawing.Point(7, 140)
        Me.chkDateDateSelect.Name = "chkDateDateSelect"
        Me.chkDateDateSelect.Size = New System.Drawing.Size(82, 17)
        Me.chkDateDateSelect.TabIndex = 5
        Me.chkDateDateSelect.Text = "Date Select"
        Me.chkDateDateSelect.UseVisualStyleBackColor = True
        '
        'chkDateQuarter
        '
        Me.chkDateQuarter.AutoSize = True
        Me.chkDateQuarter.Location = New System.Drawing.Point(7, 116)
        Me.chkDateQuarter.Name = "chkDateQuarter"
        Me.chkDateQuarter.Size = New System.Drawing.Size(61, 17)
        Me.chkDateQuarter.TabIndex = 4
        Me.chkDateQuarter.Text = "Quarter"
        Me.chkDateQuarter.UseVisualStyleBackColor = True
        '
        'chkDatePeriod
        '
        Me.chkDatePeriod.AutoSize = True
        Me.chkDatePeriod.Location = New System.Drawing.Point(7, 92)
        Me.chkDatePeriod.Name = "chkDatePeriod"
        Me.chkDatePeriod.Size = New System.Drawing.Size(56, 17)
        Me.chkDatePeriod.TabIndex = 3
        Me.chkDatePeriod.Text = "Period"
        Me.chkDatePeriod.UseVisualStyleBackColor = True
        '
        'chkDateMonth
        '
        Me.chkDateMonth.AutoSize = True
        Me.chkDateMonth.Location = New System.Drawing.Point(7, 68)
        Me.chkDateMonth.Name = "chkDateMonth"
        Me.chkDateMonth.Size = New System.Drawing.Size(56, 17)
        Me.chkDateMonth.TabIndex = 2
        Me.chkDateMonth.Text = "Month"
        Me.chkDateMonth.UseVisualStyleBackColor = True
        '
        'chkDateWeek
        '
        Me.chkDateWeek.AutoSize = True
        Me.chkDateWeek.Location = New System.Drawing.Point(7, 44)
        Me.chkDateWeek.Name = "chkDateWeek"
        Me.chkDateWeek.Size = New System.Drawing.Size(55, 17)
        Me.chkDateWeek.TabIndex = 1
        Me.chkDateWeek.Text = "Week"
        Me.chkDateWeek.UseVisualStyleBackColor = True
        '
        'chkDateDay
        '
        Me.chkDateDay.AutoSize = True
        Me.chkDateDay.Location = New System.Drawing.Point(7, 20)
        Me.chkDateDay.Name = "chkDateDay"
        Me.chkDateDay.Size = New System.Drawing.Size(45, 17)
        Me.chkDateDay.TabIndex = 0
        Me.chkDateDay.Text = "Day"
        Me.chkDateDay.UseVisualStyleBackColor = True
        '
        'tabOptions
        '
        Me.tabOptions.Controls.Add(Me.TabPage1)
        Me.tabOptions.Controls.Add(Me.TabPage2)
        Me.tabOptions.Location = New System.Drawing.Point(4, 183)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.SelectedIndex = 0
        Me.tabOptions.Size = New System.Drawing.Size(515, 201)
        Me.tabOptions.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(507, 175)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Report Options"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkDisplayParameters)
        Me.GroupBox2.Controls.Add(Me.chkOnNational)
        Me.GroupBox2.Controls.Add(Me.chkOnRegion)
        Me.GroupBox2.Controls.Add(Me.chkOnDistrict)
        Me.GroupBox2.Controls.Add(Me.chkOnUnit)
        Me.GroupBox2.Location = New System.Drawing.Point(333, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(167, 165)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Report On Options"
        '
        'chkDisplayParameters
        '
        Me.chkDisplayParameters.AutoSize = True
        Me.chkDisplayParameters.Location = New System.Drawing.Point(7, 142)
        Me.chkDisplayParameters.Name = "chkDisplayParameters"
        Me.chkDisplayParameters.Size = New System.Drawing.Size(116, 17)
        Me.chkDisplayParameters.TabIndex = 4
        Me.chkDisplayParameters.Text = "Display Parameters"
        Me.chkDisplayParameters.UseVisualStyleBackColor = True
        '
        'chkOnNational
        '
        Me.chkOnNational.AutoSize = True
        Me.chkOnNational.Checked = True
        Me.chkOnNational.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnNational.Location = New System.Drawing.Point(7, 92)
        Me.chkOnNational.Name = "chkOnNational"
        Me.chkOnNational.Size = New System.Drawing.Size(65, 17)
        Me.chkOnNational.TabIndex = 3
        Me.chkOnNational.Text = "National"
        Me.chkOnNational.UseVisualStyleBackColor = True
        '
        'chkOnRegion
        '
        Me.chkOnRegion.AutoSize = True
        Me.chkOnRegion.Checked = True
        Me.chkOnRegion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnRegion.Location = New System.Drawing.Point(7, 68)
        Me.chkOnRegion.Name = "chkOnRegion"
        Me.chkOnRegion.Size = New System.Drawing.Size(60, 17)
        Me.chkOnRegion.TabIndex = 2
        Me.chkOnRegion.Text = "Region"
        Me.chkOnRegion.UseVisualStyleBackColor = True
        '
        'chkOnDistrict
        '
        Me.chkOnDistrict.AutoSize = True
        Me.chkOnDistrict.Checked = True
        Me.chkOnDistrict.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnDistrict.Location = New System.Drawing.Point(7, 44)
        Me.chkOnDistrict.Name = "chkOnDistrict"
        Me.chkOnDistrict.Size = New System.Drawing.Size(58, 17)
        Me.chkOnDistrict.TabIndex = 1
        Me.chkOnDistrict.Text = "District"
        Me.chkOnDistrict.UseVisualStyleBackColor = True
        '
        'chkOnUnit
        '
        Me.chkOnUnit.AutoSize = True
        Me.chkOnUnit.Checked = True
        Me.chkOnUnit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOnUnit.Location = New System.Drawing.Point(7, 20)
        Me.chkOnUnit.Name = "chkOnUnit"
        Me.chkOnUnit.Size = New System.Drawing.Size(45, 17)
        Me.chkOnUnit.TabIndex = 0
        Me.chkOnUnit.Text = "Unit"
        Me.chkOnUnit.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lstFileList)
        Me.TabPage2.Controls.Add(Me.cmdRemoveFile)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.cmdAddFile)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(507, 175)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Supporting Files"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Short Title:"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(109, 10)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(372, 20)
        Me.txtDescription.TabIndex = 1
        '
        'ReportPackageEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tabOptions)
        Me.Controls.Add(Me.grbReportProperties)
        Me.Controls.Add(Me.lblReportFileNameTitle)
        Me.Controls.Add(Me.txtReportFileName)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Name = "ReportPackageEditor"
        Me.Size = New System.Drawing.Size(522, 387)
        Me.grbReportProperties.ResumeLayout(False)
        Me.grbReportProperties.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabOptions.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grbReportProperties As System.Windows.Forms.GroupBox
    Friend WithEvents txtReportFileName As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents lblReportFileNameTitle As System.Windows.Forms.Label
    Friend WithEvents lblStoredProcedureTitle As System.Windows.Forms.Label
    Friend WithEvents txtStoredProcedure As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstFileList As System.Windows.Forms.ListBox
    Friend WithEvents cmdRemoveFile As System.Windows.Forms.Button
    Friend WithEvents cmdAddFile As System.Windows.Forms.Button
    Friend WithEvents cmbProc As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDateType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tabOptions As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkOnNational As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnRegion As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnDistrict As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnUnit As System.Windows.Forms.CheckBox
    Friend WithEvents chkDateCommittedPayPeriod As System.Windows.Forms.CheckBox
    Friend WithEvents chkDateFlashPayPeriod As System.Windows.Forms.CheckBox
    Friend WithEvents chkDateDateSelect As System.Windows.Forms.CheckBox
    Friend WithEvents chkDateQuarter As System.Windows.Forms.CheckBox
    Friend WithEvents chkDatePeriod As System.Windows.Forms.CheckBox
    Friend WithEvents chkDateMonth As System.Windows.Forms.CheckBox
    Friend WithEvents chkDateWeek As System.Windows.Forms.CheckBox
    Friend WithEvents chkDateDay As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowseSprocFile As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents chkDisplayParameters As System.Windows.Forms.CheckBox
    Friend WithEvents ttSupportingFiles As System.Windows.Forms.ToolTip

End Class
