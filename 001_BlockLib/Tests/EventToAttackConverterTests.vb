Imports BlockLib

Public Class EventToAttackConverterTests

    <Fact>
    Public Sub Converter_ReadsBothFailedLogonLayouts_AndNothingElse()
        ' Writes a failed logon for this name, address and workstation through the FailedLogon
        ' program.
        FailedLogon.Program.Write("admin", "10.0.0.5", "PC5")
        ' Thirteen strings are just enough for the 529 layout, whose address is at index 11; the
        ' account goes at 0 and the workstation at 5.
        Dim older As String() = Enumerable.Repeat("-", 13).ToArray()
        older(0) = "olduser"
        older(5) = "OLDPC"
        older(11) = "10.0.0.6"
        EventLog.WriteEvent("LSA", New EventInstance(529, 0, EventLogEntryType.FailureAudit), older)
        ' A success audit is turned away by its entry type before its id is checked.
        EventLog.WriteEvent("LSA", New EventInstance(4624, 0, EventLogEntryType.SuccessAudit), Enumerable.Repeat("-", 21).ToArray())
        ' A failure audit with an id the converter does not know also gives Nothing.
        EventLog.WriteEvent("LSA", New EventInstance(4776, 0, EventLogEntryType.FailureAudit), Enumerable.Repeat("-", 21).ToArray())

        ' The four newest entries, in the order written; this relies on nothing else writing to
        ' the log in between.
        Dim entries = New EventLog("Security").Entries.Cast(Of EventLogEntry)().Reverse().Take(4).Reverse().ToList()
        Dim converter As New EventToAttackConverter

        Dim attack As Attack = converter.GetAttackFromEvent(entries(0))
        Assert.Equal(("admin", "PC5", "10.0.0.5"), (attack._AimAccountName, attack._WorkstationName, attack._IP))
        ' Index and time are taken from the log entry, not from the strings.
        Assert.Equal(entries(0).Index, attack._EventIndex)
        Assert.Equal(entries(0).TimeGenerated, attack._Date)
        attack = converter.GetAttackFromEvent(entries(1))
        Assert.Equal(("olduser", "OLDPC", "10.0.0.6"), (attack._AimAccountName, attack._WorkstationName, attack._IP))
        Assert.Null(converter.GetAttackFromEvent(entries(2)))
        Assert.Null(converter.GetAttackFromEvent(entries(3)))
    End Sub

End Class
