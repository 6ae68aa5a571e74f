' Pauses while still pumping Windows Forms messages, and URL-decodes strings, falling back to the
' raw input on error.
Option Strict Off
Option Explicit On

Imports System.Net

Module basCommNet4
    Public Sub pSleepDoEvents(ByVal mSec As Long)
        Dim cnt As Long

        ' Sleeps in 10 ms slices, rounding up: 25 ms gives three passes (30 ms), and zero or
        ' negative input returns at once.
        For cnt = 0 To mSec - 1 Step 10
            System.Threading.Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub

    Public Function pURLDecode(ByVal strIn As String) As String

        ' Preset so any decoding exception returns the input unchanged.
        pURLDecode = strIn

        Try
            pURLDecode = System.Net.WebUtility.UrlDecode(strIn)
        Catch ex As System.Exception
        End Try

    End Function


End Module
