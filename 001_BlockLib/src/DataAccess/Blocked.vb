' Stores blocked IP addresses in the Blocked table, where each row is either persistent or carries
' a release date. AttackChecker's BlockIP first asks HasIPAdress, then adds the IPSec filter, then
' picks the InsertIPToBlock overload by duration, using the one without a release date when the
' duration is 0. DeleteReleasedIPs later removes only the timed rows whose release date has
' passed. These methods touch only the table and never the IPSec filter.
Option Compare Text

Namespace DataAccess
Public Class Blocked
    Inherits BaseClass


    Public Function GetBlockedIPs() As Data.DataTable
        Dim sqlcommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlcommand.Connection = Connection
        sqlcommand.CommandText = "SELECT * FROM Blocked"

        Dim sqlAdapter As New System.Data.SqlServerCe.SqlCeDataAdapter(sqlcommand)
        Dim TblReturn As New Data.DataTable

        sqlAdapter.Fill(TblReturn)

        Return TblReturn
    End Function

    Public Function GetNumberOfBlockedIPs() As Integer
        Dim sqlcommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlcommand.Connection = Connection
        sqlcommand.CommandText = "SELECT COUNT(B_ID) AS MYCOUNT FROM Blocked"

        Dim intReturn As Integer = 0

        Me.OpenConnection()

        Try

            ' A database error is logged and the count comes back as 0.
            intReturn = CInt(sqlcommand.ExecuteScalar)

        Catch ex As Exception
            Me.CloseConnection()
            Me.LogProvider.Log("DB-Fehler in GetNumberOfBlockedIPs() Error:" & ex.Message)
        End Try

        Me.CloseConnection()

        Return intReturn

    End Function

    Public Function HasIPAdress(ByVal strIPAdress As String) As Boolean

        Dim sqlcommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlcommand.Connection = Connection
        sqlcommand.CommandText = "SELECT Count(B_ID) AS MyCount FROM Blocked WHERE B_IP = @B_IP"
        sqlcommand.Parameters.AddWithValue("B_IP", strIPAdress)

        OpenConnection()

        Dim intReturn As Integer = 0

        Try

            intReturn = CInt(sqlcommand.ExecuteScalar)

        Catch ex As Exception
            Me.LogProvider.Log("WhiteList - HasUsername DB Error: " & ex.Message)
            Me.CloseConnection()
            ' A failed lookup counts as already blocked, so BlockIP in AttackChecker stops and
            ' adds no filter for that address.
            Return True
        End Try

        Me.CloseConnection()

        Return Not intReturn = 0

    End Function


    '// Für permanentes Blockieren
    Public Function InsertIPToBlock(ByVal strIPAdress As String) As Boolean
        Dim sqlcommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlcommand.Connection = Connection
        sqlcommand.CommandText = "INSERT INTO Blocked (B_IP, B_CREATEDDATE, B_PERSISTENT) VALUES (@B_IP, @B_CREATEDDATE, @B_PERSISTENT)"
        sqlcommand.Parameters.AddWithValue("B_IP", strIPAdress)
        sqlcommand.Parameters.AddWithValue("B_CREATEDDATE", Date.Now)
        ' B_PERSISTENT = True with no B_RELEASEDATE keeps this row out of DeleteReleasedIPs, so it
        ' stays until DeleteIPToBlock removes it.
        sqlcommand.Parameters.AddWithValue("B_PERSISTENT", True)


        Dim blnReturn As Boolean = False

        OpenConnection()

        Try

            blnReturn = sqlcommand.ExecuteNonQuery > 0

        Catch ex As Exception
            Me.LogProvider.Log("InsertIPToBlock: " & ex.Message)
            blnReturn = False

        End Try

        CloseConnection()

        Return blnReturn

    End Function

    '// Für Zeitabhängiges Blockieren
    Public Function InsertIPToBlock(ByVal strIPAdress As String, _
                                    ByVal intReleaseTimeMinutes As Integer) As Boolean

        Dim sqlcommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlcommand.Connection = Connection
        sqlcommand.CommandText = "INSERT INTO Blocked (B_IP, B_CREATEDDATE, B_PERSISTENT, B_RELEASEDATE) VALUES (@B_IP, @B_CREATEDDATE, @B_PERSISTENT, @B_RELEASEDATE)"
        sqlcommand.Parameters.AddWithValue("B_IP", strIPAdress)
        sqlcommand.Parameters.AddWithValue("B_CREATEDDATE", Date.Now)
        sqlcommand.Parameters.AddWithValue("B_PERSISTENT", False)
        ' The release time is the local time plus the given minutes: blocking for 15 minutes at
        ' 12:00 stores 12:15. AttackChecker calls this overload only for a non-zero duration.
        sqlcommand.Parameters.AddWithValue("B_RELEASEDATE", Date.Now.AddMinutes(intReleaseTimeMinutes))

        Dim blnReturn As Boolean = False
        OpenConnection()

        Try
            blnReturn = sqlcommand.ExecuteNonQuery > 0

        Catch ex As Exception
            Me.LogProvider.Log("InsertIPToBlock: " & ex.Message)
            blnReturn = False

        End Try

        CloseConnection()

        Return blnReturn

    End Function

    Public Function DeleteIPToBlock(ByVal strIPAdress As String) As Boolean
        Dim sqlCommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlCommand.Connection = Connection
        ' Removes every row for the address, persistent or timed. Errors are swallowed without a
        ' log entry and give False, as does an address with no row.
        sqlCommand.CommandText = "DELETE FROM Blocked WHERE B_IP = @B_IP"
        sqlCommand.Parameters.AddWithValue("B_IP", strIPAdress)

        Dim blnReturn As Boolean = False
        OpenConnection()

        Try
            blnReturn = sqlCommand.ExecuteNonQuery > 0
        Catch ex As Exception
            blnReturn = False
        End Try

        CloseConnection()

        Return blnReturn

    End Function

    '// Abgelaufene Sperrungen aufheben
    Public Function DeleteReleasedIPs() As Boolean
        Dim sqlcommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlcommand.Connection = Connection
        ' A row is released once its B_RELEASEDATE is strictly earlier than now: a block stored
        ' for 12:15 is deleted by a run at 12:16, but not by one at exactly 12:15. Persistent rows
        ' never match. The result is False both when nothing had expired and when the delete
        ' failed.
        sqlcommand.CommandText = "DELETE FROM Blocked WHERE B_RELEASEDATE < @B_RELEASEDATE AND B_PERSISTENT = @B_PERSISTENT"
        sqlcommand.Parameters.AddWithValue("B_RELEASEDATE", Date.Now)
        sqlcommand.Parameters.AddWithValue("B_PERSISTENT", False)

        Dim blnReturn As Boolean = False
        OpenConnection()

        Try
            blnReturn = sqlcommand.ExecuteNonQuery > 0

        Catch ex As Exception
            LogProvider.Log("Error in Blocked - DeleteReleasedIPs. Error: " & ex.Message)
            blnReturn = False
        End Try

        CloseConnection()

        Return blnReturn

    End Function

End Class
End Namespace
