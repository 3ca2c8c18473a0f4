' Fills a router with one of the sample configurations (the number on the command line,
' none: 1) and prints what the router then holds.
Module Program

    Sub Main(args As String())
        Dim r As New Router
        ' A missing argument picks sample 1. CInt turns the first argument into the sample number,
        ' and a non-numeric argument makes it throw before anything is printed.
        SampleData.SetTestData(r, If(args.Length > 0, CInt(args(0)), 1))

        Console.WriteLine($"{r.Hostname}: {r.ModelType}, IOS {r.IOSVersion}, SDM {r.SDMVersion}, memory {r.TotalMem}, flash {r.TotalFlashCapacity}, DHCP server {r.DHCPServerConfigured}, static routes {r.NumStaticRoutes}")

        For Each i In r.Interfaces
            ' The class name of the interface's type, followed by its slot and port, forms the
            ' router's interface name, such as FastEthernet0/0. The null-conditional operators
            ' print an empty field for an interface with no inbound access list or outbound
            ' policy.
            Console.WriteLine($"Interface {i.Type.GetType().Name}{i.Number}: {i.IPAddress.IP} {i.IPAddress.SubnetMask}, status {i.ProtocolStatus}/{i.LineStatus}, access list in {i.AccessRuleIn?.Number}, policy out {i.AppSecPolicyOut?.Name}")
        Next

        For Each acl In r.AccessLists
            Console.WriteLine($"Access list {acl.Number} ({acl.ACLType}) used by {acl.UsedBy}")
            For Each l In acl.ACLLines
                ' The log marker follows the destination port directly and carries its own leading
                ' space, so an unlogged line shows nothing there.
                Console.WriteLine($"  {l.HandlePacket} {l.Protocol} {l.SourceIP} {l.SourceWildcard} {l.SourcePort} -> {l.DestinationIP} {l.DestinationWildcard} {l.DestinationPort}{If(l.IsLogged, " log", "")} {l.Description}")
            Next
        Next

        For Each ike In r.Crypto.IKEPolicies
            Console.WriteLine($"IKE policy {ike.Priority}: {ike.Encryption} {ike.Hash} {ike.Authentication} {ike.DHGroup} ({ike.PolicyType})")
        Next
        For Each k In r.Crypto.IKEKeys
            Console.WriteLine($"IKE key for {k.IPAddress}: {k.Key}")
        Next
        For Each ts In r.Crypto.TransformSets
            Console.WriteLine($"Transform set {ts.Name}: {ts.EncryptionAlgorithm} {ts.IntegrityAlgorithm} {ts.AdvancedIntegrityAlgorithm}, integrity {ts.DataIntegrity}, integrity without encryption {ts.DataIntegrityWOEncryption}, {ts.Mode}, compression {ts.IPCompression}")
        Next
        For Each m In r.Crypto.CryptoStaticMaps
            ' A map with no matching access list prints an empty number instead of throwing.
            Console.WriteLine($"Crypto map {m.Name} {m.Sequence} ({m.Type}, {m.Description}) on {m.TheInterface}: peer {m.Peer}, transform sets {m.TransformSetText}, matches access list {m.MatchAddress?.Number}")
        Next

        For Each p In r.AppSecPolicies.Values
            Console.WriteLine($"AppSec policy {p.Name}")
            For Each group In p.AllLists()
                ' Only checked entries are printed, list by list in AllLists order (Email, IM,
                ' P2P, then the eight ApplicationsAndProtocols lists), with any options written
                ' straight after the name.
                For Each e In group.Where(Function(x) x.IsChecked)
                    Console.WriteLine($"  inspects {e.Name} {e.Options}")
                Next
            Next
            With p.Http
                Console.WriteLine($"  HTTPS inspection {.HTTPSInspectionIsChecked}; non-compliant traffic {.DetectNoncompliantTraffic_IsChecked} {.DetectNoncompliantTraffic_Action} alarm {.DetectNoncompliantTraffic_IsAlarmed}; tunneling apps {.DetectTunnelingApps_IsChecked} {.DetectTunnelingApps_Action} alarm {.DetectTunnelingApps_IsAlarmed}")
            End With
        Next
    End Sub

End Module
