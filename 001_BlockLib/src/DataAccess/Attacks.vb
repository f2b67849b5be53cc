' Reads and writes the ATTACKS table of a SQL Server Compact database through the connection
' inherited from BaseClass. The table methods return whole rows through a data adapter. The count
' methods run a COUNT query between OpenConnection and CloseConnection and turn any database error
' into a logged zero. AttackChecker compares these counts with its configured number of tries to
' decide whether to block an address, so a failing count query reads as too few attacks. Each
' InsertAttack overload records one attempt; the overload taking a transaction leaves the
' connection and error handling to its caller.
Option Compare Text

Namespace DataAccess
Public Class Attacks
    Inherits BaseClass


    ''' <summary>
    ''' Fill opens the connection itself when it is closed and closes it again, so no OpenConnection
    ''' call is needed here; errors are not caught and reach the caller.
    ''' </summary>
    Public Function GetAttacksAll() As DataTable
        Dim sqlCommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlCommand.Connection = Connection
        sqlCommand.CommandText = "SELECT * FROM ATTACKS"

        Dim sqlAdapter As New System.Data.SqlServerCe.SqlCeDataAdapter(sqlCommand)
        Dim TblReturn As New DataTable

        sqlAdapter.Fill(TblReturn)

        Return TblReturn

    End Function

    Public Function GetAttacksForUsernameAndMinutes(ByVal strBenutzername As String, ByVal intMinutes As Integer) As DataTable
        Dim sqlCommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlCommand.Connection = Connection
        ' The window is strict and measured from the local clock: with intMinutes = 10 at 12:00
        ' only rows whose AT_DATE is after 11:50 are returned, and a row stamped exactly 11:50 is
        ' left out.
        sqlCommand.CommandText = "SELECT * FROM ATTACKS WHERE AT_AIM_ACCOUNT_NAME = @AT_AIM_ACCOUNT_NAME AND AT_DATE > @AT_DATE"
        sqlCommand.Parameters.AddWithValue("AT_AIM_ACCOUNT_NAME", strBenutzername)
        sqlCommand.Parameters.AddWithValue("AT_DATE", Date.Now.Subtract(TimeSpan.FromMinutes(intMinutes)))

        Dim sqlAdapter As New System.Data.SqlServerCe.SqlCeDataAdapter(sqlCommand)
        Dim TblReturn As New DataTable

        sqlAdapter.Fill(TblReturn)

        Return TblReturn

    End Function

    Public Function GetAttacksForUsernameAndIpAndMinutes(ByVal strBenutzername As String, _
                                                         ByVal strIPAdress As String, _
                                                         ByVal intMinutes As Integer) As DataTable

        Dim sqlCommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlCommand.Connection = Connection
        ' Same window as GetAttacksForUsernameAndMinutes, narrowed further to the rows from one IP
        ' address.
        sqlCommand.CommandText = "SELECT * FROM ATTACKS WHERE AT_AIM_ACCOUNT_NAME = @AT_AIM_ACCOUNT_NAME AND AT_IP = @AT_IP AND AT_DATE > @AT_DATE"
        sqlCommand.Parameters.AddWithValue("AT_AIM_ACCOUNT_NAME", strBenutzername)
        sqlCommand.Parameters.AddWithValue("AT_IP", strIPAdress)
        sqlCommand.Parameters.AddWithValue("AT_DATE", Date.Now.Subtract(TimeSpan.FromMinutes(intMinutes)))

        Dim sqlAdapter As New System.Data.SqlServerCe.SqlCeDataAdapter(sqlCommand)
        Dim TblReturn As New DataTable

        sqlAdapter.Fill(TblReturn)

        Return TblReturn

    End Function

    Public Function GetNumberOfAttacks() As Integer

        Dim sqlCommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlCommand.Connection = Connection
        sqlCommand.CommandText = "SELECT COUNT(AT_ID) AS MYCOUNT FROM ATTACKS"

        Dim intReturn As Integer = 0

        Me.OpenConnection()

        Try

            ' COUNT always yields one row, so ExecuteScalar gives a number; on any error the
            ' message is logged and the method still returns 0.
            intReturn = CInt(sqlCommand.ExecuteScalar)

        Catch ex As Exception
            Me.CloseConnection()
            Me.LogProvider.Log("DB-Fehler in GetNumberOfAttacks() Error:" & ex.Message)
        End Try

        Me.CloseConnection()

        Return intReturn

    End Function

    Public Function GetNumberOfAttacksForUsernameAndIP(ByVal strBenutzername As String, ByVal strIPAdress As String) As Integer

        Dim sqlCommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlCommand.Connection = Connection
        ' Counts every attempt ever recorded for this name and address pair, with no time limit;
        ' AttackChecker uses it when its seconds window is switched off.
        sqlCommand.CommandText = "SELECT COUNT(AT_ID) AS MYCOUNT FROM ATTACKS WHERE AT_AIM_ACCOUNT_NAME = @AT_AIM_ACCOUNT_NAME AND AT_IP = @AT_IP"
        sqlCommand.Parameters.AddWithValue("AT_AIM_ACCOUNT_NAME", strBenutzername)
        sqlCommand.Parameters.AddWithValue("AT_IP", strIPAdress)


        Dim intReturn As Integer = 0

        Me.OpenConnection()

        Try

            intReturn = CInt(sqlCommand.ExecuteScalar)

        Catch ex As Exception
            Me.CloseConnection()
            Me.LogProvider.Log("DB-Fehler in GetNumberOfAttacksForUsernameAndIP() Error:" & ex.Message)
        End Try

        Me.CloseConnection()

        Return intReturn

    End Function

    Public Function GetNumberOfAttacksForUsernameAndIPAndSeconds(ByVal strBenutzername As String, _
                                                                 ByVal strIPAdress As String, _
                                                                 ByVal intSeconds As Integer) As Integer

        Dim sqlCommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlCommand.Connection = Connection
        sqlCommand.CommandText = "SELECT COUNT(AT_ID) AS MYCOUNT FROM ATTACKS WHERE AT_AIM_ACCOUNT_NAME = @AT_AIM_ACCOUNT_NAME AND AT_IP = @AT_IP AND AT_DATE > @AT_DATE"
        sqlCommand.Parameters.AddWithValue("AT_AIM_ACCOUNT_NAME", strBenutzername)
        sqlCommand.Parameters.AddWithValue("AT_IP", strIPAdress)
        ' The cutoff is Now minus intSeconds, compared strictly: with intSeconds = 30 at 12:00:00
        ' only attempts after 11:59:30 count. A database error is logged and returns 0, which
        ' AttackChecker treats as below its tries threshold.
        sqlCommand.Parameters.AddWithValue("AT_DATE", Date.Now.Subtract(TimeSpan.FromSeconds(intSeconds)))


        Dim intReturn As Integer = 0

        Me.OpenConnection()

        Try

            intReturn = CInt(sqlCommand.ExecuteScalar)

        Catch ex As Exception
            Me.CloseConnection()
            Me.LogProvider.Log("DB-Fehler in GetNumberOfAttacksForUsernameAndIPAndSeconds() Error:" & ex.Message)
        End Try

        Me.CloseConnection()

        Return intReturn

    End Function


    '// Aufnehmen von Angriff
    Public Function InsertAttack(ByVal strWorkstation As String, _
                                 ByVal strIPAdress As String, _
                                 ByVal strBenutzername As String, _
                                 ByVal AttackTime As Date) As Boolean

        Dim sqlcommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlcommand.Connection = Connection
        sqlcommand.CommandText = "INSERT INTO Attacks (AT_WORKSTATION, AT_IP, AT_AIM_ACCOUNT_NAME, AT_DATE) VALUES (@AT_WORKSTATION, @AT_IP, @AT_AIM_ACCOUNT_NAME, @AT_DATE)"
        sqlcommand.Parameters.AddWithValue("AT_WORKSTATION", strWorkstation)
        sqlcommand.Parameters.AddWithValue("AT_IP", strIPAdress)
        sqlcommand.Parameters.AddWithValue("AT_AIM_ACCOUNT_NAME", strBenutzername)
        sqlcommand.Parameters.AddWithValue("AT_DATE", AttackTime)

        Dim blnReturn As Boolean = False
        OpenConnection()

        Try


            ' True only when a row was written; an exception is logged and leaves the result
            ' False, and the connection is closed either way.
            blnReturn = sqlcommand.ExecuteNonQuery > 0

        Catch ex As Exception

            Me.LogProvider.Log("InsertAttack DB Error: " & ex.Message)

        End Try

        CloseConnection()

        Return blnReturn

    End Function

    '// Aufnehmen von Anrgiff mit Transaktion
    Public Function InsertAttack(ByVal strWorkstation As String, _
                                 ByVal strIPAdress As String, _
                                 ByVal strBenutzername As String, _
                                 ByVal AttackTime As Date, _
                                 ByVal Transaktion As System.Data.SqlServerCe.SqlCeTransaction) As Boolean

        Dim sqlcommand As New System.Data.SqlServerCe.SqlCeCommand
        sqlcommand.Connection = Connection
        ' Binds the command to the caller's transaction. This overload never opens or closes the
        ' connection and catches nothing, so the caller must have the connection open and must
        ' commit, roll back or handle any exception itself.
        sqlcommand.Transaction = Transaktion
        sqlcommand.CommandText = "INSERT INTO Attacks (AT_WORKSTATION, AT_IP, AT_AIM_ACCOUNT_NAME, AT_DATE) VALUES (@AT_WORKSTATION, @AT_IP, @AT_AIM_ACCOUNT_NAME, @AT_DATE)"
        sqlcommand.Parameters.AddWithValue("AT_WORKSTATION", strWorkstation)
        sqlcommand.Parameters.AddWithValue("AT_IP", strIPAdress)
        sqlcommand.Parameters.AddWithValue("AT_AIM_ACCOUNT_NAME", strBenutzername)
        sqlcommand.Parameters.AddWithValue("AT_DATE", AttackTime)


        Return sqlcommand.ExecuteNonQuery > 0


    End Function


End Class
End Namespace
