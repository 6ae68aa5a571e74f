' A stand-in for the SnmpSharpNet library (not served on NuGet here): members the program calls only.
' This file holds the BER (ASN.1) encoding helpers and the two value types a request is built from,
' OctetString (the community) and Oid.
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

    Friend Function ReadSigned(content As Byte()) As Long
        If content.Length = 0 Then Return 0
        Dim v As Long = If((content(0) And &H80) <> 0, -1L, 0L)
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
            If count = 0 OrElse count > 4 Then Throw New FormatException("Unsupported BER length form.")
            length = 0
            For i = 1 To count
                length = (length << 8) Or Take()
            Next
        End If
        If length < 0 OrElse _pos + length > _data.Length Then Throw New FormatException("BER element runs past the end of the packet.")
        Dim content(length - 1) As Byte
        Array.Copy(_data, _pos, content, 0, length)
        _pos += length
        Return content
    End Function

    ''' <summary>Reads one element and checks its tag.</summary>
    Friend Function Read(expected As Byte) As Byte()
        Dim tag As Byte
        Dim content = ReadAny(tag)
        If tag <> expected Then Throw New FormatException(String.Format("Expected BER tag 0x{0:X2}, found 0x{1:X2}.", expected, tag))
        Return content
    End Function

    Private Function Take() As Byte
        If _pos >= _data.Length Then Throw New FormatException("Packet is truncated.")
        _pos += 1
        Return _data(_pos - 1)
    End Function
End Class

Public Class OctetString
    Private ReadOnly _data As Byte()

    Public Sub New(value As String)
        _data = Encoding.UTF8.GetBytes(value)
    End Sub

    Friend Function Encode() As Byte()
        Return Tlv(TagOctetString, _data)
    End Function
End Class

''' <summary>An object identifier, held in its BER content form.</summary>
Public Class Oid
    Private ReadOnly _content As Byte()

    ''' <summary>
    ''' Parses dotted text such as "1.3.6.1.2.1.1.1.0". The first two arcs share one
    ''' subidentifier (40 * first + second); each subidentifier is written in base 128, with the
    ''' high bit set on every byte but the last.
    ''' </summary>
    Public Sub New(value As String)
        Dim parts = value.Trim().TrimStart("."c).Split("."c)
        Dim ids(parts.Length - 1) As UInteger
        For i = 0 To parts.Length - 1
            If Not UInteger.TryParse(parts(i), ids(i)) Then Throw New ArgumentException("Invalid OID: " & value)
        Next
        If ids.Length < 2 OrElse ids(0) > 2UI OrElse (ids(0) < 2UI AndAlso ids(1) >= 40UI) Then
            Throw New ArgumentException("Invalid OID: " & value)
        End If
        Dim content As New List(Of Byte)
        For i = 1 To ids.Length - 1
            Dim v As ULong = If(i = 1, CULng(ids(0)) * 40UL + ids(1), CULng(ids(i)))
            Dim chunk As New List(Of Byte) From {CByte(v And &H7FUL)}
            v >>= 7
            While v > 0
                chunk.Insert(0, CByte((v And &H7FUL) Or &H80UL))
                v >>= 7
            End While
            content.AddRange(chunk)
        Next
        _content = content.ToArray()
    End Sub

    ''' <summary>An OID read from a reply, kept as received.</summary>
    Friend Sub New(content As Byte())
        _content = content
    End Sub

    Friend Function Encode() As Byte()
        Return Tlv(TagOid, _content)
    End Function
End Class
