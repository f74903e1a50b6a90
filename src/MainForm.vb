' Hosts one report package editor at a time inside a panel, starting with a blank one at load or
' loading one from a chosen .nsr file, and lets the user save it from the menu or the save button.
' The editor held in m_CurrentReport is the state every handler shares. Every save first calls the
' editor's SaveToObject. If the package has no file path yet, the user is asked for one. The
' shared DoSave routine then writes the package and turns any exception into a message. Creating a
' new report needs a non-blank company name setting; otherwise the options dialog opens instead.
Imports System.IO

''' <summary>
''' Handles user interface for creating new report packages & files.
''' </summary>
''' <remarks>
''' Well, to do so, it requires a little menu setup and initialisation.
''' </remarks>
Public Class MainForm

  '===========================================================================
  '= PRIVATE VARIABLES =======================================================
  '===========================================================================
  Dim m_CurrentReport As ReportPackageEditor = Nothing

  '===========================================================================
  '= MENU CLICK HANDLERS =====================================================
  '===========================================================================
  ''' <summary>
  ''' Configure global options (i.e. connection)
  ''' </summary>
  Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
    ' The open package takes the connection string from settings only when the dialog returns OK
    ' and an editor exists. A cancelled dialog leaves the package unchanged.
    Using ad As New ConnectionDialog
      If ad.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso Not m_CurrentReport Is Nothing Then
        'reset current report connection string
        m_CurrentReport.ReportPackage.Procedure.ConnectionString = My.Settings.ConnectionString
      End If
    End Using
  End Sub

  ''' <summary>
  ''' Show simple about form.
  ''' </summary>
  Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
    Using ad As New AboutDialog
      ad.ShowDialog(Me)
    End Using
  End Sub

  ''' <summary>
  ''' Close the application.
  ''' </summary>
  Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
    ' Exit uses the close button's handler, so both end in Form.Close.
    btnClose_Click(sender, e)
  End Sub

  ''' <summary>
  ''' Create a new report.
  ''' </summary>
  Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
    ' A blank or whitespace-only company name creates no editor and shows the options dialog
    ' instead. In that case m_CurrentReport keeps its old value, which is Nothing at startup.
    If My.Settings.CompanyName.Trim <> "" Then
      m_CurrentReport = New ReportPackageEditor
      m_CurrentReport.Dock = DockStyle.Fill
      ' Clearing the panel before adding keeps a single editor on screen. m_CurrentReport then
      ' points at the new editor.
      pnlReportHolder.Controls.Clear()
      pnlReportHolder.Controls.Add(m_CurrentReport)

      btnSave.Enabled = True
    Else
      OptionsToolStripMenuItem_Click(sender, e)
    End If
  End Sub

  '===========================================================================
  '= SAVE CONTROLS ===========================================================
  '===========================================================================
  ''' <summary>
  ''' Save the report (looks up saved file, or routes to save as if required).
  ''' </summary>
  Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
    ' In VB, comparing a String with "= Nothing" is true for both Nothing and an empty string.
    ' Either case sends the user to Save As to choose a location.
    If m_CurrentReport.ReportPackage.PackageFile = Nothing Then
      SaveAsToolStripMenuItem_Click(sender, e)
    ElseIf CBool(m_CurrentReport.SaveToObject()) = True Then
      DoSave()
    Else
      MessageBox.Show(m_CurrentReport.ErrorMessage, "Unable to Save Package", MessageBoxButtons.OK, MessageBoxIcon.Error)
      lblStatus.Text = "Unable to Save Package."
    End If
  End Sub
  ''' <summary>
  ''' Save the report (will prompt for a location).
  ''' </summary>
  Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
    ' The conversion runs before the file dialog, so an invalid package is reported without first
    ' asking the user for a location.
    If CBool(m_CurrentReport.SaveToObject()) = True Then
      Using sf As New SaveFileDialog
        sf.Filter = "Report Packages|*.nsr"
        sf.DefaultExt = "nsr"
        ' The dialog starts at the current path, which is empty for a package that has never been
        ' saved.
        sf.FileName = m_CurrentReport.ReportPackage.PackageFile
        If sf.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
          ' The path is stored only on OK. After a cancel, the next Save still routes back here.
          m_CurrentReport.ReportPackage.PackageFile = sf.FileName
          DoSave()
        End If
      End Using
    Else
      MessageBox.Show(m_CurrentReport.ErrorMessage, "Unable to Save Package", MessageBoxButtons.OK, MessageBoxIcon.Error)
      lblStatus.Text = "Unable to Save Package."
    End If
  End Sub
  ''' <summary>
  ''' Actual work to save the file.
  ''' </summary>
  Private Sub DoSave()
    'run the save
    lblStatus.Text = "Saving..."
    Dim result As Boolean = False
    ' The button stays disabled while the package is written and is re-enabled at the end whatever
    ' the result.
    btnSave.Enabled = False
    Try
      m_CurrentReport.ReportPackage.Save()
      result = True
    Catch ex As InvalidOperationException
      MessageBox.Show("Your connection string appears to be invalid. Check Tools->Options.", "CyvoFen Portal Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    Catch ex As ArgumentException
      MessageBox.Show("Your connection string appears to be invalid. Check Tools->Options. " & vbNewLine & ex.Message, "CyvoFen Portal Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    Catch ex As Exception
      MessageBox.Show("Error Saving Package.", "Unable to Save Package", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
    'update the front-end
    If result = True Then
      lblStatus.Text = Path.GetFileName(m_CurrentReport.ReportPackage.PackageFile) & " Saved."
    Else
      lblStatus.Text = Path.GetFileName(m_CurrentReport.ReportPackage.PackageFile) & " Save Failed."
    End If
    btnSave.Enabled = True
  End Sub

  Private Sub FileToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.DropDownOpening
    ' This is evaluated each time the File menu opens. "Is" and "=" share precedence and group
    ' left to right, so the items are enabled only when an editor exists.
    SaveToolStripMenuItem.Enabled = (m_CurrentReport Is Nothing = False)
    SaveAsToolStripMenuItem.Enabled = (m_CurrentReport Is Nothing = False)
  End Sub

  '===========================================================================
  '= OPEN SAVED REPORT =======================================================
  '===========================================================================
  Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
    Using [of] As New OpenFileDialog
      [of].Filter = "Report Packages|*.nsr"
      If [of].ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
        ' Unlike New, opening a file does not check the company name setting.
        m_CurrentReport = New ReportPackageEditor([of].FileName)
        m_CurrentReport.Dock = DockStyle.Fill
        pnlReportHolder.Controls.Clear()
        pnlReportHolder.Controls.Add(m_CurrentReport)
        btnSave.Enabled = True
      End If
    End Using
  End Sub

  Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    lblStatus.Text = ""
    ' The form starts with a blank report through the New handler. The Nothing EventArgs is safe
    ' because New passes it only to the options handler, which never reads it.
    NewToolStripMenuItem_Click(Me, Nothing)
  End Sub


  '===========================================================================
  '= BOTTOM BUTTONS ==========================================================
  '===========================================================================
  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
    Me.Close()
  End Sub

  Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
    ' The button takes the same path as the Save menu item, including the redirect to Save As when
    ' there is no path yet.
    SaveToolStripMenuItem_Click(sender, e)
  End Sub

End Class
