Imports System.Reflection

''' <summary>
''' Runs every [Fact] of this assembly on the main thread, where Windows Forms wants its windows,
''' with no command line arguments (MainForm_Load reads them), and prints "N passed, N failed".
''' The environment variable TESTS, where set, picks the tests whose names contain it.
''' </summary>
Module TestRunner

    <STAThread()>
    Function Main() As Integer
        Dim Passed As Integer = 0, Failed As Integer = 0
        Dim Only As String = Environment.GetEnvironmentVariable("TESTS")
        ' Application.Exit ends the message loop of every later window, so a test of it runs last.
        Dim Tests = GetType(TestRunner).Assembly.GetTypes().SelectMany(Function(t) t.GetMethods()) _
            .Where(Function(m) m.GetCustomAttributes(GetType(FactAttribute), True).Length > 0) _
            .Where(Function(m) Only Is Nothing OrElse (m.DeclaringType.Name & "." & m.Name).Contains(Only)) _
            .OrderBy(Function(m) m.Name.Contains("Exit"))
        For Each TestMethod As MethodInfo In Tests
            Dim Name As String = TestMethod.DeclaringType.Name & "." & TestMethod.Name
            Dim Instance As Object = Activator.CreateInstance(TestMethod.DeclaringType)
            Try
                TestMethod.Invoke(Instance, Nothing)
                Passed += 1
                Console.WriteLine("PASS " & Name)
            Catch ex As TargetInvocationException
                Failed += 1
                Console.WriteLine("FAIL " & Name & ": " & ex.InnerException.ToString())
            End Try
        Next
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Return If(Failed = 0, 0, 1)
    End Function

End Module
