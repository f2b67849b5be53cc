Imports System.Data.SqlServerCe

Namespace DataAccess
    ''' <summary>
    ''' Keeps usernames in the WhiteList table. Each method builds its own parameterised command on
    ''' the inherited connection. All methods except GetWhitelistAll open the connection before the
    ''' command and close it afterwards. OpenConnection is called outside the Try blocks, so a
    ''' failure to open reaches the caller instead of being logged.
    ''' </summary>
    Public Class Whitelist : Inherits BaseClass

#Region "Attributes and Properties"
#End Region
#Region "Constructors"

#End Region
#Region "Functions"

        'Alle IP-Adressen zurückgeben
        Public Function GetWhitelistAll() As DataTable
            ' No OpenConnection here, because SqlCeDataAdapter.Fill opens a closed connection
            ' itself and closes it again. The result holds every column and row, and it is an
            ' empty table when the list is empty.
            Dim command As New SqlCeCommand
            command.Connection = Connection
            command.CommandText = "SELECT * FROM WhiteList"

            Dim da As New SqlCeDataAdapter(command)
            Dim retTable As New DataTable

            da.Fill(retTable)
            Return retTable
        End Function

        'Prüft, ob der Username bereits vorhanden ist
        Public Function HasUsername(ByVal strUsername As String) As Boolean
            Dim cmd As New SqlCeCommand
            cmd.Connection = Connection
            cmd.CommandText = "SELECT Count(WL_Username) AS MyCount FROM WhiteList WHERE WL_Username = @WL_Username"
            cmd.Parameters.AddWithValue("WL_Username", strUsername)

            'SQL

            OpenConnection()

            Dim dbCount As Integer = 0


            Try
                ' COUNT always yields one row, so the scalar is never missing and CInt gets a
                ' number.
                dbCount = CInt(cmd.ExecuteScalar)
            Catch ex As Exception
                ' On any database error the name is reported as already present (True). A caller
                ' that inserts only when HasUsername is False therefore skips the insert when the
                ' database fails.
                LogProvider.Log("WhiteList - HasUsername DB Error: " & ex.Message)
                CloseConnection()
                Return True
            End Try

            CloseConnection()

            ' Any count above zero counts as present. For example, two rows with the same name
            ' give a count of 2, which returns True.
            If dbCount = 0 Then
                Return False
            End If

            Return True
        End Function

        'Neuen Benutzername hinzufügen
        Public Function InsertUsername(ByVal strBenutzername As String) As Boolean
            Dim cmd As New SqlCeCommand
            cmd.Connection = Connection

            cmd.CommandText = "INSERT INTO WhiteList (WL_Username, WL_CreatedDate) VALUES (@WL_Username, @WL_CreatedDate)"

            cmd.Parameters.AddWithValue("WL_Username", strBenutzername)
            ' The creation time is the local clock at the moment of the insert.
            cmd.Parameters.AddWithValue("WL_CreatedDate", DateTime.Now)

            'SQL
            Dim dbResult As Boolean = False
            OpenConnection()

            Try
                ' Success means at least one row was written. An exception such as a constraint
                ' violation is logged and reported as False instead of being thrown.
                dbResult = (cmd.ExecuteNonQuery > 0)
            Catch ex As Exception
                LogProvider.Log("WhiteList - InsertUsername DB Error: " & ex.Message)
                dbResult = False
            End Try

            CloseConnection()
            Return dbResult
        End Function

        'Benutzername löschen
        Public Function DeleteUsername(ByVal strUsername As String) As Boolean
            Dim cmd As New SqlCeCommand
            cmd.Connection = Connection
            cmd.CommandText = "DELETE FROM WhiteList WHERE WL_Username = @WL_Username"

            cmd.Parameters.AddWithValue("WL_Username", strUsername)

            Dim dbResult As Boolean = False

            OpenConnection()

            Try
                ' Removes every row with that name. True means at least one row was deleted, and
                ' False covers both no match and a database error.
                dbResult = (cmd.ExecuteNonQuery > 0)
            Catch ex As Exception
                LogProvider.Log("WhiteList - DeleteUsername DB Error: " & ex.Message)
                dbResult = False
            End Try

            CloseConnection()
            Return dbResult

        End Function

#End Region
    End Class
End Namespace
