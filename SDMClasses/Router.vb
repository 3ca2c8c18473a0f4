''' <summary>
''' A router and what is configured on it.
''' </summary>
Public Class Router
    Public Hostname As String
    Public IOSVersion As String
    Public SDMVersion As String
    Public ModelType As String
    Public TotalMem As String
    Public TotalFlashCapacity As String
    Public DHCPServerConfigured As Boolean
    Public NumStaticRoutes As Integer
    Public Interfaces As New List(Of InterfaceZ)
    Public AccessLists As New List(Of AccessList)
    ''' <summary>The application-security policies, keyed by policy name.</summary>
    Public AppSecPolicies As New Dictionary(Of String, AppSec.Policy)
    Public Crypto As New Crypto
End Class

Public Class InterfaceZ
    ''' <summary>Slot and port, such as "0/0"; the type name goes before it.</summary>
    Public Number As String
    Public Type As InterfaceType
    Public IPAddress As New IPAddress
    Public AccessRuleIn As AccessList
    Public AppSecPolicyOut As AppSec.Policy
    Public ProtocolStatus As String
    Public LineStatus As String
End Class

''' <summary>
''' The kind of an interface; its class name is the name the router gives it.
''' </summary>
Public MustInherit Class InterfaceType
End Class

Public Class Ethernet
    Inherits InterfaceType
End Class

Public Class FastEthernet
    Inherits InterfaceType
End Class

Public Class Serial
    Inherits InterfaceType
End Class

Public Class IPAddress
    Public IP As String
    Public SubnetMask As String
End Class

Public Class AccessList
    Public Number As Integer
    Public ACLType As String
    Public UsedBy As String
    Public ACLLines As New List(Of AccessListLine)
End Class

Public Class AccessListLine
    Public HandlePacket As String
    Public Protocol As String
    Public SourceIP As String
    Public SourceWildcard As String
    Public SourcePort As String
    Public DestinationIP As String
    Public DestinationWildcard As String
    Public DestinationPort As String
    Public Description As String
    Public IsLogged As Boolean
End Class

''' <summary>
''' The VPN settings: IKE policies and keys, transform sets and crypto maps.
''' </summary>
Public Class Crypto
    Public IKEPolicies As New List(Of IKEPolicy)
    Public IKEKeys As New List(Of IKEKey)
    Public TransformSets As New List(Of TransformSet)
    Public CryptoStaticMaps As New List(Of CryptoStaticMap)
End Class

Public Class IKEPolicy
    Public Priority As Integer
    Public Encryption As String
    Public Hash As String
    Public Authentication As String
    Public DHGroup As String
    Public PolicyType As String
End Class

Public Class IKEKey
    Public IPAddress As String
    Public Key As String
End Class

Public Class TransformSet
    Public Name As String
    Public DataIntegrity As Boolean
    Public DataIntegrityWOEncryption As Boolean
    Public IPCompression As Boolean
    Public IntegrityAlgorithm As String
    Public EncryptionAlgorithm As String
    Public AdvancedIntegrityAlgorithm As String
    Public Mode As String
End Class

Public Class CryptoStaticMap
    Public Name As String
    Public Description As String
    ''' <summary>The interface's type name and number, such as "Serial0/0".</summary>
    Public TheInterface As String
    Public Sequence As Integer
    ''' <summary>Transform set names, most preferred first, separated by ", ".</summary>
    Public TransformSetText As String
    Public MatchAddress As AccessList
    Public Peer As String
    Public Type As String
End Class
