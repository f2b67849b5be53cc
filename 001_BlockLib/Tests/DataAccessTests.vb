Imports BlockLib.DataAccess

Public Class DataAccessTests

    Public Sub New()
        ' Prepare rebuilds the database from the schema, so every count starts at zero.
        Prepare()
    End Sub

    <Fact>
    Public Sub Attacks_AreStoredAndCountedByNameAddressAndTime()
        Dim attacks As New Attacks
        Assert.True(attacks.InsertAttack("PC1", "10.0.0.1", "Administrator", Date.Now))
        ' Five minutes old: outside the 60-second and one-minute windows, inside the ten-minute
        ' one.
        Assert.True(attacks.InsertAttack("PC1", "10.0.0.1", "Administrator", Date.Now.AddMinutes(-5)))
        Assert.True(attacks.InsertAttack("PC2", "10.0.0.2", "Administrator", Date.Now))
        attacks.OpenConnection()
        ' The overload that takes a transaction runs on one the caller opened on the object's own
        ' connection; the caller commits it and closes the connection.
        Dim transaction = attacks.Connection.BeginTransaction()
        Assert.True(attacks.InsertAttack("PC1", "10.0.0.1", "guest", Date.Now, transaction))
        transaction.Commit()
        attacks.CloseConnection()

        ' Four rows, including the one written through the transaction.
        Assert.Equal(4, attacks.GetNumberOfAttacks())
        Assert.Equal(4, attacks.GetAttacksAll().Rows.Count)
        ' Names compare without regard to case, as AttackChecker looks them up lowered.
        Assert.Equal(2, attacks.GetNumberOfAttacksForUsernameAndIP("administrator", "10.0.0.1"))
        ' Within 60 seconds, only the newer of the two attacks for that name and address counts.
        Assert.Equal(1, attacks.GetNumberOfAttacksForUsernameAndIPAndSeconds("administrator", "10.0.0.1", 60))
        ' Within one minute, the two current "Administrator" attacks count, one from each address.
        Assert.Equal(2, attacks.GetAttacksForUsernameAndMinutes("administrator", 1).Rows.Count)
        ' Ten minutes also takes in the five-minute-old attack, which makes 3.
        Assert.Equal(3, attacks.GetAttacksForUsernameAndMinutes("administrator", 10).Rows.Count)
        ' By name, address and one minute, only the current PC1 attack is left; the guest attack
        ' has a different name.
        Dim rows = attacks.GetAttacksForUsernameAndIpAndMinutes("administrator", "10.0.0.1", 1).Rows
        Assert.Equal("PC1", rows(0)("AT_WORKSTATION"))
        Assert.Equal(1, rows.Count)
    End Sub

    <Fact>
    Public Sub Blocked_KeepsPermanentAndTimedBlocksUntilDeletedOrReleased()
        Dim blocked As New Blocked
        ' Without minutes the block is permanent: persistent, with no release date.
        Assert.True(blocked.InsertIPToBlock("10.0.0.1"))
        Assert.True(blocked.InsertIPToBlock("10.0.0.2", 30))
        ' -1 minutes gives a release date that has already passed.
        Assert.True(blocked.InsertIPToBlock("10.0.0.3", -1))

        Assert.Equal(3, blocked.GetNumberOfBlockedIPs())
        Assert.True(blocked.HasIPAdress("10.0.0.3"))
        Assert.False(blocked.HasIPAdress("10.0.0.4"))
        Dim permanent = blocked.GetBlockedIPs().Select("B_IP = '10.0.0.1'")(0)
        Assert.True(CBool(permanent("B_PERSISTENT")))
        Assert.True(IsDBNull(permanent("B_RELEASEDATE")))

        ' Only the timed block whose release date has passed goes.
        Assert.True(blocked.DeleteReleasedIPs())
        Assert.False(blocked.HasIPAdress("10.0.0.3"))
        ' Nothing else has passed its release date, so a second call deletes nothing and gives
        ' False.
        Assert.False(blocked.DeleteReleasedIPs())

        Assert.True(blocked.DeleteIPToBlock("10.0.0.1"))
        ' Deleting an address that is no longer there gives False.
        Assert.False(blocked.DeleteIPToBlock("10.0.0.1"))
        Dim rows = blocked.GetBlockedIPs().Rows
        Assert.Equal(1, rows.Count)
        ' Only the timed block with its release date still ahead remains.
        Assert.Equal("10.0.0.2", rows(0)("B_IP"))
    End Sub

    <Fact>
    Public Sub Blacklist_InsertsFindsAndDeletesNames()
        Dim blacklist As New Blacklist
        Assert.True(blacklist.InsertUsername("admin"))
        Assert.True(blacklist.HasUsername("admin"))
        Assert.False(blacklist.HasUsername("guest"))
        Assert.Equal("admin", blacklist.GetBlacklistAll().Rows(0)("BL_Username"))
        Assert.True(blacklist.DeleteUsername("admin"))
        Assert.False(blacklist.HasUsername("admin"))
        ' As with Delete on the blocked list, deleting a name that is not there gives False.
        Assert.False(blacklist.DeleteUsername("admin"))
    End Sub

    <Fact>
    Public Sub Whitelist_InsertsFindsAndDeletesNames()
        Dim whitelist As New Whitelist
        Assert.True(whitelist.InsertUsername("admin"))
        Assert.True(whitelist.HasUsername("admin"))
        Assert.False(whitelist.HasUsername("guest"))
        Assert.Equal("admin", whitelist.GetWhitelistAll().Rows(0)("WL_Username"))
        Assert.True(whitelist.DeleteUsername("admin"))
        Assert.False(whitelist.HasUsername("admin"))
        ' The whitelist acts the same way as the blacklist, in its own table and column.
        Assert.False(whitelist.DeleteUsername("admin"))
    End Sub

    <Fact>
    Public Sub DatabaseErrors_GiveNoCountsNoInsertsAndCountAsListedOrBlocked()
        ' A database file without tables, so every query fails.
        Dim noTables As String = "DataSource=" & IO.Path.Combine(Folder, "Data", "Empty.sdf")
        Dim attacks As New Attacks With {.ConnectionString = noTables}
        Dim blocked As New Blocked With {.ConnectionString = noTables}

        ' Failing reads give a count of 0, and failing inserts give False.
        Assert.Equal(0, attacks.GetNumberOfAttacks())
        Assert.False(attacks.InsertAttack("PC1", "10.0.0.1", "admin", Date.Now))
        Assert.Equal(0, blocked.GetNumberOfBlockedIPs())
        ' A failing lookup counts as blocked here, and as listed for both name lists below.
        Assert.True(blocked.HasIPAdress("10.0.0.1"))
        Assert.False(blocked.InsertIPToBlock("10.0.0.1"))
        Assert.True(New Blacklist With {.ConnectionString = noTables}.HasUsername("admin"))
        Assert.True(New Whitelist With {.ConnectionString = noTables}.HasUsername("admin"))
        ' The failure is logged under the method's name.
        Assert.Contains("DB-Fehler in GetNumberOfAttacks()", LogText())
    End Sub

End Class
