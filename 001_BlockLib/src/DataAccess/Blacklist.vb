' Keeps the blacklist of user names in the Blacklist table: HasUsername answers lookups for
' AttackChecker, while InsertUsername and DeleteUsername maintain the list. Each method opens the
' inherited connection for one command and closes it afterwards, logging database errors instead
' of throwing them.
Option Compare Text

Namespace DataAccess
Public Class Blacklist
    Inherits BaseClass


    Public Function GetBlacklistAll() As Data.DataTable
        Dim sqlcommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlcommand.Connection = Connection
        sqlcommand.CommandText = "SELECT * FROM Blacklist"

        Dim sqlAdapter As New System.Data.SqlServerCe.SqlCeDataAdapter(sqlcommand)

        Dim TblReturn As New Data.DataTable

        sqlAdapter.Fill(TblReturn)

        Return TblReturn
    End Function

    Public Function HasUsername(ByVal strUsername As String) As Boolean

        Dim sqlcommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlcommand.Connection = Connection
        sqlcommand.CommandText = "SELECT Count(BL_Username) AS MyCount FROM Blacklist WHERE BL_Username = @BL_Username"
        sqlcommand.Parameters.AddWithValue("BL_Username", strUsername)

        OpenConnection()

        Dim intReturn As Integer = 0

        Try

            intReturn = CInt(sqlcommand.ExecuteScalar)

        Catch ex As Exception
            Me.LogProvider.Log("Blacklist - HasUsername DB Error: " & ex.Message)
            Me.CloseConnection()
            ' A failed lookup is reported as a listed name, so on a database error AttackChecker
            ' goes on to its blacklist blocking rules instead of skipping them.
            Return True
        End Try

        Me.CloseConnection()

        ' Not applies after the comparison, so this is True for any count above zero; a name
        ' stored in several rows still gives True.
        Return Not intReturn = 0

    End Function

    Public Function InsertUsername(ByVal strBenutzername As String) As Boolean

        Dim sqlCommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlCommand.Connection = Connection
        ' The name is stored exactly as given and stamped with the local time, while AttackChecker
        ' looks names up in lower case. Nothing here checks for an existing entry, so inserting a
        ' name twice adds a second row.
        sqlCommand.CommandText = "INSERT INTO Blacklist (BL_Username, BL_CreatedDate) VALUES (@BL_Username, @BL_CreatedDate)"
        sqlCommand.Parameters.AddWithValue("BL_Username", strBenutzername)
        sqlCommand.Parameters.AddWithValue("BL_CreatedDate", Date.Now)

        Dim blnReturn As Boolean = False

        OpenConnection()

        Try
            blnReturn = sqlCommand.ExecuteNonQuery > 0

        Catch ex As Exception
            Me.LogProvider.Log("BlackList - InsertUsername DB Error: " & ex.Message)
            blnReturn = False
        End Try

        CloseConnection()

        Return blnReturn

    End Function

    ''' <summary>
    ''' Deletes every row with this name at once. Returns True only if a row was removed. An error
    ''' is logged and gives False.
    ''' </summary>
    Public Function DeleteUsername(ByVal strUsername As String) As Boolean
        Dim sqlCommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlCommand.Connection = Connection
        sqlCommand.CommandText = "DELETE FROM Blacklist WHERE BL_Username = @BL_Username"
        sqlCommand.Parameters.AddWithValue("BL_Username", strUsername)

        Dim blnReturn As Boolean = False
        OpenConnection()

        Try
            blnReturn = sqlCommand.ExecuteNonQuery > 0
        Catch ex As Exception
            Me.LogProvider.Log("BlackList - DeleteUsername DB Error: " & ex.Message)
            blnReturn = False
        End Try

        CloseConnection()

        Return blnReturn

    End Function

End Class

End Namespace
