' Stores and queries a coding project kept in a Jet database file whose path every database method
' receives as ProjectPath. Documents are held as numbered lines; codes, categories that group
' codes, and named comments attach to lines through the DocLineCode, CodeCategory and
' DocLineComment link tables. Each method that touches the database builds its own connection
' string, opens its own connection, runs one or a few SQL statements and closes, so calls share no
' state and may come in any order. GetDocument builds a four-table DataSet that GetDocumentCodes,
' GetDocumentCategories and GetDocumentComments later refresh in place, and several delete methods
' also remove codes or comments that no line uses any more.
Imports System.Data.OleDb
Imports System.Windows.Forms

Public Class DB
    Public Const TEXTCOLWIDTH As Integer = 60
    ''' <summary>
    ''' Characters splitLine may break a long line after: space, period, comma and semicolon.
    ''' </summary>
    Private Const BREAKCHARS As String = " .,;"

    ''' <summary>
    ''' Reads the version numbers and creation date from the Project table's first row and returns
    ''' them through the ByRef arguments. Any failure is replaced by one fixed message and the inner
    ''' message is dropped, so callers can use this as a check that the file is a project at all.
    ''' Failures include a file that will not open, a missing Project table, an empty table and null
    ''' values.
    ''' </summary>
    Public Shared Sub GetProjectVersion(ByVal ProjectPath As String, ByRef DBVersionMajor As Integer, ByRef DBVersionMinor As Integer, ByRef Created As Date)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "Select DBVersionMajor, DBVersionMinor, Created " & _
            " from [Project] "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim rdr As OleDbDataReader = Nothing
        Try
            DatabaseConnection.Open()
            rdr = DatabaseCommand.ExecuteReader
            ' Read's result is not tested, so an empty Project table makes the Item calls below
            ' throw, and that also ends in the fixed message.
            rdr.Read()
            DBVersionMajor = CInt(rdr.Item("DBVersionMajor"))
            DBVersionMinor = CInt(rdr.Item("DBVersionMinor"))
            Created = CDate(rdr.Item("Created"))
        Catch ex As Exception
            Throw New Exception("Not an OpenCode file.")
        Finally
            ' rdr stays Nothing when Open or ExecuteReader failed, so it is only closed if a
            ' reader was created.
            If Not rdr Is Nothing Then
                rdr.Close()
            End If
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the name, source file, creation time and comments of one document through ByRef
    ''' arguments. An unknown DocumentId leaves no row to read, so the Item calls throw and the
    ''' caller gets the wrapped message. Likewise, a DBNull in a text column cannot convert to
    ''' String.
    ''' </summary>
    Public Shared Sub GetDocumentInfo(ByVal ProjectPath As String, ByVal DocumentId As Integer, _
        ByRef DocumentName As String, ByRef CreatedFromFile As String, _
        ByRef created As Date, ByRef Comments As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "Select DocumentName, CreatedFromFile, " & _
            "Created, Comments " & _
            "from Document " & _
            "Where DocumentId=@DocumentId "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        ' The OleDb provider binds parameters by position, not by name, so the order of
        ' Parameters.Add calls must follow the order of the placeholders in the SQL text; the
        ' names only aid reading.
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        Dim rdr As OleDbDataReader = Nothing
        Try
            DatabaseConnection.Open()
            rdr = DatabaseCommand.ExecuteReader
            rdr.Read()
            DocumentName = rdr.Item("DocumentName")
            CreatedFromFile = rdr.Item("CreatedFromFile")
            created = rdr.Item("Created")
            Comments = rdr.Item("Comments")
        Catch ex As Exception
            ' The inner message is kept after a line break, so the caller sees both what was being
            ' read and why it failed.
            Throw New Exception("Can not read document information." & _
                Environment.NewLine & ex.Message)
        Finally
            If Not rdr Is Nothing Then
                rdr.Close()
            End If
            If Not DatabaseConnection Is Nothing Then
                DatabaseConnection.Close()
                DatabaseConnection.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Fills four counts for one document over a single open connection by rewriting one command's
    ''' text between ExecuteScalar calls. The first three queries extend the same base count over
    ''' DocLine, and the fourth counts Code rows instead.
    ''' </summary>
    Public Shared Sub GetDocumentStat(ByVal ProjectPath As String, ByVal DocumentId As Integer, _
        ByRef NumberOfLines As Integer, ByRef NumberOfLinesNotBlank As Integer, _
        ByRef NumberOfCodedRows As Integer, ByRef NumberOfDistinctCodes As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "Select Count(*) " & _
            "from DocLine " & _
            "Where DocumentId=@DocumentId "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        ' Each of the four queries has exactly one placeholder, so this single parameter serves
        ' all of them without being re-added.
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        Try
            DatabaseConnection.Open()
            NumberOfLines = DatabaseCommand.ExecuteScalar
            ' In SQL a Null Text does not satisfy Text <> '', so lines with a null text are left
            ' out of the non-blank count along with empty ones.
            DatabaseCommand.CommandText = sqlString & " AND Text <> ''"
            NumberOfLinesNotBlank = DatabaseCommand.ExecuteScalar
            ' A line counts once however many codes it has, because EXISTS only tests for at least
            ' one DocLineCode row.
            DatabaseCommand.CommandText = sqlString & " AND Exists(select * from DocLineCode where " & _
                "DocLineCode.DocLineID=DocLine.DocLineID) "
            NumberOfCodedRows = DatabaseCommand.ExecuteScalar
            sqlString = "Select count(*) from Code where exists(select * from " & _
                "DocLineCode Inner Join DocLine on DocLineCode.DocLIneId= DocLine.DocLineID " & _
                "where DocLineCode.CodeId=Code.CodeId AND DocLine.DocumentId=@DocumentId) "
            DatabaseCommand.CommandText = sqlString
            NumberOfDistinctCodes = DatabaseCommand.ExecuteScalar
        Catch ex As Exception
            Throw New Exception("Can not read document statistics." & _
                Environment.NewLine & ex.Message)
        Finally
            If Not DatabaseConnection Is Nothing Then
                DatabaseConnection.Close()
                DatabaseConnection.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns only the Comments column of one document, the same value GetDocumentInfo reads.
    ''' Failures, including an unknown id whose missing row makes Item throw, raise a wrapped
    ''' exception rather than returning the initial empty string.
    ''' </summary>
    Public Shared Function GetDocumentDescription(ByVal ProjectPath As String, ByVal DocumentId As Integer) As String
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "Select Comments " & _
            "from Document " & _
            "Where DocumentId=@DocumentId "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        Dim rdr As OleDbDataReader = Nothing
        Dim DocumentDescription As String = ""
        Try
            DatabaseConnection.Open()
            rdr = DatabaseCommand.ExecuteReader
            rdr.Read()
            DocumentDescription = rdr.Item("Comments")
        Catch ex As Exception
            Throw New Exception("Can not read document description." & _
                Environment.NewLine & ex.Message)
        Finally
            If Not rdr Is Nothing Then
                rdr.Close()
            End If
            If Not DatabaseConnection Is Nothing Then
                DatabaseConnection.Close()
                DatabaseConnection.Dispose()
            End If
        End Try
        Return DocumentDescription
    End Function
    ''' <summary>
    ''' Replaces the comments of one document. An unknown DocumentId updates no rows and raises
    ''' nothing.
    ''' </summary>
    Public Shared Sub UpdateDocumentComments(ByVal ProjectPath As String, ByVal DocumentId As Integer, _
        ByVal Comments As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = _
            "Update Document Set Comments=@Comments " & _
            "Where DocumentId=@DocumentId"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        ' Comments is added before DocumentId because that is the order of the placeholders in the
        ' UPDATE.
        DatabaseCommand.Parameters.Add("@Comments", OleDbType.VarWChar).Value = Comments
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        Dim ExceptionString As String = ""
        Try
            DatabaseConnection.Open()
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            ' Only the message is kept, so the exception type and stack of the provider error do
            ' not reach the caller.
            ExceptionString = ex.Message
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
            ' The throw comes after Close and Dispose in the same Finally, so the connection is
            ' released before the caller sees the error.
            If ExceptionString <> "" Then
                Throw New Exception("Could not update document comments." & _
                vbCrLf & vbCrLf & ExceptionString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets a new name for one document with no check that the name is unused. GetDocumentIdByName
    ''' looks documents up by name, so two documents sharing a name make that lookup return only one
    ''' of them.
    ''' </summary>
    Public Shared Sub RenameDocument(ByVal ProjectPath As String, ByVal DocumentId As Integer, ByVal NewName As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = _
            "Update Document Set DocumentName=@DocumentName " & _
            "Where DocumentId=@DocumentId"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocumentName", OleDbType.VarWChar).Value = NewName
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        Dim ExceptionString As String = ""
        Try
            DatabaseConnection.Open()
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            ExceptionString = ex.Message
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
            If ExceptionString <> "" Then
                Throw New Exception("Could not rename document." & _
                vbCrLf & vbCrLf & ExceptionString)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Writes the creation date that GetProjectVersion reads back. The UPDATE has no WHERE clause,
    ''' so every row of Project receives the date, and any error reaches the caller directly after
    ''' Using disposes the connection.
    ''' </summary>
    Public Shared Sub SetProjectCreationDate(ByVal ProjectPath As String, ByVal DateCreated As Date)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Using DatabaseConnection As New OleDb.OleDbConnection(connectionString)
            Dim sqlString As String = "Update [Project] Set [Created]=@Created"
            Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
            DatabaseCommand.CommandType = CommandType.Text
            DatabaseCommand.Parameters.Add("@Created", OleDbType.DBDate).Value = DateCreated
            DatabaseConnection.Open()
            DatabaseCommand.ExecuteNonQuery()
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' Loads a whole document as a DataSet of four tables: Doc with one row per line in DocLineId
    ''' order, and code, cat and comm with one row per line-code, line-category and line-comment
    ''' pairing keyed by LineNo. The connection is never opened here; each Fill opens a closed
    ''' connection and closes it again afterwards.
    ''' </summary>
    Public Shared Function GetDocument(ByVal ProjectPath As String, ByVal DocumentId As Integer) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        ' The three empty-string columns give the Doc table string columns that can be filled
        ' later; GetEmptyDocument builds the same six columns.
        Dim sqlString As String = "SELECT DocLineId, LineNo, Text, '' as Comments, '' as Codes, '' as Categories "
        sqlString &= "FROM DocLine "
        ' This ? and those of the three later queries are each the only placeholder in their text,
        ' so the one parameter added below binds to all four.
        sqlString &= "Where DocLine.DocumentId = ? "
        sqlString &= "Order by DocLineId;"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "Doc")


        sqlString = "SELECT LineNo,Code.Code "
        sqlString &= "FROM Code INNER JOIN (DocLine "
        sqlString &= "INNER JOIN DocLineCode ON DocLine.DocLineId = DocLineCode.DocLineId) "
        sqlString &= "ON Code.CodeId = DocLineCode.CodeId "
        sqlString &= "WHERE DocLine.DocumentId=? "
        sqlString &= "ORDER BY LineNo, Code.Code;"
        ' The adapter keeps a reference to this command, so changing its text makes the next Fill
        ' run the new query with the same DocumentId parameter.
        DatabaseCommand.CommandText = sqlString
        DataAdapter.Fill(ds, "code")

        sqlString = "SELECT DISTINCT LineNo,Category.Category "
        sqlString &= "FROM DocLine INNER JOIN (Category "
        sqlString &= " INNER JOIN (DocLineCode INNER JOIN CodeCategory ON DocLineCode.CodeId = CodeCategory.CodeId)"
        sqlString &= " ON Category.CategoryId = CodeCategory.CategoryId) "
        sqlString &= "ON DocLine.DocLineId = DocLineCode.DocLineId  "
        sqlString &= "WHERE DocLine.DocumentId=? "
        sqlString &= "ORDER BY LineNo, Category.Category;"

        DatabaseCommand.CommandText = sqlString
        DataAdapter.Fill(ds, "cat")

        ' Lists the comment names attached to each line, ordered so that a line's comments arrive
        ' in name order.
        sqlString = "SELECT LineNo,Comment.CommentName "
        sqlString &= "FROM Comment INNER JOIN (DocLine "
        sqlString &= "INNER JOIN DocLineComment ON DocLine.DocLineId = DocLineComment.DocLineId) "
        sqlString &= "ON Comment.CommentId = DocLineComment.CommentId "
        sqlString &= "WHERE DocLine.DocumentId=? "
        sqlString &= "ORDER BY LineNo, Comment.CommentName;"

        DatabaseCommand.CommandText = sqlString
        DataAdapter.Fill(ds, "comm")


        DatabaseConnection.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Reloads the code table of a DataSet built by GetDocument after codes on lines change. The
    ''' table must already exist, or the Clear call fails on Nothing; clearing first stops Fill from
    ''' appending the new rows beside the old ones.
    ''' </summary>
    Public Shared Sub GetDocumentCodes(ByVal ProjectPath As String, ByVal DocumentId As Integer, ByVal ds As DataSet)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "SELECT LineNo,Code.Code "
        sqlString &= "FROM Code INNER JOIN (DocLine "
        sqlString &= "INNER JOIN DocLineCode ON DocLine.DocLineId = DocLineCode.DocLineId) "
        sqlString &= "ON Code.CodeId = DocLineCode.CodeId "
        sqlString &= "WHERE DocLine.DocumentId=? "
        sqlString &= "ORDER BY LineNo, Code.Code;"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        ds.Tables("code").Clear()
        DataAdapter.Fill(ds, "code")
        DatabaseConnection.Close()
    End Sub
    ''' <summary>
    ''' Reloads the cat table of a DataSet from GetDocument in the same way, with the DISTINCT that
    ''' GetDocument uses so a category appears once per line.
    ''' </summary>
    Public Shared Sub GetDocumentCategories(ByVal ProjectPath As String, ByVal DocumentId As Integer, ByVal ds As DataSet)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "SELECT DISTINCT LineNo,Category.Category "
        sqlString &= "FROM DocLine INNER JOIN (Category "
        sqlString &= " INNER JOIN (DocLineCode INNER JOIN CodeCategory ON DocLineCode.CodeId = CodeCategory.CodeId)"
        sqlString &= " ON Category.CategoryId = CodeCategory.CategoryId) "
        sqlString &= "ON DocLine.DocLineId = DocLineCode.DocLineId "
        sqlString &= "WHERE DocLine.DocumentId =? "
        sqlString &= "ORDER BY LineNo, Category.Category;"

        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        ds.Tables("cat").Clear()
        DataAdapter.Fill(ds, "Cat")
        DatabaseConnection.Close()
    End Sub
    ''' <summary>
    ''' Reloads the comm table of a DataSet from GetDocument; as with the other refresh methods, the
    ''' table must exist before the call.
    ''' </summary>
    Public Shared Sub GetDocumentComments(ByVal ProjectPath As String, ByVal DocumentId As Integer, ByVal ds As DataSet)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "SELECT LineNo,Comment.CommentName "
        sqlString &= "FROM Comment INNER JOIN (DocLine "
        sqlString &= "INNER JOIN DocLineComment ON DocLine.DocLineId = DocLineComment.DocLineId) "
        sqlString &= "ON Comment.CommentId = DocLineComment.CommentId "
        sqlString &= "WHERE DocLine.DocumentId=? "
        sqlString &= "ORDER BY LineNo, Comment.CommentName;"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        ds.Tables("comm").Clear()
        DataAdapter.Fill(ds, "comm")
        DatabaseConnection.Close()
    End Sub

    ''' <summary>
    ''' Returns one row per comment attached to at least one line of the document, with its name and
    ''' text. MinId is the smallest DocLineId linked to that comment in any document, not only this
    ''' one. Example: a comment on line id 12 of document 1 and line id 40 of document 2 gets MinId
    ''' 12 when document 2 is queried.
    ''' </summary>
    Public Shared Function GetDocumentMemos(ByVal ProjectPath As String, ByVal DocumentId As Integer) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT Comment.CommentId, Comment.CommentName, Comment.Comment,"
        sqlString &= "(select min(DocLineComment.DocLineId) From " & _
            "DocLineComment where DocLineComment.CommentId= Comment.CommentId) as MinId "
        sqlString &= " FROM Comment "
        sqlString &= "WHERE Exists(select * from DocLineComment INNER JOIN DocLine on DocLineComment.DocLineId=DocLine.DocLineId " & _
            "Where  DocLineComment.CommentId=Comment.CommentID AND DocLine.DocumentId=? )"

        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "documentMemos")
        DatabaseConnection.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Returns the id and name of every comment in the project, sorted by name, as a bare DataTable
    ''' rather than a DataSet.
    ''' </summary>
    Public Shared Function GetProjectComments(ByVal ProjectPath As String) As DataTable
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT CommentId, CommentName from Comment "
        sqlString &= " Order by CommentName"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "Comments")
        DatabaseConnection.Close()
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Builds without any database access a DataSet with a single table named Doc, whose typed
    ''' columns match those GetDocument returns. Callers that read Tables(0) or Tables("Doc") can
    ''' therefore take either result.
    ''' </summary>
    Public Shared Function GetEmptyDocument() As DataSet
        Dim ds As New DataSet()
        ds.Tables.Add("Doc")
        With ds.Tables(0)
            .Columns.Add(New DataColumn("DocLineId", GetType(Integer)))
            .Columns.Add(New DataColumn("LineNo", GetType(Integer)))
            .Columns.Add(New DataColumn("Text", GetType(String)))
            .Columns.Add(New DataColumn("Comments", GetType(String)))
            .Columns.Add(New DataColumn("Codes", GetType(String)))
            .Columns.Add(New DataColumn("Categories", GetType(String)))
        End With
        Return ds
    End Function
    ''' <summary>
    ''' Returns the id and name of every document, sorted by name, in a table named Documents.
    ''' </summary>
    Public Shared Function GetDocuments(ByVal ProjectPath As String) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT DocumentId, DocumentName FROM Document"
        sqlString &= " Order by DocumentName"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "Documents")
        DatabaseConnection.Close()
        Return ds

    End Function

    ''' <summary>
    ''' Returns every code in the project with its id, sorted by code text, whether or not any line
    ''' uses it.
    ''' </summary>
    Public Shared Function GetCodes(ByVal ProjectPath As String) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT CodeId, Code from Code "
        sqlString &= " Order by Code"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "Codes")
        DatabaseConnection.Close()
        Return ds

    End Function

    ''' <summary>
    ''' Returns the codes used on at least one line of the listed documents, sorted by code.
    ''' DocumentIdList is placed verbatim inside IN (...), so it must be a non-empty,
    ''' comma-separated list of numeric ids such as "3,7,12"; an empty list yields invalid SQL.
    ''' </summary>
    Public Shared Function GetDomainCodes(ByVal ProjectPath As String, ByVal DocumentIdList As String) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT CodeId, Code from Code "
        sqlString &= "Where Exists(select * from DocLine Inner Join DocLineCode on DocLine.DocLineId=DOcLineCode.DocLIneId "
        sqlString &= "WHERE DocLineCode.CodeId=Code.CodeId AND DocLine.DocumentId IN (" & _
            DocumentIdList & ") )"
        sqlString &= " Order by Code"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "Codes")
        DatabaseConnection.Close()
        Return ds

    End Function

    ''' <summary>
    ''' Links one code to one line. The connection is opened before the Try, so a failure to open
    ''' reaches the caller, while a failed insert is caught and not rethrown and the call returns
    ''' normally.
    ''' </summary>
    Public Shared Sub AddcodeToDocLine(ByVal ProjectPath As String, ByVal DocLineId As Integer, ByVal Codeid As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Insert INTO DocLineCode (DocLineID,CodeId) "
        sqlString &= " Values ( @DocLineid, @CodeID)"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocLineId", OleDbType.Integer).Value = DocLineId
        DatabaseCommand.Parameters.Add("@CodeID", OleDbType.Integer).Value = Codeid
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Links one code to every line id in each range of Selection, which is read by index up to
    ''' Count and whose items expose StartId and EndId. Ranges are inclusive and every integer
    ''' between the two ends is used. Example: ranges 5 to 7 and 10 to 10 insert pairings for line
    ''' ids 5, 6, 7 and 10, all through one prepared command on one connection.
    ''' </summary>
    Public Shared Sub AddcodeToSelection(ByVal ProjectPath As String, ByVal CodeId As Integer, ByVal Selection As Selection)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Insert INTO DocLineCode (DocLineID,CodeId) "
        sqlString &= " Values ( @DocLineid, @CodeID)"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        ' Added without a value because it is set for each id in the loop below; it stays first to
        ' match the first placeholder.
        DatabaseCommand.Parameters.Add("@DocLineId", OleDbType.Integer)
        DatabaseCommand.Parameters.Add("@CodeID", OleDbType.Integer).Value = CodeId
        For i As Integer = 0 To Selection.Count - 1
            For DocLineId As Integer = Selection(i).StartId To Selection(i).EndId
                ' Each insert has its own Try, so one failing line id does not stop the remaining
                ' ids from being coded.
                Try
                    DatabaseCommand.Parameters("@DocLineId").Value = DocLineId
                    DatabaseCommand.ExecuteNonQuery()
                Catch e As Exception
                End Try
            Next
        Next
        DatabaseConnection.Close()
        DatabaseConnection.Dispose()
    End Sub

    ''' <summary>
    ''' Removes one code from the lines matched by the caller's condition, then deletes the code
    ''' itself if no line anywhere in the project still uses it.
    ''' </summary>
    Public Shared Sub RemoveCodeFromSelection(ByVal ProjectPath As String, ByVal SqlSelection As String, ByVal CodeId As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        ' SqlSelection is a complete condition on DocLineCode columns; it is put in parentheses,
        ' so an OR inside it does not bind looser than the AND.
        Dim sqlString As String = "Delete From DocLineCode Where CodeId=@CodeId AND (" & SqlSelection & ")"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.Parameters.Add("@CodeId", OleDbType.Integer).Value = CodeId
        DatabaseCommand.CommandType = CommandType.Text
        Try
            DatabaseCommand.ExecuteNonQuery()
            ' Remove any orphand code
            DatabaseCommand.CommandText = "Select count(*) from DocLineCode where CodeId=@CodeId "
            Dim count As Integer = DatabaseCommand.ExecuteScalar
            ' The count spans all documents, so a code still used on lines elsewhere keeps its
            ' Code row.
            If count = 0 Then
                DatabaseCommand.CommandText = "Delete from Code where CodeId=@CodeID "
                DatabaseCommand.ExecuteNonQuery()
            End If
        Catch ex As Exception
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Removes one code from one line, then deletes the code when no line in the project still uses
    ''' it, as RemoveCodeFromSelection does. Errors are caught and not rethrown.
    ''' </summary>
    Public Shared Sub RemoveCodeFromDocLineCode(ByVal ProjectPath As String, ByVal DocLineId As Integer, ByVal CodeId As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Delete From DocLineCode Where CodeId=@CodeId AND DocLineId=@DocLineID"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.Parameters.Add("@CodeId", OleDbType.Integer).Value = CodeId
        DatabaseCommand.Parameters.Add("@DocLineID", OleDbType.Integer).Value = DocLineId
        DatabaseCommand.CommandType = CommandType.Text
        Try
            DatabaseCommand.ExecuteNonQuery()
            ' Remove any orphand code
            DatabaseCommand.CommandText = "Select count(*) from DocLineCode where CodeId=@CodeId "
            Dim count As Integer = DatabaseCommand.ExecuteScalar
            If count = 0 Then
                DatabaseCommand.CommandText = "Delete from Code where CodeId=@CodeID "
                DatabaseCommand.ExecuteNonQuery()
            End If
        Catch ex As Exception
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a code by text and returns nothing; GetCodeIdByName can find its id afterwards. An
    ''' insert failure is rethrown after the connection is closed.
    ''' </summary>
    Public Shared Sub NewCode(ByVal ProjectPath As String, ByVal Code As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Insert into Code (Code) values (@Code)"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@code", OleDbType.VarWChar).Value = Code
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Changes the text of one code; every line linked by CodeId shows the new text. Errors are
    ''' caught and not rethrown.
    ''' </summary>
    Public Shared Sub RenameCode(ByVal ProjectPath As String, ByVal CodeId As Integer, ByVal NewCodeName As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Update Code Set Code=@Code Where CodeId=@CodeId"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@Code", OleDbType.VarWChar).Value = NewCodeName
        DatabaseCommand.Parameters.Add("@CodeId", OleDbType.Integer).Value = CodeId
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            DatabaseConnection.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Deletes only the Code row; this method issues no statement against DocLineCode or
    ''' CodeCategory. Errors are caught and not rethrown.
    ''' </summary>
    Public Shared Sub DeleteCode(ByVal ProjectPath As String, ByVal CodeId As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Delete from Code where CodeId=@CodeID "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CodeId", OleDbType.Integer).Value = CodeId
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            DatabaseConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Moves every line link from CodeId to NewCodeId, merging one code into another; the old Code
    ''' row itself stays. The new id is added first to follow the placeholder order of the SET and
    ''' WHERE parts.
    ''' </summary>
    Public Shared Sub ChangeCode(ByVal ProjectPath As String, ByVal CodeId As Integer, ByVal NewCodeId As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Update DocLineCode Set CodeId=@NewCodeId Where CodeId=@CodeId"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@NewCodeid", OleDbType.Integer).Value = NewCodeId
        DatabaseCommand.Parameters.Add("@CodeId", OleDbType.Integer).Value = CodeId
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            DatabaseConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the codes of one line as one comma-separated string in code order. Example: codes
    ''' Fear and Anger give "Anger, Fear", and a line with no codes gives "". The First flag puts
    ''' the separator before every item except the first.
    ''' </summary>
    Public Shared Function GetLineCodeList(ByVal ProjectPath As String, ByVal DocLineId As Integer) As String
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sql As String = "Select Code from DocLineCode "
        sql &= "Inner join Code on DocLineCode.Codeid= Code.CodeId "
        ' DocLineId is an Integer, so its text is digits only when joined into the SQL.
        sql &= " Where DoclineId = " & DocLineId
        sql &= " Order by Code "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sql, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim dr As OleDbDataReader = DatabaseCommand.ExecuteReader()
        Dim First As Boolean = True
        Dim CodeList As String = ""
        While dr.Read
            If Not First Then
                CodeList &= ", "
            Else
                First = False
            End If
            CodeList &= dr("Code")
        End While
        ' The reader is closed before the connection that carries it.
        dr.Close()
        DatabaseConnection.Close()
        Return CodeList
    End Function

    ''' <summary>
    ''' Returns the code texts of one line, sorted, in a table named Codes, for callers that want
    ''' rows rather than the joined string of GetLineCodeList.
    ''' </summary>
    Public Shared Function GetDocLineCodes(ByVal ProjectPath As String, ByVal DocLineId As Integer) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "Select Code.Code From Code "
        sqlString &= "INNER JOIN DocLineCode ON DocLineCode.CodeId= Code.CodeId "
        sqlString &= "WHERE DocLineCode.DocLineId= @DocLIneId "
        sqlString &= "Order by Code.Code "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.Parameters.Add("@DocLineId", OleDbType.Integer).Value = DocLineId
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "Codes")
        DatabaseConnection.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Returns the categories reached through the codes of one line. DISTINCT keeps a category once
    ''' even when several of the line's codes belong to it.
    ''' </summary>
    Public Shared Function GetDocLineCategories(ByVal ProjectPath As String, ByVal DocLineId As Integer) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "Select Distinct Category.CategoryId, Category.Category "
        sqlString &= "FROM Category INNER JOIN (DocLineCode INNER JOIN CodeCategory ON DocLineCode.CodeId = CodeCategory.CodeId)"
        sqlString &= "ON Category.CategoryId = CodeCategory.CategoryId "
        sqlString &= "WHERE DocLineCode.DocLineId=" & DocLineId
        sqlString &= " Order by Category.Category "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.Parameters.Add("@DocLineId", OleDbType.Integer).Value = DocLineId
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "Categories")
        DatabaseConnection.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Returns each code used by the DocLineCode rows that satisfy the caller's condition, once per
    ''' code, sorted by text. SqlSelection is placed verbatim after WHERE and may refer to
    ''' DocLineCode and Code columns.
    ''' </summary>
    Public Shared Function GetSelectedCodes(ByVal ProjectPath As String, ByVal SqlSelection As String) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT DISTINCT Code.CodeId, Code.Code from DocLineCode Inner Join Code on DocLineCode.CodeId=Code.CodeId "
        sqlString &= "Where " & SqlSelection & " "
        sqlString &= " Order by Code.Code"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "Codes")
        DatabaseConnection.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Adds a document record with its name, source file and comments; the new id is not returned,
    ''' so callers use GetDocumentIdByName to find it. Insert failures are rethrown after the
    ''' connection closes.
    ''' </summary>
    Public Shared Sub NewDocument(ByVal ProjectPath As String, ByVal DocumentName As String, ByVal CreatedFromFile As String, ByVal Comments As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Insert Into Document (DocumentName, Created, CreatedFromFile, Comments)" & _
            "Values (@DocName, @Created,@CreatedFromFile,@Comments)"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocName", OleDbType.VarWChar).Value = DocumentName
        ' The creation time is the local clock at the moment of insert, not a value supplied by
        ' the caller.
        DatabaseCommand.Parameters.Add("@Created", OleDbType.Date).Value = Now()
        DatabaseCommand.Parameters.Add("@CreatedFromFile", OleDbType.VarWChar).Value = CreatedFromFile
        DatabaseCommand.Parameters.Add("@Comments", OleDbType.VarWChar).Value = Comments
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            DatabaseConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds a single line with a caller-chosen line number on its own connection; NewDocumentLines
    ''' inserts a whole list over one connection.
    ''' </summary>
    Public Shared Sub NewDocumentLine(ByVal ProjectPath As String, ByVal DocumentId As Integer, ByVal LineNo As Integer, ByVal LineText As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Insert InTo DocLine (DocumentId, LineNo, [Text]) Values (@DocumentId, @LineNo, @Text)"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        DatabaseCommand.Parameters.Add("@LineNo", OleDbType.Integer).Value = LineNo
        DatabaseCommand.Parameters.Add("@Text", OleDbType.VarWChar).Value = LineText
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            DatabaseConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a list of lines for one document, numbering them from 1 in list order, and reports
    ''' progress on the given form. Example: three items become LineNo 1, 2 and 3, and the progress
    ''' maximum is 3. No transaction wraps the loop, so lines inserted before a failure remain in
    ''' DocLine.
    ''' </summary>
    Public Shared Sub NewDocumentLines(ByVal ProjectPath As String, ByVal DocumentId As Integer, ByVal DocLines As ArrayList, ByVal pf As ProgressBarForm)
        pf.Value = 0
        pf.Message = "Storing splitted lines (" & DocLines.Count & ") ..."
        pf.Maximum = DocLines.Count
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()

        Dim sqlString As String = "Insert InTo DocLine (DocumentId, LineNo, [Text]) Values (@DocumentId, @LineNo, @Text)"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        ' DocumentId is set once; LineNo and Text are set by index in the loop, and positions 1
        ' and 2 match the order of their placeholders.
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        DatabaseCommand.Parameters.Add("@LineNo", OleDbType.Integer)
        DatabaseCommand.Parameters.Add("@Text", OleDbType.VarWChar)

        Try
            Dim i As Integer
            For i = 0 To DocLines.Count - 1
                DatabaseCommand.Parameters(1).Value = i + 1
                ' ToString turns each list item into the stored text, so items need not be
                ' strings.
                DatabaseCommand.Parameters(2).Value = DocLines(i).ToString()
                DatabaseCommand.ExecuteNonQuery()
                pf.Value = i + 1
                pf.PerformStep()
                ' DoEvents lets the form repaint and handle input during a long insert; other UI
                ' events can therefore run while the loop is still going.
                Application.DoEvents()
            Next
        Catch ex As Exception
            ' The new exception keeps only the message, not the original type or stack.
            Throw New Exception(ex.Message)
        Finally
            DatabaseConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the Document row, then purges every Code row that no DocLineCode row uses and every
    ''' Comment row that no DocLineComment row uses. Nothing here deletes DocLine, DocLineCode or
    ''' DocLineComment rows directly, so the purges only see new orphans if those rows are gone once
    ''' the Document row is deleted.
    ''' </summary>
    Public Shared Sub DeleteDocument(ByVal ProjectPath As String, ByVal DocumentId As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
              "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = _
                "Delete From Document Where DocumentId=@DocumentId"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocumentId", OleDbType.Integer).Value = DocumentId
        Try
            DatabaseCommand.ExecuteNonQuery()
            ' The purge statements have no placeholders, so the DocumentId parameter is removed
            ' before they run.
            DatabaseCommand.Parameters.Clear()
            ' The purge covers the whole project, so it also removes codes that were created but
            ' never attached to any line.
            sqlString = "Delete From Code where not exists(select * from DocLineCode where "
            sqlString &= "DocLineCode.CodeId = Code.CodeId)"
            DatabaseCommand.CommandText = sqlString
            DatabaseCommand.ExecuteNonQuery()
            DatabaseCommand.Parameters.Clear()
            ' Removes comments that no line uses, in the same way as the code purge above.
            sqlString = "Delete From Comment where not exists(select * from DocLineComment where "
            sqlString &= "DocLineComment.CommentId = Comment.CommentId)"
            DatabaseCommand.CommandText = sqlString
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            DatabaseConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Cuts one piece of at most maxChars characters off the front of lineIn, preferring to break
    ''' just after a character in BREAKCHARS. It returns the piece with trailing spaces trimmed and
    ''' leaves the rest in lineIn, so repeated calls consume the line until it is empty. maxChars
    ''' must be at least 1, otherwise the cut is empty and lineIn never shrinks.
    ''' </summary>
    Public Shared Function splitLine(ByRef lineIn As String, ByVal maxChars As Integer) As String
        Dim theChar As Char
        Dim splitPos As Integer
        Dim found As Boolean
        ' A line that already fits is returned whole and lineIn becomes "", which signals that
        ' nothing remains.
        If Len(lineIn) <= maxChars Then
            splitLine = lineIn
            lineIn = ""
        Else
            found = False
            ' Scans backwards from index maxChars-1 for the last break character, so the piece is
            ' as long as possible. Index 0 is never checked, so a break at the very start cannot
            ' produce an empty piece. Example: "Hello world, again" with maxChars 10 finds the
            ' space at index 5.
            For splitPos = maxChars - 1 To 1 Step -1
                theChar = lineIn.Substring(splitPos, 1)
                If BREAKCHARS.IndexOf(theChar) >= 0 Then
                    found = True
                    Exit For
                End If
            Next
            ' Without a break character the line is cut hard at maxChars. Example: "abcdefghijkl"
            ' with maxChars 10 gives "abcdefghij" and leaves "kl".
            If Not found Then
                splitPos = maxChars - 1
            End If
            ' The break character stays with the first piece and TrimEnd then drops a trailing
            ' space. In the example, "Hello " becomes "Hello" and lineIn becomes "world, again"; a
            ' period or comma would remain at the end of the piece.
            splitLine = lineIn.Substring(0, splitPos + 1).TrimEnd
            lineIn = lineIn.Substring(splitPos + 1)

        End If
    End Function

    ''' <summary>
    ''' Returns the id of the document with the given name. ExecuteScalar gives Nothing when no row
    ''' matches, which converts to 0, so 0 means not found; with duplicate names only one id is
    ''' returned.
    ''' </summary>
    Public Shared Function GetDocumentIdByName(ByVal ProjectPath As String, ByVal DocumentName As String) As Integer
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
         "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "SELECT DocumentId from Document where Documentname=@DocumentName "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocumentName", OleDbType.VarWChar).Value = DocumentName

        DatabaseConnection.Open()
        Try
            Return DatabaseCommand.ExecuteScalar
        Catch ex As Exception
            Throw ex
        Finally
            DatabaseConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the id of the code with the given text, or 0 both when none matches and when the
    ''' query fails, since errors are turned into 0 rather than raised.
    ''' </summary>
    Public Shared Function GetCodeIdByName(ByVal ProjectPath As String, ByVal Code As String) As Integer
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
         "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "SELECT CodeId from Code where Code=@Code "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@Code", OleDbType.VarWChar).Value = Code
        DatabaseConnection.Open()
        Try
            Return DatabaseCommand.ExecuteScalar
        Catch ex As Exception
            Return 0
        Finally
            DatabaseConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Maps a document and line number to the line's DocLineId, giving 0 when no such line exists;
    ''' query errors are rethrown.
    ''' </summary>
    Public Shared Function GetDocLineIdByDocIdAndLineNo(ByVal ProjectPath As String, ByVal DocumentId As Integer, ByVal Lineno As Integer) As Integer
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
         "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "SELECT DocLineId from DocLIne where DocumentID=@DocumentID and LineNo=@LineNo "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocumentID", OleDbType.Integer).Value = DocumentId
        DatabaseCommand.Parameters.Add("@LineNo", OleDbType.Integer).Value = Lineno
        DatabaseConnection.Open()
        Try
            Return DatabaseCommand.ExecuteScalar
        Catch ex As Exception
            Throw ex
        Finally
            DatabaseConnection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per line-code pairing with code id, code text, document id and line number.
    ''' An empty DocIdList means all documents; otherwise it must be a comma-separated list of
    ''' numeric ids. Rows are sorted by code, then document, then line, so all rows of one code
    ''' arrive together for counting.
    ''' </summary>
    Public Shared Function GetTableForCodeCount(ByVal ProjectPath As String, ByVal DocIdList As String) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String
        If DocIdList = "" Then
            ' All documents

            sqlString = "SELECT Code.CodeId, Code.Code, DocLine.DocumentId, DocLine.LineNo "
            ' Without a document filter the Document table is not needed, so the join starts from
            ' Code and DocLine only.
            sqlString &= "FROM Code INNER JOIN (DocLine INNER JOIN DocLineCode ON DocLine.DocLineId = DocLineCode.DocLineId) "
            sqlString &= "ON Code.CodeId = DocLineCode.CodeId "
            sqlString &= "ORDER BY Code.Code, DocLine.DocumentId, DocLine.LineNo "

        Else
            ' Selected documents
            sqlString = "SELECT Code.CodeId, Code.Code, DocLine.DocumentId, DocLine.LineNo "
            sqlString &= "FROM Document INNER JOIN (DocLine INNER JOIN (Code INNER JOIN DocLineCode "
            sqlString &= "ON Code.CodeId = DocLineCode.CodeId) "
            sqlString &= "ON DocLine.DocLineId = DocLineCode.DocLineId)"
            sqlString &= "ON Document.DocumentId = DocLine.DocumentId "
            ' DocIdList is placed verbatim inside IN (...).
            sqlString &= "WHERE Document.DOcumentID in ( " & DocIdList & ") "
            sqlString &= "ORDER BY Code.Code, DocLine.DocumentId, DocLine.LineNo "
        End If
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "TableForCodeCount")
        DatabaseConnection.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Returns the categories of one code as a comma-separated string in name order, "" when it has
    ''' none, built the same way as GetLineCodeList.
    ''' </summary>
    Public Shared Function GetCodeCategoryList(ByVal ProjectPath As String, ByVal CodeId As Integer) As String
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sql As String = "Select Category from CodeCategory "
        sql &= "Inner join Category on CodeCategory.CategoryId= Category.CategoryId "
        sql &= " Where CodeCategory.CodeId = " & CodeId
        sql &= " Order by Category "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sql, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim dr As OleDbDataReader = DatabaseCommand.ExecuteReader()
        Dim First As Boolean = True
        Dim CategoryList As String = ""
        While dr.Read
            If Not First Then
                CategoryList &= ", "
            Else
                First = False
            End If
            CategoryList &= dr("Category")
        End While
        dr.Close()
        DatabaseConnection.Close()
        Return CategoryList
    End Function

    ''' <summary>
    ''' Writes into the Categories column of every row of the named table the comma-separated
    ''' categories of that row's CodeId. The table must have integer-convertible CodeId values and a
    ''' Categories column. One command and one connection serve every row, with only the parameter
    ''' value changing.
    ''' </summary>
    Public Shared Sub AddCategoryListToTable(ByVal ProjectPath As String, ByVal CodeDS As DataSet, ByVal TableName As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sql As String = "Select Category from CodeCategory "
        sql &= "Inner join Category on CodeCategory.CategoryId= Category.CategoryId "
        sql &= " Where CodeCategory.CodeId = @CodeID "
        sql &= " Order by Category "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sql, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CodeId", OleDbType.Integer)
        Dim dr As OleDbDataReader
        Dim dRow As DataRow
        For Each dRow In CodeDS.Tables(TableName).Rows

            DatabaseCommand.Parameters(0).Value = CInt(dRow("CodeId"))
            ' The provider allows one open reader per connection, so each reader is closed below
            ' before the next row's ExecuteReader runs.
            dr = DatabaseCommand.ExecuteReader()
            Dim First As Boolean = True
            Dim CategoryList As String = ""
            While dr.Read
                If Not First Then
                    CategoryList &= ", "
                Else
                    First = False
                End If
                CategoryList &= dr("Category")

            End While
            dr.Close()
            dRow("Categories") = CategoryList
        Next
        DatabaseConnection.Close()
    End Sub

    ''' <summary>
    ''' Inserts a comment and returns its id by looking it up by name straight after the insert. If
    ''' an older comment has the same name, the lookup may return that one instead of the new row.
    ''' </summary>
    Public Shared Function NewComment(ByVal ProjectPath As String, ByVal CommentName As String, ByVal Comment As String) As Integer
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Insert into Comment (CommentName,Comment) Values (@CommentName,@Comment)"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CommentName", OleDbType.VarWChar).Value = CommentName
        DatabaseCommand.Parameters.Add("@Comment", OleDbType.VarWChar).Value = Comment
        Try
            DatabaseCommand.ExecuteNonQuery()
            ' Both parameters stay on the command, and CommentName is first, so the single
            ' placeholder of this query takes the name.
            DatabaseCommand.CommandText = "Select CommentId from Comment where commentname=@CommentName"
            Return DatabaseCommand.ExecuteScalar()
        Catch ex As Exception
            Throw ex
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Fills the name and text of one comment through ByRef arguments. When the id matches no row,
    ''' Read returns False and both arguments keep whatever values the caller passed in.
    ''' </summary>
    Public Shared Sub GetComment(ByVal ProjectPath As String, ByVal CommentId As Integer, ByRef CommentName As String, ByRef Comment As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "SELECT CommentName, Comment from Comment where CommentId=@CommentId "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CommentId", OleDbType.Integer).Value = CommentId
        Dim rdr As OleDbDataReader = Nothing
        Try
            DatabaseConnection.Open()
            rdr = DatabaseCommand.ExecuteReader
            If rdr.Read Then
                CommentName = rdr.Item("CommentName")
                Comment = rdr.Item("Comment")
            End If
        Catch ex As Exception
            Throw ex
        Finally
            If Not rdr Is Nothing Then
                rdr.Close()
            End If
            If Not DatabaseConnection Is Nothing Then
                DatabaseConnection.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the id of the comment with the given name, or 0 when none matches, since the preset
    ''' 0 is replaced by Nothing converted to 0. Query errors are rethrown.
    ''' </summary>
    Public Shared Function GetCommentIDByName(ByVal ProjectPath As String, ByVal CommentName As String) As Integer
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "SELECT CommentId From Comment where CommentName=@CommentName "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CommentName", OleDbType.VarWChar).Value = CommentName

        GetCommentIDByName = 0
        Try
            DatabaseConnection.Open()
            GetCommentIDByName = DatabaseCommand.ExecuteScalar()
        Catch ex As Exception
            Throw ex
        Finally
            If Not DatabaseConnection Is Nothing Then
                DatabaseConnection.Close()
                DatabaseConnection.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Renames one comment; an unknown id updates nothing without error, and other errors are
    ''' rethrown after the connection is disposed.
    ''' </summary>
    Public Shared Sub UpdateCommentName(ByVal ProjectPath As String, ByVal CommentId As Integer, ByVal CommentName As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "Update Comment Set CommentName= @CommentName "
        sqlString &= "Where CommentId=@CommentId "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CommentName", OleDbType.VarWChar).Value = CommentName
        DatabaseCommand.Parameters.Add("@CommentId", OleDbType.Integer).Value = CommentId
        Try
            DatabaseConnection.Open()
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If Not DatabaseConnection Is Nothing Then
                DatabaseConnection.Close()
                DatabaseConnection.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the text of one comment, leaving its name and line links unchanged; errors are
    ''' rethrown after the connection is disposed.
    ''' </summary>
    Public Shared Sub UpdateComment(ByVal ProjectPath As String, ByVal CommentId As Integer, ByVal Comment As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "Update Comment Set Comment= @Comment "
        sqlString &= "Where CommentId=@CommentId "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@Comment", OleDbType.VarWChar).Value = Comment
        DatabaseCommand.Parameters.Add("@CommentId", OleDbType.Integer).Value = CommentId
        Try
            DatabaseConnection.Open()
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If Not DatabaseConnection Is Nothing Then
                DatabaseConnection.Close()
                DatabaseConnection.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Links one comment to one line. An insert failure is caught and not rethrown, while a failure
    ''' to open the connection, which happens before the Try, reaches the caller.
    ''' </summary>
    Public Shared Sub AddCommentToDocLine(ByVal ProjectPath As String, ByVal DocLineId As Integer, ByVal Commentid As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
  "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Insert INTO DocLineComment (DocLineID,CommentId) "
        sqlString &= " Values ( @DocLineid, @CommentId)"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocLineId", OleDbType.Integer).Value = DocLineId
        DatabaseCommand.Parameters.Add("@CommentId", OleDbType.Integer).Value = Commentid
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Removes one comment from one line, then deletes the comment itself when no line in the
    ''' project still uses it. Errors after the connection opens are caught and not rethrown.
    ''' </summary>
    Public Shared Sub DeleteCommentFromDocLine(ByVal ProjectPath As String, ByVal DocLineId As Integer, ByVal Commentid As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Delete From DocLineComment Where DocLineId=@DocLineid And CommentId=@CommentId "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@DocLineId", OleDbType.Integer).Value = DocLineId
        DatabaseCommand.Parameters.Add("@CommentId", OleDbType.Integer).Value = Commentid
        Try
            DatabaseCommand.ExecuteNonQuery()
            ' Remove any orphand comment
            DatabaseCommand.CommandText = "Select count(*) from DocLineComment where CommentId=@CommentId "
            ' The delete bound DocLineId first, and parameters bind by position, so they are
            ' rebuilt to make CommentId the first value for the count and the delete below.
            DatabaseCommand.Parameters.Clear()
            DatabaseCommand.Parameters.Add("@CommentId", OleDbType.Integer).Value = Commentid
            Dim count As Integer = DatabaseCommand.ExecuteScalar
            If count = 0 Then
                DatabaseCommand.CommandText = "Delete from Comment where CommentId=@CommentID "
                DatabaseCommand.ExecuteNonQuery()
            End If
        Catch ex As Exception
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns each comment, with name and text, attached to the DocLineComment rows that satisfy
    ''' the caller's condition, once per comment and sorted by name. SqlSelection is placed verbatim
    ''' after WHERE.
    ''' </summary>
    Public Shared Function GetSelectedComments(ByVal ProjectPath As String, ByVal SqlSelection As String) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT DISTINCT Comment.CommentId, CommentName, Comment from DocLineComment Inner Join Comment "
        sqlString &= "on DocLineComment.CommentId=Comment.CommentId "
        sqlString &= "Where " & SqlSelection & " "
        sqlString &= " Order by CommentName"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "Comments")
        DatabaseConnection.Close()
        DatabaseConnection.Dispose()
        Return ds
    End Function

    ''' <summary>
    ''' Returns the comment names of one line as a comma-separated string in name order, "" when
    ''' there are none. Setting First to False on every pass gives the same result as the if-else
    ''' form used in GetLineCodeList.
    ''' </summary>
    Public Shared Function GetLineCommentsList(ByVal ProjectPath As String, ByVal DocLineId As Integer) As String
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sql As String = "Select CommentName from DocLineComment "
        sql &= "Inner join Comment on DocLineComment.CommentId= Comment.CommentID "
        sql &= " Where DoclineId = " & DocLineId
        sql &= " Order by CommentName "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sql, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim dr As OleDbDataReader = DatabaseCommand.ExecuteReader()
        Dim First As Boolean = True
        Dim CommentList As String = ""
        While dr.Read
            If Not First Then
                CommentList &= ", "
            End If
            First = False
            CommentList &= dr("CommentName")
        End While
        dr.Close()
        DatabaseConnection.Close()
        Return CommentList
    End Function

    ''' <summary>
    ''' Returns the id, name and text of each comment on one line, sorted by name, in a table named
    ''' Comments.
    ''' </summary>
    Public Shared Function GetDocLineComments(ByVal ProjectPath As String, ByVal DocLineId As Integer) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT Comment.CommentID, CommentName, Comment from DocLineComment "
        sqlString &= "Inner join Comment on DocLineComment.CommentId= Comment.CommentId "
        sqlString &= "Where DocLineComment.DocLineId=@DocLineId "
        sqlString &= " Order by CommentName"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.Parameters.Add("@DocLineId", OleDbType.Integer).Value = DocLineId
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "Comments")
        DatabaseConnection.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Adds a category by name and returns nothing; GetCategoryIdByName finds its id. Insert
    ''' failures are rethrown after the connection is disposed.
    ''' </summary>
    Public Shared Sub NewCategory(ByVal ProjectPath As String, ByVal Category As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
          "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Insert into Category (Category) values (@Category)"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@Category", OleDbType.VarWChar).Value = Category
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the id of the category with the given name, or 0 when none matches or the query
    ''' fails.
    ''' </summary>
    Public Shared Function GetCategoryIdByName(ByVal ProjectPath As String, ByVal Category As String) As Integer
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Select CategoryId From Category where Category = @Category"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@Category", OleDbType.VarWChar).Value = Category
        GetCategoryIdByName = 0
        Try
            GetCategoryIdByName = DatabaseCommand.ExecuteScalar()
        Catch ex As Exception
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deletes only the Category row; this method issues no statement against CodeCategory. Errors
    ''' are rethrown after the connection closes.
    ''' </summary>
    Public Shared Sub DeleteCategory(ByVal ProjectPath As String, ByVal CategoryID As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Delete From Category Where CategoryId=@CategoryId"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CategoryID", OleDbType.Integer).Value = CategoryID
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            DatabaseConnection.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Renames one category; errors are caught and not rethrown.
    ''' </summary>
    Public Shared Sub RenameCategory(ByVal ProjectPath As String, ByVal CategoryID As Integer, ByVal NewCategoryName As String)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Update Category Set Category=@Category Where CategoryId=@CategoryId"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@Category", OleDbType.VarWChar).Value = NewCategoryName
        DatabaseCommand.Parameters.Add("@CategoryID", OleDbType.Integer).Value = CategoryID
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            DatabaseConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns every category with its id, sorted by name, in a table named Categories.
    ''' </summary>
    Public Shared Function GetCategories(ByVal ProjectPath As String) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT CategoryId, Category from Category "
        sqlString &= " Order by Category"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "Categories")
        DatabaseConnection.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Returns one row per category-code pairing, sorted by category only, so the codes within a
    ''' category arrive in no set order.
    ''' </summary>
    Public Shared Function GetCategoryCodes(ByVal ProjectPath As String) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT Category.Category, Code.Code "
        sqlString &= "FROM Code INNER JOIN (Category INNER JOIN CodeCategory ON Category.CategoryId = CodeCategory.CategoryId)"
        sqlString &= "ON Code.CodeId = CodeCategory.CodeId "
        sqlString &= "ORDER BY Category.Category"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "CategoryCodes")
        DatabaseConnection.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Tells whether a code already belongs to a category by counting their pairings. On a query
    ''' error the count stays 0, so the result is False.
    ''' </summary>
    Public Shared Function CodeExistsInCategory(ByVal ProjectPath As String, ByVal CodeId As Integer, ByVal CategoryId As Integer) As Boolean
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sql As String = "Select Count(*) From CodeCategory Where CodeID= @CodeId AND CategoryId=@CategoryID"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sql, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CodeID", OleDbType.Integer).Value = CodeId
        DatabaseCommand.Parameters.Add("@CategoryID", OleDbType.Integer).Value = CategoryId
        Dim count As Integer = 0
        Try
            count = DatabaseCommand.ExecuteScalar
        Catch ex As Exception
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
        Return count > 0
    End Function

    ''' <summary>
    ''' Adds one code-category pairing. This method does not check for an existing pairing first;
    ''' CodeExistsInCategory performs that test. Insert failures are rethrown.
    ''' </summary>
    Public Shared Sub AddCodeToCategory(ByVal ProjectPath As String, ByVal CodeId As Integer, ByVal CategoryId As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
              "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Insert into CodeCategory (CodeId, CategoryId) values (@CodeId, @CategoryID)"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CodeID", OleDbType.Integer).Value = CodeId
        DatabaseCommand.Parameters.Add("@CategoryID", OleDbType.Integer).Value = CategoryId
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Removes one code-category pairing and leaves both the code and the category in place; errors
    ''' are rethrown.
    ''' </summary>
    Public Shared Sub RemoveCodeFromCategory(ByVal ProjectPath As String, ByVal CodeId As Integer, ByVal CategoryId As Integer)
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sqlString As String = "Delete From CodeCategory Where CodeId=@CodeId and CategoryId=@CategoryID "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CodeID", OleDbType.Integer).Value = CodeId
        DatabaseCommand.Parameters.Add("@CategoryID", OleDbType.Integer).Value = CategoryId
        Try
            DatabaseCommand.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            DatabaseConnection.Close()
            DatabaseConnection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the codes in one category, sorted, with CountAnother giving how many other
    ''' categories each code also belongs to. Example: a code in categories 2 and 5, queried for 2,
    ''' has CountAnother 1.
    ''' </summary>
    Public Shared Function GetCodesInCategory(ByVal ProjectPath As String, ByVal CategoryId As Integer) As DataTable
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "SELECT Code.CodeId, Code.Code " & _
            ",(select count(*) from codecategory cc where cc.codeid=code.codeid and cc.Categoryid<>@CategoryId) as CountAnother " & _
            "  from Code Inner Join CodeCategory on CodeCategory.CodeId=Code.CodeId " & _
            " Where CodeCategory.CategoryID=@CategoryId " & _
            " Order by Code"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CategoryID", OleDbType.Integer).Value = CategoryId
        ' The category id is added twice because the SQL holds two placeholders, one in the
        ' subquery and one in the WHERE, bound in that order.
        DatabaseCommand.Parameters.Add("@CategoryID", OleDbType.Integer).Value = CategoryId
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim dt As New DataTable()
        DataAdapter.Fill(dt)
        DatabaseConnection.Close()
        Return dt
    End Function

    ''' <summary>
    ''' Returns the codes not in the given category, sorted. Since such a code is never in this
    ''' category, CountAnother equals its total number of categories. Example: a code in categories
    ''' 3 and 5, queried for 2, has CountAnother 2.
    ''' </summary>
    Public Shared Function GetCodesNotInCategory(ByVal ProjectPath As String, ByVal CategoryId As Integer) As DataTable
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        Dim sqlString As String = "SELECT Code.CodeId, Code.Code " & _
        ",(select count(*) from codecategory cc where cc.codeid=code.codeid and cc.Categoryid<>@CategoryId) as CountAnother " & _
        " from Code  Where not exists ( Select * from CodeCategory where CodeCategory.CodeId=Code.CodeId " & _
             " And CodeCategory.CategoryID=@CategoryId )"
        sqlString &= " Order by Code"
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CategoryID", OleDbType.Integer).Value = CategoryId
        ' The category id is added twice for the two placeholders in the subquery and the NOT
        ' EXISTS clause.
        DatabaseCommand.Parameters.Add("@CategoryID", OleDbType.Integer).Value = CategoryId
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim dt As New DataTable()
        DataAdapter.Fill(dt)
        DatabaseConnection.Close()
        Return dt
    End Function


    ''' <summary>
    ''' Returns the categories reached through the codes of one line as a distinct, comma-separated
    ''' string in name order, "" when the line has no categorised codes.
    ''' </summary>
    Public Shared Function GetLineCategoryList(ByVal ProjectPath As String, ByVal DocLineId As Integer) As String
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
           "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)
        DatabaseConnection.Open()
        Dim sql As String = "Select Distinct Category.Category "
        sql &= "FROM Category INNER JOIN (DocLineCode INNER JOIN CodeCategory ON DocLineCode.CodeId = CodeCategory.CodeId)"
        sql &= "ON Category.CategoryId = CodeCategory.CategoryId "
        sql &= "WHERE DocLineCode.DocLineId=" & DocLineId
        sql &= " Order by Category.Category "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sql, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim dr As OleDbDataReader = DatabaseCommand.ExecuteReader()
        Dim First As Boolean = True
        Dim CategoryList As String = ""
        While dr.Read
            If Not First Then
                CategoryList &= ", "
            Else
                First = False
            End If
            CategoryList &= dr("Category")
        End While
        dr.Close()
        DatabaseConnection.Close()
        Return CategoryList
    End Function

    ''' <summary>
    ''' Returns the lines, with document name, that satisfy the caller's condition on DocLine and
    ''' Document columns, sorted by document name and line number. The Codes and Categories columns
    ''' are then filled row by row. Each row costs two more queries, each on a new connection, so
    ''' 100 lines open 200 extra connections.
    ''' </summary>
    Public Shared Function GetDocumentLinesWithCode(ByVal ProjectPath As String, ByVal CodeSelection As String) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT DocLine.DocLineId, Docline.Text, Document.DocumentName, DocLine.LineNo,  '' as Codes, '' as Categories "
        sqlString &= "From DocLine Inner join Document on DocLine.DocumentID=Document.DocumentId "
        ' CodeSelection is placed verbatim after WHERE, so it must be a complete condition.
        sqlString &= "WHERE " & CodeSelection
        sqlString &= " Order by Document.DocumentName,DocLine.LineNo "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "CodeLines")
        Dim dr As DataRow
        For Each dr In ds.Tables(0).Rows
            ' Add code list and category list
            dr("Codes") = GetLineCodeList(ProjectPath, CInt(dr("DocLineId")))
            dr("Categories") = GetLineCategoryList(ProjectPath, CInt(dr("DocLineId")))
        Next

        DatabaseConnection.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Works like GetDocumentLinesWithCode but keeps only lines of the listed documents.
    ''' </summary>
    Public Shared Function GetDomainLinesWithCode(ByVal ProjectPath As String, ByVal DocumentIdList As String, ByVal CodeSelection As String) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT DocLine.DocLineId, Docline.Text, Document.DocumentName, DocLine.LineNo,  '' as Codes, '' as Categories "
        sqlString &= "From DocLine Inner join Document on DocLine.DocumentID=Document.DocumentId "
        ' CodeSelection is put in parentheses, so an OR inside it does not bind looser than the AND.
        sqlString &= "WHERE (" & CodeSelection & ") "
        ' DocumentIdList must be a non-empty, comma-separated list of numeric ids, placed verbatim
        ' inside IN (...).
        sqlString &= "AND DocLine.DocumentId in(" & DocumentIdList & ") "
        sqlString &= " Order by Document.DocumentName,DocLine.LineNo "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "CodeLines")
        Dim dr As DataRow
        For Each dr In ds.Tables(0).Rows
            ' Add code list and category list
            dr("Codes") = GetLineCodeList(ProjectPath, CInt(dr("DocLineId")))
            dr("Categories") = GetLineCategoryList(ProjectPath, CInt(dr("DocLineId")))
        Next

        DatabaseConnection.Close()
        Return ds
    End Function

    ''' <summary>
    ''' Returns every line that has at least one code in the given category, sorted by document name
    ''' and line number, and then fills each row's code and category lists. Example: if codes A and
    ''' B are in the category, a line coded only B is included and a line coded only C is not.
    ''' </summary>
    Public Shared Function GetDocumentLinesWithCategory(ByVal ProjectPath As String, ByVal CategoryId As Integer) As DataSet
        Dim connectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & ProjectPath
        Dim DatabaseConnection As New OleDb.OleDbConnection(connectionString)

        Dim sqlString As String = "SELECT DocLine.DocLineId, Docline.Text, Document.DocumentName, DocLine.LineNo,  '' as Codes, '' as Categories "
        sqlString &= "From DocLine Inner join Document on DocLine.DocumentID=Document.DocumentId "
        sqlString &= " Where exists ( Select * from DocLineCode where DocLineCode.DocLineID=DocLine.DocLineId "
        sqlString &= " And DocLineCode.CodeId IN "
        sqlString &= " (Select CodeId from CodeCategory where CodeCategory.CategoryID=@CategoryId ))"
        sqlString &= " Order by Document.DocumentName,DocLine.LineNo "
        Dim DatabaseCommand As New OleDb.OleDbCommand(sqlString, DatabaseConnection)
        DatabaseCommand.CommandType = CommandType.Text
        DatabaseCommand.Parameters.Add("@CategoryID", OleDbType.Integer).Value = CategoryId
        Dim DataAdapter As New OleDb.OleDbDataAdapter(DatabaseCommand)
        Dim ds As New DataSet()
        DataAdapter.Fill(ds, "CategoryLines")
        Dim dr As DataRow
        ' As in GetDocumentLinesWithCode, each row adds two queries on their own connections.
        For Each dr In ds.Tables(0).Rows
            ' Add code list and category list
            dr("Codes") = GetLineCodeList(ProjectPath, CInt(dr("DocLineId")))
            dr("Categories") = GetLineCategoryList(ProjectPath, CInt(dr("DocLineId")))
        Next

        DatabaseConnection.Close()
        Return ds
    End Function

End Class
