Imports Mono.Data.Sqlite

Public Class ProjectTests

    Private Shared Function Scalar(ByVal ProjectPath As String, ByVal Sql As String) As Object
        ' A new connection for each query reads the file as it is on disk; SQLite counts come back
        ' as Long, which is why the assertions compare with 3L and the like.
        Using Connection As New SqliteConnection("Data Source=" & ProjectPath), Command As New SqliteCommand(Sql, Connection)
            Connection.Open()
            Return Command.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub NewProjectFromMenuCopiesTemplateDatedNowAndOpensIt()
        Dim Path As String = IO.Path.Combine(Projects.Folder(), "Fresh.opc")
        Using Main As New MainForm
            Main.Show()
            ' The save dialog answer is queued before the click, since that dialog runs modally
            ' inside it.
            Projects.AnswerFileDialog(Path, "Save")
            Main.NewProjectToolStripMenuItem.PerformClick()
            Assert.True(File.Exists(Path))
            ' The title shows the file name without its extension.
            Assert.Equal("OpenCode - Project Fresh", Main.Text)
            Assert.StartsWith("New project created", Main.ToolStripStatusLabel1.Text)
            Assert.True(Main.ImportTextfileToolStripMenuItem.Enabled)
            Dim Version As Integer, Minor As Integer, Created As Date
            DB.GetProjectVersion(Path, Version, Minor, Created)
            ' A minute either side of now allows for a slow run.
            Assert.InRange(Created, Now.AddMinutes(-1), Now.AddMinutes(1))
        End Using
    End Sub

    <Fact>
    Public Sub OpenRefusesAFileThatIsNotAProjectAndKeepsTheOpenOne()
        Dim Path As String = Projects.NewProject()
        Dim NotAProject As String = IO.Path.Combine(Projects.Folder(), "Text.opc")
        ' Plain text under the project extension is what the open check must refuse.
        File.WriteAllText(NotAProject, "just some text")
        Using Main As New MainForm
            Main.Show()
            Projects.Run(Main, "OpenProject", Path)
            Dim Message As String = Nothing
            ' Two answers are queued: the Open dialog gets the bad path, then the error message
            ' box is read and closed.
            Projects.AnswerFileDialog(NotAProject, "Open")
            Modal.Answer(Function(f) f.Text = "Cannot open file", Sub(f)
                                                                      Message = Modal.AllText(f)
                                                                      Modal.FindButton(f, "OK").PerformClick()
                                                                  End Sub)
            Main.OpenToolStripButton.PerformClick()
            Assert.Contains("Not an OpenCode file.", Message)
            ' The title and the project path are unchanged, so the project opened before stays
            ' open.
            Assert.Equal("OpenCode - Project Project", Main.Text)
            Assert.Equal(Path, Main.CurrentProject.ProjectPath)
        End Using
    End Sub

    <Fact>
    Public Sub StartWithAProjectArgumentOpensIt()
        Dim Path As String = Projects.NewProject()
        ' The path is quoted so a space in the temporary folder still reaches the program as one
        ' argument.
        Dim Program As Process = Process.Start(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OpenCode.exe"), """" & Path & """")
        Try
            Dim Windows As String = ""
            ' Polls every half second, up to 60 times, listing all X windows with xwininfo until
            ' one carries the project title.
            For Try_ As Integer = 1 To 60
                Threading.Thread.Sleep(500)
                Dim Tree As Process = Process.Start(New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Windows = Tree.StandardOutput.ReadToEnd()
                If Windows.Contains("OpenCode - Project Project") Then Exit For
            Next
            Assert.Contains("OpenCode - Project Project", Windows)
        Finally
            ' The program is killed even when the assertion fails, so no window outlives the test.
            Program.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub CopyProjectCopiesTheFileButNotOntoTheProjectsOwn()
        Dim Path As String = Projects.NewProject()
        Dim Backup As String = IO.Path.Combine(Projects.Folder(), "Backup.opc")
        Using Main As New MainForm
            Main.Show()
            Projects.Run(Main, "OpenProject", Path)
            DB.NewCode(Path, "Nature")
            Main.SaveFileDialog2.FileName = Backup
            Projects.AnswerFileDialog(Backup, "Save")
            ' Both answers are queued at once; each timer acts only when a visible window fits it.
            Modal.Click("OK")
            Main.CopyProjectBackupToolStripMenuItem.PerformClick()
            Assert.Equal(File.ReadAllBytes(Path), File.ReadAllBytes(Backup))
            Dim Message As String = Nothing
            ' Copying onto the project's own file must be refused, and that file still equals the
            ' backup taken just before.
            Projects.AnswerFileDialog(Path, "Save")
            Modal.Click("OK")
            Modal.Answer(Function(f) f.Text = "Cannot copy file", Sub(f)
                                                                      Message = Modal.AllText(f)
                                                                      Modal.FindButton(f, "OK").PerformClick()
                                                                  End Sub)
            Main.CopyProjectBackupToolStripMenuItem.PerformClick()
            Assert.Contains("Error copying file: ", Message)
            Assert.Equal(File.ReadAllBytes(Backup), File.ReadAllBytes(Path))
        End Using
    End Sub

    <Fact>
    Public Sub OpeningAVersion1ProjectConvertsItToANewProject()
        Dim Folder As String = Projects.Folder()
        Dim OldPath As String = IO.Path.Combine(Folder, "Old.opc"), NewPath As String = IO.Path.Combine(Folder, "Converted.opc")
        ' A version-1 project is built by running the SQL script into a new SQLite file.
        Using Connection As New SqliteConnection("Data Source=" & OldPath)
            Connection.Open()
            Dim Script As String = File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Version1.sql"))
            Using Command As New SqliteCommand(Script, Connection)
                Command.ExecuteNonQuery()
            End Using
        End Using
        Using Main As New MainForm
            Main.Show()
            ' Answering Yes to conversion leads to a save dialog that asks where to put the
            ' converted project.
            Modal.Answer(Function(f) f.Text = "Convert project?", Sub(f) Modal.FindButton(f, "Yes").PerformClick())
            Projects.AnswerFileDialog(NewPath, "Save")
            Projects.Run(Main, "OpenProject", OldPath)
            ' The converted file becomes the open project, and the counts below are what the
            ' script put into the old one.
            Assert.Equal(NewPath, Main.CurrentProject.ProjectPath)
            Assert.Equal(2, Main.CurrentProject.Documents.Rows.Count)
            Assert.Equal(3L, Scalar(NewPath, "select count(*) from DocLine"))
            Assert.Equal(2L, Scalar(NewPath, "select count(*) from Code"))
            Assert.Equal(2L, Scalar(NewPath, "select count(*) from DocLineCode inner join Code on Code.CodeId = DocLineCode.CodeId where Code = 'Nature'"))
            Assert.Equal("First talk", Scalar(NewPath, "select Comments from Document where DocumentName = 'Interview'"))
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheMainWindow()
        Dim Main As New MainForm
        Main.Show()
        Main.ExitToolStripMenuItem.PerformClick()
        ' DoEvents lets the closing finish before visibility is checked.
        Application.DoEvents()
        Assert.False(Main.Visible)
    End Sub

    <Fact>
    Public Sub DeletingADocumentTakesItsLinesAndUnusedCodes()
        Dim Path As String = Projects.NewProject()
        DB.NewDocument(Path, "One", "one.txt", "")
        DB.NewDocument(Path, "Two", "two.txt", "")
        Dim One As Integer = DB.GetDocumentIdByName(Path, "one"), Two As Integer = DB.GetDocumentIdByName(Path, "Two")
        DB.NewDocumentLine(Path, One, 1, "first")
        DB.NewDocumentLine(Path, Two, 1, "second")
        DB.NewCode(Path, "OnlyInOne")
        DB.NewCode(Path, "InBoth")
        DB.AddcodeToDocLine(Path, DB.GetDocLineIdByDocIdAndLineNo(Path, One, 1), DB.GetCodeIdByName(Path, "OnlyInOne"))
        DB.AddcodeToDocLine(Path, DB.GetDocLineIdByDocIdAndLineNo(Path, One, 1), DB.GetCodeIdByName(Path, "InBoth"))
        DB.AddcodeToDocLine(Path, DB.GetDocLineIdByDocIdAndLineNo(Path, Two, 1), DB.GetCodeIdByName(Path, "InBoth"))
        DB.DeleteDocument(Path, One)
        Assert.Equal(1L, Scalar(Path, "select count(*) from DocLine"))
        ' A code used only by the deleted document is removed, so its lookup gives 0, while a code
        ' still on the other document's line survives.
        Assert.Equal(0, DB.GetCodeIdByName(Path, "OnlyInOne"))
        Assert.NotEqual(0, DB.GetCodeIdByName(Path, "InBoth"))
    End Sub

    <Fact>
    Public Sub ARepeatedCodeOnALineIsSkipped()
        Dim Path As String = Projects.NewProject()
        DB.NewDocument(Path, "One", "one.txt", "")
        DB.NewDocumentLine(Path, DB.GetDocumentIdByName(Path, "One"), 1, "first")
        DB.NewCode(Path, "Nature")
        Dim Line As Integer = DB.GetDocLineIdByDocIdAndLineNo(Path, DB.GetDocumentIdByName(Path, "One"), 1)
        DB.AddcodeToDocLine(Path, Line, DB.GetCodeIdByName(Path, "Nature"))
        ' The second add names the same code in lower case, and the line's code list still shows
        ' it once.
        DB.AddcodeToDocLine(Path, Line, DB.GetCodeIdByName(Path, "nature"))
        Assert.Equal("Nature", DB.GetLineCodeList(Path, Line))
    End Sub

    <Fact>
    Public Sub AMissingProjectFileIsRefused()
        Dim Missing As String = IO.Path.Combine(Projects.Folder(), "Missing.opc")
        ' Reading from a missing file throws, and the check after it shows the attempt did not
        ' create the file.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() DB.GetDocuments(Missing))
        Assert.False(File.Exists(Missing))
        Dim Version As Integer, Minor As Integer, Created As Date
        ' Asking for the version of a missing file fails with the same message as a file that is
        ' not a project.
        Assert.Equal("Not an OpenCode file.", Assert.Throws(Of Exception)(Sub() DB.GetProjectVersion(Missing, Version, Minor, Created)).Message)
    End Sub

End Class
