' A stand-in for the SnmpSharpNet library (not served on NuGet here): members the program calls only.
' This file holds the request side: variable bindings, the PDU, the v2c packet and UdpTarget,
' which sends a BER-encoded SNMP v2c request over UDP and decodes the reply.
Option Strict On

Imports System.Collections
Imports System.Collections.Generic
Imports System.Net.Sockets

Public Enum SnmpVersion
    Ver1 = 0
    Ver2 = 1
    Ver3 = 3
End Enum

''' <summary>PDU types; each value is the BER tag of that PDU.</summary>
Public Enum PduType
    [Get] = &HA0
    GetNext = &HA1
    Response = &HA2
    [Set] = &HA3
    GetBulk = &HA5
    Inform = &HA6
    V2Trap = &HA7
    Report = &HA8
End Enum

Public Class SnmpException
    Inherits Exception
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

''' <summary>One variable binding: an OID and its value (Null in a request).</summary>
Public Class Vb
    Public Sub New(oid As Oid)
        Me.New(oid, New Null())
    End Sub

    Public Sub New(oid As Oid, value As AsnType)
        Me.Oid = oid
        Me.Value = If(value, New Null())
    End Sub

    Public Property Oid As Oid
    Public Property Value As AsnType

    Public Overrides Function ToString() As String
        Return Oid.ToString() & ": " & Value.ToString()
    End Function
End Class

Public Class VbCollection
    Implements IEnumerable(Of Vb)
    Private ReadOnly _items As New List(Of Vb)

    Public Sub Add(oid As Oid)
        _items.Add(New Vb(oid))
    End Sub

    Public Sub Add(oid As String)
        _items.Add(New Vb(New Oid(oid)))
    End Sub

    Public Sub Add(vb As Vb)
        _items.Add(vb)
    End Sub

    Public Sub Clear()
        _items.Clear()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As Vb
        Get
            Return _items(index)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of Vb) Implements IEnumerable(Of Vb).GetEnumerator
        Return _items.GetEnumerator()
    End Function

    Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

''' <summary>
''' A PDU. For GetBulk, NonRepeaters and MaxRepetitions are sent in the places that other
''' PDUs use for ErrorStatus and ErrorIndex.
''' </summary>
Public Class Pdu
    Public Sub New()
        Me.New(PduType.Get)
    End Sub

    Public Sub New(type As PduType)
        Me.Type = type
    End Sub

    Public Property Type As PduType
    Public Property RequestId As Integer
    Public Property ErrorStatus As Integer
    Public Property ErrorIndex As Integer
    Public Property NonRepeaters As Integer
    Public Property MaxRepetitions As Integer
    Public ReadOnly Property VbList As New VbCollection()

    Friend Function Encode() As Byte()
        Dim bulk = (Type = PduType.GetBulk)
        Dim bindings As New List(Of Byte())
        For Each v In VbList
            bindings.Add(Tlv(TagSequence, Concat({v.Oid.Encode(), v.Value.Encode()})))
        Next
        Return Tlv(CByte(Type), Concat({
            Tlv(TagInteger, SignedContent(RequestId)),
            Tlv(TagInteger, SignedContent(If(bulk, NonRepeaters, ErrorStatus))),
            Tlv(TagInteger, SignedContent(If(bulk, MaxRepetitions, ErrorIndex))),
            Tlv(TagSequence, Concat(bindings))}))
    End Function

    Friend Shared Function Decode(tag As Byte, content As Byte()) As Pdu
        Dim r As New BerReader(content)
        Dim p As New Pdu(CType(tag, PduType))
        p.RequestId = CInt(ReadSigned(r.Read(TagInteger)))
        p.ErrorStatus = CInt(ReadSigned(r.Read(TagInteger)))
        p.ErrorIndex = CInt(ReadSigned(r.Read(TagInteger)))
        Dim list As New BerReader(r.Read(TagSequence))
        While Not list.AtEnd
            Dim vb As New BerReader(list.Read(TagSequence))
            Dim name = Oid.FromContent(vb.Read(TagOid))
            Dim valueTag As Byte
            Dim valueContent = vb.ReadAny(valueTag)
            p.VbList.Add(New Vb(name, AsnType.Decode(valueTag, valueContent)))
        End While
        Return p
    End Function
End Class

Public Class AgentParameters
    Public Sub New(community As OctetString)
        Me.New(SnmpVersion.Ver1, community)
    End Sub

    Public Sub New(version As SnmpVersion, community As OctetString)
        Me.Version = version
        Me.Community = community
    End Sub

    Public Property Version As SnmpVersion
    Public Property Community As OctetString
End Class

