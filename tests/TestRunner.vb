Imports System.Reflection

''' <summary>
''' Runs every [Fact] of this assembly on the main thread, where Windows Forms wants its windows,
''' with no command line arguments (MainForm_Load reads them), and prints "N passed, N failed".
''' </summary>
Module TestRunner

    <STAThread()>
    Function Main() As Integer
        Dim Passed As Integer = 0, Failed As Integer = 0
        For Each TestClass As Type In GetType(TestRunner).Assembly.GetTypes()
            For Each TestMethod As MethodInfo In TestClass.GetMethods()
                If TestMethod.GetCustomAttributes(GetType(FactAttribute), True).Length = 0 Then Continue For
                Dim Instance As Object = Activator.CreateInstance(TestClass)
                Try
                    TestMethod.Invoke(Instance, Nothing)
                    Passed += 1
                    Console.WriteLine("PASS " & TestClass.Name & "." & TestMethod.Name)
                Catch ex As TargetInvocationException
                    Failed += 1
                    Console.WriteLine("FAIL " & TestClass.Name & "." & TestMethod.Name & ": " & ex.InnerException.ToString())
                Finally
                    If TypeOf Instance Is IDisposable Then CType(Instance, IDisposable).Dispose()
                End Try
            Next
        Next
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Return If(Failed = 0, 0, 1)
    End Function

End Module
