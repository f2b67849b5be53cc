' Stand-in for SQL Server Compact (System.Data.SqlServerCe), which is not served for this machine.
' It offers only the members that BlockLib and RDP-Guard call and hands every call on to
' Mono.Data.Sqlite, so the .sdf file is an SQLite database made from BlockLib's schema.
Imports System.Data
Imports Mono.Data.Sqlite

Namespace Global.System.Data.SqlServerCe

    Public Class SqlCeConnection
        Friend ReadOnly Inner As SqliteConnection

        ''' <summary>
        ''' Takes SQL CE's "DataSource=&lt;path&gt;". SQLite is native code and does not see
        ''' MONO_IOMAP, so Windows separators are turned into "/" here.
        ''' </summary>
        Public Sub New(ByVal connectionString As String)
            Dim path As String = connectionString.Substring(connectionString.IndexOf("="c) + 1)
            Inner = New SqliteConnection("Data Source=" & path.Replace("\"c, "/"c))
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

        Public Function BeginTransaction() As SqlCeTransaction
            Return New SqlCeTransaction(Inner.BeginTransaction())
        End Function
    End Class

    Public Class SqlCeTransaction
        Friend ReadOnly Inner As SqliteTransaction

        Friend Sub New(ByVal transaction As SqliteTransaction)
            Inner = transaction
        End Sub

        Public Sub Commit()
            Inner.Commit()
        End Sub

        Public Sub Rollback()
            Inner.Rollback()
        End Sub
    End Class

    Public Class SqlCeCommand
        Friend ReadOnly Inner As New SqliteCommand
        Private _Connection As SqlCeConnection
        Private _Transaction As SqlCeTransaction

        Public Property Connection As SqlCeConnection
            Get
                Return _Connection
            End Get
            Set(ByVal value As SqlCeConnection)
                _Connection = value
                Inner.Connection = value.Inner
            End Set
        End Property

        Public Property Transaction As SqlCeTransaction
            Get
                Return _Transaction
            End Get
            Set(ByVal value As SqlCeTransaction)
                _Transaction = value
                Inner.Transaction = value.Inner
            End Set
        End Property

        Public Property CommandText As String
            Get
                Return Inner.CommandText
            End Get
            Set(ByVal value As String)
                Inner.CommandText = value
            End Set
        End Property

        Public ReadOnly Property Parameters As SqlCeParameterCollection
            Get
                Return New SqlCeParameterCollection(Inner.Parameters)
            End Get
        End Property

        Public Function ExecuteScalar() As Object
            Return Inner.ExecuteScalar()
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function
    End Class

    Public Class SqlCeParameterCollection
        Private ReadOnly _Inner As SqliteParameterCollection

        Friend Sub New(ByVal parameters As SqliteParameterCollection)
            _Inner = parameters
        End Sub

        ''' <summary>
        ''' A name without "@", as the callers write it, binds to "@name" in the SQL.
        ''' </summary>
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            _Inner.AddWithValue(parameterName, value)
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Private ReadOnly _Command As SqlCeCommand

        Public Sub New(ByVal selectCommand As SqlCeCommand)
            _Command = selectCommand
        End Sub

        ''' <summary>
        ''' Opens a closed connection itself and closes it again afterwards.
        ''' </summary>
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Using adapter As New SqliteDataAdapter(_Command.Inner)
                Return adapter.Fill(dataTable)
            End Using
        End Function
    End Class

End Namespace
