Imports SDMClasses

''' <summary>
''' Fills a router object with one of two fixed sample configurations. Both functions are shared and
''' keep no state between calls, and all data goes into the router passed in. SetTestData builds
''' interfaces, access lists, crypto objects and inspection policies in a set order. It calls
''' createDefaultInspectionRule once for the low policy and, in the firewall sample, again for
''' medium and high.
''' </summary>
Public Class SampleData

    ''' <summary>
    ''' Sets some test data in a Router object.
    ''' </summary>
    ''' <param name="SDMRouter">The router to store into the TestData</param>
    ''' <remarks>Used for viewing what the panels look like</remarks>
    Public Shared Function SetTestData(ByRef SDMRouter As Router, Optional ByVal WhichData As Integer = 1) As Router

        ' This runs before the branch, so both samples get default_low. It must also come before
        ' the firewall branch, which reads this policy back by name to build SDM_LOW.
        Dim p As SDMClasses.AppSec.Policy = createDefaultInspectionRule("low")
        ' Policies are keyed by their Name, so the key here is default_low. A second call on the
        ' same router adds that key again, and whether a repeated key is accepted depends on the
        ' collection's Add.
        SDMRouter.AppSecPolicies.Add(p.Name, p)

        ' These identity and capacity fields are plain display strings and are the same for both
        ' samples. Nothing in this class parses or checks them.
        SDMRouter.Hostname = "Tampa"
        SDMRouter.IOSVersion = "12.4(6)T07"
        SDMRouter.SDMVersion = "2.5"
        SDMRouter.ModelType = "Cisco 2811"
        SDMRouter.TotalMem = "256 MB"
        SDMRouter.TotalFlashCapacity = "66 MB"
        SDMRouter.DHCPServerConfigured = False

        SDMRouter.NumStaticRoutes = 1

        ' A value of 2 selects the firewall sample. Any other value, including the default 1,
        ' selects the VPN sample. Medium, high and SDM_LOW exist only in the firewall sample.
        If WhichData = 2 Then
            ' Firewall sample: an Ethernet interface filtered inbound by list 105, and a serial
            ' interface filtered inbound by list 106 with SDM_LOW applied outbound. The interfaces
            ' are stored now but linked to their lists and policy only near the end, after those
            ' are built and stored.
            Dim EthernetInt As New InterfaceZ
            EthernetInt.Number = "0/0"
            EthernetInt.Type = New Ethernet
            EthernetInt.IPAddress.IP = "1.1.1.1"
            SDMRouter.Interfaces.Add(EthernetInt)

            Dim SerialInt As New InterfaceZ
            SerialInt.Number = "1/0"
            SerialInt.Type = New Serial
            SerialInt.IPAddress.IP = "192.168.13.1"
            SerialInt.IPAddress.SubnetMask = "255.255.255.0"
            SDMRouter.Interfaces.Add(SerialInt)

            Dim accessrule As AccessList
            accessrule = New AccessList()
            accessrule.Number = 105
            accessrule.ACLType = "Extended"
            Dim rule1 As New AccessListLine
            rule1.HandlePacket = "deny"
            rule1.SourceIP = "192.168.13.0"
            rule1.SourceWildcard = "0.0.0.255"
            rule1.DestinationIP = "any"
            rule1.Protocol = "ip"
            accessrule.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "deny"
            ' Unlike the lines around it, this line sets no wildcard, so it names a single source.
            rule1.SourceIP = "255.255.255.255"
            rule1.DestinationIP = "any"
            rule1.Protocol = "ip"
            accessrule.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "deny"
            rule1.SourceIP = "127.0.0.0"
            rule1.SourceWildcard = "0.255.255.255"
            rule1.DestinationIP = "any"
            rule1.Protocol = "ip"
            accessrule.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "permit"
            rule1.SourceIP = "any"
            rule1.DestinationIP = "any"
            rule1.Protocol = "ip"
            ' This permit must stay last in list 105. If it moved up, the denies after it
            ' would never match.
            accessrule.ACLLines.Add(rule1)

            ' List 106 guards the serial side. Its permits come first: ahp, esp and isakmp traffic
            ' from two peers to the serial address, one subnet pair marked as the IPSec rule, and
            ' ICMP unreachable messages. After them it drops private, 127, broadcast and zero
            ' sources, and finally everything else.
            Dim accessrule2 As AccessList
            accessrule2 = New AccessList()
            accessrule2.Number = 106
            accessrule2.ACLType = "Extended"
            rule1 = New AccessListLine
            rule1.HandlePacket = "permit"
            rule1.SourceIP = "10.40.40.40"
            rule1.DestinationIP = "192.168.13.1"
            rule1.Protocol = "ahp"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "permit"
            rule1.SourceIP = "10.40.40.40"
            rule1.DestinationIP = "192.168.13.1"
            rule1.Protocol = "esp"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "permit"
            rule1.SourceIP = "10.40.40.40"
            rule1.SourcePort = "any"
            rule1.DestinationIP = "192.168.13.1"
            rule1.DestinationPort = "isakmp"
            rule1.Protocol = "any/udp, dest: isakmp/udp"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "permit"
            rule1.SourceIP = "10.40.40.40"
            rule1.SourcePort = "any"
            rule1.DestinationIP = "192.168.13.1"
            rule1.DestinationPort = "non500-isakmp"
            rule1.Protocol = "any/udp, dest: non500-isakmp"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "permit"
            rule1.SourceIP = "172.16.18.0"
            rule1.SourceWildcard = "0.0.0.255"
            rule1.DestinationIP = "10.16.1.0"
            rule1.DestinationWildcard = "0.0.0.255"
            rule1.Protocol = "ip"
            rule1.Description = "IPSec Rule"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "permit"
            rule1.SourceIP = "10.30.30.30"
            rule1.DestinationIP = "192.168.13.1"
            rule1.Protocol = "ahp"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "permit"
            rule1.SourceIP = "10.30.30.30"
            rule1.DestinationIP = "192.168.13.1"
            rule1.Protocol = "esp"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "permit"
            rule1.SourceIP = "10.30.30.30"
            rule1.DestinationIP = "192.168.13.1"
            rule1.SourcePort = "any"
            rule1.DestinationPort = "isakmp"
            rule1.Protocol = "any/udp, dest: isakmp/udp"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "permit"
            rule1.SourceIP = "any"
            rule1.DestinationIP = "192.168.13.1"
            rule1.Protocol = "unreachable/icmp"
            accessrule2.ACLLines.Add(rule1)

            ' Both peers permitted above fall inside this 10 range. The first matching line
            ' decides, so their permits must stay above this deny, or their IPsec traffic would be
            ' dropped here.
            rule1 = New AccessListLine
            rule1.HandlePacket = "deny"
            rule1.SourceIP = "10.0.0.0"
            rule1.SourceWildcard = "0.255.255.255"
            rule1.DestinationIP = "any"
            rule1.Protocol = "ip"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "deny"
            rule1.SourceIP = "172.16.0.0"
            rule1.SourceWildcard = "0.15.255.255"
            rule1.DestinationIP = "any"
            rule1.Protocol = "ip"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "deny"
            rule1.SourceIP = "192.168.0.0"
            rule1.SourceWildcard = "0.0.255.255"
            rule1.DestinationIP = "any"
            rule1.Protocol = "ip"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "deny"
            rule1.SourceIP = "127.0.0.0"
            rule1.SourceWildcard = "0.255.255.255"
            rule1.DestinationIP = "any"
            rule1.Protocol = "ip"
            accessrule2.ACLLines.Add(rule1)

            rule1 = New AccessListLine
            rule1.HandlePacket = "deny"
            rule1.SourceIP = "255.255.255.255"
            rule1.DestinationIP = "any"
            rule1.Protocol = "ip"
            accessrule2.ACLLines.Add(rule1)

            ' Like the broadcast line above, this source has no wildcard, so it matches one
            ' address only.
            rule1 = New AccessListLine
            rule1.HandlePacket = "deny"
            rule1.SourceIP = "0.0.0.0"
            rule1.DestinationIP = "any"
            rule1.Protocol = "ip"
            accessrule2.ACLLines.Add(rule1)

            ' This is the final catch-all. It drops anything no earlier line matched and logs
            ' it, so any new permit must go above it.
            rule1 = New AccessListLine
            rule1.HandlePacket = "deny"
            rule1.SourceIP = "any"
            rule1.DestinationIP = "any"
            rule1.Protocol = "ip"
            rule1.IsLogged = True
            accessrule2.ACLLines.Add(rule1)

            Dim AppSecPolicy As New AppSec.Policy
            ' This builds a separate Policy object and renames only that object, so
            ' "default_low" keeps its own entry. SDM_LOW is added under its new name next to
            ' it.
            AppSecPolicy.CopyPolicy(SDMRouter.AppSecPolicies("default_low"))
            AppSecPolicy.Name = "SDM_LOW"

            ' Policies are added before being assigned to interfaces. The router then lists
            ' the same SDM_LOW object that the serial interface uses outbound.
            SDMRouter.AppSecPolicies.Add(AppSecPolicy.Name, AppSecPolicy)
            SDMRouter.AccessLists.Add(accessrule)
            SDMRouter.AccessLists.Add(accessrule2)

            ' Each interface gets the list built for its side. Ethernet gets 105 and serial gets
            ' 106, and both lists were already added to the router above.
            EthernetInt.AccessRuleIn = accessrule
            SerialInt.AccessRuleIn = accessrule2
            SerialInt.AppSecPolicyOut = AppSecPolicy


            ' p is reused here. default_medium and default_high are added after SDM_LOW, and only
            ' in this branch, so the VPN sample holds default_low alone.
            p = createDefaultInspectionRule("medium")
            SDMRouter.AppSecPolicies.Add(p.Name, p)
            p = createDefaultInspectionRule("high")
            SDMRouter.AppSecPolicies.Add(p.Name, p)

        Else
            ' VPN sample: two FastEthernet interfaces, one serial interface, three IKE policies,
            ' four keys, three transform sets, four access lists and four crypto map entries that
            ' tie them together. Later steps reach earlier objects by position, so the order of
            ' the Add calls matters.
            Dim EthernetInt As New InterfaceZ
            EthernetInt.Number = "0/0"
            EthernetInt.Type = New FastEthernet
            EthernetInt.IPAddress.IP = "30.63.66.1"
            SDMRouter.Interfaces.Add(EthernetInt)

            ' The variable is reused for the second FastEthernet interface. The first one is
            ' already stored and stays at index 0.
            EthernetInt = New InterfaceZ
            EthernetInt.Number = "0/1"
            EthernetInt.Type = New FastEthernet
            SDMRouter.Interfaces.Add(EthernetInt)

            ' This interface also has number 0/0. Only its Type sets it apart from the first
            ' FastEthernet.
            Dim SerialInt As New InterfaceZ
            SerialInt.Number = "0/0"
            SerialInt.Type = New Serial
            SerialInt.IPAddress.IP = "192.168.13.1"
            ' Only this interface gets protocol and line status values. The other two keep
            ' whatever an InterfaceZ starts with.
            SerialInt.ProtocolStatus = "Up"
            SerialInt.LineStatus = "Up"
            SDMRouter.Interfaces.Add(SerialInt)

            Dim IKE As IKEPolicy

            IKE = New IKEPolicy
            ' Lower priority numbers are tried first, so this AES_128 policy is offered before
            ' the 3DES and DES ones.
            IKE.Priority = 1
            IKE.Encryption = "AES_128"
            IKE.Hash = "MD5"
            IKE.Authentication = "PRE_SHARE"
            IKE.DHGroup = "group1"
            IKE.PolicyType = "User Defined"
            SDMRouter.Crypto.IKEPolicies.Add(IKE)

            ' The three policies all use pre-shared key authentication. They differ in cipher,
            ' hash and DH group.
            IKE = New IKEPolicy
            IKE.Priority = 2
            IKE.Encryption = "3DES"
            IKE.Hash = "SHA_1"
            IKE.Authentication = "PRE_SHARE"
            IKE.DHGroup = "group2"
            IKE.PolicyType = "User Defined"
            SDMRouter.Crypto.IKEPolicies.Add(IKE)

            IKE = New IKEPolicy
            IKE.Priority = 3
            IKE.Encryption = "DES"
            IKE.Hash = "SHA_1"
            IKE.DHGroup = "group5"
            IKE.Authentication = "PRE_SHARE"
            IKE.PolicyType = "User Defined"
            SDMRouter.Crypto.IKEPolicies.Add(IKE)


            ' There is one key per peer. These four addresses are the same four peers named by the
            ' crypto map entries below, listed in a different order.
            Dim IKEKey As New IKEKey
            IKEKey.IPAddress = "10.40.40.2"
            IKEKey.Key = "******"
            SDMRouter.Crypto.IKEKeys.Add(IKEKey)

            IKEKey = New IKEKey
            IKEKey.IPAddress = "10.20.20.2"
            IKEKey.Key = "******"
            SDMRouter.Crypto.IKEKeys.Add(IKEKey)

            IKEKey = New IKEKey
            IKEKey.IPAddress = "10.50.50.2"
            IKEKey.Key = "******"
            SDMRouter.Crypto.IKEKeys.Add(IKEKey)

            IKEKey = New IKEKey
            IKEKey.IPAddress = "10.30.30.2"
            IKEKey.Key = "******"
            SDMRouter.Crypto.IKEKeys.Add(IKEKey)

            ' The crypto map entries refer to transform sets by these names in TransformSetText,
            ' so renaming one here means editing those strings too. All three sets use tunnel mode
            ' with data integrity and no compression, and they differ only in their integrity and
            ' encryption algorithms.
            Dim TS As TransformSet = New TransformSet
            TS.Name = "strong"
            TS.DataIntegrity = True
            TS.IntegrityAlgorithm = "ESP_SHA_HMAC"
            TS.EncryptionAlgorithm = "ESP_3DES"
            TS.DataIntegrityWOEncryption = False
            TS.AdvancedIntegrityAlgorithm = ""
            TS.Mode = "Tunnel"
            TS.IPCompression = False
            SDMRouter.Crypto.TransformSets.Add(TS)

            TS = New TransformSet
            TS.Name = "strongest"
            TS.DataIntegrity = True
            TS.IntegrityAlgorithm = "ESP_MD5_HMAC"
            TS.EncryptionAlgorithm = "ESP_SEAL"
            TS.DataIntegrityWOEncryption = False
            TS.AdvancedIntegrityAlgorithm = ""
            TS.Mode = "Tunnel"
            TS.IPCompression = False
            SDMRouter.Crypto.TransformSets.Add(TS)

            TS = New TransformSet
            TS.Name = "stronger"
            TS.DataIntegrity = True
            TS.IntegrityAlgorithm = "ESP_MD5_HMAC"
            TS.EncryptionAlgorithm = "ESP_AES_128"
            TS.DataIntegrityWOEncryption = False
            TS.AdvancedIntegrityAlgorithm = ""
            TS.Mode = "Tunnel"
            TS.IPCompression = False
            SDMRouter.Crypto.TransformSets.Add(TS)

            '----------------------------------
            ' Access lists for the crypto maps
            Dim vpnacc As AccessList
            ' List 102 matches GRE between two tunnel endpoints. It is added first, so if the
            ' router had no lists on entry it sits at index 0, which the sequence 10 map entry
            ' reads. Its UsedBy text is only a label, and it must be kept in step with that index
            ' by hand.
            vpnacc = New AccessList()
            vpnacc.Number = 102
            vpnacc.UsedBy = "crypto map VPN 10"
            Dim rule As New AccessListLine()
            rule.HandlePacket = "permit"
            rule.Protocol = "gre"
            rule.SourceIP = "10.10.10.2"
            rule.DestinationIP = "10.20.20.2"
            vpnacc.ACLLines.Add(rule)
            vpnacc.ACLType = "Extended"
            SDMRouter.AccessLists.Add(vpnacc)

            Dim vpnacc2 As AccessList
            ' List 103 holds three subnet pairs that all end at the same remote /24. It is the
            ' second list added, so it serves sequence 20 from index 1.
            vpnacc2 = New AccessList()
            vpnacc2.Number = 103
            vpnacc2.UsedBy = "crypto map VPN 20"
            vpnacc2.ACLType = "Extended"
            rule = New AccessListLine()
            rule.HandlePacket = "permit"
            rule.Protocol = "ip"
            rule.SourceIP = "192.168.13.0"
            rule.SourceWildcard = "0.0.0.255"
            rule.DestinationIP = "172.16.30.0"
            rule.DestinationWildcard = "0.0.0.255"
            vpnacc2.ACLLines.Add(rule)

            rule = New AccessListLine()
            rule.HandlePacket = "permit"
            rule.Protocol = "ip"
            rule.SourceIP = "172.16.40.0"
            rule.SourceWildcard = "0.0.0.255"
            rule.DestinationIP = "172.16.30.0"
            rule.DestinationWildcard = "0.0.0.255"
            vpnacc2.ACLLines.Add(rule)

            rule = New AccessListLine()
            rule.HandlePacket = "permit"
            rule.Protocol = "ip"
            rule.SourceIP = "172.16.20.0"
            rule.SourceWildcard = "0.0.0.255"
            rule.DestinationIP = "172.16.30.0"
            rule.DestinationWildcard = "0.0.0.255"
            vpnacc2.ACLLines.Add(rule)

            SDMRouter.AccessLists.Add(vpnacc2)

            Dim vpnacc3 As AccessList
            ' List 104 has the same form as 102 but points to another endpoint. It is the third
            ' list added, so it serves sequence 30 from index 2.
            vpnacc3 = New AccessList()
            vpnacc3.Number = 104
            vpnacc3.UsedBy = "crypto map VPN 30"
            rule = New AccessListLine()
            rule.HandlePacket = "permit"
            rule.Protocol = "gre"
            rule.SourceIP = "10.10.10.2"
            rule.DestinationIP = "10.40.40.2"
            vpnacc3.ACLLines.Add(rule)
            vpnacc3.ACLType = "Extended"
            SDMRouter.AccessLists.Add(vpnacc3)

            Dim vpnacc4 As AccessList
            vpnacc4 = New AccessList()
            ' Number 105 is also used in the firewall branch. Only one branch runs per call,
            ' so one call never stores two lists numbered 105.
            vpnacc4.Number = 105
            vpnacc4.ACLType = "Extended"
            vpnacc4.UsedBy = "crypto map VPN 40"
            ' List 105 is added fourth and so serves sequence 40 from index 3. Its three sources
            ' all go to one remote /24.
            rule = New AccessListLine()
            rule.HandlePacket = "permit"
            rule.Protocol = "ip"
            rule.SourceIP = "172.16.40.0"
            rule.SourceWildcard = "0.0.0.255"
            rule.DestinationIP = "172.16.50.0"
            rule.DestinationWildcard = "0.0.0.255"
            vpnacc4.ACLLines.Add(rule)

            rule = New AccessListLine()
            rule.HandlePacket = "permit"
            rule.Protocol = "ip"
            rule.SourceIP = "172.16.20.0"
            rule.SourceWildcard = "0.0.0.255"
            rule.DestinationIP = "172.16.50.0"
            rule.DestinationWildcard = "0.0.0.255"
            vpnacc4.ACLLines.Add(rule)

            rule = New AccessListLine()
            rule.HandlePacket = "permit"
            rule.Protocol = "ip"
            rule.SourceIP = "192.168.13.0"
            rule.SourceWildcard = "0.0.0.255"
            rule.DestinationIP = "172.16.50.0"
            rule.DestinationWildcard = "0.0.0.255"
            vpnacc4.ACLLines.Add(rule)

            SDMRouter.AccessLists.Add(vpnacc4)


            Dim rule2 As New AccessListLine
            rule2.HandlePacket = "permit"
            rule2.SourceIP = "1.1.1.1"
            rule2.SourceWildcard = "0.0.0.1"
            rule2.DestinationIP = "2.2.2.2"
            rule2.DestinationWildcard = "0.0.0.1"
            rule2.Protocol = "icmp"
            vpnacc.ACLLines.Add(rule2)

            ' If the router had no interfaces on entry, index 0 is the first FastEthernet. List
            ' 102 then filters that interface inbound and also serves as the match list for
            ' sequence 10.
            SDMRouter.Interfaces(0).AccessRuleIn = vpnacc

            'Crypto Static Map
            Dim CryptoStaticMap As New CryptoStaticMap
            ' All four entries share the name VPN and differ by Sequence, 10 to 40. The sequence
            ' also lines up with the list index each entry reads: 10 reads index 0, 20 reads index
            ' 1, and so on.
            CryptoStaticMap.Name = "VPN"
            CryptoStaticMap.Description = "Tunnel to Seattle"
            ' "Serial0/0" refers to the serial interface created above with number 0/0.
            CryptoStaticMap.TheInterface = "Serial0/0"
            CryptoStaticMap.Sequence = 10
            ' Each name here must match a transform set defined above. The list order gives
            ' the preference order.
            CryptoStaticMap.TransformSetText = "stronger, strong"
            ' If the index is past the end of AccessLists, the exception is caught and dropped.
            ' The entry is still added but keeps whatever MatchAddress it started with. The three
            ' entries below work the same way.
            Try
                ' try to create the access list
                CryptoStaticMap.MatchAddress = SDMRouter.AccessLists(0)
            Catch ex As Exception
            End Try
            ' This peer has a matching entry in IKEKeys, as do the peers of the other three
            ' entries.
            CryptoStaticMap.Peer = "10.20.20.2"
            CryptoStaticMap.Type = "Static"
            SDMRouter.Crypto.CryptoStaticMaps.Add(CryptoStaticMap)


            CryptoStaticMap = New CryptoStaticMap
            CryptoStaticMap.Name = "VPN"
            CryptoStaticMap.Description = "Tunnel to San Diego"
            CryptoStaticMap.TheInterface = "Serial0/0"
            CryptoStaticMap.Sequence = 20
            ' Strongest is listed before strong, so this entry prefers the ESP_SEAL set.
            CryptoStaticMap.TransformSetText = "strongest, strong"
            Try
                ' try to create the access list
                CryptoStaticMap.MatchAddress = SDMRouter.AccessLists(1)
            Catch ex As Exception
            End Try
            CryptoStaticMap.Peer = "10.30.30.2"
            CryptoStaticMap.Type = "Static"
            SDMRouter.Crypto.CryptoStaticMaps.Add(CryptoStaticMap)

            CryptoStaticMap = New CryptoStaticMap
            CryptoStaticMap.Name = "VPN"
            CryptoStaticMap.Description = "Tunnel to New York"
            CryptoStaticMap.TheInterface = "Serial0/0"
            CryptoStaticMap.Sequence = 30
            ' This entry offers only one transform set.
            CryptoStaticMap.TransformSetText = "strong"
            Try
                ' try to create the access list
                CryptoStaticMap.MatchAddress = SDMRouter.AccessLists(2)
            Catch ex As Exception
            End Try
            CryptoStaticMap.Peer = "10.40.40.2"
            CryptoStaticMap.Type = "Static"
            SDMRouter.Crypto.CryptoStaticMaps.Add(CryptoStaticMap)


            CryptoStaticMap = New CryptoStaticMap
            CryptoStaticMap.Name = "VPN"
            CryptoStaticMap.Description = "Tunnel to Miami"
            CryptoStaticMap.TheInterface = "Serial0/0"
            CryptoStaticMap.Sequence = 40
            ' This is the only entry whose list leaves out strong.
            CryptoStaticMap.TransformSetText = "strongest, stronger"
            Try
                ' try to create the access list
                CryptoStaticMap.MatchAddress = SDMRouter.AccessLists(3)
            Catch ex As Exception
            End Try
            CryptoStaticMap.Peer = "10.50.50.2"
            CryptoStaticMap.Type = "Static"
            SDMRouter.Crypto.CryptoStaticMaps.Add(CryptoStaticMap)
        End If

        ' The router is changed in place and also returned, so callers can use either the
        ' argument or the result.
        Return SDMRouter
    End Function

    ''' <summary>
    ''' Creates the default inspection rule for the GUI.
    ''' </summary>
    ''' <returns>An AppSec Policy object</returns>
    ''' <exception cref="System.Exception">If there is not an implementation for the given security level</exception>
    Private Shared Function createDefaultInspectionRule(ByVal securityLevel As String) As AppSec.Policy
        ' A new Policy is built on every call, so the three levels never share protocol entries
        ' with each other or with SDM_LOW.
        Dim policy As New AppSec.Policy
        ' Initialize comes before any indexing. Every index below must fall within the
        ' protocol lists that exist once it has run.
        policy.Initialize()

        ' The three levels share one core: Email entries 1, 3 and 8, HTTPS inspection, DNS,
        ' finger, NBDS and SNMP are checked at every level.
        If securityLevel = "low" Then
            With policy
                .Name = "default_low"

                ' These are positional indexes into Email.Protocols, and the same three are
                ' checked at every level. If the list is reordered, every level's indexes must
                ' change with it.
                .Email.Protocols(1).IsChecked = True
                .Email.Protocols(3).IsChecked = True
                .Email.Protocols(8).IsChecked = True

                .Http.HTTPSInspectionIsChecked = True

                .ApplicationsAndProtocols.General(0).IsChecked = True ' DNS
                .ApplicationsAndProtocols.General(1).IsChecked = True ' finger

                ' The database, file transfer, remote access, voice and multimedia entries set
                ' from here down are checked only at low and medium.
                .ApplicationsAndProtocols.Database(5).IsChecked = True 'CU-DM

                .ApplicationsAndProtocols.FileTransfer(0).IsChecked = True ' ftp
                .ApplicationsAndProtocols.FileTransfer(4).IsChecked = True ' TFTP

                .ApplicationsAndProtocols.RemoteAccess(5).IsChecked = True ' telnet

                .ApplicationsAndProtocols.Voice(0).IsChecked = True ' CU-SIP

                .ApplicationsAndProtocols.Multimedia(1).IsChecked = True ' VDOLive
                .ApplicationsAndProtocols.Multimedia(2).IsChecked = True ' RTSP
                .ApplicationsAndProtocols.Multimedia(3).IsChecked = True ' CU-SEE
                .ApplicationsAndProtocols.Multimedia(4).IsChecked = True ' Netshow
                .ApplicationsAndProtocols.Multimedia(5).IsChecked = True ' StreamWorks
                .ApplicationsAndProtocols.Multimedia(6).IsChecked = True ' CU-CME

                .ApplicationsAndProtocols.NamingServices(1).IsChecked = True ' NBDS

                .ApplicationsAndProtocols.NetworkManagement(0).IsChecked = True ' SNMP

            End With
        ElseIf securityLevel = "medium" Then
            With policy
                ' Each assignment touches a separate entry, so the order in which entries are
                ' checked here has no effect on the result.
                .Name = "default_medium"

                ' Medium is low plus IM entries 0 to 2 and P2P entries 0 to 3.
                .IM.Protocols(0).IsChecked = True
                .IM.Protocols(1).IsChecked = True
                .IM.Protocols(2).IsChecked = True

                .P2P.Protocols(0).IsChecked = True
                .P2P.Protocols(1).IsChecked = True
                .P2P.Protocols(2).IsChecked = True
                .P2P.Protocols(3).IsChecked = True

                .Email.Protocols(1).IsChecked = True
                .Email.Protocols(3).IsChecked = True
                .Email.Protocols(8).IsChecked = True

                .Http.HTTPSInspectionIsChecked = True

                .ApplicationsAndProtocols.General(0).IsChecked = True ' DNS
                .ApplicationsAndProtocols.General(1).IsChecked = True ' finger

                .ApplicationsAndProtocols.Database(5).IsChecked = True 'CU-DM

                .ApplicationsAndProtocols.FileTransfer(0).IsChecked = True ' ftp
                .ApplicationsAndProtocols.FileTransfer(4).IsChecked = True ' TFTP

                .ApplicationsAndProtocols.RemoteAccess(5).IsChecked = True  ' telnet

                .ApplicationsAndProtocols.Voice(0).IsChecked = True ' CU-SIP

                .ApplicationsAndProtocols.Multimedia(1).IsChecked = True ' VDOLive
                .ApplicationsAndProtocols.Multimedia(2).IsChecked = True ' RTSP
                .ApplicationsAndProtocols.Multimedia(3).IsChecked = True ' CU-SEE
                .ApplicationsAndProtocols.Multimedia(4).IsChecked = True ' Netshow
                .ApplicationsAndProtocols.Multimedia(5).IsChecked = True ' StreamWorks
                .ApplicationsAndProtocols.Multimedia(6).IsChecked = True ' CU-CME

                .ApplicationsAndProtocols.NamingServices(1).IsChecked = True ' NBDS

                .ApplicationsAndProtocols.NetworkManagement(0).IsChecked = True ' SNMP

            End With
        ElseIf securityLevel = "high" Then
            With policy
                ' High keeps the IM and P2P entries from medium and the core entries shared with
                ' low.
                .Name = "default_high"

                .Email.Protocols(1).IsChecked = True
                .Email.Protocols(3).IsChecked = True
                .Email.Protocols(8).IsChecked = True
                ' Only high adds the reset option, and only to the two Email entries it
                ' checks.
                .Email.Protocols(3).Options = "reset(true)"
                .Email.Protocols(8).Options = "reset(true)"

                .IM.Protocols(0).IsChecked = True
                .IM.Protocols(1).IsChecked = True
                .IM.Protocols(2).IsChecked = True

                .P2P.Protocols(0).IsChecked = True
                .P2P.Protocols(1).IsChecked = True
                .P2P.Protocols(2).IsChecked = True
                .P2P.Protocols(3).IsChecked = True

                ' Only high blocks and alarms on non-compliant HTTP and tunneling
                ' applications. It drops the database, file transfer, remote access, voice and
                ' multimedia entries that low and medium check.
                .Http.DetectNoncompliantTraffic_IsChecked = True
                ' Both Http checks take their action as text. Each is set to Block with the alarm
                ' turned on.
                .Http.DetectNoncompliantTraffic_Action = "Block"
                .Http.DetectNoncompliantTraffic_IsAlarmed = True
                .Http.DetectTunnelingApps_IsChecked = True
                .Http.DetectTunnelingApps_Action = "Block"
                .Http.DetectTunnelingApps_IsAlarmed = True

                .Http.HTTPSInspectionIsChecked = True

                .ApplicationsAndProtocols.General(0).IsChecked = True ' DNS
                .ApplicationsAndProtocols.General(1).IsChecked = True ' finger

                ' non-compliant, but still need DNS & finger
                .ApplicationsAndProtocols.NamingServices(1).IsChecked = True ' NBDS

                ' Network Management
                .ApplicationsAndProtocols.NetworkManagement(0).IsChecked = True ' SNMP

            End With

        Else
            ' Anything other than exactly "low", "medium" or "high" throws. The callers in
            ' this class pass only those literals.
            Throw New System.Exception("Security level " & securityLevel & " doesn't exist. The only acceptible values are low, medium, and high.")
        End If

        ' Only a known level reaches this line. Name is then default_ followed by the level, and
        ' SetTestData uses that as the key when it adds the policy.
        Return policy

    End Function
End Class
