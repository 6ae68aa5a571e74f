' A stand-in for the SnmpSharpNet library (not served on NuGet here): members the program calls only.
' This file holds the request side: variable bindings, the PDU, the v2c packet and UdpTarget,
' which sends a BER-encoded SNMP v2c request over UDP and decodes the reply.
Option Strict On

Imports System.Collections
Imports System.Collections.Generic
Imports System.Net
Imports System.Net.Sockets

''' <summary>Each value is the number an SNMP message carries in its version field.</summary>
Public Enum SnmpVersion
    Ver2 = 1
End Enum

''' <summary>PDU types; each value is the BER tag of that PDU.</summary>
Public Enum PduType
    Response = &HA2
    GetBulk = &HA5
End Enum

''' <summary>
''' One variable binding: an OID and its value, kept as the value's BER tag and raw content
''' (Null in a request).
''' </summary>
Public Class Vb
    Private ReadOnly _oid As Oid
    Private ReadOnly _valueTag As Byte
    Private ReadOnly _value As Byte()

    Friend Sub New(oid As Oid, valueTag As Byte, value As Byte())
        _oid = oid
        _valueTag = valueTag
        _value = value
    End Sub

    Friend Function Encode() As Byte()
        Return Tlv(TagSequence, Concat({_oid.Encode(), Tlv(_valueTag, _value)}))
    End Function
End Class

Public Class VbCollection
    Implements IEnumerable(Of Vb)
    Private ReadOnly _items As New List(Of Vb)

    ''' <summary>Adds a binding for oid with a Null value, as a request carries it.</summary>
    Public Sub Add(oid As Oid)
        _items.Add(New Vb(oid, TagNull, New Byte() {}))
    End Sub

    Friend Sub Add(vb As Vb)
        _items.Add(vb)
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of Vb) Implements IEnumerable(Of Vb).GetEnumerator
        Return _items.GetEnumerator()
    End Function

    Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

''' <summary>
''' A PDU. A GetBulk request sends NonRepeaters and MaxRepetitions in the places where a
''' response carries error-status and error-index.
''' </summary>
Public Class Pdu
    Public Sub New(type As PduType)
        Me.Type = type
    End Sub

    Friend ReadOnly Property Type As PduType
    Friend Property RequestId As Integer
    Public Property NonRepeaters As Integer
    Public Property MaxRepetitions As Integer
    Public ReadOnly Property VbList As New VbCollection()

    Friend Function Encode() As Byte()
        Dim bindings As New List(Of Byte())
        For Each v In VbList
            bindings.Add(v.Encode())
        Next
        Return Tlv(CByte(Type), Concat({
            Tlv(TagInteger, SignedContent(RequestId)),
            Tlv(TagInteger, SignedContent(NonRepeaters)),
            Tlv(TagInteger, SignedContent(MaxRepetitions)),
            Tlv(TagSequence, Concat(bindings))}))
    End Function

    ''' <summary>
    ''' Reads a PDU from a reply. Error-status and error-index are read past: the program looks
    ''' only at the bindings.
    ''' </summary>
    Friend Shared Function Decode(tag As Byte, content As Byte()) As Pdu
        Dim r As New BerReader(content)
        Dim p As New Pdu(CType(tag, PduType))
        p.RequestId = CInt(ReadSigned(r.Read(TagInteger)))
        r.Read(TagInteger) ' error-status
        r.Read(TagInteger) ' error-index
        Dim list As New BerReader(r.Read(TagSequence))
        While Not list.AtEnd
            Dim vb As New BerReader(list.Read(TagSequence))
            Dim name As New Oid(vb.Read(TagOid))
            Dim valueTag As Byte
            Dim valueContent = vb.ReadAny(valueTag)
            p.VbList.Add(New Vb(name, valueTag, valueContent))
        End While
        Return p
    End Function
End Class

''' <summary>The community to send. Version has to be set to Ver2 before a request.</summary>
Public Class AgentParameters
    Public Sub New(community As OctetString)
        Me.Community = community
    End Sub

    Friend ReadOnly Property Community As OctetString
    Public Property Version As SnmpVersion
End Class

''' <summary>An SNMP v2c message: version, community and one PDU.</summary>
Public Class SnmpV2Packet
    Private Sub New(pdu As Pdu)
        Me.Pdu = pdu
    End Sub

    Public ReadOnly Property Pdu As Pdu

    Friend Shared Function Encode(community As OctetString, pdu As Pdu) As Byte()
        Return Tlv(TagSequence, Concat({
            Tlv(TagInteger, SignedContent(SnmpVersion.Ver2)),
            community.Encode(),
            pdu.Encode()}))
    End Function

    ''' <summary>Reads a v2c message; anything else throws FormatException.</summary>
    Friend Shared Function Decode(data As Byte()) As SnmpV2Packet
        Dim msg As New BerReader(New BerReader(data).Read(TagSequence))
        If ReadSigned(msg.Read(TagInteger)) <> SnmpVersion.Ver2 Then Throw New FormatException("Not an SNMP v2c message.")
        msg.Read(TagOctetString) ' community
        Dim tag As Byte
        Dim content = msg.ReadAny(tag)
        Return New SnmpV2Packet(Pdu.Decode(tag, content))
    End Function
End Class

''' <summary>An SNMP agent at an address and UDP port, with a timeout (ms) and a retry count.</summary>
Public Class UdpTarget
    Private Shared ReadOnly _random As New Random()
    Private ReadOnly _remote As IPEndPoint
    Private ReadOnly _timeout As Integer
    Private ReadOnly _retry As Integer
    Private _socket As Socket

    Public Sub New(address As IPAddress, port As Integer, timeout As Integer, retry As Integer)
        _remote = New IPEndPoint(address, port)
        _timeout = timeout
        _retry = retry
    End Sub

    ''' <summary>
    ''' Sends the PDU with the community of param and waits for the response with the same
    ''' request id. Each of the 1 + retry attempts waits timeout ms. No answer at all returns
    ''' Nothing.
    ''' </summary>
    Public Function Request(pdu As Pdu, param As AgentParameters) As SnmpV2Packet
        If param.Version <> SnmpVersion.Ver2 Then Throw New NotSupportedException("This stand-in speaks SNMP v2c only.")
        SyncLock _random
            pdu.RequestId = _random.Next(1, Integer.MaxValue)
        End SyncLock
        Dim bytes = SnmpV2Packet.Encode(param.Community, pdu)
        Dim anyAddress = If(_remote.AddressFamily = AddressFamily.InterNetworkV6, IPAddress.IPv6Any, IPAddress.Any)
        If _socket Is Nothing Then
            _socket = New Socket(_remote.AddressFamily, SocketType.Dgram, ProtocolType.Udp)
            _socket.Bind(New IPEndPoint(anyAddress, 0))
        End If
        Dim buffer(65535) As Byte
        For attempt = 0 To Math.Max(_retry, 0)
            _socket.SendTo(bytes, _remote)
            Dim deadline = DateTime.UtcNow.AddMilliseconds(_timeout)
            Do
                Dim left = (deadline - DateTime.UtcNow).TotalMilliseconds
                If left <= 0 OrElse Not _socket.Poll(CInt(Math.Min(left * 1000, Integer.MaxValue)), SelectMode.SelectRead) Then Exit Do
                Dim from As EndPoint = New IPEndPoint(anyAddress, 0)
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
End Class
