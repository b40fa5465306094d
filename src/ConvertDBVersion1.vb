' Copies a project from an old Jet database file into a new project through the DB helpers,
' reporting progress on a ProgressBarForm. ConvertDocAndCode creates the codes and documents.
' ConvertDocLineAndDocLineCode then resolves documents, lines and codes by name in the new
' project, so it depends on the first method having run. Application.DoEvents inside each loop
' keeps the form responsive while rows are copied.
Imports System.Windows.Forms


Public Class ConvertDBVersion1

    ''' <summary>
    ''' Takes codes from the distinct values in DocLineCode, sorted, so a code used on many lines is
    ''' created once. Only codes that appear there are copied.
    ''' </summary>
    Public Shared Sub ConvertDocAndCode(ByVal OldProjectPath As String, _
                                         ByVal NewProjectPath As String, _
                                         ByVal pf As ProgressBarForm)

        ' Maximum is not set here, so the bar's range is whatever the form already holds.
        pf.Value = 0
        pf.Message = "Converting Codes ..."

        Dim oleDBCmd As OleDb.OleDbCommand
        Dim oleDBConnection As OleDb.OleDbConnection
        Dim oleDbReader As OleDb.OleDbDataReader
        Dim sqlStmt As String
        Dim sqlConnectString As String

        sqlConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & OldProjectPath
        oleDBConnection = New OleDb.OleDbConnection(sqlConnectString)

        sqlStmt = "SELECT distinct Code from DocLineCode "
        sqlStmt = sqlStmt & " Order by Code"

        oleDBCmd = New OleDb.OleDbCommand(sqlStmt, oleDBConnection)
        oleDBCmd.CommandType = System.Data.CommandType.Text
        oleDBConnection.Open()

        oleDbReader = oleDBCmd.ExecuteReader()
        Do While oleDbReader.Read

            DB.NewCode(NewProjectPath, oleDbReader("Code"))

            pf.PerformStep()
            Application.DoEvents()

        Loop
        oleDbReader.Close()

        pf.Value = 0
        pf.Message = "Converting Documents ..."

        Dim comments As String


        sqlStmt = "SELECT DocName, Comments from Document "
        sqlStmt = sqlStmt & " Order by DocName"

        ' Reuses the same command and connection; the first reader is closed beforehand, since the
        ' connection cannot run a second reader while one is still open.
        oleDBCmd.CommandText = sqlStmt

        oleDbReader = oleDBCmd.ExecuteReader()
        Do While oleDbReader.Read

            ' A null Comments column becomes an empty string before DB.NewDocument receives it.
            If oleDbReader("Comments") Is System.DBNull.Value Then
                comments = ""
            Else
                comments = oleDbReader("Comments")
            End If

            DB.NewDocument(NewProjectPath, _
                                  oleDbReader("DocName"), _
                                  OldProjectPath, _
                                  comments)


            pf.PerformStep()
            Application.DoEvents()

        Loop
        ' Only the connection is closed here; the document reader is left as it is.
        oleDBConnection.Close()

    End Sub

    ''' <summary>
    ''' Copies lines before their code links, because each link needs the line's new id.
    ''' </summary>
    Public Shared Sub ConvertDocLineAndDocLineCode(ByVal OldProjectPath As String, _
                                                   ByVal NewProjectPath As String, _
                                                   ByVal pf As ProgressBarForm)


        Dim oleDBCmd As OleDb.OleDbCommand
        Dim oleDBConnection As OleDb.OleDbConnection
        Dim oleDbReader As OleDb.OleDbDataReader
        Dim sqlStmt As String
        Dim sqlConnectString As String
        Dim count As Integer
        Dim rowCount As Integer
        Dim docId As Integer
        Dim docLineId As Integer
        Dim codeId As Integer

        pf.Value = 0
        pf.Message = "Converting Document lines ..."

        sqlConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & OldProjectPath
        oleDBConnection = New OleDb.OleDbConnection(sqlConnectString)

        sqlStmt = "select count(*) from DocLine"
        oleDBCmd = New OleDb.OleDbCommand(sqlStmt, oleDBConnection)
        oleDBCmd.CommandType = System.Data.CommandType.Text
        oleDBConnection.Open()
        ' Row counts set Maximum so the bar spans each table's rows.
        rowCount = oleDBCmd.ExecuteScalar
        pf.Maximum = rowCount

        sqlStmt = "SELECT DocName, Line, [Text] from DocLine "
        oleDBCmd.CommandText = sqlStmt

        oleDbReader = oleDBCmd.ExecuteReader()
        Do While oleDbReader.Read

            ' Looks up the document id in the new project once per line row, matching by name.
            docId = DB.GetDocumentIdByName(NewProjectPath, _
                                                    oleDbReader("DocName"))

            DB.NewDocumentLine(NewProjectPath, _
                                        docId, _
                                        oleDbReader("Line"), _
                                        oleDbReader("Text"))
            count = count + 1
            pf.Value = count
            pf.PerformStep()
            Application.DoEvents()

        Loop
        oleDbReader.Close()

        pf.Value = 0
        pf.Message = "Converting Codes assigned to document lines ..."

        sqlStmt = "select count(*) from DocLineCode"
        oleDBCmd.CommandText = sqlStmt
        rowCount = oleDBCmd.ExecuteScalar
        pf.Maximum = rowCount

        sqlStmt = "SELECT DocName, Line, Code from DocLineCode "
        oleDBCmd.CommandText = sqlStmt

        oleDbReader = oleDBCmd.ExecuteReader()
        ' Resets count so the bar restarts at zero for the DocLineCode pass.
        count = 0
        Do While oleDbReader.Read

            docId = DB.GetDocumentIdByName(NewProjectPath, _
                                                    oleDbReader("DocName"))

            ' Finds the line by document id and line number, so it relies on the line loop above
            ' having created it.
            docLineId = DB.GetDocLineIdByDocIdAndLineNo(NewProjectPath, _
                                                    docId, oleDbReader("Line"))

            ' Matches the code by name, relying on ConvertDocAndCode having created it.
            codeId = DB.GetCodeIdByName(NewProjectPath, _
                                                    oleDbReader("Code"))

            DB.AddcodeToDocLine(NewProjectPath, docLineId, codeId)

            count = count + 1
            pf.Value = count
            pf.PerformStep()
            Application.DoEvents()
        Loop

        oleDBConnection.Close()

    End Sub

End Class
