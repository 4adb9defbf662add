' Stand-in for the Microsoft Jet OLE DB provider, which this machine lacks (Mono's System.Data.OleDb
' is not implemented). Compiled into fdf2 only off Windows, in place of System.Data's classes; it
' hands every call on to SQLite (Mono.Data.Sqlite), and the .mdb files it opens are SQLite files.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Inner As SqliteConnection

        ''' <summary>
        ''' Opens the file named by the Jet connection string's Data Source; a missing file is
        ''' refused, as Jet does.
        ''' </summary>
        Public Sub New(ByVal connString As String)
            Dim Settings As New Common.DbConnectionStringBuilder()
            Settings.ConnectionString = connString
            Dim DataSource As String = Replace(CStr(Settings("Data Source")), "\", Path.DirectorySeparatorChar)
            Inner = New SqliteConnection("Data Source=" & DataSource & ";FailIfMissing=True;Synchronous=Off")
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly Inner As SqliteCommand

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Inner = New SqliteCommand(cmdText, connection.Inner)
        End Sub

        Public Property CommandText As String
            Get
                Return Inner.CommandText
            End Get
            Set(ByVal value As String)
                Inner.CommandText = value
            End Set
        End Property

        ''' <summary>Values bind to the ? placeholders in the order they are added.</summary>
        Public ReadOnly Property Parameters As SqliteParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Inner.ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Inner As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Inner = reader
        End Sub

        Public ReadOnly Property FieldCount As Integer
            Get
                Return Inner.FieldCount
            End Get
        End Property

        Public Function GetName(ByVal i As Integer) As String
            Return Inner.GetName(i)
        End Function

        Public Function Read() As Boolean
            Return Inner.Read()
        End Function

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return Inner.IsDBNull(i)
        End Function

        Public Function GetString(ByVal i As Integer) As String
            Return Inner.GetString(i)
        End Function

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

End Namespace
