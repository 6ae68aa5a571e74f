Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices

Module basFTP
    'FTP　Wininet.dllへのdeclareが必要。
    Private Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" _
      (ByVal sAgent As String, ByVal lAccessType As Integer, ByVal sProxyName As String, _
      ByVal sProxyBypass As String, ByVal lFlags As Integer) As Integer

    ''' <summary>
    ''' Returns a connection handle opened under the session handle from InternetOpen. Zero means
    ''' failure, and the callers then read the reason from Err.LastDllError, which VB Declare
    ''' statements fill after the call.
    ''' </summary>
    Private Declare Function InternetConnect Lib "wininet.dll" Alias _
      "InternetConnectA" (ByVal hInternetSession As Integer, ByVal sServerName As String, _
      ByVal nServerPort As Integer, ByVal sUsername As String, ByVal sPassword As String, _
      ByVal lService As Integer, ByVal lFlags As Integer, ByVal lContext As Integer) As Integer

    Private Declare Function InternetCloseHandle Lib "wininet.dll" _
      (ByVal hInet As Integer) As Integer

    ''' <summary>
    ''' Changing the server's current directory lets the later FtpGetFile or FtpPutFile call use a
    ''' bare file name. The API functions call it only when FileToIsFolder splits a folder off
    ''' FileServer.
    ''' </summary>
    Private Declare Function FtpSetCurrentDirectory Lib "wininet.dll" _
      Alias "FtpSetCurrentDirectoryA" (ByVal hFtpSession As Integer, _
      ByVal lpszDirectory As String) As Integer

    Private Declare Function FtpGetCurrentDirectory Lib "wininet.dll" _
      Alias "FtpGetCurrentDirectoryA" (ByVal hFtpSession As Integer, ByVal lpszCurrentDirectory As _
      String, ByRef lpdwCurrentDirectory As Integer) As Integer

    Private Declare Function FtpCreateDirectory Lib "wininet.dll" _
      Alias "FtpCreateDirectoryA" (ByVal hFtpSession As Integer, _
      ByVal lpszDirectory As String) As Integer

    Private Declare Function FtpRemoveDirectory Lib "wininet.dll" _
      Alias "FtpRemoveDirectoryA" (ByVal hFtpSession As Integer, _
      ByVal lpszDirectory As String) As Integer

    Private Declare Function FtpFindFirstFile Lib "wininet.dll" _
      Alias "FtpFindFirstFileA" (ByVal hFtpSession As Integer, _
      ByVal lpszSearchFile As String, ByRef lpFindFileData As WIN32_FIND_DATA, _
      ByVal dwFlags As Integer, ByVal dwContent As Integer) As Integer

    Private Declare Function InternetFindNextFile Lib "wininet.dll" _
      Alias "InternetFindNextFileA" _
      (ByVal hFind As Integer, ByRef lpvFindData As WIN32_FIND_DATA) As Integer

    Private Declare Function FtpGetFile Lib "wininet.dll" _
       Alias "FtpGetFileA" (ByVal hFtpSession As Integer, _
      ByVal lpszRemoteFile As String, ByVal lpszNewFile As String, _
      ByVal fFailIfExists As Boolean, ByVal dwFlagsAndAttributes As Integer, _
      ByVal dwFlags As Integer, ByVal dwContext As Integer) As Integer

    Private Declare Function FtpPutFile Lib "wininet.dll" _
      Alias "FtpPutFileA" (ByVal hFtpSession As Integer, _
      ByVal lpszLocalFile As String, ByVal lpszRemoteFile As String, _
      ByVal dwFlags As Integer, ByVal dwContext As Integer) As Integer

    Private Declare Function FtpRenameFile Lib "wininet.dll" _
      Alias "FtpRenameFileA" (ByVal hFtpSession As Integer, _
      ByVal lpszExisting As String, ByVal lpszNew As String) As Integer

    Private Declare Function FtpDeleteFile Lib "wininet.dll" _
      Alias "FtpDeleteFileA" (ByVal hFtpSession As Integer, _
      ByVal lpszFileName As String) As Integer

    ''' <summary>
    ''' SetErrAndRaise calls this twice. The first call has no buffer and learns the length of the
    ''' server's last response text; the second call passes a buffer of that size to receive the
    ''' text.
    ''' </summary>
    Private Declare Function InternetGetLastResponseInfo Lib "wininet.dll" Alias _
      "InternetGetLastResponseInfoA" (ByRef lpdwError As Integer, ByVal lpszBuffer As String, ByRef _
      lpdwBufferLength As Integer) As Integer

    ''' <summary>
    ''' Outcome codes written into pInfFtp.eStatus. pFTPGetFileToLocal sets e01ok on success and
    ''' e09Error when the download throws.
    ''' </summary>
    Public Enum einfFTPgetStatus
        e00Initial = 0
        e01ok = 1
        e05Local = 5
        e07NoFile = 7
        e09Error = 9

    End Enum
    ''' <summary>
    ''' Carries connection settings in and per-file results out. The API-based functions take it by
    ''' value, so their edits to FileServer stay local. pFTPGetFileToLocal and pFTPGetFileToLocalA
    ''' take it ByRef and write the download flag back to the caller, and pFTPGetFileToLocal also
    ''' writes times and status.
    ''' </summary>
    Public Structure pInfFtp
        Public ServerName As String                 'Ｓｅｒｖｅｒ名(www.google.com)ftp://http:は不要
        Public UserName As String                   'UserName
        Public PassWord As String                   'PassWord
        Public FolderServer As String               'サーバのFolder
        Public FolderLocal As String                'ローカルPCのFolder
        ''' <summary>
        ''' The file name on the server. When FileToIsFolder is True, the API functions treat the
        ''' text before the first dot as a folder and the rest as the file name.
        ''' </summary>
        Public FileServer As String                 'サーバのFile
        Public FileLocalFull As String              'ローカルのFileFull
        Public FileLocalNm As String                'ローカルのFileNm
        Public GetModeIsAscii As Boolean            'ファイル取得モード Ascii=True Binary:False
        Public CacheOn As Boolean                   'キャッシュモード
        ''' <summary>
        ''' Turns on the split of FileServer at its first dot in pFtpGetFileAPI and pFtpPutFileAPI.
        ''' </summary>
        Public FileToIsFolder As Boolean            'FolderSystem
        Public bolDownLoadOK As Boolean             'ダウンロード 正常終了
        Public bolFileLocalExistence As Boolean     'ローカルに同一ファイル名があるか
        Public datDownloadSt As DateTime            'DownLoad 開始時間
        Public datDownloadEnd As DateTime           'DownLoad 終了時間
        ''' <summary>
        ''' Whole seconds between datDownloadSt and datDownloadEnd. pFTPGetFileToLocal sets it
        ''' whether the download succeeded or failed.
        ''' </summary>
        Public intDownloadSecond As Integer         '所要時間
        Public strServerLine As String              'ServerのLine
        Public strServerDate As String              'Serverファイルの日付
        Public strServerTime As String              'Serverファイルの時間
        Public dblServerFileSize As Double          'Serverファイルの容量
        Public eStatus As einfFTPgetStatus          '正常終了後のStatus
        Public strMsgErr As String                  '正常終了後のMsg
        ''' <summary>
        ''' When True, pFTPGetFileToLocal joins strServerDate and strServerTime with a space. If the
        ''' result passes pIsDate, it is stamped on the downloaded local file.
        ''' </summary>
        Public bolReplaceLocalFileDate As Boolean   'ローカルの最終更新日にserverの日付を設定する
        Public FileLocalChangeNm As String          'ローカルでstring.Format("{0}{1:00}{2:00}.txt",intY,intM,intD)
        Public FileLocalChangeTime As String        'ローカルでstring.Format("{0:00}{1:00}",intH,intM)
        Public intIntervalMinute As Integer         'ローカルの最終更新日がｎ分より古かったら再ダウンロード（時間を超過）
    End Structure
    ''' <summary>
    ''' One entry per non-directory name from the server's NLST listing. pFTPGetFileList builds it
    ''' from that name and its matching LIST line.
    ''' </summary>
    Public Structure pinfFtpFiles
        Public strFTPServerFolder As String     ' FTPのServerのFOLDER
        Public strFTPFileNm As String           ' ファイル名  サーバー　rFiles(cnt).Name.ToUpper
        Public strLine As String                ' 一行の内容
        Public strDate As String                ' 12 - 03 - 10  03:08PM
        Public strTime As String                ' 12 - 03 - 10  03:08PM
        ''' <summary>
        ''' pFTPGetFileList fills this with the local time at which the listing is processed, not a
        ''' parsed server time. Parsed values go only into strDate and strTime.
        ''' </summary>
        Public datFTPFileDateTime As Date      '　サーバー上のファイルの日付時刻
        Public dblFTPFileSize As Double         ' ファイルサイズ サーバー
    End Structure


    ''' <summary>
    ''' Win32 file time: a 64-bit count of 100-nanosecond intervals split into low and high 32-bit
    ''' halves. The field order must match the native layout.
    ''' </summary>
    Private Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    Private Structure SYSTEMTIME
        Dim wYear As Short
        Dim wMonth As Short
        Dim wDayOfWeek As Short
        Dim wDay As Short
        Dim wHour As Short
        Dim wMinute As Short
        Dim wSecond As Short
        Dim wMilliseconds As Short
    End Structure

    ''' <summary>
    ''' Managed mirror of the native find-data record used by the FtpFindFirstFile and
    ''' InternetFindNextFile declarations. The field order follows the native structure.
    ''' </summary>
    Private Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        Dim cFileName As String
        Dim cAlternate As String
    End Structure
    ' Error Constants taken from WinError.h.  Also see ntdddisk.h:
    Private Const ERROR_NO_MORE_FILES = 18

    ''' <summary>
    ''' WinINet returns this code when the server sent extra response text. SetErrAndRaise then
    ''' fetches that text with InternetGetLastResponseInfo.
    ''' </summary>
    Private Const ERROR_INTERNET_EXTENDED_ERROR = 12003

    ' File Attribute Flags
    Private Const FILE_ATTRIBUTE_READONLY = &H1
    Private Const FILE_ATTRIBUTE_HIDDEN = &H2
    Private Const FILE_ATTRIBUTE_SYSTEM = &H4
    Private Const FILE_ATTRIBUTE_DIRECTORY = &H10
    Private Const FILE_ATTRIBUTE_ARCHIVE = &H20
    Private Const FILE_ATTRIBUTE_NORMAL = &H80
    Private Const FILE_ATTRIBUTE_TEMPORARY = &H100
    Private Const FILE_ATTRIBUTE_COMPRESSED = &H800
    Private Const FILE_ATTRIBUTE_OFFLINE = &H1000

    ' Format message flags (Win32 API)
    Private Const FORMAT_MESSAGE_ALLOCATE_BUFFER = &H100
    Private Const FORMAT_MESSAGE_ARGUMENT_ARRAY = &H2000
    Private Const FORMAT_MESSAGE_FROM_HMODULE = &H800
    Private Const FORMAT_MESSAGE_FROM_STRING = &H400
    Private Const FORMAT_MESSAGE_FROM_SYSTEM = &H1000
    Private Const FORMAT_MESSAGE_IGNORE_INSERTS = &H200
    Private Const FORMAT_MESSAGE_MAX_WIDTH_MASK = &HFF

    ''' <summary>
    ''' Converts a FILETIME into calendar fields in a SYSTEMTIME. Both structures are declared above
    ''' with the native field order.
    ''' </summary>
    Private Declare Function FileTimeToSystemTime Lib "kernel32.dll" (ByRef lpFiletime As FILETIME, ByRef lpSystemTime As SYSTEMTIME) As Integer

    Private Const FTP_TRANSFER_TYPE_BINARY = &H2
    Private Const FTP_TRANSFER_TYPE_ASCII = &H1
    ''' <summary>
    ''' Passed to InternetConnect so the request goes to the server instead of being answered from
    ''' the cache.
    ''' </summary>
    Private Const INTERNET_FLAG_RELOAD = &H80000000
    Private Const INTERNET_FLAG_KEEP_CONNECTION = &H400000
    Private Const INTERNET_FLAG_MULTIPART = &H200000
    Private Const INTERNET_FLAG_PASSIVE = &H8000000 'FTP モードを受動モードに強制的に設定します。一部のファイアウォールのクライアントでこのフラグが必要な場合があります。
    ''' <summary>
    ''' InternetOpen with this access type uses the system's configured proxy settings instead of
    ''' forcing a direct connection.
    ''' </summary>
    Private Const INTERNET_OPEN_TYPE_PRECONFIG = 0   ' Use registry setting
    Private Const INTERNET_OPEN_TYPE_DIRECT = 1      ' Direct to net
    Private Const INTERNET_OPEN_TYPE_PROXY = 3       ' Via secure proxy
    Private Const INTERNET_INVALID_PORT_NUMBER = &H0 'FTP ポートに使用

    ''' <summary>
    ''' GetMessageFromDll uses this to map WININET.DLL as a data file, so its message table can be
    ''' read without running the library's code.
    ''' </summary>
    Private Declare Function LoadLibraryEx Lib "kernel32.dll" _
      Alias "LoadLibraryExA" (ByVal lpFileName As String, ByVal hFile As Integer, _
      ByVal dwFlags As Integer) As Integer

    Private Declare Function FreeLibrary Lib "kernel32.dll" _
      (ByVal hModule As Integer) As Integer

    ''' <summary>
    ''' lpSource is declared As Integer so GetMessageFromDll can pass the module handle from
    ''' LoadLibraryEx. With a zero handle, only the system message table is searched.
    ''' </summary>
    Private Declare Function FormatMessage Lib "kernel32.dll" _
      Alias "FormatMessageA" (ByVal dwFlags As Integer, ByVal lpSource As Integer, _
      ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, _
      ByVal lpBuffer As String, ByVal nSize As Integer, _
      ByVal Arguments As Integer) As Integer

    ''' <summary>
    ''' SetErrAndRaise records this as ErrSource.
    ''' </summary>
    Private Const SourceFile As String = "modFtp"

    Private lngInternetOpen As Long
    Private lngInternetConnect As Long
    ''' <summary>
    ''' Shared by all the WinINet-based functions to hold the raw return of the latest API call. The
    ''' success test after FtpGetFile and FtpPutFile reads it immediately.
    ''' </summary>
    Private mRetVal As eRetCode = eRetCode.failed
    Private Const INTERNET_ERROR_BASE As Long = 12000
    Private Const INTERNET_FLAG_DONT_CACHE As Long = &H4000000
    Private Const LOAD_IGNORE_CODE_AUTHZ_LEVEL As Integer = &H10
    Private Const LOAD_LIBRARY_AS_DATAFILE As Integer = &H2
    Private Const LOAD_LIBRARY_AS_DATAFILE_EXCLUSIVE As Integer = &H40
    Private Const LOAD_LIBRARY_AS_IMAGE_RESOURCE As Integer = &H20
    Private Const LOAD_WITH_ALTERED_SEARCH_PATH As Integer = &H8
    Private Const INTERNET_DEFAULT_HTTP_PORT As Long = 80
    Private Const INTERNET_DEFAULT_HTTPS_PORT As Long = 443
    Private Const INTERNET_FLAG_NEED_FILE As Long = &H10
    Private Const INTERNET_SERVICE_FTP As Integer = 1
    Private Const NO_ERROR As Long = 0
    Private Const MAX_PATH As Long = 260
    Private Const INTERNET_DEFAULT_FTP_PORT As Long = 21
    Private Const INTERNET_DEFAULT_GOPHER_PORT As Long = 70
    Private Const INTERNET_DEFAULT_SOCKS_PORT As Long = 1080
    Private Const INTERNET_SERVICE_HTTP As Integer = 3
    Private Const INTERNET_SERVICE_GOPHER As Integer = 2
    Private Const INTERNET_FLAG_NO_CACHE_WRITE As Long = &H4000000
    Private Const INTERNET_FLAG_RESYNCHRONIZE As Long = &H800

    ''' <summary>
    ''' Module-wide error state written by SetErrAndRaise. Each call overwrites the previous values,
    ''' and only ErrDescription is returned to callers.
    ''' </summary>
    Private ErrNumber As Long
    Private ErrSource As String
    Private ErrDescription As String
    Private ErrHelpFile As String
    Private ErrHelpContext As Long

    ''' <summary>
    ''' ファイルのダウンロード
    ''' </summary>
    Public Function pFtpGetFileAPI(inf As pInfFtp, ByRef rMsg As String) As eRetCode
        ' The result stays failed unless FtpGetFile reports success. Every failure path leaves a
        ' reason in rMsg instead of throwing.
        Dim rRet As eRetCode
        rRet = eRetCode.failed
        ' An empty computer name becomes Nothing, so InternetOpen receives a null agent string
        ' rather than an empty one.
        Dim strHost = pGetComputerName()
        If strHost = "" Then strHost = Nothing

        ' The local file is removed first because FtpGetFile is called with fail-if-exists set to
        ' True. A delete error is swallowed; if the file is still there, the FtpGetFile call below
        ' fails.
        If System.IO.File.Exists(inf.FileLocalFull) Then
            Try
                System.IO.File.Delete(inf.FileLocalFull)
            Catch ex As Exception
            End Try
        End If

        Dim lngOpen As Long
        Dim lngResult As Long
        Dim lngService As Long
        Dim TransferMode As Long
        Dim strFolder As String
        Dim intFindPos As Integer

        ' The session handle is the root of the later connection handle. On every path that opened
        ' it, it is closed last, after the connection handle.
        lngOpen = InternetOpen(strHost, INTERNET_OPEN_TYPE_PRECONFIG, Nothing, Nothing, 0)
        If lngOpen = 0 Then
            rMsg = "InternetOpen:Error=" & Err.LastDllError
        Else
            ' Connects on port 21 as an FTP service with the caller's user name and password. A
            ' zero handle means the connection or logon failed.
            lngResult = InternetConnect(lngOpen, inf.ServerName, INTERNET_DEFAULT_FTP_PORT, _
                inf.UserName, inf.PassWord, INTERNET_SERVICE_FTP, _
                INTERNET_FLAG_RELOAD, 0)
            If lngResult = 0 Then
                rMsg = "InternetConnect:GetLastError=" & Err.LastDllError
            Else
                ' Builds the dwFlags value for FtpGetFile. ASCII is &H1 and binary is &H2, and
                ' &H4000000 is added when CacheOn is False, so binary without caching gives
                ' &H4000002.
                If inf.GetModeIsAscii Then
                    TransferMode = FTP_TRANSFER_TYPE_ASCII
                Else
                    TransferMode = FTP_TRANSFER_TYPE_BINARY
                End If
                If Not inf.CacheOn Then
                    TransferMode = TransferMode + INTERNET_FLAG_NO_CACHE_WRITE
                End If
                ' Example: FileServer "DATA.report.txt" gives InStr 5, folder "DATA" and file
                ' "report.txt", and the server directory is changed before the transfer. Only this
                ' function's copy of inf is edited, because the structure is passed by value.
                If inf.FileToIsFolder Then
                    intFindPos = InStr(inf.FileServer, ".")
                    If intFindPos Then
                        strFolder = Mid(inf.FileServer, 1, intFindPos - 1)
                        inf.FileServer = Mid(inf.FileServer, intFindPos + 1)
                        mRetVal = FtpSetCurrentDirectory(lngResult, strFolder)
                    End If
                End If
                ' A null terminator is appended to both paths before they are marshaled as ANSI
                ' strings. A nonzero return means the file was written locally.
                mRetVal = FtpGetFile(lngResult, inf.FileServer & vbNullChar, inf.FileLocalFull _
                        & vbNullChar, True, 0, TransferMode, 0)
                If mRetVal <> 0 Then
                    rRet = eRetCode.ok
                Else
                    ' Turns the WinINet error code into readable text. When the code is 12003, the
                    ' server's own response is included.
                    rMsg = SetErrAndRaise(Err.LastDllError)
                End If
                ' Handles are released child first: the FTP connection here, then the session
                ' after the If block.
                mRetVal = InternetCloseHandle(lngResult)
            End If
            mRetVal = InternetCloseHandle(lngOpen)
        End If
        Return rRet
    End Function
    ''' <summary>
    ''' FTPのファイルのアップロード
    ''' </summary>
    Public Function pFtpPutFileAPI(inf As pInfFtp, ByRef rMsg As String) As eRetCode
        ' Follows the same open, connect, transfer-mode and folder steps as pFtpGetFileAPI, but
        ' moves the file from FileLocalFull to FileServer. No local file is deleted beforehand.
        pFtpPutFileAPI = eRetCode.failed
        Dim strHost = pGetComputerName()
        If strHost = "" Then strHost = Nothing
        Dim lngOpen As Long
        Dim lngResult As Long
        Dim lngService As Long
        Dim TransferMode As Long
        Dim strFolder As String
        Dim intFindPos As Integer

        lngOpen = InternetOpen(strHost, INTERNET_OPEN_TYPE_PRECONFIG, Nothing, Nothing, _
                                0)
        If lngOpen = 0 Then
            rMsg = "InternetOpen:Error=" & Err.LastDllError
        Else
            lngResult = InternetConnect(lngOpen, inf.ServerName, INTERNET_DEFAULT_FTP_PORT, _
                inf.UserName, inf.PassWord, INTERNET_SERVICE_FTP, _
                INTERNET_FLAG_RELOAD, 0)
            If lngResult = 0 Then
                ' Unlike the other two API functions, this one expands a connect failure into its
                ' message text through SetErrAndRaise.
                rMsg = "InternetConnect:" & SetErrAndRaise(Err.LastDllError)
            Else
                If inf.GetModeIsAscii Then
                    TransferMode = FTP_TRANSFER_TYPE_ASCII
                Else
                    TransferMode = FTP_TRANSFER_TYPE_BINARY
                End If
                If Not inf.CacheOn Then
                    TransferMode = TransferMode + INTERNET_FLAG_NO_CACHE_WRITE
                End If
                If inf.FileToIsFolder Then
                    intFindPos = InStr(inf.FileServer, ".")
                    If intFindPos Then
                        strFolder = Mid(inf.FileServer, 1, intFindPos - 1)
                        inf.FileServer = Mid(inf.FileServer, intFindPos + 1)
                        mRetVal = FtpSetCurrentDirectory(lngResult, strFolder)
                    End If
                End If
                ' FtpPutFile takes the local path first and the remote name second, the reverse of
                ' FtpGetFile.
                mRetVal = FtpPutFile(lngResult, inf.FileLocalFull & vbNullChar, _
                        inf.FileServer & vbNullChar, _
                        TransferMode, 0)
                If mRetVal <> 0 Then
                    pFtpPutFileAPI = eRetCode.ok
                Else
                    rMsg = SetErrAndRaise(Err.LastDllError)
                End If
                mRetVal = InternetCloseHandle(lngResult)
            End If
            mRetVal = InternetCloseHandle(lngOpen)
        End If
    End Function
    ''' <summary>
    ''' Builds the error text for a WinINet failure and records it in the module error fields. It
    ''' returns the description instead of throwing, and On Error Resume Next keeps failures in the
    ''' lookups from escaping.
    ''' </summary>
    Private Function SetErrAndRaise(ByVal lngDllError As Long) As String
        On Error Resume Next
        ErrNumber = lngDllError
        ErrSource = SourceFile
        ' Looks up the code's message in WININET.DLL's message table and the system's. A code
        ' found in neither yields an empty string.
        ErrDescription = GetMessageFromDll(lngDllError, "WININET.DLL")

        Dim lngReserved As Long
        Dim lngBufferLength As Long
        Dim lngReturn As Long

        If lngDllError = ERROR_INTERNET_EXTENDED_ERROR Then

            lngReserved = Nothing
            ' The first call passes no buffer, so only the required length comes back in
            ' lngBufferLength.
            lngReturn = InternetGetLastResponseInfo(lngReserved, Nothing, _
                        lngBufferLength)

            Dim strInfo As String
            ' One character beyond the reported length is allocated for the terminating null. The
            ' second call fills this buffer with the server's response text.
            strInfo = New String(vbNullChar, lngBufferLength + 1)
            lngReturn = InternetGetLastResponseInfo(lngReserved, strInfo, _
                        lngBufferLength)

            ErrDescription = ErrDescription & vbCrLf & strInfo

        ElseIf lngDllError = ERROR_NO_MORE_FILES Then

            ErrDescription = ErrDescription _
                            & vbCrLf & "ERROR_NO_MORE_FILES"
        End If

        ' A zero code is replaced by a fixed application error number, so ErrNumber is not left at
        ' zero after this call.
        If ErrNumber = 0 Then
            ErrNumber = vbObjectError Or 9999
        End If
        On Error GoTo 0
        SetErrAndRaise = ErrDescription
    End Function

    ''' <summary>
    ''' Returns the message text for a Win32 or WinINet error code, or an empty string when
    ''' FormatMessage finds none.
    ''' </summary>
    Private Function GetMessageFromDll(lngDllError As Long, strDllName As String) As String
        On Error Resume Next
        Dim lngFlags As Integer
        Dim lngModule As Integer
        Dim lngReturn As Integer

        Dim strMsg As String
        ' FormatMessage writes into this 1024-character preallocated buffer, and its length is
        ' passed as the size.
        strMsg = New String(vbNullChar, 1024)
        ' Inserts are ignored, so messages with placeholders come back unexpanded. The system
        ' table is always included as a source.
        lngFlags = FORMAT_MESSAGE_IGNORE_INSERTS Or _
                   FORMAT_MESSAGE_FROM_SYSTEM Or FORMAT_MESSAGE_ARGUMENT_ARRAY

        ' Loading as a data file maps only the DLL's resources. A zero handle leaves the lookup to
        ' the system table alone.
        lngModule = LoadLibraryEx(strDllName, 0, LOAD_LIBRARY_AS_DATAFILE)

        If lngModule Then
            lngFlags = lngFlags Or FORMAT_MESSAGE_FROM_HMODULE
        End If

        lngReturn = FormatMessage(lngFlags, lngModule, lngDllError, 0, _
                                  strMsg, Len(strMsg), 0)

        ' The module is released right after the lookup, because the message text has already been
        ' copied into strMsg.
        If lngModule Then
            FreeLibrary(lngModule)
        End If

        ' A positive return is the number of characters written. The text is cut before the first
        ' null left over from the preallocated buffer.
        If lngReturn > 0 Then
            strMsg = Left(strMsg, InStr(strMsg, vbNullChar) - 1)
        Else
            strMsg = ""
        End If
        GetMessageFromDll = strMsg
    End Function
    ''' <summary>
    ''' FTPにログオンできるか確認
    ''' </summary>
    ''' <param name="inf">struct</param>
    ''' <param name="rMsg">戻りのMsg</param>
    ''' <returns>True=OK False=NG</returns>
    Public Function pFtpLogOnAPI(inf As pInfFtp, ByRef rMsg As String) As eRetCode
        ' Only checks that a WinINet connection handle can be obtained with the given credentials.
        ' Both handles are closed before returning, so no session is kept.
        pFtpLogOnAPI = eRetCode.failed
        Dim strHost = pGetComputerName()
        If strHost = "" Then strHost = Nothing

        Dim lngOpen As Long
        Dim lngResult As Long

        lngOpen = InternetOpen(strHost, INTERNET_OPEN_TYPE_PRECONFIG, Nothing, Nothing, _
                                0)
        If lngOpen = 0 Then
            rMsg = "InternetOpen:Error=" & Err.LastDllError
        Else
            lngResult = InternetConnect(lngOpen, inf.ServerName, INTERNET_DEFAULT_FTP_PORT, _
                inf.UserName, inf.PassWord, INTERNET_SERVICE_FTP, _
                INTERNET_FLAG_RELOAD, 0)
            If lngResult = 0 Then
                rMsg = "InternetConnect:GetLastError=" & Err.LastDllError
            Else
                pFtpLogOnAPI = eRetCode.ok
                mRetVal = InternetCloseHandle(lngResult)
            End If
            mRetVal = InternetCloseHandle(lngOpen)
        End If
    End Function


    ''' <summary>
    ''' FTPサーバーにログオンできるか (FtpWebRequest)
    ''' </summary>
    ''' <param name="inf">struct</param>
    ''' <param name="rMsg">戻りのMsg</param>
    Public Function pFtpLogOn(inf As pInfFtp, ByRef rMsg As String) As eRetCode
        ' Tests the logon by asking for the working directory at the server root. Any response
        ' within the 10000 ms timeout counts as success, and the response is closed at once.
        pFtpLogOn = eRetCode.failed
        Try
            Dim request As System.Net.FtpWebRequest = _
                DirectCast(System.Net.WebRequest.Create("ftp://" & inf.ServerName & "/"), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential(inf.UserName, inf.PassWord)
            request.Method = System.Net.WebRequestMethods.Ftp.PrintWorkingDirectory
            request.Timeout = 10000
            ' Any failure to connect, log in or answer within the timeout surfaces here as an
            ' exception, whose message becomes rMsg.
            request.GetResponse().Close()
            pFtpLogOn = eRetCode.ok
        Catch ex As Exception
            rMsg = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' FTPServer上のファイルリストの内容を変数に設定
    ''' </summary>
    Public Function pFTPGetFileList(infFTP As pInfFtp, ByRef rFiles As List(Of pinfFtpFiles), ByRef rMsg As String) As eRetCode
        pFTPGetFileList = eRetCode.failed
        Dim pp As String = "ftp://" & infFTP.ServerName & infFTP.FolderServer
        Dim rtn As String = ""
        Dim rtns() As String = Nothing
        Dim lastRow As Integer = -1

        Dim arrLine() As String = Nothing
        Dim lastRowDir As Integer = -1

        Dim row As Integer = 0
        Dim rowDir As Integer = 0
        Dim bolDirectory As Boolean = False
        Dim strFNmUpperCase As String = ""
        Dim strLineUpperCase As String = ""

        Dim bolError As Boolean = False

        Dim FTPFiles As pinfFtpFiles
        FTPFiles = Nothing
        Dim intPos1 As Integer = 0
        Dim intPos2 As Integer = 0
        Dim arrSpace() As String = Nothing
        Dim arrSlash() As String = Nothing
        Dim bolAmPmYes As Boolean = False
        Dim intFTPFileAMPMPos As Integer = 0
        Dim intFTPFileHour As Integer = 0
        Dim intFTPFileMinute As Integer = 0
        Dim strFilePos As String = ""
        Dim strValToTime As String = ""
        Dim strFTPFileSize As String = ""
        Dim dblFTPFileSize As Double = 0.0#
        ' Selects whether each LIST line is parsed for date, time and size. While it is False,
        ' each entry keeps the default "-" date and time, the current time and a size of 0.
        Dim bolAmPmUpper As Boolean = False   'AM PM　使用 

        rMsg = ""
        ' A fresh list is assigned before anything else, so the caller gets an empty list rather
        ' than Nothing on every failure path.
        rFiles = New List(Of pinfFtpFiles)
        'ファイル名一覧取得
        Try

            Dim request As System.Net.FtpWebRequest = _
            DirectCast(System.Net.FtpWebRequest.Create(pp), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential(infFTP.UserName, infFTP.PassWord)
            ' NLST returns bare names, one per line, and these are the entries this function
            ' reports. The second request's LIST lines only add details to them.
            request.Method = "NLST" 'ファイル一覧を取得する
            request.KeepAlive = False
            ' Active mode is used and keep-alive is off, so each of the two requests opens and
            ' closes its own control connection.
            request.UsePassive = False
            Using response As System.Net.FtpWebResponse = _
                DirectCast(request.GetResponse(), System.Net.FtpWebResponse)
                Using sr As New System.IO.StreamReader(response.GetResponseStream())
                    While True
                        rtn = sr.ReadLine()
                        If rtn Is Nothing Then
                            Exit While
                        End If
                        ' The array grows by one element per line read, and lastRow stays -1 when
                        ' the listing is empty.
                        lastRow = lastRow + 1
                        ReDim Preserve rtns(lastRow)
                        rtns(lastRow) = rtn
                    End While

                End Using
            End Using
        Catch ex As Exception
            bolError = True
            rMsg = "pFTPGetFileList.でエラーがありました."
            rMsg = rMsg & vbCrLf & " " & ex.Message
        End Try
        ' If the name listing fails, the function stops here with rMsg set and skips the detail
        ' request.
        If bolError Then Exit Function
        'ファイル情報一覧取得
        Try
            Dim request As System.Net.FtpWebRequest = _
                    DirectCast(System.Net.FtpWebRequest.Create(pp), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential(infFTP.UserName, infFTP.PassWord)
            request.Method = "LIST" 'ファイル情報一覧を取得する
            request.KeepAlive = False
            request.UsePassive = False

            Using response As System.Net.FtpWebResponse = _
                DirectCast(request.GetResponse(), System.Net.FtpWebResponse)
                Using sr As New System.IO.StreamReader(response.GetResponseStream())
                    While True
                        rtn = sr.ReadLine()
                        If rtn Is Nothing Then
                            Exit While
                        End If
                        lastRowDir = lastRowDir + 1
                        ReDim Preserve arrLine(lastRowDir)
                        arrLine(lastRowDir) = rtn
                    End While
                End Using
            End Using
        Catch ex As Exception
            bolError = True
            rMsg = "pFTPGetFileList.でエラーがありました."
            rMsg = rMsg & vbCrLf & " " & ex.Message
        End Try
        If bolError Then Exit Function
        '終了チェック
        If rMsg.Length > 0 Then Exit Function
        ' Both listings empty means the folder has no entries. If only one is empty, the two
        ' results disagree and the call fails with a different message.
        If lastRow = -1 And lastRowDir = -1 Then
            rMsg = "ファイルが存在しない."
            Exit Function
        ElseIf lastRow = -1 Or lastRowDir = -1 Then
            rMsg = "取得に失敗しました.."
            Exit Function
        End If
        '一覧と詳細を合成して結果をrFilesに設定する
        For row = 0 To lastRow
            ' Names are compared in upper case so the match against LIST lines ignores case.
            strFNmUpperCase = rtns(row).ToUpper

            bolDirectory = False
            ' Takes the first LIST line that contains the name anywhere as a substring. "<DIR>" in
            ' that line, as in DOS-style listings, marks the entry as a directory.
            For rowDir = 0 To lastRowDir
                strLineUpperCase = arrLine(rowDir).ToUpper
                If (strLineUpperCase.IndexOf(strFNmUpperCase) <> -1) Then
                    If (strLineUpperCase.IndexOf("<DIR>") = -1) Then
                        bolDirectory = False
                    Else
                        bolDirectory = True
                    End If
                    ' After a match, the line is kept in its original case for storing and
                    ' parsing. When no line matches, the variable still holds the last LIST line
                    ' in upper case.
                    strLineUpperCase = arrLine(rowDir)
                    Exit For
                End If
            Next rowDir
            'フォルダは除外する
            If bolDirectory Then Continue For
            Try
                strValToTime = ""
                strFilePos = ""
                intFTPFileHour = 0
                intFTPFileMinute = 0
                bolAmPmYes = False

                ' FTPFiles is one structure reused for every row. List.Add stores a copy, so
                ' resetting its fields here leaves earlier entries unchanged.
                FTPFiles.strFTPServerFolder = infFTP.FolderServer
                FTPFiles.strFTPFileNm = rtns(row)
                FTPFiles.strLine = strLineUpperCase
                FTPFiles.strDate = "-"
                FTPFiles.strTime = "-"
                FTPFiles.datFTPFileDateTime = Now()
                FTPFiles.dblFTPFileSize = 0.0
                ' The line length is needed later to cut out the size text that follows the AM/PM
                ' marker.
                intPos2 = strLineUpperCase.Length    '行の長さを求める
                If Not bolAmPmUpper Then
                ElseIf bolAmPmUpper Then
                    ' The first "AM" in the line selects the morning case. Otherwise the first
                    ' "PM" is used, and if neither occurs, no fields are parsed.
                    intPos1 = strLineUpperCase.ToUpper.IndexOf("AM")
                    If intPos1 > -1 Then
                        bolAmPmYes = True
                    Else
                        intPos1 = strLineUpperCase.ToUpper.IndexOf("PM")
                        bolAmPmYes = False
                    End If
                    If intPos1 <> -1 Then
                        ' Worked example: for "03-10-12  03:08PM   1234 A.TXT" the marker is at
                        ' 15. The text before it, "03-10-12  03:08", splits on spaces into
                        ' "03-10-12", "" and "03:08", which gives strDate "2012/03/10".
                        strFilePos = strLineUpperCase.Substring(0, intPos1)
                        arrSpace = strFilePos.Split(" ")
                        If arrSpace.Length >= 2 Then
                            arrSlash = arrSpace(0).Split("-")
                            If arrSlash.Length < 3 Then
                                FTPFiles.strDate = arrSpace(0).Trim
                            Else
                                FTPFiles.strDate = "20" & arrSlash(2).Trim & "/" & arrSlash(0).Trim & "/" & arrSlash(1).Trim
                            End If

                            ' The double space between date and time leaves an empty second part,
                            ' so the time is taken from the third part, "03:08" in the example.
                            If arrSpace(1).Trim.Length = 0 Then
                                strValToTime = arrSpace(2).Trim
                            Else
                                strValToTime = arrSpace(1).Trim
                            End If
                            arrSlash = Split(strValToTime, ":")
                            If arrSlash.Length >= 2 Then
                                intFTPFileHour = pIn2Number(arrSlash(0))
                                intFTPFileMinute = pIn2Number(arrSlash(1))
                                ' For PM, 12 is added to the hour, so an hour of 3 read from "03"
                                ' becomes strTime "15:08".
                                If Not bolAmPmYes Then
                                    intFTPFileHour = intFTPFileHour + 12
                                End If
                                FTPFiles.strTime = intFTPFileHour.ToString("00") & ":" & intFTPFileMinute.ToString("00")
                            End If
                        End If
                        ' The size is the text after the two marker letters with the file name
                        ' removed. In the example, "   1234 A.TXT" becomes "   1234 ", which is
                        ' passed to pIn2Number.
                        If intPos2 >= intPos1 + 2 Then
                            strFTPFileSize = strLineUpperCase.Substring(intPos1 + 2, intPos2 - (intPos1 + 2))
                            FTPFiles.dblFTPFileSize = pIn2Number(strFTPFileSize.Replace(rtns(row), ""))
                        End If
                    End If
                End If
                ' An exception while parsing one row skips the Add for that row only, and the loop
                ' moves on to the next name.
                rFiles.Add(FTPFiles)
            Catch ex As Exception

            End Try
        Next row

        ' Reaching here with no entries means every name was a directory or failed to parse. rMsg
        ' is then set so the failed result carries a reason.
        If rFiles.Count = 0 And rMsg.Length = 0 Then
            rMsg = "ファイルが存在しない."
            Exit Function
        ElseIf rFiles.Count = 0 Then
            Exit Function
        End If

        pFTPGetFileList = eRetCode.ok
    End Function
    ''' <summary>
    ''' ファイルのダウンロード
    ''' </summary>
    ''' <param name="inf">ftoInf</param>
    ''' <param name="rMsg">戻りのMsg</param>
    ''' <param name="bolFileDelLocal">true=Download前にローカルのファイルを削除</param>
    Public Function pFTPGetFileToLocal(ByRef inf As pInfFtp,
                                     ByRef rMsg As String,
                                     Optional bolFileDelLocal As Boolean = False) As eRetCode
        ' Downloads through WebClient. Because inf is ByRef, bolDownLoadOK, eStatus, strMsgErr and
        ' the timing fields reach the caller on both success and failure.
        pFTPGetFileToLocal = eRetCode.failed
        Dim pp As String = "ftp://" & inf.ServerName & inf.FolderServer & "/" & inf.FileServer
        Dim myWebClient As New System.Net.WebClient()
        Dim strDT As String = ""
        inf.bolDownLoadOK = False
        'ローカルのファイル存在確認及び削除
        If Not bolFileDelLocal Then
        Else
            ' The local copy is deleted first only when bolFileDelLocal is True.
            Call pFileDelete(inf.FileLocalFull, "")
        End If
        ' The start time is taken before the credentials are set and the transfer begins, so
        ' intDownloadSecond includes connection setup.
        inf.datDownloadSt = Now()
        Try
            myWebClient.Credentials = New System.Net.NetworkCredential(inf.UserName, inf.PassWord)
            ' Network, logon and local file errors from the download surface as exceptions and are
            ' handled by the Catch block below.
            myWebClient.DownloadFile(pp, inf.FileLocalFull)
            myWebClient.Dispose()
            If Not inf.bolReplaceLocalFileDate Then
            Else
                ' This function does not fill strServerDate and strServerTime; the caller must set
                ' them before asking for the date to be copied.
                Call pSleepDoEvents(50)
                strDT = inf.strServerDate & " " & inf.strServerTime
                If Not pIsDate(strDT, True) Then
                Else
                    pSetFileDateTime(inf.FileLocalFull, CDate(strDT))
                End If
            End If
            inf.bolDownLoadOK = True
            inf.eStatus = einfFTPgetStatus.e01ok
            pFTPGetFileToLocal = eRetCode.ok
        Catch ex As Exception
            rMsg = "pFTPGetFileToLocal.でエラーがありました."
            rMsg = rMsg & vbCrLf & " " & ex.Message
            inf.eStatus = einfFTPgetStatus.e09Error
            ' CrLf is replaced by dots so strMsgErr holds the message on one line.
            inf.strMsgErr = rMsg.Replace(vbCrLf, ".")
        End Try
        inf.datDownloadEnd = Now()
        ' Computed after the Try block, so it is set on both paths. A download that finishes
        ' within the same second gives 0.
        inf.intDownloadSecond = DateDiff(DateInterval.Second, inf.datDownloadSt, inf.datDownloadEnd)
    End Function
    ''' <summary>
    ''' FTP　ファイルの読み込み
    ''' </summary>
    ''' <param name="inf">ftoInf</param>
    ''' <param name="rMsg">戻りのMsg</param>
    Public Function pFTPGetFileToLocalA(ByRef inf As pInfFtp,
                                     ByRef rMsg As String) As eRetCode
        ' Streams a RETR download into FileLocalFull. Only bolDownLoadOK is written back to inf,
        ' and rMsg carries the server status even on success.
        pFTPGetFileToLocalA = eRetCode.failed
        Dim pp As String = "ftp://" & inf.ServerName & inf.FolderServer & "/" & inf.FileServer
        inf.bolDownLoadOK = False
        Try
            Dim request As System.Net.FtpWebRequest =
                  DirectCast(System.Net.FtpWebRequest.Create(pp), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential(inf.UserName, inf.PassWord)
            request.Method = "RETR" 'ファイルをダウンロードする
            request.KeepAlive = False
            ' UseBinary False requests an ASCII-type transfer, in which FTP may convert line
            ' endings.
            request.UseBinary = False
            request.UsePassive = False  'アクティブモードを使用する　False

            Dim response As System.Net.FtpWebResponse = _
                    DirectCast(request.GetResponse(), System.Net.FtpWebResponse)
            'FTPサーバーから送信されたデータを受信するためのStreamを取得する
            Dim resStrm As System.IO.Stream = response.GetResponseStream()
            ' ファイルに書き込むためのFileStreamを作成する
            Dim fileStrm As New System.IO.FileStream( _
                inf.FileLocalFull, _
                System.IO.FileMode.Create, System.IO.FileAccess.Write)
            'FtpWebResponseから読み込み、ファイルに書き込む
            Dim buf(1023) As Byte
            ' Copies in 1024-byte blocks until Read returns 0, the end of the response stream, and
            ' writes only the bytes actually read. The file was opened with FileMode.Create, which
            ' truncates an existing file.
            While True
                Dim readSize As Integer = resStrm.Read(buf, 0, buf.Length)
                If readSize = 0 Then
                    Exit While
                End If
                fileStrm.Write(buf, 0, readSize)
            End While
            ' 閉じる
            fileStrm.Close()
            resStrm.Close()
            response.Close()
            ' The status code and description of the completed transfer go into rMsg, so a
            ' non-empty rMsg does not by itself mean failure here.
            rMsg = response.StatusCode.ToString & " : " & response.StatusDescription
            inf.bolDownLoadOK = True
            pFTPGetFileToLocalA = eRetCode.ok
        Catch ex As Exception
            rMsg = "pFTPGetFileA.でエラーがありました."
            rMsg = rMsg & vbCrLf & " " & ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Sends a PWD request with KeepAlive False, so the control connection it uses is closed once
    ''' the Using block disposes the response.
    ''' </summary>
    Private Sub DisconnectFtp(ByVal strUri As String)
        Dim ftpRequest As System.Net.FtpWebRequest
        ftpRequest = System.Net.WebRequest.Create(strUri)
        ftpRequest.Method = System.Net.WebRequestMethods.Ftp.PrintWorkingDirectory
        ftpRequest.KeepAlive = False
        Using ftpResponse As System.Net.FtpWebResponse = ftpRequest.GetResponse()
            'Nothing is required to do here.
        End Using
    End Sub

End Module
