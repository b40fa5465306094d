''' <summary>
''' Checks how the main window starts and a few of its helpers. With no project, the window is ready
''' and the project commands are off. A file that is not a project is refused with a message and
''' leaves that same state. The About box has its placeholders filled, the help file sits next to
''' the program, and category names are checked. Dialogs are answered through Modal.Answer,
''' registered before the action that raises them, and one test starts this test program again with
''' a file argument because the start file is read from the command line.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartWithNoProjectIsReadyAndDisablesProjectCommands()
        Using Main As New MainForm
            Main.Show()
            ' DoEvents lets the messages queued by Show run, so the status text has been set
            ' before it is read.
            Application.DoEvents()
            Assert.Equal("Ready to Open project or create New project.", Main.ToolStripStatusLabel1.Text)
            Assert.False(Main.ImportTextfileToolStripMenuItem.Enabled)
            Assert.False(Main.CopyProjectBackupToolStripMenuItem.Enabled)
            Assert.False(Main.CodeListToolStripMenuItem.Enabled)
            Assert.False(Main.ManageCategoriesToolStripMenuItem.Enabled)
            Assert.True(Main.NewProjectToolStripMenuItem.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' The main window reads its start argument from the command line, so this test runs again in
    ''' a test program started with a file that is not a project.
    ''' </summary>
    <Fact>
    Public Sub StartWithAFileThatIsNotAProjectIsAsStartWithNoProject()
        ' With only the program path as argument this is the outer run: it writes a text file,
        ' starts this program again with its path and checks the child's totals, while the child,
        ' having two arguments, goes on to the window checks below.
        If Environment.GetCommandLineArgs().Length = 1 Then
            Dim NotAProject As String = Path.Combine(Projects.Folder(), "notes.opc")
            File.WriteAllText(NotAProject, "just some text")
            Dim Start As New ProcessStartInfo(Reflection.Assembly.GetExecutingAssembly().Location, """" & NotAProject & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            ' TESTS is matched with Contains against Class.Method, so this prefix picks just this
            ' test and a good child run prints 1 passed, 0 failed.
            Start.EnvironmentVariables("TESTS") = "StartTests.StartWithAFileThatIsNotAProject"
            Dim Program As Process = Process.Start(Start)
            ' Reading all output before WaitForExit keeps a full output pipe from stalling the
            ' child.
            Dim Output As String = Program.StandardOutput.ReadToEnd()
            Program.WaitForExit()
            Assert.True(Output.Contains("1 passed, 0 failed"), Output)
            Return
        End If
        Dim Message As String = Nothing
        ' The answer is set up before the window is created, since Message is checked right after
        ' Show and so must already be filled by then.
        Modal.Answer(Function(f) f.Text = "Cannot open file", Sub(f)
                                                                  Message = Modal.AllText(f)
                                                                  Modal.FindButton(f, "OK").PerformClick()
                                                              End Sub)
        Using Main As New MainForm
            Main.Show()
            Assert.Contains("Not an OpenCode file.", Message)
            Assert.Equal("Ready to Open project or create New project.", Main.ToolStripStatusLabel1.Text)
            Assert.False(Main.CopyProjectBackupToolStripMenuItem.Enabled)
            Assert.False(Main.ImportTextfileToolStripMenuItem.Enabled)
            Assert.True(Main.OpenProjectToolStripMenuItem.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsProductAndTextWithPlaceholdersReplaced()
        Using Main As New MainForm
            Main.Show()
            Dim Shown As String = Nothing
            ' Shown is read right after the click, so the handler that copies the About text and
            ' closes the box must be in place first.
            Modal.Answer(Function(f) TypeOf f Is AboutBox, Sub(f)
                                                                Shown = Modal.AllText(f)
                                                                f.Close()
                                                            End Sub)
            Main.AboutOpenCodeToolStripMenuItem.PerformClick()
            Assert.Contains("About OpenCode", Shown)
            Assert.Contains("freeware", Shown)
            Assert.DoesNotContain("%product%", Shown)
            Assert.DoesNotContain("%copyright%", Shown)
        End Using
    End Sub

    <Fact>
    Public Sub HelpPointsAtTheHelpFileNextToTheProgram()
        Using Main As New MainForm
            Main.Show()
            Assert.True(File.Exists(Main.HelpProvider1.HelpNamespace))
            ' Swapping backslashes for slashes and taking the full path lets the stored help path
            ' compare equal whatever separators or relative parts it holds.
            Assert.Equal(Path.Combine(Application.StartupPath, "OpenCode.chm"), Path.GetFullPath(Main.HelpProvider1.HelpNamespace.Replace("\", "/")))
        End Using
    End Sub

    <Fact>
    Public Sub CategoryNotOKRefusesEmptyTooLongAndComma()
        Dim ErrMsg As String = "unchanged"
        ' CategoryNotOK returns True when a name is refused and writes ErrMsg only then;
        ' whitespace alone counts as empty, 50 characters pass and 51 fail.
        Assert.False(Category.CategoryNotOK("Feelings", ErrMsg))
        Assert.Equal("unchanged", ErrMsg)
        Assert.True(Category.CategoryNotOK("   ", ErrMsg))
        Assert.Equal("The category is empty.", ErrMsg)
        Assert.True(Category.CategoryNotOK(New String("x"c, 51), ErrMsg))
        Assert.Equal("The category is too long (51), maximum length is 50.", ErrMsg)
        Assert.False(Category.CategoryNotOK(New String("x"c, 50), ErrMsg))
        Assert.True(Category.CategoryNotOK("a,b", ErrMsg))
        Assert.Equal("A category can not contain comma.", ErrMsg)
    End Sub

End Class
