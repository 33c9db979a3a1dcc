' Stand-in for the Jet 4.0 OLE DB provider, which is Windows only (Mono's System.Data.OleDb throws
' in its constructor). It holds just the OleDb members that the program calls and hands each call
' on to SQLite through Mono.Data.Sqlite; support.dll is then an SQLite file made from support.sql.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Connection As New SqliteConnection()
        Private m_strConnectionString As String

        ''' <summary>
        ''' Only DATA SOURCE is kept: its "\" become "/", since SQLite opens the literal path.
        ''' </summary>
        Public Property ConnectionString() As String
            Get
                Return m_strConnectionString
            End Get
            Set(ByVal value As String)
                Dim objBuilder As New Common.DbConnectionStringBuilder()
                objBuilder.ConnectionString = value
                m_strConnectionString = value
                Connection.ConnectionString = "Data Source=" & CStr(objBuilder("data source")).Replace("\", "/") & ";FailIfMissing=True"
            End Set
        End Property

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Command As New SqliteCommand()
        Private m_objConnection As OleDbConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal strCommandText As String, ByVal objConnection As OleDbConnection)
            CommandText = strCommandText
            Connection = objConnection
        End Sub

        Public Property CommandText() As String
            Get
                Return Command.CommandText
            End Get
            Set(ByVal value As String)
                Command.CommandText = value
            End Set
        End Property

        Public Property CommandType() As CommandType
            Get
                Return Command.CommandType
            End Get
            Set(ByVal value As CommandType)
                Command.CommandType = value
            End Set
        End Property

        Public Property Connection() As OleDbConnection
            Get
                Return m_objConnection
            End Get
            Set(ByVal value As OleDbConnection)
                m_objConnection = value
                Command.Connection = value.Connection
            End Set
        End Property

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return New OleDbParameterCollection(Command.Parameters)
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Command.ExecuteNonQuery()
        End Function
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly m_objParameters As SqliteParameterCollection

        Friend Sub New(ByVal objParameters As SqliteParameterCollection)
            m_objParameters = objParameters
        End Sub

        ''' <summary>
        ''' OleDb binds parameters to the ? markers by position, whatever their names; SQLite binds a
        ''' named one by its name (and fails on a repeated one), so the name is left out.
        ''' </summary>
        Public Function AddWithValue(ByVal strParameterName As String, ByVal objValue As Object) As SqliteParameter
            Return m_objParameters.AddWithValue(Nothing, objValue)
        End Function
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly m_objAdapter As SqliteDataAdapter

        Public Sub New(ByVal objSelectCommand As OleDbCommand)
            m_objAdapter = New SqliteDataAdapter(objSelectCommand.Command)
        End Sub

        Public Function Fill(ByVal objDataSet As DataSet) As Integer
            Return m_objAdapter.Fill(objDataSet)
        End Function
    End Class

End Namespace
