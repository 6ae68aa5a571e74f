' Deletes every file directly under the search-log backup folder whose creation time is earlier
' than pstDate. The caller must set pstDate before calling pDelMain.
Imports System.IO

Public Class clsDelFile
    ''' <summary>
    ''' Left unset, this is DateTime.MinValue. The comparison below is then never true, so nothing
    ''' is deleted.
    ''' </summary>
    Public pstDate As DateTime = Nothing

    Public Sub pDelMain()

        Dim strPath As String = basServerWatcher.pGetPath2SerchlogBackUp
        Dim datDel As DateTime = Now()
        Dim intIdxFile As Integer = 0
        Dim strFile As String = ""
        Dim datFile As DateTime = Nothing
        Dim intDelCnt As Integer = 0
        Dim strDelFile As String = ""

        datDel = pstDate

        ' The first exception ends the loop, so files after the one that failed stay in place.
        Try
            Dim arrFile() As String = System.IO.Directory.GetFiles(strPath)
            For intIdxFile = 0 To UBound(arrFile)
                strFile = arrFile(intIdxFile)
                datFile = File.GetCreationTime(strFile)

                '日付比較
                If datDel > datFile Then
                    File.Delete(strFile)
                    intDelCnt = intDelCnt + 1
                    System.Threading.Thread.Sleep(100)
                End If

            Next intIdxFile

        Catch ex As Exception
            strDelFile = "ファイル削除に失敗しました." & strFile & "." & ex.Message
        End Try
    End Sub
End Class
