Imports System.Reflection

' Windows Forms under Mono keeps its controls on one thread, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module TestFiles

    Friend ReadOnly Property Settings As CyvoFen.ReportPackager.My.MySettings
        Get
            Return CyvoFen.ReportPackager.My.MySettings.Default
        End Get
    End Property

    Friend Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "packager-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    Friend Function WriteFile(ByVal Folder As String, ByVal Name As String, ByVal Text As String) As String
        Dim FileName As String = Path.Combine(Folder, Name)
        File.WriteAllText(FileName, Text)
        Return FileName
    End Function

    ''' <summary>
    ''' Puts a control on a shown form, so that its Load event runs as in the program.
    ''' </summary>
    Friend Function Shown(Of T As Control)(ByVal Item As T) As T
        Dim Host As New Form
        Host.Controls.Add(Item)
        Host.Show()
        Return Item
    End Function

    ''' <summary>
    ''' Runs Action, answers every message box it shows with Reply, and gives their texts, so that
    ''' no test waits on one.
    ''' </summary>
    Friend Function MessageBoxes(ByVal Action As Action, Optional ByVal Reply As DialogResult = DialogResult.OK) As List(Of String)
        Dim Texts As New List(Of String)
        Using Watch As New Timer With {.Interval = 50}
            AddHandler Watch.Tick,
                Sub()
                    For Each Box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If Box.GetType().Name = "MessageBoxForm" AndAlso Box.Visible AndAlso Box.DialogResult = DialogResult.None Then
                            Texts.Add(CStr(Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
                            Box.DialogResult = Reply
                        End If
                    Next
                End Sub
            Watch.Start()
            Action()
        End Using
        Return Texts
    End Function

End Module
