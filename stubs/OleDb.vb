' Stand-in for System.Data.OleDb with the Microsoft Jet OLE DB provider, which Mono and this
' machine lack: the calls frmMain makes, handed to SQLite through Mono.Data.Sqlite. The
' connection string's Data Source names a SQLite database file; a drive letter stands for the
' working folder, so c:\dados\Imagens.mdb is dados/Imagens.mdb there.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ' Each type is numbered as the DbType it is handed on as.
    Friend Enum OleDbType
        Binary = DbType.Binary
    End Enum

    Friend Class OleDbParameter
        Public Property OleDbType As OleDbType
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Friend Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection
        Private ReadOnly fileName As String

        Public Sub New(ByVal connectionString As String)
            Dim settings As New Common.DbConnectionStringBuilder() With {.ConnectionString = connectionString}
            fileName = CStr(settings("Data Source"))
            If fileName Like "[A-Za-z]:*" Then fileName = fileName.Substring(2).TrimStart("\"c)
            fileName = fileName.Replace("\"c, "/"c)
            Sqlite = New SqliteConnection("Data Source=" & fileName)
        End Sub

        ' As with Jet, a missing file is an error: none is created.
        Public Sub Open()
            If Not IO.File.Exists(fileName) Then Throw New IO.FileNotFoundException("Could not find file '" & fileName & "'.", fileName)
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        Public Sub Dispose()
            Sqlite.Dispose()
        End Sub
    End Class

    ' Each run gets its own SQLite command, disposed after it, since SQLite keeps the file of a
    ' closed connection open while a command of it is alive.
    Friend Class OleDbCommand
        Public ReadOnly Property Parameters As New List(Of OleDbParameter)
        Private ReadOnly commandText As String
        Private ReadOnly connection As OleDbConnection

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Me.commandText = commandText
            Me.connection = connection
        End Sub

        ' The SQLite command with the parameters as they were added.
        Friend Function Bound() As SqliteCommand
            Dim command As New SqliteCommand(commandText, connection.Sqlite)
            For Each p As OleDbParameter In Parameters
                command.Parameters.Add(New SqliteParameter(p.ParameterName, CType(p.OleDbType, DbType)) With {.Value = p.Value})
            Next
            Return command
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = Bound()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Public Sub Dispose()
        End Sub
    End Class

    Friend Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Using command As SqliteCommand = SelectCommand.Bound()
                Return New SqliteDataAdapter(command).Fill(dataSet)
            End Using
        End Function
    End Class
End Namespace
