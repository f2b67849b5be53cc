Imports BlockLib

Public Class IPSecWrapperTests

    Public Sub New()
        ' Prepare points netsh at a fresh, empty state file, so nothing is installed at the start.
        Prepare()
    End Sub

    <Fact>
    Public Sub IPSecWrapper_InstallsChecksClearsAndDeactivatesThroughNetsh()
        Dim wrapper As New IPSecWrapper
        Assert.False(wrapper.IsPolicyInstalled() OrElse wrapper.IsFilterlistInstalled() OrElse wrapper.IsFilterActionInstalled() OrElse wrapper.IsRuleInstalled())
        ' Deactivating a policy that is not installed counts as success.
        Assert.True(wrapper.DeactivatePolicy())

        Assert.True(wrapper.IP_FilterInstallieren())
        Assert.True(wrapper.IsPolicyInstalled() AndAlso wrapper.IsFilterlistInstalled() AndAlso wrapper.IsFilterActionInstalled() AndAlso wrapper.IsRuleInstalled())
        ' Installing does not assign the policy; EnsurePolicyWorking does.
        Assert.False(wrapper.IsPolicyAsigned())
        Assert.True(wrapper.EnsurePolicyWorking())
        Assert.True(wrapper.IsPolicyAsigned())

        Assert.True(wrapper.AddFilter("10.0.0.1"))
        ' The date goes only into the filter's description; filters are listed and deleted by
        ' address.
        Assert.True(wrapper.AddFilter("10.0.0.2", #1/2/2020#))
        Assert.Equal({"10.0.0.1", "10.0.0.2"}, NetshFilters())
        Assert.True(wrapper.DeleteFilter("10.0.0.1"))
        ' A second delete finds no filter, netsh exits non-zero, and the call gives False.
        Assert.False(wrapper.DeleteFilter("10.0.0.1"))

        ' Clearing keeps the rule, and the emptied list takes new filters.
        Assert.True(wrapper.IPFilterlisteLöschen())
        Assert.Empty(NetshFilters())
        Assert.True(wrapper.IsRuleInstalled())
        Assert.True(wrapper.AddFilter("10.0.0.3"))
        Assert.Equal({"10.0.0.3"}, NetshFilters())

        ' Deactivating unassigns the policy but leaves it installed.
        Assert.True(wrapper.DeactivatePolicy())
        Assert.False(wrapper.IsPolicyAsigned())
        Assert.True(wrapper.IsPolicyInstalled())
    End Sub

End Class
