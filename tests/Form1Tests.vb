<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Every test shows real forms and reads Application.OpenForms, which is why the assembly attribute
''' above runs tests one at a time.
''' </summary>
Public Class Form1Tests

    <Fact>
    Public Sub StartShowsTheAboutTextWithTheVersion()
        ' The application framework object is made by reflection; Run below shows the startup form
        ' and runs its message loop until the timer closes that form.
        Dim program = Activator.CreateInstance(GetType(Form1).Assembly.GetType("ListFolderContents.My.MyApplication"))
        Dim about As String = Nothing
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    ' Stopped first so the tick runs once; Single fails if Run showed no Form1 or
                    ' more than one.
                    timer.Stop()
                    Dim shown = Application.OpenForms.OfType(Of Form1)().Single()
                    about = shown.Controls("tb_about").Text
                    shown.Close()
                End Sub
            timer.Start()
            program.Run(New String() {})
        End Using
        Assert.EndsWith(vbCrLf & "Version : " & GetType(Form1).Assembly.GetName().Version.ToString(), about)
    End Sub

    <Fact>
    Public Sub BrowseFolderShowsTheChosenFolderAndEnablesSaving()
        ' GetTempPath ends with a slash, which tb_folderpath is expected not to show.
        Dim folder = IO.Path.GetTempPath().TrimEnd("/"c)
        Using form = ShowWithFolder(folder)
            ClickAnswering(form, "btn_browse", Press("OK"))
            Assert.Equal(folder, form.Controls("tb_folderpath").Text)
            Assert.True(form.Controls("btn_save").Enabled)
            Assert.True(form.Controls("btn_savexlsx").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BrowseFolderCancelledWithNoFolderLeavesSavingDisabled()
        Using form As New Form1()
            form.Show()
            ClickAnswering(form, "btn_browse", Press("Cancel"))
            Assert.Equal("", form.Controls("tb_folderpath").Text)
            Assert.False(form.Controls("btn_save").Enabled)
            Assert.False(form.Controls("btn_savexlsx").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesAndDisposesTheForm()
        Dim errors As New List(Of Exception)
        Dim record As Threading.ThreadExceptionEventHandler = Sub(sender, e) errors.Add(e.Exception)
        ' Collects exceptions that Windows Forms routes to ThreadException during the click; any
        ' one recorded fails the test after the handler is removed.
        AddHandler Application.ThreadException, record
        Try
            Dim form As New Form1()
            form.Show()
            CType(form.Controls("btn_exit"), Button).PerformClick()
            Assert.True(form.IsDisposed)
        Finally
            RemoveHandler Application.ThreadException, record
        End Try
        Assert.Empty(errors)
    End Sub
End Class
