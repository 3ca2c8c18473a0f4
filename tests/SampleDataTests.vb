''' <summary>
''' Checks the sample configurations that SampleData.SetTestData builds: the default VPN sample's
''' interfaces and crypto settings, and sample 2's firewall setup with four application-security
''' policies. Each test fills a fresh Router, so no state carries between tests. Policies are
''' compared through Checked, which gives one string per protocol list in AllLists order, so an
''' index picks out a list. The last test edits SDM_LOW and then confirms that default_low is
''' unchanged.
''' </summary>
Public Class SampleDataTests

    ' The checked entries of each protocol list, in AllLists order, as "name" plus its options.
    Private Shared Function Checked(ByVal p As AppSec.Policy) As String()
        ' A list with no checked entry gives an empty string. Name and options are joined with no
        ' separator, so imaps with options reset(true) yields imapsreset(true).
        Return p.AllLists().Select(Function(l) String.Join(",", l.Where(Function(e) e.IsChecked).Select(Function(e) e.Name & e.Options))).ToArray()
    End Function

    <Fact>
    Public Sub VpnSampleIsTheDefault()
        Dim router As New Router
        ' Called with no sample number, SetTestData fills and returns the very same router, and
        ' the rest of this test checks it as the VPN sample.
        Assert.Same(router, SampleData.SetTestData(router))

        Assert.Equal({"FastEthernet0/0", "FastEthernet0/1", "Serial0/0"}, router.Interfaces.Select(Function(i) i.Type.GetType().Name & i.Number))
        Assert.Equal(102, router.Interfaces(0).AccessRuleIn.Number)
        Assert.Equal({1, 2, 3}, router.Crypto.IKEPolicies.Select(Function(k) k.Priority))
        Assert.Equal(4, router.Crypto.IKEKeys.Count)
        Assert.Equal({"strong", "strongest", "stronger"}, router.Crypto.TransformSets.Select(Function(t) t.Name))
        Dim maps = router.Crypto.CryptoStaticMaps
        Assert.Equal({10, 20, 30, 40}, maps.Select(Function(m) m.Sequence))
        ' Each of the four crypto maps, sequences 10 to 40, matches its own access list, 102 to
        ' 105 in turn.
        Assert.Equal({102, 103, 104, 105}, maps.Select(Function(m) m.MatchAddress.Number))
        Assert.Equal({"default_low"}, router.AppSecPolicies.Keys)
    End Sub

    <Fact>
    Public Sub FirewallSampleFiltersSerialWithSdmLow()
        Dim router As New Router
        Assert.Same(router, SampleData.SetTestData(router, 2))

        Assert.Equal({"Ethernet0/0", "Serial1/0"}, router.Interfaces.Select(Function(i) i.Type.GetType().Name & i.Number))
        Assert.Equal({105, 106}, router.AccessLists.Select(Function(a) a.Number))
        ' Assert.Same proves the interface holds the router's own access-list object, not an equal
        ' copy, and the same holds for the policy checked below.
        Assert.Same(router.AccessLists(0), router.Interfaces(0).AccessRuleIn)
        Assert.Equal("permit", router.AccessLists(0).ACLLines.Last().HandlePacket)
        Assert.True(router.AccessLists(1).ACLLines.Last().IsLogged)
        Assert.Same(router.AccessLists(1), router.Interfaces(1).AccessRuleIn)
        Assert.Same(router.AppSecPolicies("SDM_LOW"), router.Interfaces(1).AppSecPolicyOut)
        Assert.Equal({"default_low", "SDM_LOW", "default_medium", "default_high"}, router.AppSecPolicies.Keys)
        Assert.Empty(router.Crypto.CryptoStaticMaps)
    End Sub

    <Fact>
    Public Sub DefaultPoliciesDifferByLevel()
        Dim router = SampleData.SetTestData(New Router, 2)
        Dim low = Checked(router.AppSecPolicies("default_low"))
        Dim medium = Checked(router.AppSecPolicies("default_medium"))
        Dim highPolicy = router.AppSecPolicies("default_high")
        Dim high = Checked(highPolicy)

        ' Lists 1 and 2 are IM and P2P: medium adds them, high keeps them.
        Assert.Equal({"", ""}, low.Skip(1).Take(2))
        Assert.Equal({"aol,msnmsgr,ymsgr", "edonkey,fasttrack,gnutella,kazaa2"}, medium.Skip(1).Take(2))
        ' The index filter in Where keeps every list except 1 and 2, so all the other lists must
        ' match between low and medium.
        Assert.Equal(low.Where(Function(s, i) i < 1 OrElse i > 2), medium.Where(Function(s, i) i < 1 OrElse i > 2))
        Assert.Equal(medium.Skip(1).Take(2), high.Skip(1).Take(2))

        ' High adds reset to the last two Email entries it checks.
        Assert.Equal("imap,imaps,smtp", low(0))
        Assert.Equal("imap,imapsreset(true),smtpreset(true)", high(0))

        ' Lists 4 to 8 (Database to Multimedia) are unchecked at high only; the rest stay as at low.
        Assert.All(low.Skip(4).Take(5), Sub(s) Assert.NotEqual("", s))
        Assert.All(high.Skip(4).Take(5), Sub(s) Assert.Equal("", s))
        ' Indexes 3, 9 and 10 are General, NamingServices and NetworkManagement.
        Assert.Equal({low(3), low(9), low(10)}, {high(3), high(9), high(10)})

        With router.AppSecPolicies("default_medium").Http
            Assert.True(.HTTPSInspectionIsChecked)
            Assert.False(.DetectNoncompliantTraffic_IsChecked Or .DetectTunnelingApps_IsChecked)
        End With
        With highPolicy.Http
            Assert.True(.HTTPSInspectionIsChecked And .DetectNoncompliantTraffic_IsChecked And .DetectNoncompliantTraffic_IsAlarmed)
            Assert.True(.DetectTunnelingApps_IsChecked And .DetectTunnelingApps_IsAlarmed)
            Assert.Equal({"Block", "Block"}, {.DetectNoncompliantTraffic_Action, .DetectTunnelingApps_Action})
        End With
    End Sub

    <Fact>
    Public Sub SdmLowIsASeparateCopyOfDefaultLow()
        Dim router = SampleData.SetTestData(New Router, 2)
        Dim low = router.AppSecPolicies("default_low")
        Dim sdm = router.AppSecPolicies("SDM_LOW")
        ' The snapshot is taken before SDM_LOW is changed, so any entry shared by the two policies
        ' would show up as a difference afterwards.
        Dim before = Checked(low)
        Assert.Equal(before, Checked(sdm))
        Assert.True(sdm.Http.HTTPSInspectionIsChecked)

        sdm.Email.Protocols(1).IsChecked = False
        sdm.ApplicationsAndProtocols.General(0).Options = "reset(true)"
        sdm.Http.HTTPSInspectionIsChecked = False

        ' default_low keeping its name, its checked entries and its HTTPS flag shows that the
        ' edits to SDM_LOW reached none of default_low's entries or HTTP settings.
        Assert.Equal("default_low", low.Name)
        Assert.Equal(before, Checked(low))
        Assert.True(low.Http.HTTPSInspectionIsChecked)
    End Sub

End Class
