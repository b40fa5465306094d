''' <summary>
''' Answers a modal window as a user would: once a visible form that fits shows up, the action runs
''' on it from inside that window's own message loop.
''' </summary>
Public Class Modal

    Public Shared Sub Answer(ByVal Fits As Func(Of Form, Boolean), ByVal Action As Action(Of Form))
        Dim Timer As New Timer With {.Interval = 100}
        AddHandler Timer.Tick, Sub()
                                   For Each OpenForm As Form In Application.OpenForms
                                       If OpenForm.Visible AndAlso Fits(OpenForm) Then
                                           Timer.Stop()
                                           Action(OpenForm)
                                           Return
                                       End If
                                   Next
                               End Sub
        Timer.Start()
    End Sub

    ''' <summary>Clicks the button with this text in the next window that has one.</summary>
    Public Shared Sub Click(ByVal ButtonText As String)
        Answer(Function(f) FindButton(f, ButtonText) IsNot Nothing, Sub(f) FindButton(f, ButtonText).PerformClick())
    End Sub

    Public Shared Function FindButton(ByVal Parent As Control, ByVal ButtonText As String) As Button
        For Each Child As Control In Parent.Controls
            If TypeOf Child Is Button AndAlso Child.Text.Replace("&", "") = ButtonText Then Return CType(Child, Button)
            Dim Found As Button = FindButton(Child, ButtonText)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

    ''' <summary>All the text a window shows, its labels and boxes included.</summary>
    Public Shared Function AllText(ByVal Parent As Control) As String
        Dim Text As String = Parent.Text
        ' Mono's message box draws its message itself.
        Dim Message As Reflection.FieldInfo = Parent.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If Message IsNot Nothing Then Text &= vbLf & CStr(Message.GetValue(Parent))
        For Each Child As Control In Parent.Controls
            Text &= vbLf & AllText(Child)
        Next
        Return Text
    End Function

End Class

''' <summary>Projects for the tests: made from the template, in a folder of their own.</summary>
Public Class Projects

    Public Shared Function Folder() As String
        Dim Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "OpenCodeTests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path)
        Return Path
    End Function

    Public Shared Function NewProject() As String
        Dim Path As String = IO.Path.Combine(Folder(), "Project.opc")
        File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OpenCode.tpl"), Path)
        Return Path
    End Function

    ''' <summary>Calls one of the main window's own methods, as its menu handlers do.</summary>
    Public Shared Function Run(ByVal Target As Object, ByVal Method As String, ByVal ParamArray Args As Object()) As Object
        Return Target.GetType().GetMethod(Method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(Target, Args)
    End Function

    ''' <summary>One of the main window's own fields.</summary>
    Public Shared Function Field(ByVal Target As Object, ByVal Name As String) As Object
        Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' A WithEvents field is kept under its name with "_" before it.
        Return If(Target.GetType().GetField(Name, Flags), Target.GetType().GetField("_" & Name, Flags)).GetValue(Target)
    End Function

    Public Shared Function Grid(ByVal Main As MainForm) As DataGridView
        Return CType(Field(Main, "DocumentDGV"), DataGridView)
    End Function

    ''' <summary>Selects these grid rows as a user would.</summary>
    Public Shared Sub SelectRows(ByVal Main As MainForm, ByVal ParamArray Rows As Integer())
        Grid(Main).ClearSelection()
        For Each Row As Integer In Rows
            Grid(Main).Rows(Row).Selected = True
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>Right-clicks this cell of the document grid as a user would and returns the menu it opens.</summary>
    Public Shared Function RightClick(ByVal Main As MainForm, ByVal Row As Integer, ByVal Column As Integer) As ContextMenuStrip
        Dim Cell As Rectangle = Grid(Main).GetCellDisplayRectangle(Column, Row, False)
        Run(Grid(Main), "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, Cell.X + 2, Cell.Y + 2, 0))
        Main.DocumentContextMenuStrip.Show(Main, New Point(10, 10))
        Main.DocumentContextMenuStrip.Close()
        Return Main.DocumentContextMenuStrip
    End Function

    ''' <summary>Answers the next file dialog with this path.</summary>
    Public Shared Sub AnswerFileDialog(ByVal Path As String, ByVal ButtonText As String)
        Modal.Answer(Function(f) Modal.FindButton(f, ButtonText) IsNot Nothing AndAlso f.Controls.OfType(Of ComboBox).Any(),
                     Sub(f)
                         f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Path
                         Modal.FindButton(f, ButtonText).PerformClick()
                     End Sub)
    End Sub

End Class

''' <summary>
''' A project with the document "Interview" of three lines, shown in a main window. Disposing it
''' clears the selection first: Mono's grid reports the rows it drops as a selection change, when
''' the status bar that the main window writes it to is gone already.
''' </summary>
Public Class Opened
    Implements IDisposable

    Public ReadOnly Path As String = Projects.NewProject()
    Public ReadOnly Main As New MainForm

    Public Sub New()
        DB.NewDocument(Path, "Interview", "interview.txt", "")
        Dim Id As Integer = DB.GetDocumentIdByName(Path, "Interview")
        DB.NewDocumentLine(Path, Id, 1, "I like the garden.")
        DB.NewDocumentLine(Path, Id, 2, "")
        DB.NewDocumentLine(Path, Id, 3, "The house is cold in the garden.")
        Main.Show()
        Projects.Run(Main, "OpenProject", Path)
        Main.DocumentToolStripComboBox.ComboBox.SelectedIndex = 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Projects.Grid(Main).ClearSelection()
        Main.Dispose()
    End Sub

End Class
