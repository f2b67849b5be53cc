' Wraps System.DirectoryServices calls for Active Directory and the local WinNT provider: finding
' objects by name or path, flattening property values into string lists, resolving group and
' container membership, checking credentials, and collecting or printing domain, controller and
' trust information. Most LDAP lookups bind with the username and password held in the instance
' fields, so those must be set through the constructor or properties before calling them.
' Name-based lookups run a DirectorySearcher with an escaped (name=...) filter and take the first
' hit. GetObject, GetPropertyValue and GetGroupMembers then pass the entry to GetDuplicateKeys to
' turn each property into an ArrayList of strings. Group resolution chains GetGroup,
' GetGroupMembers and GetGroupDetails to fill the nested structures declared here, and Option
' Compare Text makes the = and <> string comparisons in this file case-insensitive.
Option Compare Text
Imports System.DirectoryServices
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.DirectoryServices.ActiveDirectory
Imports System.Net.NetworkInformation
Imports System.Security.Principal
Imports System.Text

<System.DirectoryServices.DirectoryServicesPermissionAttribute(Security.Permissions.SecurityAction.Assert, Unrestricted:=True), _
System.DirectoryServices.DirectoryServicesPermissionAttribute(System.Security.Permissions.SecurityAction.LinkDemand, Unrestricted:=True), _
System.DirectoryServices.DirectoryServicesPermissionAttribute(System.Security.Permissions.SecurityAction.InheritanceDemand, Unrestricted:=True)> _
Public Class ActiveDirectory
    ''' <summary>
    ''' Credentials for the authenticated binds (Secure Or Delegation) made by the lookup methods;
    ''' both start as empty strings.
    ''' </summary>
    Private user, pass As String


    ''' <summary>
    ''' Leaves both credentials empty, so Username and Password should be assigned before calling
    ''' methods that bind with them.
    ''' </summary>
    Public Sub New()
        user = ""
        pass = ""
    End Sub

    Public Sub New(ByVal username As String, ByVal password As String)
        user = username
        pass = password
    End Sub

    Property Username() As String
        Get
            Return user
        End Get
        Set(ByVal value As String)
            user = value
        End Set
    End Property
    Property Password() As String
        Get
            Return pass
        End Get
        Set(ByVal value As String)
            pass = value
        End Set
    End Property
    ReadOnly Property ClassName() As String
        Get
            Return "ActiveDirectory"
        End Get
    End Property

    ''' <summary>
    ''' Values for the dwLogonType argument of the LogonUser declaration below; the numbers are the
    ''' Win32 LOGON32_* constants.
    ''' </summary>
    Public Enum LogonType As Integer
        LOGON32_LOGON_INTERACTIVE = 2
        LOGON32_LOGON_NETWORK = 3
        LOGON32_LOGON_BATCH = 4
        LOGON32_LOGON_SERVICE = 5
        LOGON32_LOGON_UNLOCK = 7
        LOGON32_LOGON_NETWORK_CLEARTEXT = 8
        LOGON32_LOGON_NEW_CREDENTIALS = 9
    End Enum

    ''' <summary>
    ''' P/Invoke into Win32 LogonUser; Auto selects the ANSI or Unicode entry point, the logon token
    ''' comes back through phToken, and a nonzero return means success.
    ''' </summary>
    Private Declare Auto Function LogonUser Lib "advapi32.dll" Alias "LogonUser" ( _
    ByVal lpszUsername As String, _
    ByVal lpszDomain As String, _
    ByVal lpszPassword As String, _
    ByVal dwLogonType As LogonType, _
    ByVal dwLogonProvider As Integer, _
    ByRef phToken As IntPtr) As Integer

    ''' <summary>
    ''' Releases a Win32 handle, such as a token returned by LogonUser.
    ''' </summary>
    Private Declare Auto Function CloseHandle Lib "kernel32.dll" ( _
   ByVal hObject As IntPtr) As Boolean

    ''' <summary>
    ''' Escapes the LDAP filter metacharacters as a backslash plus two hex digits so a supplied name
    ''' cannot change the filter's structure. Each character is visited once, so a backslash becomes
    ''' \5c without being escaped again; for example "a*(b)" becomes "a\2a\28b\29". Nothing is
    ''' returned unchanged.
    ''' </summary>
    Private Shared Function EscapeFilterValue(ByVal value As String) As String
        If value Is Nothing Then Return value
        Dim sb As New StringBuilder()
        For Each ch As Char In value
            Select Case ch
                Case "\"c : sb.Append("\5c")
                Case "*"c : sb.Append("\2a")
                Case "("c : sb.Append("\28")
                Case ")"c : sb.Append("\29")
                Case ChrW(0) : sb.Append("\00")
                Case Else : sb.Append(ch)
            End Select
        Next
        Return sb.ToString
    End Function

    Public Function AddDoaminUserToGroup(ByVal LocalSystemName As String, ByVal DOMAIN As String, ByVal DomainUserName As String, ByVal AddToLocalGroup As String) As Boolean
        Dim LCmpdirectory As DirectoryEntry
        Dim DomainUser As DirectoryEntry
        Dim GRoup As DirectoryEntry
        Dim DomainUserDirectoryEntry As DirectoryEntry

        Try
            LCmpdirectory = New DirectoryEntry("WinNT://" + LocalSystemName + ",computer")
            DomainUser = New DirectoryEntry("WinNT://" + DOMAIN)
            DomainUserDirectoryEntry = DomainUser.Children.Find(DomainUserName, "user")

            GRoup = LCmpdirectory.Children.Find(AddToLocalGroup, "group")
            GRoup.Invoke("Add", New Object() {DomainUserDirectoryEntry.Path.ToString()})
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function AuthenticateUser(ByVal domain As String, ByVal username As String, ByVal password As String) As Boolean
        Dim b As Boolean = False
        Dim de As DirectoryEntry = Nothing
        Dim o As Object
        ' The password passes through a read-only SecureString and a BSTR before reaching
        ' DirectoryEntry as an ordinary string.
        Dim ss As New SecureString
        For Each c As Char In password
            ss.AppendChar(c)
        Next
        ss.MakeReadOnly()
        Dim bstr As IntPtr = Marshal.SecureStringToBSTR(ss)
        Try
            de = New DirectoryEntry("LDAP://" & domain, username, Marshal.PtrToStringBSTR(bstr))
            ' Reading NativeObject forces the real bind; constructing the DirectoryEntry alone
            ' does not contact the server.
            o = de.NativeObject
            b = True
        Catch ex As Exception
            b = False
        Finally
            de.Close()
            de.Dispose()
        End Try
        Return b
    End Function
    ''' <summary>
    ''' Tests the current principal against every WindowsBuiltInRole value and returns the names of
    ''' those it belongs to, such as {"Administrator", "User"}. The cast needs
    ''' My.User.CurrentPrincipal to be a WindowsPrincipal; any other principal type raises
    ''' InvalidCastException.
    ''' </summary>
    Public Function UserHasLevels() As String()
        Dim lst As New List(Of String)
        For Each iLevel As Integer In [Enum].GetValues(GetType(WindowsBuiltInRole))
            Dim boolret As Boolean = CType(My.User.CurrentPrincipal, WindowsPrincipal).IsInRole(CType(iLevel, WindowsBuiltInRole))
            If boolret Then lst.Add(CType(iLevel, WindowsBuiltInRole).ToString)
        Next
        Return lst.ToArray
    End Function
    Public Function GetDuplicateKeys(ByVal [property] As String, Optional ByVal LoadedDE As DirectoryEntry = Nothing, Optional ByVal name As String = "", Optional ByVal domain As String = "") As ArrayList
        Dim returnst As New ArrayList
        Dim DirectoryEntry As DirectoryEntry
        If LoadedDE Is Nothing Then
            Dim entry As New DirectoryEntry("LDAP://" & domain & "/", user, pass, AuthenticationTypes.Secure Or AuthenticationTypes.Delegation)
            Dim searcher As New DirectorySearcher(entry)
            searcher.Filter = "(name=" & EscapeFilterValue(name) & ")"
            Dim result As SearchResult = searcher.FindOne
            If result IsNot Nothing Then DirectoryEntry = result.GetDirectoryEntry
        Else
            DirectoryEntry = LoadedDE
        End If
        If Not DirectoryEntry Is Nothing Then
            ' Three value shapes are handled: byte arrays, other multi-valued arrays, and single
            ' values.
            If (IsArray(DirectoryEntry.Properties([property]).Value)) Then
                ' A byte array becomes one string of decimal byte values joined without
                ' separators; for example bytes {1, 5, 200} give "15200".
                If TypeOf (DirectoryEntry.Properties([property]).Value) Is Byte() Then
                    Dim st As StringBuilder = New StringBuilder()
                    Dim by As Byte() = DirectoryEntry.Properties([property]).Value
                    For Each newst As Byte In by
                        st.Append(newst)
                    Next
                    returnst.Add(st.ToString)
                Else
                    ' Each element of any other multi-valued property becomes its own list entry
                    ' after conversion to String.
                    Dim newval As Object() = DirectoryEntry.Properties([property]).Value
                    For Each tmpobj As Object In newval
                        Dim tmpstr As String = CType(tmpobj, String)
                        returnst.Add(tmpstr)
                    Next
                End If
            Else
                ' A single value adds one entry. A missing property has Value Nothing, and
                ' Convert.ToString turns that into "", so the list then holds one empty string.
                returnst.Add(Convert.ToString(DirectoryEntry.Properties([property]).Value))
            End If
        End If
        Return returnst
    End Function

    Public Function GetObject(ByVal name As String, ByVal domain As String) As SortedList(Of String, ArrayList)
        Dim st As New SortedList(Of String, ArrayList)
        Dim DirectoryEntry As DirectoryEntry
        Dim entry As New DirectoryEntry("LDAP://" & domain, user, pass, AuthenticationTypes.Secure Or AuthenticationTypes.Delegation)
        Dim searcher As New DirectorySearcher(entry)
        searcher.Filter = "(name=" & EscapeFilterValue(name) & ")"
        Dim result As SearchResult = searcher.FindOne
        If result IsNot Nothing Then
            DirectoryEntry = result.GetDirectoryEntry
            For Each pr As String In DirectoryEntry.Properties.PropertyNames
                Dim tmpal As ArrayList = GetDuplicateKeys(pr, DirectoryEntry, "", "")
                st.Add(pr, tmpal)
            Next
        End If
        Return st
    End Function
    Public Function GetDirectoryEntry(ByVal name As String, ByVal domain As String) As DirectoryEntry
        Dim entry As New DirectoryEntry("LDAP://" & domain, user, pass, AuthenticationTypes.Secure Or AuthenticationTypes.Delegation)
        Dim searcher As New DirectorySearcher(entry)
        searcher.Filter = "(name=" & EscapeFilterValue(name) & ")"
        Dim result As SearchResult = searcher.FindOne
        Return result.GetDirectoryEntry
    End Function
    Public Function GetDirectoryEntry(ByVal distinguishedname As String) As DirectoryEntry
        Dim entry As New DirectoryEntry(distinguishedname, user, pass, AuthenticationTypes.Secure Or AuthenticationTypes.Delegation)
        Dim searcher As New DirectorySearcher(entry)
        Dim result As SearchResult = searcher.FindOne
        Return result.GetDirectoryEntry
    End Function

    ''' <summary>
    ''' Resolves the target entry through LoadedDE or GetDirectoryEntry, then delegates the
    ''' flattening to GetDuplicateKeys.
    ''' </summary>
    Public Function GetPropertyValue(ByVal [property] As String, Optional ByVal LoadedDE As DirectoryEntry = Nothing, Optional ByVal objectname As String = "", Optional ByVal domain As String = "") As ArrayList
        ' You need to provide either objectname and domain, or LoadedDE (DirectoryEntry to the target object.)
        Dim DirectoryEntry As DirectoryEntry
        If LoadedDE Is Nothing Then
            DirectoryEntry = GetDirectoryEntry(objectname, domain)
        Else
            DirectoryEntry = LoadedDE
        End If

        Dim RetVal As ArrayList = GetDuplicateKeys([property], DirectoryEntry, "", "")
        Return RetVal

    End Function
    ''' <summary>
    ''' Lightweight record for a directory object. Name is the value part of the RDN, and
    ''' DistinguishedName holds the ADsPath (entry.Path) rather than a bare DN.
    ''' </summary>
    Public Structure __Object
        Dim Name, Description, DistinguishedName As String
    End Structure
    ''' <summary>
    ''' Group record; Members is Nothing unless GetGroup is asked to include members.
    ''' </summary>
    Public Structure __Group
        Dim Name, Description, DistinguishedName As String
        Dim Members As List(Of __Object)
    End Structure
    ''' <summary>
    ''' Fills name, description and path from GetGroupDetails, then copies them into an __Object so
    ''' GetGroupMembers receives the group's own ADsPath.
    ''' </summary>
    Public Function GetGroup(ByVal GroupDSN As String, Optional ByVal IncludeMembers As Boolean = False) As __Group
        Dim entry As New DirectoryEntry(GroupDSN, user, pass, AuthenticationTypes.Secure Or AuthenticationTypes.Delegation)
        Dim group As __Group
        group.Name = GetGroupDetails(GroupDSN, entry).Name
        group.Description = GetGroupDetails(GroupDSN, entry).Description
        group.DistinguishedName = GetGroupDetails(GroupDSN, entry).DistinguishedName
        Dim __obj As __Object
        __obj.DistinguishedName = group.DistinguishedName
        __obj.Name = group.Name
        __obj.Description = group.Description
        ' Callers must check Members for Nothing before iterating when IncludeMembers is False.
        If IncludeMembers = True Then group.Members = GetGroupMembers(__obj) Else group.Members = Nothing
        Return group
    End Function
    ''' <summary>
    ''' Lists the immediate children of the container at searchpath as __Object records. An error
    ''' while binding or enumerating ends the loop and returns whatever was collected so far, which
    ''' may be an empty list.
    ''' </summary>
    Public Function GetMembers(ByVal searchpath As String) As List(Of __Object)
        Dim returnList As New List(Of __Object)
        Try
            Dim entry As New DirectoryEntry(searchpath, user, pass, AuthenticationTypes.Secure Or AuthenticationTypes.Delegation)
            For Each member As DirectoryEntry In entry.Children
                Dim tmpOBJ As __Object = GetGroupDetails(member.Path, member)
                returnList.Add(tmpOBJ)
            Next
        Catch ex As Exception

        End Try
        Return returnList
    End Function
    ''' <summary>
    ''' Resolves members according to objectClass. A group's multi-valued member attribute holds
    ''' DNs, which are rebound through the group's server. Any other object whose classes include
    ''' top is treated as a container, and its children are listed.
    ''' </summary>
    Public Function GetGroupMembers(ByVal Group As __Object) As List(Of __Object)
        Dim returnList As New List(Of __Object)
        Dim root As String = ""
        Try
            Dim indx As Integer = Group.DistinguishedName.IndexOf("/") + 2
            Dim indx2 As Integer = Group.DistinguishedName.LastIndexOf("/")
            root = Group.DistinguishedName.Substring(indx, indx2 - indx)
        Catch ex As Exception
            root = ""
        End Try
        Dim entry As New DirectoryEntry(Group.DistinguishedName, user, pass, AuthenticationTypes.Secure Or AuthenticationTypes.Delegation)
        Dim Isagroup As Boolean = False
        Dim IsOU As Boolean = False
        ' Under Option Compare Text these matches ignore case. An object listing both group and
        ' top takes the group branch, because Isagroup is tested first.
        For Each objt As String In GetDuplicateKeys("objectClass", entry, "", "")
            If objt = "group" Then Isagroup = True
            If objt = "top" Then IsOU = True
        Next
        If Isagroup Then
            For Each member As String In entry.Properties("member")
                If root <> "" Then
                    ' Member values are bare DNs, so the server taken from the group's path is
                    ' prefixed to bind through that server.
                    returnList.Add(GetGroupDetails("LDAP://" & root & "/" & member, Nothing))
                Else
                    returnList.Add(GetGroupDetails("LDAP://" & member, Nothing))
                End If

            Next
        ElseIf IsOU Then
            For Each member As __Object In GetMembers(Group.DistinguishedName)
                returnList.Add(GetGroupDetails(member.DistinguishedName, Nothing))
            Next
        End If
        Return returnList
    End Function
    ''' <summary>
    ''' Builds an __Object from a path, or from LoadedDE when one is supplied. Name is the second
    ''' piece of the RDN split on "=", so "CN=Domain Admins" gives "Domain Admins" and "CN=a=b"
    ''' gives only "a". On any failure, Name holds the exception message and DistinguishedName the
    ''' path passed in, so errors show up as list entries rather than propagating.
    ''' </summary>
    Public Function GetGroupDetails(ByVal groupcn As String, Optional ByVal LoadedDE As DirectoryEntry = Nothing) As __Object
        Dim entry As DirectoryEntry
        Dim details As __Object
        Try
            If LoadedDE Is Nothing Then
                entry = New DirectoryEntry(groupcn, user, pass, AuthenticationTypes.Secure Or AuthenticationTypes.Delegation)
            Else
                entry = LoadedDE
            End If
            details.Name = entry.Name.Split(New Char() {"="c})(1)
            details.DistinguishedName = entry.Path
            ' An absent Description leaves Value as Nothing, which CType passes through as
            ' Nothing.
            details.Description = CType(entry.Properties("Description").Value, String)
        Catch ex As Exception
            details.Name = ex.Message
            details.DistinguishedName = groupcn
            details.Description = ""
        End Try
        Return details
    End Function

    ''' <summary>
    ''' Prints a domain tree to the console, starting at dmn. For each domain it writes the name,
    ''' the child count and the ping time, optionally the domain object's properties, then one row
    ''' per domain controller, and recurses into child domains. No exception is caught, so a failed
    ''' ping or directory call ends the whole dump.
    ''' </summary>
    Public Sub DumpForest(ByVal dmn As String, ByVal tabs As Integer, Optional ByVal getproperties As Boolean = False, Optional ByVal recursiv As Boolean = True, Optional ByVal printpartitions As Boolean = False)
        Dim context As System.DirectoryServices.ActiveDirectory.DirectoryContext = New System.DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryContextType.Domain, dmn)
        Dim domain As System.DirectoryServices.ActiveDirectory.Domain = System.DirectoryServices.ActiveDirectory.Domain.GetDomain(context)
        Dim ping As New Ping
        Console.Write(Space(tabs) & domain.Name & " (" & domain.Children.Count.ToString & " Childs) " & ping.Send(domain.Name).RoundtripTime.ToString & " ms ping time" & vbNewLine)
        If getproperties Then
            ' Attribute names left out of the property dump. List.Contains uses default ordinal
            ' string equality, so this check stays case-sensitive despite Option Compare Text.
            Dim invalues As New List(Of String)
            invalues.Add("uSNCreated")
            invalues.Add("dSASignature")
            invalues.Add("repsTo")
            invalues.Add("repsFrom")
            invalues.Add("uSNChanged")
            invalues.Add("objectGUID")
            invalues.Add("replUpToDateVector")
            invalues.Add("creationTime")
            invalues.Add("forceLogoff")
            invalues.Add("lockoutDuration")
            invalues.Add("lockOutObservationWindow")
            invalues.Add("maxPwdAge")
            invalues.Add("minPwdAge")
            invalues.Add("modifiedCountAtLastProm")
            invalues.Add("objectSid")
            invalues.Add("modifiedCount")
            invalues.Add("auditingPolicy")
            invalues.Add("wellKnownObjects")
            invalues.Add("nTSecurityDescriptor")


            Dim entry As DirectoryEntry = domain.GetDirectoryEntry
            For Each p As String In entry.Properties.PropertyNames

                If invalues.Contains(p) = False Then
                    ' Multi-valued attributes print one value per line at a deeper indent; single
                    ' values print on the attribute's own line.
                    If entry.Properties(p).Count > 1 Then
                        Console.Write(Space(tabs + 2) & p & " : " & vbNewLine)
                        For i As Integer = 0 To entry.Properties(p).Count - 1
                            Console.Write(Space(tabs + 4) & entry.Properties(p)(i).ToString & vbNewLine)
                        Next
                    Else
                        Console.Write(Space(tabs + 2) & p & " : " & entry.Properties(p).Value.ToString() & vbNewLine)
                    End If
                End If
            Next
        End If
        Dim domaincollection As DomainControllerCollection = domain.DomainControllers
        Console.WriteLine("Domain Controllers:")
        Console.WriteLine(Space(tabs + 1) & "Name  ;  IPAddress  ;  HighestCommittedUSN  ;  Site  ;  Round Trip Time")
        For Each controller As DomainController In domaincollection
            Console.Write(Space(tabs + 1) & controller.Name & " ; " & controller.IPAddress.ToString & " ; " & controller.HighestCommittedUsn.ToString & " ; " & controller.SiteName.ToString & " ; " & ping.Send(controller.Name).RoundtripTime.ToString & " ms" & vbNewLine)
            If printpartitions Then
                Console.WriteLine(Space(tabs + 1) & "Partitions:")
                For Each partition As String In controller.Partitions
                    Console.Write(Space(tabs + 3) & partition.ToString & vbNewLine)
                Next
            End If
        Next
        Console.WriteLine()
        If recursiv Then
            For i As Integer = 0 To domain.Children.Count - 1
                ' Child domains are indented one space further. Partitions are printed only at the
                ' top level, because the recursive call passes False, while getproperties and
                ' recursiv carry through.
                Me.DumpForest(domain.Children(i).Name, tabs + 1, getproperties, recursiv, False)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Converts the userAccountControl text to a number and compares the last digit of its hex form
    ''' with 2. For "514", Hex gives "202", the last digit is "2", and the result is True. For
    ''' "512", Hex gives "200" and the result is False.
    ''' </summary>
    Public Function isClientDeactivated(ByVal userAccountControl As String) As Boolean
        Return Right(Hex(userAccountControl), 1) = 2
    End Function

    ''' <summary>
    ''' Locates a domain controller for the basepath domain and returns the names of all domains in
    ''' that controller's forest.
    ''' </summary>
    Public Function GetAllDomains(ByVal basepath As String) As List(Of String)
        Dim LST_DOMAINS As New List(Of String)
        Dim controller As DomainController = System.DirectoryServices.ActiveDirectory.Domain.GetDomain(New System.DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryContextType.Domain, basepath)).FindDomainController
        For Each forestDomain As System.DirectoryServices.ActiveDirectory.Domain In controller.Forest.Domains : LST_DOMAINS.Add(forestDomain.Name) : Next
        Return LST_DOMAINS
    End Function
    Public Structure __Domain
        Dim DomainMode As String
        Dim TrustRelationships As List(Of __TrustInformation)
    End Structure
    Public Structure __TrustInformation
        Dim SourceName, TargetName, TrustDirection, TrustType As String
    End Structure
    ''' <summary>
    ''' Collects the domain functional mode and all trust relationships for dc. Any exception
    ''' returns the partly filled structure, and TrustRelationships stays Nothing if the failure
    ''' happens before the list is created.
    ''' </summary>
    Public Function GetDomainInformation(ByVal dc As String) As __Domain
        Dim domain As New __Domain
        Try
            Dim context As System.DirectoryServices.ActiveDirectory.DirectoryContext = New System.DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryContextType.Domain, dc)
            Dim DC_Domain As System.DirectoryServices.ActiveDirectory.Domain = System.DirectoryServices.ActiveDirectory.Domain.GetDomain(context)
            domain.DomainMode = DC_Domain.DomainMode.ToString
            domain.TrustRelationships = New List(Of __TrustInformation)
            For Each tr As TrustRelationshipInformation In DC_Domain.GetAllTrustRelationships
                Dim newinfo As __TrustInformation
                newinfo.SourceName = tr.SourceName.ToString
                newinfo.TargetName = tr.TargetName.ToString
                newinfo.TrustDirection = tr.TrustDirection.ToString
                newinfo.TrustType = tr.TrustType.ToString
                domain.TrustRelationships.Add(newinfo)
            Next
        Catch ex As Exception

        End Try
        Return domain
    End Function
    Public Structure __DomainController
        Dim CurrentTime, DomainName, ForestName, HighestCommittedUsn, InboundConnections, IPAddress, Name, OSVersion, OutboundConnections, Partitions, Roles, SiteName, SyncFromAllServersCallback, IsGlobalCatalog As String
        Dim ReplicationOperationInformation As __ReplicationOperationInformation
    End Structure
    Public Structure __ReplicationOperationInformation
        Dim CurrentOperation, OperationStartTime, PendingOperations As Object
        Dim Failures As List(Of __ReplicationOperationInformationFailures)
    End Structure
    Public Structure __ReplicationOperationInformationFailures
        Dim ConsecutiveFailureCount, FirstFailureTime, LastErrorCode, LastErrorMessage, SourceServer As String
    End Structure
    ''' <summary>
    ''' Binds to one named server using a DirectoryServer context and copies its details into string
    ''' fields through implicit conversion, so CurrentTime, for example, becomes culture-formatted
    ''' text. An exception leaves every field not yet assigned as Nothing. Each of the three
    ''' replication fields makes its own GetReplicationOperationInformation call, so they can come
    ''' from different snapshots.
    ''' </summary>
    Public Function GetDomainControllerInformation(ByVal domaincontrollerName As String) As __DomainController
        Dim DCInformationObject As __DomainController = Nothing
        Try
            Dim DirectoryContext As System.DirectoryServices.ActiveDirectory.DirectoryContext = New System.DirectoryServices.ActiveDirectory.DirectoryContext(DirectoryContextType.DirectoryServer, domaincontrollerName)
            Dim DomainController As System.DirectoryServices.ActiveDirectory.DomainController = System.DirectoryServices.ActiveDirectory.DomainController.GetDomainController(DirectoryContext)
            DCInformationObject.CurrentTime = DomainController.CurrentTime
            DCInformationObject.DomainName = DomainController.Domain.Name
            DCInformationObject.ForestName = DomainController.Forest.Name
            DCInformationObject.HighestCommittedUsn = DomainController.HighestCommittedUsn
            DCInformationObject.IPAddress = DomainController.IPAddress
            DCInformationObject.Name = DomainController.Name
            DCInformationObject.OSVersion = DomainController.OSVersion
            DCInformationObject.SiteName = DomainController.SiteName
            DCInformationObject.IsGlobalCatalog = DomainController.IsGlobalCatalog
            DCInformationObject.ReplicationOperationInformation.CurrentOperation = DomainController.GetReplicationOperationInformation.CurrentOperation
            DCInformationObject.ReplicationOperationInformation.OperationStartTime = DomainController.GetReplicationOperationInformation.OperationStartTime
            DCInformationObject.ReplicationOperationInformation.PendingOperations = DomainController.GetReplicationOperationInformation.PendingOperations
        Catch ex As Exception

        End Try
        Return DCInformationObject
    End Function
    ''' <summary>
    ''' Returns "" when the local machine is not in a domain
    ''' (ActiveDirectoryObjectNotFoundException) and Nothing on any other error, so callers can tell
    ''' the two cases apart.
    ''' </summary>
    Public Function GetComputerDomain() As String
        Try
            Return Domain.GetComputerDomain.Name
        Catch ex As ActiveDirectoryObjectNotFoundException
            Return ""
        Catch ex As Exception
            Return Nothing
        End Try
    End Function



End Class
