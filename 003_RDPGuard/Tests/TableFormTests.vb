Imports System.Reflection
Imports BlockLib
Imports BlockLib.DataAccess
Imports BlockLib.Tests.TestEnvironment

Public Class TableFormTests

    Public Sub New()
        ' Each test starts from the state that Prepare sets up.
        Prepare()
    End Sub

    <Fact>
    Public Sub AttackTable_ListsTheStoredAttacks()
        Dim attacks As New Attacks
        attacks.InsertAttack("PC1", "10.0.0.1", "admin", Date.Now)
        attacks.InsertAttack("PC2", "10.0.0.2", "guest", Date.Now)

        Using form As New FormAttackTable
            form.Show()
            Assert.Equal(2, form.DataGridView1.Rows.Count)
            Assert.Equal("10.0.0.2", form.DataGridView1.Rows(1).Cells("IP").Value)
            Assert.Equal("guest", form.DataGridView1.Rows(1).Cells("Anmeldename").Value)
        End Using
    End Sub

    ''' <summary>
    ''' Unblocks 10.0.0.1 through the action link. Where netsh holds no filter for it, the filter
    ''' list is built anew from the other rows.
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub BlockedIPs_TheActionLinkUnblocksAnAddress(ByVal filterPresent As Boolean)
        Dim blocked As New Blocked
        Dim ipsec As New IPSecWrapper
        ipsec.EnsurePolicyWorking()
        blocked.InsertIPToBlock("10.0.0.1")
        blocked.InsertIPToBlock("10.0.0.2", 30)
        If filterPresent Then ipsec.AddFilter("10.0.0.1")
        ipsec.AddFilter("10.0.0.2")

        Using form As New FormIPBlocked
            form.Show()
            Assert.Equal(2, form.dgvBlockedIPs.Rows.Count)
            ' The private click handler is invoked directly with column 0 of row 0, the action
            ' link of 10.0.0.1.
            GetType(FormIPBlocked).GetMethod("dgvBlockedIPs_CellClick", BindingFlags.NonPublic Or BindingFlags.Instance).
                Invoke(form, {form.dgvBlockedIPs, New DataGridViewCellEventArgs(0, 0)})
            Assert.Equal(1, form.dgvBlockedIPs.Rows.Count)
        End Using

        Assert.False(blocked.HasIPAdress("10.0.0.1"))
        Assert.Equal({"10.0.0.2"}, NetshFilters())
    End Sub

End Class
