''' <summary>
''' Turns a failed logon from the Security log into an Attack. Two layouts are known: event 4625
''' (account at replacement string 5, workstation 13, source address 19) and event 529 (account 0,
''' workstation 5, address 11).
''' </summary>
Public Class EventToAttackConverter

    ''' <summary>
    ''' Gives Nothing for any entry that is not a failed logon. An entry with too few replacement
    ''' strings throws.
    ''' </summary>
    Public Function GetAttackFromEvent(ByVal entry As EventLogEntry) As Attack
        If entry.EntryType <> EventLogEntryType.FailureAudit Then Return Nothing

        Dim intAccount, intWorkstation, intIP As Integer

        Select Case entry.InstanceId
            Case 4625
                intAccount = 5
                intWorkstation = 13
                intIP = 19
            Case 529
                intAccount = 0
                intWorkstation = 5
                intIP = 11
            Case Else
                Return Nothing
        End Select

        Dim attack As New Attack
        attack._EventIndex = entry.Index
        attack._Date = entry.TimeGenerated
        attack._AimAccountName = entry.ReplacementStrings(intAccount)
        attack._WorkstationName = entry.ReplacementStrings(intWorkstation)
        attack._IP = entry.ReplacementStrings(intIP)

        Return attack
    End Function

End Class
