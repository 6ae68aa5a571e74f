' A stand-in for the SnmpSharpNet library (not served on NuGet here): members the program calls only.
' This file holds the BER (ASN.1) encoding helpers and the SNMP value types that a reply can carry.
Option Strict On

Imports System.Collections.Generic
Imports System.Text

''' <summary>BER tag-length-value helpers used by the SNMP message code.</summary>
Friend Module Ber
    Friend Const TagInteger As Byte = &H2
    Friend Const TagOctetString As Byte = &H4
    Friend Const TagNull As Byte = &H5
    Friend Const TagOid As Byte = &H6
    Friend Const TagSequence As Byte = &H30
    Friend Const TagIpAddress As Byte = &H40
    Friend Const TagCounter32 As Byte = &H41
    Friend Const TagGauge32 As Byte = &H42
    Friend Const TagTimeTicks As Byte = &H43
    Friend Const TagCounter64 As Byte = &H46
    Friend Const TagNoSuchObject As Byte = &H80
    Friend Const TagNoSuchInstance As Byte = &H81
    Friend Const TagEndOfMibView As Byte = &H82

    Friend Function Tlv(tag As Byte, content As Byte()) As Byte()
        Dim result As New List(Of Byte) From {tag}
        Dim n As Integer = content.Length
        If n < &H80 Then
            result.Add(CByte(n))
        Else
            Dim lenBytes As New List(Of Byte)
            While n > 0
                lenBytes.Insert(0, CByte(n And &HFF))
                n >>= 8
            End While
            result.Add(CByte(&H80 Or lenBytes.Count))
            result.AddRange(lenBytes)
        End If
        result.AddRange(content)
        Return result.ToArray()
    End Function

    Friend Function Concat(parts As IEnumerable(Of Byte())) As Byte()
        Dim all As New List(Of Byte)
        For Each p In parts
            all.AddRange(p)
        Next
        Return all.ToArray()
    End Function

    ''' <summary>Shortest two's complement form of a signed value.</summary>
    Friend Function SignedContent(value As Long) As Byte()
        Dim b As New List(Of Byte)
        Do
            b.Insert(0, CByte(value And &HFF))
            value >>= 8
        Loop Until (value = 0 AndAlso (b(0) And &H80) = 0) OrElse (value = -1 AndAlso (b(0) And &H80) <> 0)
        Return b.ToArray()
    End Function

    ''' <summary>Unsigned value, with a leading zero byte when the top bit is set.</summary>
    Friend Function UnsignedContent(value As ULong) As Byte()
        Dim b As New List(Of Byte)
        Do
            b.Insert(0, CByte(value And &HFFUL))
            value >>= 8
        Loop Until value = 0UL
        If (b(0) And &H80) <> 0 Then b.Insert(0, 0)
        Return b.ToArray()
    End Function

    Friend Function ReadSigned(content As Byte()) As Long
        If content.Length = 0 Then Return 0
        Dim v As Long = If((content(0) And &H80) <> 0, -1L, 0L)
        For Each x In content
            v = (v << 8) Or x
        Next
        Return v
    End Function

    Friend Function ReadUnsigned(content As Byte()) As ULong
        Dim v As ULong = 0
        For Each x In content
            v = (v << 8) Or x
        Next
        Return v
    End Function
End Module

''' <summary>Reads BER elements one after another from a byte range.</summary>
Friend Class BerReader
    Private ReadOnly _data As Byte()
    Private _pos As Integer

    Friend Sub New(data As Byte())
        _data = data
    End Sub

    Friend ReadOnly Property AtEnd As Boolean
        Get
            Return _pos >= _data.Length
        End Get
    End Property

    ''' <summary>Reads one element; returns its content and gives its tag.</summary>
    Friend Function ReadAny(ByRef tag As Byte) As Byte()
        tag = Take()
        Dim first As Integer = Take()
        Dim length As Integer = first
        If first >= &H80 Then
            Dim count As Integer = first And &H7F
            If count = 0 OrElse count > 4 Then Throw New SnmpException("Unsupported BER length form.")
            length = 0
            For i = 1 To count
                length = (length << 8) Or Take()
            Next
        End If
        If length < 0 OrElse _pos + length > _data.Length Then Throw New SnmpException("BER element runs past the end of the packet.")
        Dim content(length - 1) As Byte
        Array.Copy(_data, _pos, content, 0, length)
        _pos += length
        Return content
    End Function

    ''' <summary>Reads one element and checks its tag.</summary>
    Friend Function Read(expected As Byte) As Byte()
        Dim tag As Byte
        Dim content = ReadAny(tag)
        If tag <> expected Then Throw New SnmpException(String.Format("Expected BER tag 0x{0:X2}, found 0x{1:X2}.", expected, tag))
        Return content
    End Function

    Private Function Take() As Byte
        If _pos >= _data.Length Then Throw New SnmpException("Packet is truncated.")
        _pos += 1
        Return _data(_pos - 1)
    End Function
