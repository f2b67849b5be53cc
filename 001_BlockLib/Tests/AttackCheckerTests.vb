Imports BlockLib
Imports BlockLib.DataAccess

Public Class AttackCheckerTests

    ''' <summary>
    ''' Every attack and block in these tests uses this one address, which AssertBlocked and
    ''' NetshFilters look for.
    ''' </summary>
    Private Const Address As String = "10.0.0.9"

    Public Sub New()
        ' Prepare resets settings, database and netsh state, so each test starts with no attacks,
        ' no blocks and no filters.
        Prepare()
    End Sub

    ''' <summary>
    ''' Turns on only the given rule ("DefaultDetect", "Blacklist" or "WhiteList") with its options,
    ''' 3 tries, 60 seconds and 45 minutes.
    ''' </summary>
    Private Sub Configure(ByVal rule As String, ByVal option1 As Integer, ByVal option2 As Integer, Optional ByVal secondsActivated As Boolean = False)
        Dim manager As New Einstellungsmanager
        ' All three rules are switched off first, so only the chosen rule is on.
        manager.DefaultDetectActivated = False
        manager.BlacklistActivated = False
        manager.WhiteListActivated = False
        ' CallByName sets the property whose name is built from the string, e.g. "Blacklist" sets
        ' BlacklistActivated.
        CallByName(manager, rule & "Activated", CallType.Let, True)

        ' Only the default rule's options lack "Block": DefaultDetectOption1, but
        ' BlacklistBlockOption1 and WhiteListBlockOption1.
        Dim prefix As String = If(rule = "DefaultDetect", rule, rule & "Block")
        CallByName(manager, prefix & "Option1", CallType.Let, option1)
        CallByName(manager, prefix & "Option2", CallType.Let, option2)
        CallByName(manager, prefix & "Tries", CallType.Let, 3)
        CallByName(manager, prefix & "Seconds", CallType.Let, 60)
        CallByName(manager, prefix & "Minutes", CallType.Let, 45)
        ' With the window on, only attacks from the last 60 seconds count toward the tries.
        CallByName(manager, prefix & "SecondsActivated", CallType.Let, secondsActivated)

        ' The blacklist rule acts only on listed names, so "admin" is listed for it.
        If rule = "Blacklist" Then Call New Blacklist().InsertUsername("admin")
    End Sub

    Private Sub AssertBlocked(ByVal permanent As Boolean)
        ' Single fails unless there is exactly one block row for the address.
        Dim row As DataRow = New Blocked().GetBlockedIPs().Select("B_IP = '" & Address & "'").Single()
        Assert.Equal(permanent, CBool(row("B_PERSISTENT")))
        If permanent Then
            Assert.True(IsDBNull(row("B_RELEASEDATE")))
        Else
            ' A timed block should be released 45 minutes after it is made; one minute either side
            ' leaves room for the time the check takes.
            Assert.InRange(CDate(row("B_RELEASEDATE")), Date.Now.AddMinutes(44), Date.Now.AddMinutes(46))
        End If
        ' A block must also reach netsh as exactly one filter for the address.
        Assert.Equal({Address}, NetshFilters())
    End Sub

    <Theory>
    <InlineData("DefaultDetect", 0)>
    <InlineData("DefaultDetect", 1)>
    <InlineData("Blacklist", 0)>
    <InlineData("Blacklist", 1)>
    <InlineData("WhiteList", 0)>
    <InlineData("WhiteList", 1)>
    Public Sub Rule_WithOption1Zero_BlocksAtOnce_PermanentlyOrForTheMinutes(ByVal rule As String, ByVal option2 As Integer)
        Configure(rule, 0, option2)

        ' The name carries spaces and a capital, and the test still expects it to count as the
        ' listed "admin", so the rules compare it trimmed and without regard to case.
        Assert.True(New AttackChecker().NeedToBlockAttack(" Admin ", Address))
        ' Option2 0 is expected to give a permanent block, any other value a timed one.
        AssertBlocked(option2 = 0)
    End Sub

    ''' <summary>
    ''' One attack older than the seconds window is stored first: it counts only without the
    ''' window. The default and blacklist rules block when the count reaches the tries, the
    ''' whitelist rule when it exceeds them.
    ''' </summary>
    <Theory>
    <InlineData("DefaultDetect", False, 0, 2)>
    <InlineData("DefaultDetect", True, 1, 3)>
    <InlineData("Blacklist", False, 0, 2)>
    <InlineData("Blacklist", True, 1, 3)>
    <InlineData("WhiteList", False, 0, 3)>
    <InlineData("WhiteList", True, 1, 4)>
    Public Sub Rule_WithOption1One_BlocksWhenTheTriesAreReached(ByVal rule As String, ByVal secondsActivated As Boolean, ByVal option2 As Integer, ByVal newAttacksToBlock As Integer)
        Configure(rule, 1, option2, secondsActivated)
        Dim attacks As New Attacks
        Dim checker As New AttackChecker
        ' Ten minutes old, so it falls outside the 60-second window. Without the window,
        ' DefaultDetect blocks after 2 new attacks (1 old + 2 new = 3 tries), while WhiteList
        ' needs 3 new attacks, because 4 exceeds the 3 tries.
        attacks.InsertAttack("PC", Address, "Admin", Date.Now.AddMinutes(-10))

        For attempt As Integer = 1 To newAttacksToBlock - 1
            attacks.InsertAttack("PC", Address, "Admin", Date.Now)
            ' Every attack before the last leaves the count below the threshold, so nothing is
            ' blocked yet.
            Assert.False(checker.NeedToBlockAttack("Admin", Address))
        Next
        Assert.Empty(NetshFilters())

        attacks.InsertAttack("PC", Address, "Admin", Date.Now)
        ' The last attack reaches the threshold, or passes it for the whitelist rule.
        Assert.True(checker.NeedToBlockAttack("Admin", Address))
        AssertBlocked(option2 = 0)
    End Sub

    <Fact>
    Public Sub ListRules_LetPassTheNamesTheyDoNotCover()
        Configure("WhiteList", 0, 0)
        ' A whitelisted name passes, even though option1 0 would otherwise block at once.
        Call New Whitelist().InsertUsername("admin")
        Assert.False(New AttackChecker().NeedToBlockAttack("Admin", Address))

        Configure("Blacklist", 0, 0)
        ' With the blacklist rule on, a name not on the list passes.
        Assert.False(New AttackChecker().NeedToBlockAttack("guest", Address))

        Assert.Empty(NetshFilters())
        ' Neither check leaves a block row behind.
        Assert.False(New Blocked().HasIPAdress(Address))
    End Sub

    <Fact>
    Public Sub AnAddressAlreadyBlocked_IsNotBlockedAgain()
        Configure("DefaultDetect", 0, 0)
        ' The address is blocked beforehand, straight in the database and without a netsh filter.
        Call New Blocked().InsertIPToBlock(Address, 30)

        ' An address that is already blocked gives False, adds no filter and no second row.
        Assert.False(New AttackChecker().NeedToBlockAttack("admin", Address))
        Assert.Empty(NetshFilters())
        Assert.Equal(1, New Blocked().GetNumberOfBlockedIPs())
    End Sub

End Class
