Imports BlockLib.DataAccess
Imports BlockLib.Tests.TestEnvironment

Public Class DialogIPInputTests

    Public Sub New()
        Prepare()
    End Sub

    ''' <summary>
    ''' Types the address as a person does, each part in its field of the mask, whose separators
    ''' are dots in German.
    ''' </summary>
    Private Function Enter(ByVal dialog As DialogIPInput, ByVal address As String) As List(Of String)
        dialog.Show()
        dialog.txtIPAdress.Text = String.Join(".", address.Split("."c).Select(Function(part) part.PadRight(3)))
        ' The list returned is compared with the error texts, so it holds the messages the click
        ' brings up; an empty list means none.
        Return CloseDialogs(Sub() dialog.btnOK.PerformClick())
    End Function

    <Fact>
    Public Sub DialogIPInput_BlocksATypedAddress()
        Using dialog As New DialogIPInput
            ' A valid address brings up no message.
            Assert.Empty(Enter(dialog, "10.20.30.40"))
        End Using

        Assert.True(New Blocked().HasIPAdress("10.20.30.40"))
        ' The dialog both stores the block and adds the netsh filter.
        Assert.Equal({"10.20.30.40"}, NetshFilters())
    End Sub

    <Fact>
    Public Sub DialogIPInput_RefusesInvalidOwnAndBlockedAddresses()
        ' This block is written straight to the database, so no netsh filter is made for it.
        Call New Blocked().InsertIPToBlock("10.20.30.41")

        Using dialog As New DialogIPInput
            ' Three parts are refused as an invalid address.
            Assert.Equal({Global.RDPGuard.My.Resources.Generall.error_InvalidIPAdress}, Enter(dialog, "10.20.30"))
            ' 300 is out of range for a part.
            Assert.Equal({Global.RDPGuard.My.Resources.Generall.error_InvalidIPAdress}, Enter(dialog, "300.20.30.40"))
            ' The loopback address counts as the machine's own address and is refused.
            Assert.Equal({Global.RDPGuard.My.Resources.Generall.error_DontBlockOwnIP}, Enter(dialog, "127.0.0.1"))
            ' An address that is already blocked is refused.
            Assert.Equal({Global.RDPGuard.My.Resources.Generall.error_IPExistsAlready}, Enter(dialog, "10.20.30.41"))
        End Using

        ' The single row is the one written beforehand; none of the refused inputs was stored or
        ' filtered.
        Assert.Equal(1, New Blocked().GetNumberOfBlockedIPs())
        Assert.Empty(NetshFilters())
    End Sub

End Class