Public MustInherit Class SnmpPacket
    Protected Sub New(version As SnmpVersion)
        Me.Version = version
    End Sub

    Public ReadOnly Property Version As SnmpVersion
    Public Property Community As New OctetString()
    Public Property Pdu As New Pdu()
End Class

Public Class SnmpV2Packet
    Inherits SnmpPacket

    Public Sub New()
        MyBase.New(SnmpVersion.Ver2)
    End Sub

    Friend Function Encode() As Byte()
        Return Tlv(TagSequence, Concat({
            Tlv(TagInteger, SignedContent(SnmpVersion.Ver2)),
            Community.Encode(),
            Pdu.Encode()}))
    End Function

    ''' <summary>Reads a v2c message; anything else throws SnmpException.</summary>
    Friend Shared Function Decode(data As Byte()) As SnmpV2Packet
        Dim msg As New BerReader(New BerReader(data).Read(TagSequence))
        If ReadSigned(msg.Read(TagInteger)) <> SnmpVersion.Ver2 Then Throw New SnmpException("Not an SNMP v2c message.")
        Dim packet As New SnmpV2Packet()
        packet.Community = New OctetString(msg.Read(TagOctetString))
        Dim tag As Byte
        Dim content = msg.ReadAny(tag)
        packet.Pdu = Pdu.Decode(tag, content)
        Return packet
    End Function
End Class

''' <summary>An SNMP agent at an address and UDP port, with a timeout (ms) and a retry count.</summary>
Public Class UdpTarget
    Implements IDisposable
    Private Shared ReadOnly _random As New Random()
    Private _socket As Socket

    Public Sub New(address As System.Net.IPAddress, port As Integer, timeout As Integer, retry As Integer)
        Me.Address = address
        Me.Port = port
        Me.Timeout = timeout
        Me.Retry = retry
    End Sub

    Public Property Address As System.Net.IPAddress
    Public Property Port As Integer
    Public Property Timeout As Integer
    Public Property Retry As Integer

    ''' <summary>
    ''' Sends the PDU with the community of param and waits for the matching response. Each of
    ''' the 1 + Retry attempts waits Timeout ms. No answer at all returns Nothing.
    ''' </summary>
    Public Function Request(pdu As Pdu, param As AgentParameters) As SnmpPacket
        If param.Version <> SnmpVersion.Ver2 Then Throw New SnmpException("This stand-in speaks SNMP v2c only.")
        SyncLock _random
            pdu.RequestId = _random.Next(1, Integer.MaxValue)
        End SyncLock
        Dim outgoing As New SnmpV2Packet() With {.Community = param.Community, .Pdu = pdu}
        Dim bytes = outgoing.Encode()
        Dim remote As New System.Net.IPEndPoint(Address, Port)
        If _socket Is Nothing Then
            _socket = New Socket(Address.AddressFamily, SocketType.Dgram, ProtocolType.Udp)
            _socket.Bind(New System.Net.IPEndPoint(If(Address.AddressFamily = AddressFamily.InterNetworkV6, System.Net.IPAddress.IPv6Any, System.Net.IPAddress.Any), 0))
        End If
        Dim buffer(65535) As Byte
        For attempt = 0 To Math.Max(Retry, 0)
            _socket.SendTo(bytes, remote)
            Dim deadline = DateTime.UtcNow.AddMilliseconds(Timeout)
            Do
                Dim left = (deadline - DateTime.UtcNow).TotalMilliseconds
                If left <= 0 OrElse Not _socket.Poll(CInt(Math.Min(left * 1000, Integer.MaxValue)), SelectMode.SelectRead) Then Exit Do
                Dim from As System.Net.EndPoint = New System.Net.IPEndPoint(If(Address.AddressFamily = AddressFamily.InterNetworkV6, System.Net.IPAddress.IPv6Any, System.Net.IPAddress.Any), 0)
                Dim n As Integer
                Try
                    n = _socket.ReceiveFrom(buffer, from)
                Catch ex As SocketException
                    Continue Do ' e.g. an ICMP error for an earlier send; keep waiting
                End Try
                Dim reply As SnmpV2Packet
                Try
                    Dim data(n - 1) As Byte
                    Array.Copy(buffer, data, n)
                    reply = SnmpV2Packet.Decode(data)
                Catch ex As Exception
                    Continue Do ' not a v2c message this code can read
                End Try
                If reply.Pdu.RequestId = pdu.RequestId AndAlso reply.Pdu.Type = PduType.Response Then Return reply
            Loop
        Next
        Return Nothing
    End Function

    Public Sub Close()
        If _socket IsNot Nothing Then
            _socket.Close()
            _socket = Nothing
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub
End Class
