' Dialog for editing the saved connection string and company name held in My.Settings. Load fills
' both text boxes from settings, OK checks the company name, writes both values back and closes
' with DialogResult.OK, and Cancel closes without writing anything. The test button tries to open
' a SqlConnection with the typed text and reports the result in a message box, without saving it.
Imports System.Data.SqlClient

Public Class ConnectionDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Only the company name is checked, and whitespace-only input fails because of Trim; the
        ' connection string is stored as typed, even if empty or never tested.
        If txtCompanyName.Text.Trim() = String.Empty Then
            MessageBox.Show("You must provide a Company Name to use the CyvoFen Portal Packaging Tool.", "CyvoFen Portal Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        My.Settings.ConnectionString = txtConnectionString.Text
        My.Settings.CompanyName = txtCompanyName.Text.Trim()
        ' Setting DialogResult lets a caller of ShowDialog tell OK from Cancel.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub ConnectionDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtConnectionString.Text = My.Settings.ConnectionString
        txtCompanyName.Text = My.Settings.CompanyName
    End Sub

    Private Sub cmdTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTest.Click

        Try

            ' A malformed connection string makes this constructor throw ArgumentException before
            ' the wait cursor is set, and the outer Catch blocks handle that.
            Using cn As New SqlConnection(txtConnectionString.Text)

                Cursor.Current = Cursors.WaitCursor

                Try
                    cn.Open()
                    cn.Close()
                    MessageBox.Show("Database Connection Successful", "CyvoFen Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Catch ex As SqlException

                    Dim strError As String = String.Empty

                    ' One specific ErrorCode gets a fixed message, and any other code shows the
                    ' exception's own message.
                    Select Case ex.ErrorCode
                        Case -2146232060
                            strError = "Unable to connect using speficied information."
                        Case Else
                            strError = ex.Message
                    End Select

                    MessageBox.Show("Invalid Connection String." + ControlChars.CrLf + strError, "CyvoFen Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Catch ex As Exception

                    MessageBox.Show("Invalid Connection String.", "CyvoFen Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End Try

                ' The inner Try catches every Exception, so this runs after both success and
                ' failure and the wait cursor is always reset.
                Cursor.Current = Cursors.Arrow

            End Using

        Catch ex As InvalidOperationException

            MessageBox.Show("Your connection string appears to be invalid.", "CyvoFen Portal Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Catch ex As ArgumentException

            MessageBox.Show("Your connection string appears to be invalid. " + ControlChars.CrLf + ex.Message, "CyvoFen Portal Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Catch ex As Exception

            MessageBox.Show("Your connection string appears to be invalid. " + ControlChars.CrLf + ex.Message, "CyvoFen Portal Report Packager", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub

End Class
