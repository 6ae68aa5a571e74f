' Shared helper module with VB-style string slicing and forgiving conversions of loosely typed
' values into numbers, booleans, date text and SQL literal text. It also expands short digit
' dates, filters file-name characters, and offers small system helpers for uptime, OS version,
' duplicate-process checks, SMTP sending and Jet connections. Most converters first pass the input
' through IsNull and fall back to 0, an empty string or a caller default instead of throwing. Date
' entry goes from pInDateNum2Date through pInDateHosei2String (padding) and pChkDateYMDNum
' (validation), which stores its status in the shared pRetVal.
Imports System.Net.Mail
Module basComm

    ''' <summary>
    ''' Module-wide status slot; pInDateNum2Date overwrites it with the pChkDateYMDNum result, so it
    ''' reflects whichever caller ran last.
    ''' </summary>
    Public pRetVal As retCode
    Public pRetMsgBox As MsgBoxResult = MsgBoxResult.No
    ''' <summary>
    ''' Both paths are built once, when the module is first used, by appending a fixed subfolder
    ''' name to the folder that basFile.pGetPath2AppData returns.
    ''' </summary>
    Public pPath2GalratecAppDataRoute As String = basFile.pGetPath2AppData() & "\Galratec"
    Public pPath2GalratecComm As String = basFile.pGetPath2AppData() & "\aldafenComm"

    ''' <summary>
    ''' VB互換関数
    ''' </summary>
    ''' <param name="stTarget"></param>
    ''' <param name="iLength"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Clamps instead of throwing: pLeft("abc", 5) returns "abc", while Substring alone would
        ' raise an out-of-range error.
        If iLength > stTarget.Length Then Return stTarget
        Return stTarget.Substring(0, iLength)
    End Function

    ''' <summary>
    ''' </summary>
    ''' <param name="stTarget"></param>
    ''' <param name="iStart">1スタート</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pMid(ByVal stTarget As String, ByVal iStart As Integer) As String
        ' iStart is 1-based like VB Mid, so pMid("abcdef", 3) gives "cdef"; a start past the end
        ' yields an empty string.
        If iStart > stTarget.Length Then Return String.Empty
        Return stTarget.Substring(iStart - 1)
    End Function

    ''' <summary>
    ''' VB互換関数
    ''' </summary>
    ''' <param name="stTarget"></param>
    ''' <param name="iStart">1スタート</param>
    ''' <param name="iLength"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pMid(ByVal stTarget As String, ByVal iStart As Integer, ByVal iLength As Integer) As String
        If iStart > stTarget.Length Then Return String.Empty
        ' When the requested span runs past the end, the rest is returned: pMid("abc", 2, 5) sees
        ' 2+5-1=6 > 3 and returns "bc".
        If iStart + iLength - 1 > stTarget.Length Then Return stTarget.Substring(iStart - 1)
        Return stTarget.Substring(iStart - 1, iLength)
    End Function

    ''' <summary>
    ''' VB互換関数
    ''' </summary>
    ''' <param name="stTarget"></param>
    ''' <param name="iLength"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then Return stTarget
        ' Takes the last iLength characters, e.g. pRight("abcdef", 2) starts at index 4 and
        ' returns "ef".
        Return stTarget.Substring(stTarget.Length - iLength)
    End Function

    ''' <summary>
    ''' Returns 0 for Nothing, empty or non-numeric input, so callers can use the result directly
    ''' without checking it first.
    ''' </summary>
    Public Function pcNumeric(ByVal varIn As Object) As Double
        Dim c As Double = 0
        If IsNothing(varIn) Then Return c
        If varIn.ToString = "" Then Return c
        If Not IsNumeric(varIn) Then Return c
        Try
            c = CDbl(varIn)
        Catch ex As Exception
            c = 0
        End Try
        Return c
    End Function

    ''' <summary>
    ''' True only when the value is non-empty and CDbl accepts it; a conversion error is caught and
    ''' reported as False.
    ''' </summary>
    Public Function pIsNumeric(ByVal varIn As Object) As Boolean
        Dim bol As Boolean = True
        Dim c As Double = 0
        If IsNothing(varIn) Then
            bol = False
        ElseIf varIn.ToString = "" Then
            bol = False
        Else
            Try
                c = CDbl(varIn)
            Catch ex As Exception
                Return False
            End Try
        End If
        Return bol
    End Function

    ''' <summary>
    ''' Checks that trimmed text is a single address octet, numeric and between 0 and 255 inclusive;
    ''' it returns retCode, not a Boolean.
    ''' </summary>
    Public Function pIpNum(ByVal strIn As String) As retCode
        Dim i As Integer = retCode.faile
        strIn = Trim(strIn)
        If strIn = "" Then Return i
        If Not IsNumeric(strIn) Then Return i
        If CDbl(strIn) > 255 Then Return i
        If CDbl(strIn) < 0 Then Return i
        i = retCode.ok
        Return i
    End Function

    Public Function pAddRightSpace(ByVal strIn As String, ByVal intLen As Integer) As String
        Dim i As Integer = 0
        Dim intCnt As Integer = 0
        Dim sb As New System.Text.StringBuilder
        ' The input is trimmed before padding, so the result is the trimmed text padded on the
        ' right to intLen; text already longer than intLen comes back trimmed but not cut.
        sb.Append(Trim(strIn))
        intCnt = intLen - Trim(strIn).Length
        If intCnt > 0 Then
            For i = 1 To intCnt
                sb.Append(" ")
            Next
        End If
        Return sb.ToString
    End Function

    Public Function pAddLeftSpace(ByVal strIn As String, ByVal intLen As Integer) As String
        Dim i As Integer = 0
        Dim intCnt As Integer = 0
        Dim rtnStr As String = strIn
        ' The pad count comes from the trimmed length, but the spaces are prefixed to the
        ' untrimmed input; no padding is added when the text already reaches intLen.
        intCnt = intLen - Trim(strIn).Length
        If intCnt > 0 Then
            For i = 1 To intCnt
                rtnStr = " " + rtnStr
            Next
        End If
        Return rtnStr
    End Function

    ''' <summary> NULLチェック
    ''' 戻り値 true : ture=NULL  false=NULL以外
    ''' </summary>
    ''' <param name="strIn"></param>
    ''' <param name="bolSpaceChk">true:space./ false.null だけ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function IsNull(ByVal strIn As Object, Optional ByVal bolSpaceChk As Boolean = True) As Boolean
        Try
            If IsNothing(strIn) Then Return True
            ' Dates are reported as non-null before the whitespace test, and with
            ' bolSpaceChk=False only Nothing and the empty string count as null.
            If strIn Is String.Empty Then Return True
            If IsDate(strIn) Then Return False
            If strIn.Trim() = "" And bolSpaceChk Then Return True
        Catch ex As Exception
            Return True
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns strDefault for Nothing or empty input, and also for whitespace-only input when
    ''' bolSpaceChk is True; otherwise it returns the trimmed text.
    ''' </summary>
    Public Function pIn2String(ByVal varIn As Object, Optional ByVal bolSpaceChk As Boolean = False, Optional ByVal strDefault As String = "") As String
        Dim s As String = strDefault
        If IsNothing(varIn) Then Return s
        If varIn.ToString = "" Then Return s
        If bolSpaceChk AndAlso IsNull(varIn, True) Then Return s
        s = Trim(varIn)
        Return s
    End Function

    Public Function pIsDate(ByVal varIn As Object, Optional ByVal bolSpaceChk As Boolean = True) As Boolean
        ' Nothing, empty and (by default) whitespace-only values are rejected before IsDate is
        ' asked.
        If IsNull(varIn, bolSpaceChk) Then Return False
        Return IsDate(varIn)
    End Function

    Public Function pIn2Number(ByVal varIn As Object) As Double
        Dim num As Double = 0
        If IsNothing(varIn) Then Return num
        If varIn.ToString = "" Then Return num
        Try
            num = CDbl(varIn)
        Catch ex As Exception
            ' Return False is converted to the Double 0, so unconvertible input yields 0, as
            ' Nothing and empty input do.
            Return False
        End Try
        Return num
    End Function

    Public Function pIn2Numeric(ByVal varIn As Object) As Double
        Return pIn2Number(varIn)
    End Function

    Public Function pIn2boolean(ByVal varIn As Object) As Boolean
        Dim num As Boolean = False
        If IsNull(varIn) Then Return num
        Try
            ' Any CBool failure is swallowed and the False default stays, so "abc" gives False
            ' instead of raising.
            num = CBool(varIn)
        Catch ex As Exception
        End Try
        Return num
    End Function

    Public Function pGetAppVersion() As String
        ' Reads the file version resource of the running assembly's file, not the assembly version
        ' attribute.
        Dim FileVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
        ' ファイルバージョン(文字列)
        Return FileVersion.FileVersion
    End Function

    '	function:	moji to moji を置き換える
    '------------------------------------------------------------------------
    Function pReplaceMoji2Moji(ByVal inMoji As String, ByVal beforeMoji As String, ByVal afterMoji As String, Optional ByVal bolRetry As Boolean = False) As String
        Dim lng_MojiSu As Integer
        Dim lngbf_MojiSu As Integer
        Dim lngaf_MojiSu As Integer
        Dim temp_Moji As String = ""
        Dim lngsakiP As Integer
        Dim lngrepP As Integer
        Dim lngRepCnt As Integer
        Dim i As Integer
        lng_MojiSu = 0
        lngbf_MojiSu = 0
        lngaf_MojiSu = 0
        lngsakiP = 0
        lngrepP = 0
        lngRepCnt = 0
        i = 0
        Do
            ' Guard that ends the retry loop even if each replacement keeps creating new
            ' occurrences.
            If i > 1000 Then
                Exit Do
            End If
            lng_MojiSu = Len(Trim(inMoji))
            ' A null or blank search string is treated as one character long so the scan position
            ' still advances.
            If IsNull(beforeMoji) Then
                lngbf_MojiSu = 1
            Else
                lngbf_MojiSu = Len(Trim(beforeMoji))
            End If
            lngaf_MojiSu = Len(Trim(afterMoji))
            lngsakiP = InStr(inMoji, beforeMoji)
            temp_Moji = ""
            If lngsakiP Then
                lngrepP = 1
                Do
                    lngsakiP = InStr(lngrepP, inMoji, beforeMoji)
                    If lngsakiP = 0 Then
                        Exit Do
                    End If
                    ' Appends the text between the previous match end and this match, then the
                    ' replacement; e.g. "a,b,c" with "," to "-" builds "a-" and then "a-b-".
                    temp_Moji = temp_Moji & Mid(inMoji, lngrepP, lngsakiP - lngrepP) & afterMoji
                    ' On the last match, the tail after it is appended ("c" in the example above,
                    ' giving "a-b-c"), and the inner loop ends.
                    If InStr(lngsakiP + lngbf_MojiSu, inMoji, beforeMoji) = 0 Then
                        If lng_MojiSu >= lngrepP + lngbf_MojiSu Then
                            temp_Moji = temp_Moji & Mid(inMoji, lngsakiP + lngbf_MojiSu)
                        End If
                        lngRepCnt = lngRepCnt + 1
                        Exit Do
                    End If
                    lngrepP = lngsakiP + lngbf_MojiSu
                Loop
            End If
            ' An empty rebuild means no match was found, so the original input is returned.
            If temp_Moji = "" Then
                temp_Moji = inMoji
                Exit Do
            Else
                If bolRetry = False Then
                    Exit Do
                Else
                    If InStr(temp_Moji, beforeMoji) <= 0 Then
                        Exit Do
                    Else
                        i = i + 1
                        inMoji = temp_Moji
                    End If
                End If
            End If
        Loop
        Return temp_Moji
    End Function

    Public Function pIn2YmdString(ByVal objIn As Object, Optional ByVal strFormat As String = "yyyy/MM/dd", Optional ByVal strDefault As String = "") As String
        Dim rtnStr As String = strDefault
        If IsNull(objIn) Then Return rtnStr
        Try
            ' Format applies the pattern to dates; if it throws, the caller's default is returned.
            rtnStr = Format(objIn, strFormat)
        Catch ex As Exception
        End Try
        Return rtnStr
    End Function

    ''' <summary>
    '''db文字列に変更
    ''' </summary>
    ''' <param name="varIn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pIn2StrDbNullK(ByVal varIn As Object, Optional ByVal strDefault As String = "") As String
        Dim s As String = "null"
        Try
            If IsNothing(varIn) Then
                If strDefault = "" Then
                    Return s
                End If
                s = "'" & strDefault & "'"
                Return s
            ElseIf varIn.ToString = "" Then
                If strDefault = "" Then
                    Return s
                End If
                s = "'" & strDefault & "'"
                Return s
            End If
            s = Trim(varIn)
            If InStr(s, "'") > 0 Then
                ' Single quotes inside the value are turned into periods so they cannot end the
                ' quoted literal early.
                s = Replace(s, "'", ".")
            End If
            s = "'" & s & "' "
        Catch ex As Exception
            If strDefault <> "" Then
                s = "'" & strDefault & "'"
            End If
        End Try
        Return s
    End Function

    ''' <summary>
    '''db文字列に変更
    ''' </summary>
    ''' <param name="varIn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pIn2NumDbNullK(ByVal varIn As Object) As String
        Dim s As String = "null"
        Try
            If IsNothing(varIn) Then Return s
            If varIn.ToString = "" Then Return s
            s = Trim(varIn.ToString)
        Catch ex As Exception
        End Try
        Return s
    End Function

    ''' <summary>
    ''' True when the text contains any of the nine characters that Windows forbids in file names;
    ''' null or blank input gives False.
    ''' </summary>
    Public Function pisNGAscii(ByVal objIn As Object) As Boolean
        If IsNull(objIn) Then Return False
        If InStr(objIn.ToString, "\") > 0 Then Return True
        If InStr(objIn.ToString, "/") > 0 Then Return True
        If InStr(objIn.ToString, ":") > 0 Then Return True
        If InStr(objIn.ToString, "*") > 0 Then Return True
        If InStr(objIn.ToString, "?") > 0 Then Return True
        If InStr(objIn.ToString, """") > 0 Then Return True
        If InStr(objIn.ToString, "<") > 0 Then Return True
        If InStr(objIn.ToString, ">") > 0 Then Return True
        If InStr(objIn.ToString, "|") > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Neutralises the same nine file-name characters, either as their full-width forms via StrConv
    ''' Wide or by replacing each with strConvM (a period by default); null input gives an empty
    ''' string.
    ''' </summary>
    Public Function pReplaceNGAscii(ByVal objIn As Object, Optional ByVal bolWide As Boolean = False, Optional ByVal strConvM As String = ".") As String
        Dim strSel As String = ""
        If IsNull(objIn) Then
            strSel = ""
        Else
            strSel = objIn.ToString
            If bolWide Then
                strSel = Replace(strSel, "\", StrConv("\", VbStrConv.Wide))
                strSel = Replace(strSel, "/", StrConv("/", VbStrConv.Wide))
                strSel = Replace(strSel, ":", StrConv(":", VbStrConv.Wide))
                strSel = Replace(strSel, "*", StrConv("*", VbStrConv.Wide))
                strSel = Replace(strSel, "?", StrConv("?", VbStrConv.Wide))
                strSel = Replace(strSel, """", StrConv("""", VbStrConv.Wide))
                strSel = Replace(strSel, "<", StrConv("<", VbStrConv.Wide))
                strSel = Replace(strSel, ">", StrConv(">", VbStrConv.Wide))
                strSel = Replace(strSel, "|", StrConv("|", VbStrConv.Wide))
            Else
                strSel = Replace(strSel, "\", strConvM)
                strSel = Replace(strSel, "/", strConvM)
                strSel = Replace(strSel, ":", strConvM)
                strSel = Replace(strSel, "*", strConvM)
                strSel = Replace(strSel, "?", strConvM)
                strSel = Replace(strSel, """", strConvM)
                strSel = Replace(strSel, "<", strConvM)
                strSel = Replace(strSel, ">", strConvM)
                strSel = Replace(strSel, "|", strConvM)
            End If
        End If
        Return strSel
    End Function

    ''' <summary>
    ''' Turns a date into the number yyyyMMdd, so the fourth month's first day of year Y becomes
    ''' Y*10000+401; non-dates give 0.
    ''' </summary>
    Public Function pIn2YmdNum(ByVal objIn As Object) As Double
        If IsNull(objIn) Then Return 0
        If Not IsDate(objIn) Then Return 0
        Dim d As Date = CDate(objIn)
        Try
            Return pIn2Numeric(Format(d, "yyyyMMdd"))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Swaps two variables in place; both parameters are ByRef.
    ''' </summary>
    Public Sub pSwapA2B(ByRef a As Object, ByRef b As Object)
        Dim temp As Object = Nothing
        temp = a
        a = b
        b = temp
    End Sub

    ''' <summary>
    ''' </summary>
    ''' <param name="objIn">判定対象</param>
    ''' <param name="dblFrom">以上</param>
    ''' <param name="dblTo">以下</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pChkNum2FromTo(ByVal objIn As Object, ByVal dblFrom As Double, ByVal dblTo As Double) As Boolean
        Dim Val As Double = 0
        If pIsNumeric(objIn) = False Then Return False
        Val = pIn2Numeric(objIn)
        ' Reversed bounds are swapped, so a range of 5 to 1 is checked the same as 1 to 5.
        If dblFrom > dblTo Then pSwapA2B(dblFrom, dblTo)
        Select Case Val
            ' Both ends are inclusive: 1 and 5 pass for a range of 1 to 5.
            Case dblFrom To dblTo
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Sends one plain-text message through the host in infM.Smtp on the client's default port;
    ''' infM is ByRef so that on failure the caller can read the error text, plus any inner
    ''' exception text, from infM.ErrMsg.
    ''' </summary>
    Public Function pSendMail(ByRef infM As pinfMail) As retCode
        Dim ms As New SmtpClient()
        Dim rtn As retCode = retCode.faile
        Try
            'SMTPサーバーを指定する.
            ms.Host = infM.Smtp
            '送信先, 送信元, 件名, 内容を指定してメールを送信する.
            ms.Send(infM.Mailfrom, infM.Mailto, infM.Subject, infM.Body)
            rtn = retCode.ok
        Catch ex As Exception
            If ex.InnerException IsNot Nothing Then
                infM.ErrMsg = ex.Message & vbCrLf & ex.InnerException.Message
            Else
                infM.ErrMsg = ex.Message & vbCrLf
            End If
        End Try
        ' The client is disposed after both success and a caught failure, because the exception is
        ' handled before this point.
        ms.Dispose()
        Return rtn
    End Function

    ''' <summary>
    ''' Appends strIn to rAdd, putting a CrLf between them when bolCrLF is set; an empty or
    ''' whitespace-only rAdd is replaced outright, so the result never starts with a line break.
    ''' </summary>
    Public Sub pAddString(ByVal strIn As String, ByRef rAdd As String, Optional ByVal bolCrLF As Boolean = False)
        If IsNull(rAdd) Then
            rAdd = strIn
        ElseIf bolCrLF = False Then
            rAdd = rAdd & strIn
        Else
            rAdd = rAdd & vbCrLf & strIn
        End If
    End Sub

    ''' <summary>
    ''' VBの関数をASCIIバイト単位に改造版　バックアップ
    ''' Mid関数
    ''' intStart スタートバイト位置
    ''' triLength 指定長         指定しない場合は 0
    ''' </summary>
    ''' <param name="str"></param>
    ''' <param name="Start"></param>
    ''' <param name="Length"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MidB(ByVal str As String, ByVal Start As Integer, Optional ByVal Length As Integer = 0) As String
        ' Cuts by Shift_JIS byte position instead of character position: single-byte characters
        ' count 1, full-width ones 2; Start is 1-based and a Length of 0 means to the end.
        If str = "" Then Return ""
        Dim tmp As Integer
        Dim tmpArray() As Byte
        ' tmp is the number of bytes from Start to the end, and a missing or oversized Length is
        ' clamped to it.
        tmp = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(str) - Start + 1
        If Length = 0 OrElse Length > tmp Then
            Length = tmp
        End If
        Dim retLen As Integer
        With System.Text.Encoding.GetEncoding("Shift-JIS")
            tmpArray = Array.CreateInstance(GetType(Byte), Length)
            Array.Copy(.GetBytes(str), Start - 1, tmpArray, 0, Length)
            str = .GetString(tmpArray)
            retLen = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(str) - Start + 1
            If Asc(Right(str, 1)) = 0 Then
                'NUL(Chr(0))が含まれていた場合、1文字とみなしている
                Return str.Substring(0, str.Length - 1)
            ElseIf Length = retLen - 1 Then
                'Lengthまでの中に全角文字が含まれており、全角の頭がNUL(Chr(0))とみなされている
                'VBのMidBの場合、最後を指している場合、全角の頭を含まず返しても良さそうである
                Return str.Substring(0, str.Length - 1)
            Else
                Return str
            End If
        End With
    End Function

    ''' <summary>
    ''' Fills in the current year for short month-day input: 3 digits get the year plus a leading 0
    ''' and 4 digits get the year; longer input is returned as text, and 1-2 digits give an empty
    ''' string.
    ''' </summary>
    Public Function pInDateHosei(ByVal objIn As Object) As String
        Dim strDay As String = ""
        Try
            If IsNull(objIn) Then Return strDay
            If Trim(objIn) = "" Then Return strDay
            If Len(objIn) > 4 Then
                strDay = objIn.ToString
            ElseIf Len(objIn) = 3 Then
                strDay = Year(Now()) & "0" & objIn
            ElseIf Len(objIn) = 4 Then
                strDay = Year(Now()) & objIn
            End If
        Catch ex As Exception
        End Try
        Return strDay
    End Function

    Public Function pInDateHosei2String(ByVal strDateNum As String) As String
        Dim rtnStr As String = strDateNum
        If IsNull(strDateNum) Then
            Return rtnStr
        ElseIf Trim(strDateNum) = "" Then
            Return rtnStr
        End If
        ' Only non-8-digit input is padded; lengths outside 3-7 are returned unchanged for
        ' pChkDateYMDNum to reject.
        If Len(strDateNum) <> 8 Then
            If Len(strDateNum) = 7 Then
                '2010401
                rtnStr = "2" & strDateNum
            ElseIf Len(strDateNum) = 6 Then
                '100401
                rtnStr = Mid(Format(Now, "yyyy"), 1, 2) & strDateNum
            ElseIf Len(strDateNum) = 5 Then
                '10401
                rtnStr = Mid(Format(Now, "yyyy"), 1, 3) & strDateNum
            ElseIf Len(strDateNum) = 4 Then
                '0401
                rtnStr = Year(Now()) & strDateNum
            ElseIf Len(strDateNum) = 3 Then
                '401
                rtnStr = Year(Now()) & "0" & strDateNum
            End If
        End If
        Return rtnStr
    End Function

    ''' <summary>
    '''  guiを変換用に使っています
    ''' </summary>
    ''' <param name="strDateNum"></param>
    ''' <param name="rDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pInDateNum2Date(ByVal strDateNum As String, ByRef rDate As Date) As retCode
        Dim rtn As retCode = retCode.faile
        ' rDate is set to a fixed fallback before any check, so callers always get a defined value
        ' even on failure.
        rDate = CDate("1980/01/01")
        If Len(strDateNum) <= 2 Then Return rtn '日付には不十分な長さ
        strDateNum = pInDateHosei2String(strDateNum)
        Dim strSel As String
        Dim strMsg As String = Nothing
        ' pRetVal is shared module state; strMsg is Nothing, so no message text is produced here.
        pRetVal = pChkDateYMDNum(strDateNum, strMsg)
        If pRetVal <> retCode.ok Then Return rtn
        ' After padding the string is yyyyMMdd, so positions 1-4, 5-6 and 7-8 are the year, month
        ' and day.
        strSel = Mid(strDateNum, 1, 4) & "/" & Mid(strDateNum, 5, 2) & "/" & Mid(strDateNum, 7, 2)
        If IsDate(strSel) Then
            rDate = CDate(strSel)
            rtn = retCode.ok
        End If
        Return rtn
    End Function

    Public Function pChkDateYMDNum(ByVal strDateNum As String, Optional ByRef rMsg As String = Nothing) As retCode
        Dim rtn As retCode = retCode.faile
        Dim strM As String = "正常"
        Dim day As String
        Dim mon As String
        Dim strYear As String
        If Not IsNumeric(strDateNum) Then
            strM = "数字以外が入力されています."
        ElseIf (LenB(strDateNum) <> Len(strDateNum)) Then
            strM = "全角数字が入力されています."
        ElseIf LenB(strDateNum) < 2 Then
            strM = "日付文字列として桁数が足りない."
        Else
            '短縮入力を考慮
            If Len(strDateNum) = 3 Then
                strDateNum = Year(Now()) & "0" & strDateNum
            End If
            If Len(strDateNum) = 4 Then
                strDateNum = Year(Now()) & strDateNum
            End If
            ' Six digits are taken as yyMMdd in the 2000s here, unlike pInDateHosei2String, which
            ' uses the current century.
            If Len(strDateNum) = 6 Then
                strDateNum = "20" & strDateNum
            End If
            strYear = Mid(strDateNum, 1, 4)
            mon = Mid(strDateNum, 5, 2)
            day = Mid(strDateNum, 7, 2)
            Dim str As String = strYear & "/" & mon & "/" & day
            If Not IsDate(str) Then
                strM = ("日付として正しくない.")
            Else
                rtn = retCode.ok
            End If
        End If
        ' The message is only written back when the caller passed a non-Nothing string; the
        ' default Nothing argument leaves it unset.
        If Not IsNothing(rMsg) Then rMsg = strM
        Return rtn
    End Function

    ''' <summary>
    ''' Counts Shift_JIS bytes of the trimmed value, e.g. two full-width characters give 4; null
    ''' input gives 0.
    ''' </summary>
    Public Function LenB(ByVal objIn As Object) As Integer
        If IsNull(objIn) Then Return 0
        Dim objstr As String = Trim(objIn)
        Return System.Text.Encoding.GetEncoding("shift-jis").GetByteCount(objstr)
    End Function

    ''' <summary>
    ''' Dates are formatted, other non-null values come back as their own text, and null gives an
    ''' empty string.
    ''' </summary>
    Public Function pIn2Date(ByVal varIn As Object, Optional ByVal strFormat As String = "yyyy/MM/dd") As String
        Dim strMsg As String
        If IsNull(varIn) Then
            strMsg = ""
        Else
            If Not IsDate(varIn) Then
                strMsg = CStr(varIn)
            Else
                strMsg = Format(varIn, strFormat)
            End If
        End If
        Return strMsg
    End Function

    Public Function pGetComputerName() As String
        Return System.Environment.MachineName
    End Function

    ''' <summary>
    ''' </summary>
    ''' <param name="strCmd">user/passsword@server DB</param>
    ''' <param name="rUser"></param>
    ''' <param name="rPass"></param>
    ''' <param name="rConn"></param>
    ''' <param name="rMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pInCommand2UserPassConnA(ByVal strCmd As String, ByRef rUser As String, ByRef rPass As String, ByRef rConn As String, ByRef rMsg As String) As retCode
        Dim rtn As retCode = retCode.ok
        Dim strary(0) As String
        rUser = ""
        rPass = ""
        rConn = ""
        rMsg = ""
        ' A leading @ means there is no user part.
        If InStr(strCmd, "@") = 1 Then
            rMsg = "引数に接続文字列が未設定のようです.:" & strCmd
        Else
            strary = Split(strCmd, "@")
            ' The input must split into exactly two parts around @; text with no @ or with several
            ' fails here.
            If UBound(strary) <> 1 Then
                rMsg = "引数が所定の書式になっていません.@ が多い:" & strCmd
            Else
                rConn = strary(1)
                If InStr(strary(0), "/") = 0 Then
                    rMsg = "引数が所定の書式になっていません./ なし:" & strCmd
                Else
                    strary = Split(strary(0), "/")
                    ' A password that itself contains / also fails, because the user part must
                    ' split into exactly two pieces.
                    If UBound(strary) <> 1 Then
                        rMsg = "引数が所定の書式になっていません./ が多い:" & strCmd
                    Else
                        rUser = strary(0)
                        rPass = strary(1)
                        ' The echoed argument hides the password behind asterisks.
                        Console.WriteLine(" 引数　　　　　." & rUser & "/****@" & rConn)
                        Console.WriteLine(" 分析　　　　　." & rUser & "/" & "****" & "@" & rConn)
                    End If
                End If
            End If
        End If
        If rMsg <> "" Then rtn = retCode.faile
        Return rtn
    End Function

    ''' <summary>
    ''' OSの再起動後の経過時間を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pGetSystemUpTime() As String
        Dim rtnStr As String = ""
        Try
            Dim pc As New System.Diagnostics.PerformanceCounter("System", "System Up Time")
            ' The first read of this counter is discarded because it can return 0; the second read
            ' gives the real uptime in seconds.
            pc.NextValue()
            Dim sysup As Single = pc.NextValue
            pc.Dispose()
            Dim ts As System.TimeSpan = TimeSpan.FromSeconds(sysup)
            ' Formats as days-hours:minutes, e.g. 90061 seconds becomes 01-01:01; a counter
            ' failure leaves an empty string.
            rtnStr = Format(ts.Days, "00") & "-" & Format(ts.Hours, "00") & ":" & Format(ts.Minutes, "00")
        Catch ex As Exception
        End Try
        Return rtnStr
    End Function

    ''' <summary>
    ''' OSが起動してからの分数
    ''' </summary>
    Public Function pGetSystemUpMinutes() As Long
        ' TickCount turns negative after about 24.9 days; masking the sign bit keeps the value
        ' non-negative, and integer division by 60000 gives whole minutes, so 3,600,000 ms gives
        ' 60.
        Return (Environment.TickCount And Integer.MaxValue) \ 60000
    End Function

    ''' <summary>
    ''' Jet で .mdb に接続する. Jet の無い環境では接続を作らずに failed を返す.
    ''' </summary>
    Public Function pOLEDBConnectDB(ByVal strFile As String, ByRef cn As System.Data.OleDb.OleDbConnection, ByVal strUser As String, ByVal strPass As String, Optional ByVal bolMsg As Boolean = True) As eRetCode
        Try
            ' Outside Windows NT the connection is never created and the thrown exception is
            ' turned into failed below.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Throw New PlatformNotSupportedException("Jet OLE DB はこの環境にありません.")
            cn = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFile & ";User ID=" & strUser & ";Jet OLEDB:Database Password=" & strPass & ";")
            cn.Open()
            Return eRetCode.ok
        Catch ex As Exception
            ' With bolMsg set, any error, including a failed Open, is also shown to the user in a
            ' message box.
            If bolMsg Then MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return eRetCode.failed
        End Try
    End Function

    Public Function pGetOSVersion(ByVal eReturn As eOsVerReturn) As String
        Dim strMsg As String = System.Environment.OSVersion.VersionString
        If eReturn = eOsVerReturn.rShort Then
            strMsg = UCase(strMsg)
            strMsg = Replace(strMsg, "SERVICE PACK", "Sp")
            ' The short form keeps what follows the first NT, e.g. a string of the form ... NT
            ' x.y.z gives " x.y.z"; if NT is missing, InStr returns 0 and only the first character
            ' is dropped.
            strMsg = Mid(strMsg, InStr(strMsg, "NT") + 2)
        End If
        Return strMsg
    End Function

    Public Enum eOsVerReturn
        rNormal = 0
        rShort = 1
    End Enum
    Public Enum eGetSave
        eGet = -1
        ''' <summary>
        ''' Takes the value 0, the next value after eGet's -1.
        ''' </summary>
        eSave
    End Enum

    ''' <summary>
    ''' 戻り値
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum retCode
        ok = 0
        faile = -1
        other = 2
    End Enum

    ''' <summary>
    ''' Separate status enum used by pOLEDBConnectDB; its members are not interchangeable with
    ''' retCode.
    ''' </summary>
    Public Enum eRetCode
        ok = 0
        failed = -1
    End Enum

    ''' <summary>
    ''' Appends strAdd to rArrange unless an equal element already exists, growing the array by one
    ''' with ReDim Preserve.
    ''' </summary>
    Public Sub pAddArrange2Moji(ByVal strAdd As String, ByRef rArrange() As String)
        Dim i As Integer = 0
        Dim intUbound As Integer = UBound(rArrange)
        Dim bolAllMatch As Boolean = False
        Dim bolNullMatch As Boolean = False
        If intUbound = -1 Then
            bolNullMatch = True
        Else
            For i = 0 To UBound(rArrange)
                If i = 0 Then
                    ' A null first element marks the array as unused, so the array is reset to one
                    ' slot and the other elements are dropped.
                    If IsNull(rArrange(i)) Then
                        bolNullMatch = True
                        bolAllMatch = False
                        Exit For
                    End If
                End If
                If strAdd = rArrange(i) Then
                    bolAllMatch = True
                    Exit For
                End If
            Next
        End If
        If bolAllMatch Then Exit Sub
        If bolNullMatch Then
            intUbound = 0
            ' Both the empty array (UBound -1) and the null-first case restart at index 0.
            ReDim rArrange(0)
        Else
            intUbound = intUbound + 1
            ReDim Preserve rArrange(intUbound)
        End If
        rArrange(intUbound) = strAdd
        Return
    End Sub

    ''' <summary>
    '''二重起動してはいけないアプリ用
    ''' </summary>
    ''' <returns>
    ''' ok起動されている
    ''' faile起動されていない
    ''' </returns>
    ''' <remarks></remarks>
    Public Function pAppPrevious() As retCode
        ' A count above 1 means another process with the same name is running besides this one; ok
        ' means already running.
        Dim selfName As String = System.Diagnostics.Process.GetCurrentProcess().ProcessName
        If System.Diagnostics.Process.GetProcessesByName(selfName).Length > 1 Then
            Return retCode.ok
        Else
            Return retCode.faile
        End If
    End Function

    ''' <summary>
    ''' </summary>
    ''' <param name="dblNum">四捨五入対象</param>
    ''' <param name="iDigits">小数点位置</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function pRound(ByVal dblNum As Double, ByVal iDigits As Integer) As Double
        ' Rounds half away from zero, unlike Math.Round's default of rounding half to even; a
        ' negative iDigits returns the value unchanged.
        If iDigits < 0 Then Return dblNum
        Dim iScala As Double = System.Math.Pow(10, iDigits)
        If dblNum > 0 Then
            ' E.g. 1.25 with 1 digit: 12.5+0.5=13, floored to 13, then divided by 10 gives 1.3.
            pRound = Math.Floor(dblNum * iScala + 0.5) / iScala
        Else
            ' Negative values mirror this: -1.25 gives Ceiling(-13)=-13, so -1.3.
            pRound = Math.Ceiling(dblNum * iScala - 0.5) / iScala
        End If
    End Function

    Public Structure pinfDbSetting
        Public strHostName As String
        Public strUserName As String
        Public strPassword As String
        Public strDBname As String
        Public lngPort As Long
    End Structure

    ''' <summary>
    ''' Mail settings passed ByRef to pSendMail, which reads Smtp, Mailfrom, Mailto, Subject and
    ''' Body and writes ErrMsg on failure.
    ''' </summary>
    Public Structure pinfMail
        Public Smtp As String
        '設定ファイルから取得
        Public Mailfrom As String
        '送信元
        Public Mailto As String
        '送信先メールアドレス
        Public Subject As String
        '件名
        Public Body As String
        '内容
        Public File As String
        '不具合SSファイル
        Public ErrMsg As String
        'エラーメッセージ
        Public bolInfErr As Boolean
        'KONプログラムでのエラー
        Public bolSendAll As Boolean
        Public tempFileSMTPSetting As String '一時ファイル保存先Smtp Setting file
        Public tempFileMailList As String '一時ファイル保存先Mail List file
    End Structure

End Module
