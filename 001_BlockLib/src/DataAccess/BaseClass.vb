Imports System.ComponentModel
Imports System.Data.SqlServerCe

Namespace DataAccess

    ''' <summary>
    ''' Abstract base for data-access classes. Each instance lazily builds and keeps its own single
    ''' connection, which derived classes open and close around each command through OpenConnection
    ''' and CloseConnection.
    ''' </summary>
    Public MustInherit Class BaseClass
        Private _ConnectionString As String
        Private _Connection As SqlCeConnection
        Private _LogProvider As LogProvider

#Region "Attributes and Properties"
        Public Property ConnectionString As String
            Get
                ' The path is worked out only once and then cached. A value assigned through the
                ' setter before Connection is first read replaces it, but assigning it later does
                ' not change a connection that already exists.
                If (_ConnectionString Is Nothing) Then
                    Dim strPath As String

                    If My.Settings.IsTestEnvironment Then
                        ' In the test environment the database sits in the project's Data folder,
                        ' so "bin\Debug\" is stripped from the run directory. For example,
                        ' C:\Proj\bin\Debug\ becomes C:\Proj\Data\IPBlocker.sdf.
                        strPath = AppDomain.CurrentDomain.BaseDirectory.Replace("bin\Debug\", "")

                        If strPath.EndsWith("\") = False Then
                            strPath &= "\"
                        End If
                        strPath &= "Data\IPBlocker.sdf"
                    Else
                        strPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

                        If strPath.EndsWith("\") = False Then
                            strPath &= "\"
                        End If

                        strPath &= "RenviRix\RDP-Guard\IPBlocker.sdf"
                    End If

                    _ConnectionString = "DataSource=" & strPath



                End If

                Return _ConnectionString
            End Get

            Set(ByVal value As String)
                _ConnectionString = value
            End Set

        End Property

        Public ReadOnly Property Connection As SqlCeConnection
            Get
                ' Created once per instance from whatever ConnectionString holds at that moment,
                ' then reused by every later command.
                If _Connection Is Nothing Then
                    _Connection = New SqlCeConnection(ConnectionString)
                End If

                Return _Connection
            End Get
        End Property

        Public ReadOnly Property LogProvider As LogProvider
            Get
                If _LogProvider Is Nothing Then
                    _LogProvider = New LogProvider()
                End If

                Return _LogProvider
            End Get
        End Property
#End Region
#Region "Constructors"

#End Region
#Region "Functions"

        Public Sub OpenConnection()
            ' Opening a connection that is already open throws in ADO.NET, so an open connection
            ' is left as it is.
            If Connection.State = ConnectionState.Open Then
                Exit Sub
            End If

            Connection.Open()
        End Sub

        Public Sub CloseConnection()
            ' Called without a state check. Closing an already closed ADO.NET connection does
            ' nothing.
            Connection.Close()
        End Sub

#End Region
    End Class

End Namespace
