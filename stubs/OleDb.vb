' Stand-in for the Jet OLE DB provider, which can't be had here: only the System.Data.OleDb members
' that DB.vb and ConvertDBVersion1.vb call, handing on to SQLite through Mono.Data.Sqlite. A project
' file is then an SQLite database. The SQL runs as Jet would take it: "?" and "@Name" placeholders
' bind by position to the parameters in the order they were added, parameters beyond the
' placeholders are ignored, a missing file is refused and relationships are enforced.
Imports System.IO
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Char] = 129
        [Date] = 7
        DBDate = 133
        [Integer] = 3
        VarWChar = 202
    End Enum

    Public Class OleDbConnection
        Implements IDisposable

        Friend Sqlite As SqliteConnection
        Private ReadOnly FilePath As String

        Public Sub New(ByVal ConnectionString As String)
            ' Only the Data Source key is read here; Provider and every other key are ignored,
            ' whereas OleDbConnection refuses a connection string that names no Provider.
            For Each Part As String In ConnectionString.Split(";"c)
                Dim Pair As String() = Part.Split(New Char() {"="c}, 2)
                If Pair.Length = 2 AndAlso Pair(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    FilePath = Pair(1).Trim().Replace("\"c, Path.DirectorySeparatorChar)
                End If
            Next
        End Sub

        Public Sub Open()
            Sqlite = New SqliteConnection("Data Source=" & FilePath & ";FailIfMissing=True")
            Sqlite.Open()
            Using Pragma As New SqliteCommand("PRAGMA foreign_keys=ON", Sqlite)
                Pragma.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Dispose()
            Sqlite = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbParameter
        Public ReadOnly ParameterName As String
        Public Value As Object

        Friend Sub New(ByVal Name As String)
            ParameterName = Name
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        ''' <summary>
        ''' The type argument is ignored and no OleDbType is kept, unlike
        ''' OleDbParameterCollection.Add, which stores it on the new parameter.
        ''' </summary>
        Public Overloads Function Add(ByVal Name As String, ByVal Type As OleDbType) As OleDbParameter
            Dim Parameter As New OleDbParameter(Name)
            Add(Parameter)
            Return Parameter
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal Name As String) As OleDbParameter
            Get
                ' A name that is not in the collection gives Nothing in this stub, whereas
                ' OleDbParameterCollection throws IndexOutOfRangeException.
                Return Find(Function(p) p.ParameterName.Equals(Name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public CommandType As CommandType
        Public ReadOnly Parameters As New OleDbParameterCollection
        Friend ReadOnly Connection As OleDbConnection

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            Me.CommandText = CommandText
            Me.Connection = Connection
        End Sub

        ''' <summary>
        ''' The SQLite command for the text as it is now: each placeholder outside quotes becomes "?",
        ''' bound to the parameter at its position.
        ''' </summary>
        Friend Function ToSqlite() As SqliteCommand
            Dim Sql As New StringBuilder, Placeholders As Integer = 0, Quote As Char = Nothing
            Dim i As Integer = 0
            While i < CommandText.Length
                Dim c As Char = CommandText(i)
                If Quote <> Nothing Then
                    If c = Quote Then Quote = Nothing
                ElseIf c = "'"c OrElse c = """"c Then
                    Quote = c
                ElseIf c = "["c Then
                    Quote = "]"c
                ElseIf c = "?"c OrElse c = "@"c Then
                    If c = "@"c Then
                        While i + 1 < CommandText.Length AndAlso (Char.IsLetterOrDigit(CommandText(i + 1)) OrElse CommandText(i + 1) = "_"c)
                            i += 1
                        End While
                    End If
                    Placeholders += 1
                    c = "?"c
                End If
                Sql.Append(c)
                i += 1
            End While
            Dim Command As New SqliteCommand(Sql.ToString(), Connection.Sqlite)
            For p As Integer = 0 To Placeholders - 1
                Command.Parameters.Add(New SqliteParameter With {.Value = Parameters(p).Value})
            Next
            Return Command
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using Command As SqliteCommand = ToSqlite()
                Return Command.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using Command As SqliteCommand = ToSqlite()
                Return Command.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite().ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Reader As SqliteDataReader

        Friend Sub New(ByVal Reader As SqliteDataReader)
            Me.Reader = Reader
        End Sub

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal Name As String) As Object
            Get
                Return Reader(Name)
            End Get
        End Property

        Public Sub Close()
            Reader.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly SelectCommand As OleDbCommand

        Public Sub New(ByVal SelectCommand As OleDbCommand)
            Me.SelectCommand = SelectCommand
        End Sub

        ''' <summary>Opens the connection for the fill when it is closed, as a data adapter does.</summary>
        Private Function Run(ByVal Fill As Func(Of SqliteDataAdapter, Integer)) As Integer
            Dim Connection As OleDbConnection = SelectCommand.Connection
            Dim WasClosed As Boolean = Connection.Sqlite Is Nothing
            If WasClosed Then Connection.Open()
            Try
                Using Command As SqliteCommand = SelectCommand.ToSqlite(), Adapter As New SqliteDataAdapter(Command)
                    Return Fill(Adapter)
                End Using
            Finally
                If WasClosed Then Connection.Close()
            End Try
        End Function

        Public Function Fill(ByVal DataSet As DataSet, ByVal TableName As String) As Integer
            Return Run(Function(Adapter) Adapter.Fill(DataSet, TableName))
        End Function

        Public Function Fill(ByVal Table As DataTable) As Integer
            Return Run(Function(Adapter) Adapter.Fill(Table))
        End Function
    End Class

End Namespace