End Class

''' <summary>Base of every SNMP value. Type is the BER tag of the value.</summary>
Public MustInherit Class AsnType
    Private ReadOnly _type As Byte

    Protected Sub New(type As Byte)
        _type = type
    End Sub

    Public ReadOnly Property Type As Byte
        Get
            Return _type
        End Get
    End Property

    Friend MustOverride Function EncodeContent() As Byte()

    Friend Function Encode() As Byte()
        Return Tlv(_type, EncodeContent())
    End Function

    ''' <summary>Builds the value type that matches a tag read from a reply.</summary>
    Friend Shared Function Decode(tag As Byte, content As Byte()) As AsnType
        Select Case tag
            Case TagInteger : Return New Integer32(CInt(ReadSigned(content)))
            Case TagOctetString : Return New OctetString(content)
            Case TagNull, TagNoSuchObject, TagNoSuchInstance, TagEndOfMibView : Return New Null(tag)
            Case TagOid : Return Oid.FromContent(content)
            Case TagIpAddress : Return New IpAddress(content)
            Case TagCounter32 : Return New Counter32(CUInt(ReadUnsigned(content) And &HFFFFFFFFUL))
            Case TagGauge32 : Return New Gauge32(CUInt(ReadUnsigned(content) And &HFFFFFFFFUL))
            Case TagTimeTicks : Return New TimeTicks(CUInt(ReadUnsigned(content) And &HFFFFFFFFUL))
            Case TagCounter64 : Return New Counter64(ReadUnsigned(content))
            Case Else : Return New OctetString(content, tag) ' Opaque and anything else: raw bytes
        End Select
    End Function
End Class

Public Class OctetString
    Inherits AsnType
    Private ReadOnly _data As Byte()

    Public Sub New()
        Me.New(New Byte() {})
    End Sub

    Public Sub New(value As String)
        Me.New(Encoding.UTF8.GetBytes(If(value, "")))
    End Sub

    Public Sub New(data As Byte())
        Me.New(data, TagOctetString)
    End Sub

    Friend Sub New(data As Byte(), tag As Byte)
        MyBase.New(tag)
        _data = CType(data.Clone(), Byte())
    End Sub

    Public ReadOnly Property Length As Integer
        Get
            Return _data.Length
        End Get
    End Property

    Public Function ToArray() As Byte()
        Return CType(_data.Clone(), Byte())
    End Function

    Friend Overrides Function EncodeContent() As Byte()
        Return _data
    End Function

    ''' <summary>The text when every byte is printable, otherwise the bytes in hex.</summary>
    Public Overrides Function ToString() As String
        For Each b In _data
            If (b < &H20 AndAlso b <> 9 AndAlso b <> 10 AndAlso b <> 13) OrElse b = &H7F Then
                Return BitConverter.ToString(_data).Replace("-", " ")
            End If
        Next
        Return Encoding.UTF8.GetString(_data)
    End Function
End Class

Public Class Oid
    Inherits AsnType
    Private ReadOnly _ids As UInteger()

    Public Sub New(value As String)
        MyBase.New(TagOid)
        Dim parts = value.Trim().TrimStart("."c).Split("."c)
        ReDim _ids(parts.Length - 1)
        For i = 0 To parts.Length - 1
            If Not UInteger.TryParse(parts(i), _ids(i)) Then Throw New ArgumentException("Invalid OID: " & value)
        Next
        If _ids.Length < 2 OrElse _ids(0) > 2UI OrElse (_ids(0) < 2UI AndAlso _ids(1) >= 40UI) Then
            Throw New ArgumentException("Invalid OID: " & value)
        End If
    End Sub

    Public Sub New(ids As UInteger())
        MyBase.New(TagOid)
        _ids = CType(ids.Clone(), UInteger())
    End Sub

    Friend Shared Function FromContent(content As Byte()) As Oid
        Dim ids As New List(Of UInteger)
        Dim v As ULong = 0
        For Each b In content
            v = (v << 7) Or CULng(b And &H7F)
            If (b And &H80) = 0 Then
                If ids.Count = 0 Then
                    Dim first As ULong = Math.Min(v \ 40UL, 2UL)
                    ids.Add(CUInt(first))
                    ids.Add(CUInt(v - first * 40UL))
                Else
                    ids.Add(CUInt(v And &HFFFFFFFFUL))
                End If
                v = 0
            End If
        Next
        Return New Oid(ids.ToArray())
    End Function

    Public ReadOnly Property Length As Integer
        Get
            Return _ids.Length
        End Get
    End Property

    Public Function ToArray() As UInteger()
        Return CType(_ids.Clone(), UInteger())
    End Function

    Friend Overrides Function EncodeContent() As Byte()
        Dim result As New List(Of Byte)
        For i = 1 To _ids.Length - 1
            Dim v As ULong = If(i = 1, CULng(_ids(0)) * 40UL + _ids(1), CULng(_ids(i)))
            Dim chunk As New List(Of Byte) From {CByte(v And &H7FUL)}
            v >>= 7
            While v > 0
                chunk.Insert(0, CByte((v And &H7FUL) Or &H80UL))
                v >>= 7
            End While
            result.AddRange(chunk)
        Next
        Return result.ToArray()
    End Function

    Public Overrides Function ToString() As String
        Return String.Join(".", _ids)
    End Function
End Class

Public Class Integer32
    Inherits AsnType

    Public Sub New(value As Integer)
        MyBase.New(TagInteger)
        Me.Value = value
    End Sub

    Public ReadOnly Property Value As Integer

    Friend Overrides Function EncodeContent() As Byte()
        Return SignedContent(Value)
    End Function

    Public Overrides Function ToString() As String
        Return Value.ToString()
    End Function
End Class

''' <summary>Base of the 32-bit unsigned types Counter32, Gauge32 and TimeTicks.</summary>
Public MustInherit Class UInteger32
    Inherits AsnType

    Protected Sub New(type As Byte, value As UInteger)
        MyBase.New(type)
        Me.Value = value
    End Sub

    Public ReadOnly Property Value As UInteger

    Friend Overrides Function EncodeContent() As Byte()
        Return UnsignedContent(Value)
    End Function

    Public Overrides Function ToString() As String
        Return Value.ToString()
    End Function
