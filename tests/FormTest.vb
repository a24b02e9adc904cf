<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens Form1 as the program's start does, with the stand-ins of stubs/bin on PATH and a table of
''' simulated volumes of the test's own, and clicks its buttons, answering the dialogs they open.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Table As String = Path.GetTempFileName()
    Protected ReadOnly Form As Form1
    Protected ReadOnly Drive As String

    Shared Sub New()
        Dim stubs = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/bin"))
        Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    Protected Sub New()
        Environment.SetEnvironmentVariable("DPM_VOLUMES", Table)
        Environment.SetEnvironmentVariable("SystemDrive", Nothing)
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Dim app = Activator.CreateInstance(GetType(Form1).Assembly.GetType("DriveProtectionManager.My.MyApplication"), True)
        app.GetType().GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Form = app.GetType().GetProperty("MainForm", flags).GetValue(app)
        Form.Show()
        Drive = Form.Cmb_Drive.Text
    End Sub

    ''' <summary>Writes the table: the drive that the list shows, on disk 0, password "letmein".</summary>
    Protected Sub Volume(diskStatus As String, state As String)
        File.WriteAllText(Table, Drive & "|0|" & diskStatus & "|" & state & "|letmein")
    End Sub

    Protected Function Row() As String
        Return File.ReadAllText(Table).Trim()
    End Function

    ''' <summary>
    ''' Clicks the button and answers its dialogs in turn: a reply is typed into a dialog's text box
    ''' and confirmed, or names the button to press. Returns the status line.
    ''' </summary>
    Protected Function Click(button As Button, ParamArray replies() As String) As String
        Dim left As New Queue(Of String)(replies)
        Dim answered As New List(Of Form)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick,
                Sub()
                    For Each dlg In Application.OpenForms.OfType(Of Form)().Where(
                            Function(f) f IsNot Form AndAlso f.Visible AndAlso Not answered.Contains(f)).ToList()
                        answered.Add(dlg)
                        Dim box = dlg.Controls.OfType(Of TextBox)().FirstOrDefault()
                        If left.Count = 0 Then
                            dlg.Close()
                        ElseIf box IsNot Nothing Then
                            box.Text = left.Dequeue()
                            dlg.AcceptButton.PerformClick()
                        Else
                            Dim caption = left.Dequeue()
                            dlg.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = caption).PerformClick()
                        End If
                    Next
                End Sub
            t.Start()
            button.PerformClick()
        End Using
        Assert.Equal(replies.Length, answered.Count)
        Return Form.Lbl_Status.Text
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        File.Delete(Table)
    End Sub

End Class
