Namespace AppSec

    ''' <summary>
    ''' An application-security (inspection) policy: which protocols the router inspects,
    ''' and how it treats HTTP.
    ''' </summary>
    Public Class Policy
        Public Name As String
        Public Email As New ProtocolGroup
        Public IM As New ProtocolGroup
        Public P2P As New ProtocolGroup
        Public Http As New HttpSettings
        Public ApplicationsAndProtocols As New ApplicationsAndProtocols

        ' The router's inspection keywords, one string for each list of AllLists, in its order.
        Private Shared ReadOnly ProtocolNames As String() = {
            "esmtp,imap,imap3,imaps,pop2,pop3,pop3s,qmtp,smtp",
            "aol,msnmsgr,ymsgr",
            "edonkey,fasttrack,gnutella,kazaa2",
            "DNS,finger",
            "sqlnet,sqlserv,sqlsrv,mysql,ms-sql,CU-DM",
            "ftp,ftps,cifs,nfs,TFTP",
            "exec,login,rcmd,shell,ssh,telnet",
            "CU-SIP",
            "h323,VDOLive,RTSP,CU-SEE,Netshow,StreamWorks,CU-CME",
            "ldap,NBDS",
            "SNMP"}

        ''' <summary>
        ''' The protocol lists in a fixed order: Email, IM, P2P, then those of ApplicationsAndProtocols.
        ''' </summary>
        Public Function AllLists() As List(Of Protocol)()
            With ApplicationsAndProtocols
                Return {Email.Protocols, IM.Protocols, P2P.Protocols, .General, .Database, .FileTransfer,
                        .RemoteAccess, .Voice, .Multimedia, .NamingServices, .NetworkManagement}
            End With
        End Function

        ''' <summary>
        ''' Fills every protocol list with its protocols, none of them checked.
        ''' </summary>
        Public Sub Initialize()
            Dim lists = AllLists()
            For i = 0 To lists.Length - 1
                lists(i).Clear()
                For Each name In ProtocolNames(i).Split(","c)
                    lists(i).Add(New Protocol With {.Name = name})
                Next
            Next
        End Sub

        ''' <summary>
        ''' Makes this policy a separate copy of every setting of another: the two share no entry.
        ''' </summary>
        Public Sub CopyPolicy(ByVal other As Policy)
            Name = other.Name
            Http = other.Http.Copy()
            Dim lists = AllLists(), otherLists = other.AllLists()
            For i = 0 To lists.Length - 1
                lists(i).Clear()
                lists(i).AddRange(otherLists(i).ConvertAll(Function(p) p.Copy()))
            Next
        End Sub
    End Class

    Public Class Protocol
        Public Name As String
        Public IsChecked As Boolean
        Public Options As String

        Friend Function Copy() As Protocol
            Return DirectCast(MemberwiseClone(), Protocol)
        End Function
    End Class

    Public Class ProtocolGroup
        Public Protocols As New List(Of Protocol)
    End Class

    Public Class HttpSettings
        Public HTTPSInspectionIsChecked As Boolean
        Public DetectNoncompliantTraffic_IsChecked As Boolean
        Public DetectNoncompliantTraffic_Action As String
        Public DetectNoncompliantTraffic_IsAlarmed As Boolean
        Public DetectTunnelingApps_IsChecked As Boolean
        Public DetectTunnelingApps_Action As String
        Public DetectTunnelingApps_IsAlarmed As Boolean

        Friend Function Copy() As HttpSettings
            Return DirectCast(MemberwiseClone(), HttpSettings)
        End Function
    End Class

    Public Class ApplicationsAndProtocols
        Public General As New List(Of Protocol)
        Public Database As New List(Of Protocol)
        Public FileTransfer As New List(Of Protocol)
        Public RemoteAccess As New List(Of Protocol)
        Public Voice As New List(Of Protocol)
        Public Multimedia As New List(Of Protocol)
        Public NamingServices As New List(Of Protocol)
        Public NetworkManagement As New List(Of Protocol)
    End Class

End Namespace