End Class

Public Class Counter32
    Inherits UInteger32
    Public Sub New(value As UInteger)
        MyBase.New(TagCounter32, value)
    End Sub
End Class

Public Class Gauge32
    Inherits UInteger32
    Public Sub New(value As UInteger)
        MyBase.New(TagGauge32, value)
    End Sub
End Class

''' <summary>Hundredths of a second; ToString shows them as days, hours, minutes, seconds, ms.</summary>
Public Class TimeTicks
    Inherits UInteger32
    Public Sub New(value As UInteger)
        MyBase.New(TagTimeTicks, value)
    End Sub

    Public Overrides Function ToString() As String
        Dim t = TimeSpan.FromMilliseconds(CDbl(Value) * 10)
        Return String.Format("{0}d {1}h {2}m {3}s {4}ms", t.Days, t.Hours, t.Minutes, t.Seconds, t.Milliseconds)
    End Function
End Class

Public Class Counter64
    Inherits AsnType

    Public Sub New(value As ULong)
        MyBase.New(TagCounter64)
        Me.Value = value
    End Sub

    Public ReadOnly Property Value As ULong

    Friend Overrides Function EncodeContent() As Byte()
        Return UnsignedContent(Value)
    End Function

    Public Overrides Function ToString() As String
        Return Value.ToString()
    End Function
End Class

Public Class IpAddress
    Inherits AsnType
    Private ReadOnly _data As Byte()

    Public Sub New(data As Byte())
        MyBase.New(TagIpAddress)
        _data = CType(data.Clone(), Byte())
    End Sub

    Friend Overrides Function EncodeContent() As Byte()
        Return _data
    End Function

    Public Overrides Function ToString() As String
        Return String.Join(".", _data)
    End Function
End Class

''' <summary>
''' Null, and also the v2 exceptions noSuchObject (0x80), noSuchInstance (0x81) and
''' endOfMibView (0x82), which carry no content either; Type tells them apart.
''' </summary>
Public Class Null
    Inherits AsnType

    Public Sub New()
        MyBase.New(TagNull)
    End Sub

    Friend Sub New(tag As Byte)
        MyBase.New(tag)
    End Sub

    Friend Overrides Function EncodeContent() As Byte()
        Return New Byte() {}
    End Function

    Public Overrides Function ToString() As String
        Select Case Type
            Case TagNoSuchObject : Return "noSuchObject"
            Case TagNoSuchInstance : Return "noSuchInstance"
            Case TagEndOfMibView : Return "endOfMibView"
            Case Else : Return "Null"
        End Select
    End Function
End Class
