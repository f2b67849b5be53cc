Option Compare Text

Imports BlockLib.DataAccess

Public Class AttackChecker

    Private _DACAttacks As DataAccess.Attacks '// Prüfungen auf Anzahl der Angriffe etc.
    Private _IPSecWrapper As IPSecWrapper  '// Blockieren von Angriff
    Private _DACBlocked As Blocked '// IP-Adressen blockieren
    Private _Logprovider As LogProvider
    Private _Einstellung As Einstellungsmanager
    Private _DACWhitelist As DataAccess.Whitelist
    Private _DACBlacklist As DataAccess.Blacklist

    Public Sub New()
        _Logprovider = New LogProvider
        _Einstellung = New Einstellungsmanager
        _DACAttacks = New DataAccess.Attacks
        _IPSecWrapper = New IPSecWrapper
        _DACBlocked = New Blocked
        _DACWhitelist = New DataAccess.Whitelist
        _DACBlacklist = New DataAccess.Blacklist
    End Sub


    ''' <summary>
    ''' Returns True only when a rule placed a new block during this call. A False from one rule
    ''' does not stop the next rule from running. An address that is already blocked gives False
    ''' from every rule. Benutzername must not be Nothing, because it is lowered and trimmed first.
    ''' </summary>
    Public Function NeedToBlockAttack(ByVal Benutzername As String, _
                                        ByVal IPAdress As String) As Boolean

        ' The name is normalised once here, so every rule and count below looks up the same form
        ' of it.
        Benutzername = Benutzername.ToLower.Trim


        '// Zunächst prüfen ob Blacklisting aktiviert ist
        '// Wenn Benutzername inkl. IP in Blacklist, dann gleich blockieren!



        If BlockByBlacklist(Benutzername, IPAdress) Then
            _Logprovider.Log("Blocked by Blacklist! Username:" & Benutzername & " // IPAdress: " & IPAdress)
            Return True
        End If

        If BlockByWhiteList(Benutzername, IPAdress) Then
            _Logprovider.Log("Blocked by WhiteList! Username:" & Benutzername & " // IPAdress: " & IPAdress)
            Return True
        End If

        ' This also runs for whitelisted names, because the whitelist rule only returns False for
        ' them.
        If BlockByStandartDefinition(Benutzername, IPAdress) Then
            _Logprovider.Log("Blocked by Standarddefinition! Username:" & Benutzername & " // IPAdress: " & IPAdress)
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Option1 = 0 blocks the address on every call, whatever the name or count. Option1 = 1 blocks
    ''' only once attempts for this name and address reach DefaultDetectTries. Any other Option1
    ''' value returns False. Option2 = 0 blocks permanently; any other value blocks for
    ''' DefaultDetectMinutes.
    ''' </summary>
    Private Function BlockByStandartDefinition(ByVal Benutzername As String, ByVal IPAdresse As String) As Boolean

        '// Prüfen, ob überhaupt aktiviert
        If Not _Einstellung.DefaultDetectActivated Then Return False

        '// Block already happended?
        Dim blnBlocked As Boolean = False

        '// Anzahl Angriffe insgesamt
        Dim intNumberOfAttacks As Integer = 0


        '// Wenn Benutzername egal, nur auf IP reagieren
        If _Einstellung.DefaultDetectOption1 = 0 Then


            '// Nun entscheiden wir, ob permanent oder nur eine gewisse Minutenanzahl blockieren
            If _Einstellung.DefaultDetectOption2 = 0 Then

                '// Permanent blockieren
                blnBlocked = Me.BlockIP(IPAdresse, 0)

                If Not blnBlocked Then
                    _Logprovider.Log("Attack could not be locked in DefautDetection. Option 1 = 0 // Option 2 = 0")
                    Return False
                End If

            Else

                '// Für x-Minuten blockieren
                blnBlocked = Me.BlockIP(IPAdresse, _Einstellung.DefaultDetectMinutes)

                If Not blnBlocked Then
                    _Logprovider.Log("Attack could not be locked in DefautDetection. Option 1 = 0 // Option 2 = 1")
                    Return False
                End If

            End If

            ' The Option1 = 0 path always ends here, so it never reaches the count check.
            Return blnBlocked

        End If


        '// Wenn aber Benutzernamen kontrolliert werden sollen (Option 1= 1)
        If _Einstellung.DefaultDetectOption1 = 1 Then

            '// Anzahl Angriffe auf Benutzername ermitteln -> Quantitative Blockierung
            '// Zeitlich oder nicht.
            If _Einstellung.DefaultDetectSecondsActivated Then

                ' Only rows newer than now minus DefaultDetectSeconds are counted. For example, 60
                ' counts the attempts of the last minute.
                intNumberOfAttacks = _DACAttacks.GetNumberOfAttacksForUsernameAndIPAndSeconds(Benutzername, IPAdresse, _Einstellung.DefaultDetectSeconds)

            Else

                intNumberOfAttacks = _DACAttacks.GetNumberOfAttacksForUsernameAndIP(Benutzername, IPAdresse)

            End If

            '// Block nur dann wenn Anzahl der Versuche erreicht wurde
            If intNumberOfAttacks < _Einstellung.DefaultDetectTries Then
                ' The threshold is inclusive. With DefaultDetectTries = 5, four counted attempts
                ' end here and the fifth goes on to block. A failed count query returns 0 and ends
                ' here as well.
                _Logprovider.Log("DefaultDetection: The amount of attacks is to low. Attacks: " & intNumberOfAttacks)
                Return False
            End If

            '// Prüfung ob Angriffe erfolgt sind
            If _Einstellung.DefaultDetectOption2 = 0 Then

                '// Stupide an IP blockieren
                blnBlocked = Me.BlockIP(IPAdresse, 0)

                If Not blnBlocked Then
                    _Logprovider.Log("Attack could not be locked in DefautDetection. Option 1 = 1 // Option 2 = 0")
                    Return False
                End If

            Else

                '// An IP blockieren für x-minuten
                blnBlocked = Me.BlockIP(IPAdresse, _Einstellung.DefaultDetectMinutes)

                If Not blnBlocked Then
                    _Logprovider.Log("Attack could not be locked in DefautDetection. Option 1 = 1 // Option 2 = 1")
                    Return False
                End If


            End If

        End If

        Return blnBlocked


    End Function

    ''' <summary>
    ''' Only names on the blacklist are handled here, with the same option scheme as the default
    ''' rule. With Option1 = 0, a listed name blocks its address on the first attempt.
    ''' </summary>
    Private Function BlockByBlacklist(ByVal Benutzername As String, ByVal IPAdresse As String) As Boolean

        '// Wenn Blacklist nicht ativiert -> Übergeben
        If Not _Einstellung.BlacklistActivated Then Return False

        '// Prüfen ob Username in Liste vorhanden ist
        If Not _DACBlacklist.HasUsername(Benutzername.ToLower()) Then
            ' An unlisted name falls through to the whitelist and default rules.
            _Logprovider.Log("Attack has not been blocked in blacklist. Username is not included.")
            Return False
        End If

        '// Wenn Flag true ist, dann wurde geblockt
        Dim blnBlocked As Boolean = False

        '// Anzahl zu blockernden Angriffe
        Dim intNumberoFAttacks As Integer = 0


        '// Wenn Benutzername egal, nur auf IP reagieren
        If _Einstellung.BlacklistBlockOption1 = 0 Then

            '// Nun entscheiden wir, ob permanent oder nur eine gewisse Minutenanzahl blockieren
            If _Einstellung.BlacklistBlockOption2 = 0 Then

                '// Permanent blockieren
                blnBlocked = Me.BlockIP(IPAdresse, 0)

                If Not blnBlocked Then
                    _Logprovider.Log("Attack could not be locked in blacklist. Option 1 = 0 // Option 2 = 0")
                    Return False
                End If

            Else

                '// Für x-Minuten blockieren
                blnBlocked = Me.BlockIP(IPAdresse, _Einstellung.BlacklistBlockMinutes)

                If Not blnBlocked Then
                    _Logprovider.Log("Attack could not be locked in blacklist. Option 1 = 0 // Option 2 = 1")
                    Return False
                End If

            End If

        End If


        '// Wenn aber Benutzernamen kontrolliert werden sollen (Option 1= 1)
        If _Einstellung.BlacklistBlockOption1 = 1 Then

            '// Anzahl Angriffe auf Benutzername ermitteln -> Quantitative Blockierung
            '// Zeitlich oder nicht.
            If _Einstellung.BlacklistBlockSecondsActivated Then

                intNumberoFAttacks = _DACAttacks.GetNumberOfAttacksForUsernameAndIPAndSeconds(Benutzername, IPAdresse, _Einstellung.BlacklistBlockSeconds)

            Else

                intNumberoFAttacks = _DACAttacks.GetNumberOfAttacksForUsernameAndIP(Benutzername, IPAdresse)

            End If

            '// Block nur dann wenn Anzahl der Versuche erreicht wurde
            If intNumberoFAttacks < _Einstellung.BlacklistBlockTries Then
                ' This uses the same inclusive threshold as the default rule. The attempt that
                ' brings the count to BlacklistBlockTries blocks.
                _Logprovider.Log("Blacklist: The amount of attacks is to low. Attacks: " & intNumberoFAttacks)
                Return False
            End If

            '// Prüfung ob Angriffe erfolgt sind
            If _Einstellung.BlacklistBlockOption2 = 0 Then

                '// Stupide an IP blockieren
                blnBlocked = Me.BlockIP(IPAdresse, 0)

                If Not blnBlocked Then
                    _Logprovider.Log("Attack could not be locked in blacklist. Option 1 = 1 // Option 2 = 0")
                    Return False
                End If

            Else

                '// An IP blockieren für x-minuten
                blnBlocked = Me.BlockIP(IPAdresse, _Einstellung.BlacklistBlockMinutes)

                If Not blnBlocked Then
                    _Logprovider.Log("Attack could not be locked in blacklist. Option 1 = 1 // Option 2 = 1")
                    Return False
                End If


            End If

        End If

        Return blnBlocked

    End Function

    ''' <summary>
    ''' Names on the whitelist are never blocked by this rule. Every other name is handled by the
    ''' WhiteList options.
    ''' </summary>
    Private Function BlockByWhiteList(ByVal Benutzername As String, ByVal IPAdresse As String) As Boolean
        '// Wenn Whietelst nicht ativiert -> Übergeben
        If Not _Einstellung.WhiteListActivated Then Return False

        '// Prüfen ob Username in Liste vorhanden ist
        If _DACWhitelist.HasUsername(Benutzername.ToLower()) Then
            _Logprovider.Log("Attack not locked by Whitelist. In Whitelist is username")
            Return False
        End If

        '// Wenn Flag true ist, dann wurde geblockt
        Dim blnBlocked As Boolean = False

        '// Anzahl der Angriffe
        Dim intNumberOfAttacks As Integer = 0

        '// Wenn Benutzername egal, nur auf IP reagieren
        If _Einstellung.WhiteListBlockOption1 = 0 Then

            '// Nun entscheiden wir, ob permanent oder nur eine gewisse Minutenanzahl blockieren
            If _Einstellung.WhiteListBlockOption2 = 0 Then

                '// Permanent blockieren
                blnBlocked = Me.BlockIP(IPAdresse, 0)

                ' A failed block is only logged here. The rule returns False and the default rules
                ' still run.
                If Not blnBlocked Then _Logprovider.Log("Whitelist - Attack could not be locked. Should be locked forever. Option 1 = 0  /// Option2 = 0")

            Else

                '// Für x-Minuten blockieren
                blnBlocked = Me.BlockIP(IPAdresse, _Einstellung.WhiteListBlockMinutes)

                If Not blnBlocked Then _Logprovider.Log("Whitelist - Attack could not be locked. Should be locked for " & _Einstellung.WhiteListBlockMinutes & " minutes! Option 1 = 0  /// Option2 = 1")

            End If

        End If


        '// Aber eventuell Benutzername überprüfen
        If _Einstellung.WhiteListBlockOption1 = 1 Then

            '// Anzahl Angriffe auf Benutzername ermitteln -> Quantitative Blockierung
            '// Zeitlich oder nicht.
            If _Einstellung.WhiteListBlockSecondsActivated Then

                intNumberOfAttacks = _DACAttacks.GetNumberOfAttacksForUsernameAndIPAndSeconds(Benutzername, IPAdresse, _Einstellung.WhiteListBlockSeconds)

            Else

                ' The count must exceed WhiteListBlockTries, not just reach it. With 5 tries, the
                ' sixth counted attempt is the first to block.
                intNumberOfAttacks = _DACAttacks.GetNumberOfAttacksForUsernameAndIP(Benutzername, IPAdresse)

            End If

            '// Block nur dann wenn Anzahl der Versuche erreicht wurde
            If intNumberOfAttacks > _Einstellung.WhiteListBlockTries Then

                '// Nun entscheiden wir, ob permanent oder nur eine gewisse Minutenanzahl blockieren
                If _Einstellung.WhiteListBlockOption2 = 0 Then

                    '// Permanent blockieren
                    blnBlocked = Me.BlockIP(IPAdresse, 0)

                    If Not blnBlocked Then _Logprovider.Log("Whitelist - Attack could not be locked. Should be locked forever. Option 1 = 1  /// Option2 = 0")

                Else

                    '// Für x-Minuten blockieren
                    blnBlocked = Me.BlockIP(IPAdresse, _Einstellung.WhiteListBlockMinutes)

                    If Not blnBlocked Then _Logprovider.Log("Whitelist - Attack could not be locked. Should be locked for " & _Einstellung.WhiteListBlockMinutes & " minutes! Option 1 = 1 /// Option 2 = 1")

                End If

            Else
                _Logprovider.Log("Attack not locked in Whitelist. The amount of attacks is to low. Attacks: " & intNumberOfAttacks)
            End If

        End If

        Return blnBlocked


    End Function

    ''' <summary>
    ''' Writes the database row only after the filter was added, so this call never records a block
    ''' without a filter. An address already in the Blocked table returns False before any filter is
    ''' added. A duration of 0 means permanent; any other value, even a negative one, gives a timed
    ''' block.
    ''' </summary>
    Private Function BlockIP(ByVal IPAdresse As String, ByRef intBlockDuration As Integer) As Boolean

        '// Block already happended?
        Dim blnBlocked As Boolean = False


        '// 1. Abbrechen, wenn IP bereits in Tabelle blocked enthalten
        If _DACBlocked.HasIPAdress(IPAdresse) Then Return False

        '// 2. IP auf IPSecTabelle setzen
        If Not _IPSecWrapper.AddFilter(IPAdresse) Then Return False

        '// 3. Bei Datenbank eintragen
        If intBlockDuration = 0 Then
            blnBlocked = _DACBlocked.InsertIPToBlock(IPAdresse)

        Else
            blnBlocked = _DACBlocked.InsertIPToBlock(IPAdresse, intBlockDuration)

        End If


        Return blnBlocked

    End Function

End Class
