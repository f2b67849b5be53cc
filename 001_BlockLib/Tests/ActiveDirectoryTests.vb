Imports BlockLib

''' <summary>
''' Runs against slapd on this machine (127.0.0.1:3389) holding the LDIF files in Directory/, as
''' .ci/run sets it up; the server's address is the domain argument, as a caller passes it.
''' </summary>
Public Class ActiveDirectoryTests

    ''' <summary>
    ''' The server address is passed where a caller passes a domain, so every lookup by name below
    ''' goes to the local directory.
    ''' </summary>
    Private Const Server As String = "127.0.0.1:3389"
    ''' <summary>
    ''' The path of the Staff unit; the paths of its entries are built from it by putting their cn
    ''' in front, e.g. cn=Admins,ou=Staff,dc=example,dc=org for the group.
    ''' </summary>
    Private Const Staff As String = "LDAP://" & Server & "/ou=Staff,dc=example,dc=org"
    ''' <summary>
    ''' xUnit makes a new class instance for each test, so each test binds again as the directory's
    ''' admin with the test password.
    ''' </summary>
    Private ReadOnly Directory As New ActiveDirectory("cn=admin,dc=example,dc=org", "test-directory")

    ''' <summary>
    ''' Casts the untyped values to strings and orders them, so a multi-valued property compares
    ''' equal whatever order the server returns its values in.
    ''' </summary>
    Private Shared Function Sorted(ByVal values As IEnumerable) As String()
        Return values.Cast(Of String)().OrderBy(Function(v) v).ToArray()
    End Function

    <Fact>
    Public Sub GetObject_ReturnsTheEntrysPropertiesAndValues()
        ' The entry is found by its name on the server, and the result maps each property name to
        ' the list of all its values.
        Dim alice As SortedList(Of String, ArrayList) = Directory.GetObject("Alice", Server)

        Assert.Equal({"Smith"}, Sorted(alice("sn")))
        Assert.Equal({"a.smith@example.org", "alice@example.org"}, Sorted(alice("mail")))
        Assert.Equal({"Administrator"}, Sorted(alice("description")))
    End Sub

    <Fact>
    Public Sub PropertyLookups_ReadSingleAndMultiValuedProperties()
        Assert.Equal({"Smith"}, Sorted(Directory.GetPropertyValue("sn", objectname:="Alice", domain:=Server)))
        ' GetDuplicateKeys gives every value of a multi-valued property, here both mail values.
        Assert.Equal({"a.smith@example.org", "alice@example.org"}, Sorted(Directory.GetDuplicateKeys("mail", name:="Alice", domain:=Server)))
        ' This entry is reached by its full path, built by inserting its cn into the Staff path.
        Dim bob = Directory.GetDirectoryEntry(Staff.Replace("ou=Staff", "cn=Bob,ou=Staff"))
        Assert.Equal({"Jones"}, Sorted(Directory.GetPropertyValue("sn", bob)))
        ' The same property read works on an entry found by name and domain instead of by path.
        Assert.Equal({"Operator"}, Sorted(Directory.GetPropertyValue("description", Directory.GetDirectoryEntry("Bob", Server))))
    End Sub

    <Fact>
    Public Sub Groups_ListTheirMembersWithNamesAndDescriptions()
        ' Passing True makes the group come back with its members filled in.
        Dim admins = Directory.GetGroup(Staff.Replace("ou=Staff", "cn=Admins,ou=Staff"), True)

        Assert.Equal(("Admins", "The administrators"), (admins.Name, admins.Description))
        Assert.Equal({"Alice: Administrator", "Bob: Operator"}, admins.Members.Select(Function(m) m.Name & ": " & m.Description).OrderBy(Function(m) m).ToArray())
        ' Without that argument Members stays Nothing, even though the group has members.
        Assert.Null(Directory.GetGroup(admins.DistinguishedName).Members)
        ' Only the distinguished name is set, and GetGroupMembers needs no more to find the
        ' group's two members.
        Dim group As New ActiveDirectory.__Object With {.DistinguishedName = admins.DistinguishedName}
        Assert.Equal(2, Directory.GetGroupMembers(group).Count)
    End Sub

    <Fact>
    Public Sub OrganizationalUnits_ListTheirChildren()
        ' Sorted expected names; they include the group itself and the entry whose name holds
        ' filter characters.
        Dim names = {"Admins", "Alice", "Bob", "Eve*(x)", "Evelyn"}

        Assert.Equal(names, Directory.GetMembers(Staff).Select(Function(m) m.Name).OrderBy(Function(m) m).ToArray())
        Dim unit As New ActiveDirectory.__Object With {.DistinguishedName = Staff}
        ' Given the unit's path, GetGroupMembers lists the same children as GetMembers.
        Assert.Equal(names, Directory.GetGroupMembers(unit).Select(Function(m) m.Name).OrderBy(Function(m) m).ToArray())
    End Sub

    <Fact>
    Public Sub Names_MatchLiterally_AndAnUnknownNameGivesNothing()
        ' The name with * and parentheses finds only the entry of exactly that name, so those
        ' characters act neither as a wildcard nor as grouping.
        Assert.Equal({"Star"}, Sorted(Directory.GetObject("Eve*(x)", Server)("sn")))
        ' "Eve*" finds nothing, although two entries start with Eve.
        Assert.Empty(Directory.GetObject("Eve*", Server))
        Assert.Empty(Directory.GetObject("Nobody", Server))
        ' An unknown name gives an empty result, not Nothing or an exception.
        Assert.Empty(Directory.GetDuplicateKeys("sn", name:="Nobody", domain:=Server))
    End Sub

    <Fact>
    Public Sub ClientIsDeactivated_WhenTheAccountDisabledBitIsSet()
        Assert.False(Directory.isClientDeactivated("512"))
        ' 514 is 512 with the bit of value 2 added, the bit the test's name calls
        ' account-disabled.
        Assert.True(Directory.isClientDeactivated("514"))
    End Sub

End Class
