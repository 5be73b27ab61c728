' Stand-in for System.Data.OleDb, whose classes throw "OleDb is not implemented" on Mono. It holds
' only the members that webform1.aspx.vb calls and hands them on to Mono.Data.Sqlite, so the
' connection string the user types names an SQLite file ("Data Source=/path/panels.db"; a
' Provider= keyword is ignored).
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Connection As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Connection = New SqliteConnection(connectionString)
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Command As SqliteCommand
        Private ReadOnly commandParameters As OleDbParameterCollection

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Command = New SqliteCommand(commandText, connection.Connection)
            commandParameters = New OleDbParameterCollection(Command.Parameters)
        End Sub

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return commandParameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Command.ExecuteNonQuery()
        End Function
    End Class

    ''' <summary>
    ''' OLE DB parameters are positional: each "?" in the SQL takes the next value, whatever name it
    ''' was added under. SQLite binds unnamed parameters the same way.
    ''' </summary>
    Public Class OleDbParameterCollection
        Private ReadOnly sqliteParameters As SqliteParameterCollection

        Friend Sub New(ByVal parameters As SqliteParameterCollection)
            sqliteParameters = parameters
        End Sub

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Dim parameter As New SqliteParameter
            parameter.Value = value
            sqliteParameters.Add(parameter)
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly selectOleDbCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            selectOleDbCommand = New OleDbCommand(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        Public ReadOnly Property SelectCommand() As OleDbCommand
            Get
                Return selectOleDbCommand
            End Get
        End Property

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return New SqliteDataAdapter(selectOleDbCommand.Command).Fill(dataSet, srcTable)
        End Function
    End Class

End Namespace
