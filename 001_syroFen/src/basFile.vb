' Lists folder contents into pinfFile records, splits and joins path strings, and resolves the
' application's own folders under AppData and the temp folder. pGetFileInfo fills one pinfFile per
' file. pGetPath2FileList and pGetPath2MatchFileList call it for each file, filter the results,
' and recurse into subfolders through a shared collector array. Both list functions read the
' module flag pStopFileSerch after each file, so a UI event handled during Application.DoEvents
' can cancel a running search. The string helpers such as pGetFilePathName2FileName work only on
' backslash positions and never touch the disk.
Option Explicit On

Imports System.IO
Imports System.Windows.Forms


Module basFile

    ''' <summary>
    '''   ファイル情報構造体
    ''' </summary>
    Public Structure pinfFile
        ''' <summary>
        ''' pGetFileInfo leaves this at faile unless the FileInfo read succeeds, so a missing or
        ''' unreadable file can still carry a FullName.
        ''' </summary>
        Dim retCode As basComm.retCode '戻り値
        ''' <summary>
        ''' Holds the FileAttributes bit flags as a plain Integer.
        ''' </summary>
        Dim Attributes As Integer 'ファイル属性
        Dim FullName As String 'FullName
        Dim Name As String     'ファイル名
        ''' <summary>
        ''' Lower-case extension without the leading dot, for example "jpg". It is Nothing when the
        ''' file has no extension.
        ''' </summary>
        Dim Extend As String   '拡張子
        ''' <summary>
        ''' FileInfo.Length in bytes, stored as a Double.
        ''' </summary>
        Dim Size As Double     'ファイルサイズ
        Dim Type As Integer
        Dim IsReadOnly As Boolean 'ReadOnly?
        Dim DateAccess As Date
        Dim DateCreate As Date
        Dim DateWrite As Date
        ''' <summary>
        ''' FileVersionInfo.FileVersion, left Nothing when the file carries no version resource or
        ''' the read fails.
        ''' </summary>
        Dim Version As String 'バージョン情報
    End Structure


    ''' <summary>
    ''' Receives each recursive call's result in both list functions. It is module-wide, so it only
    ''' ever holds the most recent result.
    ''' </summary>
    Private mRetVal As basComm.retCode = basComm.retCode.faile
    ''' <summary>
    ''' Shared cancel flag for both list functions. A top-level call resets it to False, but only
    ''' after its first check. A call made while it is still True therefore returns faile at once,
    ''' so callers must clear it before starting a new search.
    ''' </summary>
    Public pStopFileSerch As Boolean = False

    '-----------------------------------
    'function ... pAppPath 
    'ver 0.20 2004/11/18 basFile.pAppPath の表示がスマート
    'ver 0.10 2004/11/15 basFile.pAppPath を作成()
    '-----------------------------------
    Public Function pAppPath() As String
        ' CodeBase is URI-style, so the folder part may begin with a "file:" scheme. A
        ' case-insensitive match on "file:\" (6 characters) or "file:" (5 characters) strips that
        ' prefix, leaving a plain directory.
        pAppPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase)
        If InStr(LCase(pAppPath), "file:\") = 1 Then
            pAppPath = Mid(pAppPath, 7)
        ElseIf InStr(LCase(pAppPath), "file:") = 1 Then
            pAppPath = Mid(pAppPath, 6)
        End If
    End Function


    '---------------------------------------
    'function ... pAdd_PathFile
    'ver 0.10 2004/11/15 basFile.pAdd_PathFile を作成()
    '---------------------------------------
    Public Function pAdd_PathFile(ByVal strPath As String, ByVal strFile As String) As String
        Dim strTemp As String = ""
        ' Joins the two parts with exactly one backslash. "C:\a" or "C:\a\" plus "b.txt" both give
        ' "C:\a\b.txt". An empty path gives "\b.txt".
        strTemp = Right(strPath, 1)
        If strTemp = "\" Then
            pAdd_PathFile = strPath & strFile
        Else
            pAdd_PathFile = strPath & "\" & strFile
        End If
    End Function


    ''' <summary>
    ''' ファイルが有れば削除する. 削除できなかった時は rMsg に理由を返す.
    ''' </summary>
    Public Function pFileDelete(ByVal strFile As String, ByRef rMsg As String) As basComm.eRetCode
        ' A file that is absent counts as ok. rMsg is only written when Delete throws, so on
        ' success it keeps whatever the caller passed in.
        Try
            If File.Exists(strFile) Then File.Delete(strFile)
            Return basComm.eRetCode.ok
        Catch ex As Exception
            rMsg = ex.Message
            Return basComm.eRetCode.failed
        End Try
    End Function

    Public Sub pSetFileDateTime(ByVal strFile As String, ByVal datFile As Date)
        ' Only the last-write time changes, and any exception reaches the caller.
        File.SetLastWriteTime(strFile, datFile)
    End Sub

    '-----------------------------------
    'function ... pChk_File
    'ver 0.10 2004/11/15 basFile.pChk_File を作成()
    '-----------------------------------
    Public Function pChk_File(ByVal strFile As String) As basComm.retCode
        ' Returns basComm.retCode, while pFileDelete returns the separate basComm.eRetCode enum.
        If File.Exists(strFile) = True Then
            pChk_File = basComm.retCode.ok
        Else
            pChk_File = basComm.retCode.faile
        End If
    End Function

    ''' <summary>
    ''' FOLDERが無かったら 作成する
    ''' </summary>
    Public Sub pCreatePath(ByVal strPath As String)
        If Directory.Exists(strPath) = True Then
            Exit Sub
        End If
        ' Failures are swallowed, so a caller that needs the folder must check Directory.Exists
        ' itself. CreateDirectory also builds any missing parent folders.
        Try
            Directory.CreateDirectory(strPath)
        Catch ex As Exception

        End Try
    End Sub


    '-----------------------------------
    'function ... pGetPath2AppData
    'ver 0.10 2004/11/15 basFile.pGetPath2AppData を作成()
    '-----------------------------------
    Public Function pGetPath2AppData() As String
        ' Per-user roaming application data folder. pGetPath2Galratec and
        ' pGetPath2GalratecAppExeRoute build their paths under it.
        pGetPath2AppData = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    End Function


    '-----------------------------------
    'function ... pGetPath2DeskTop
    'ver 0.10 2004/11/15 basFile.pGetPath2DeskTop を作成()
    '-----------------------------------
    Public Function pGetPath2DeskTop() As String
        pGetPath2DeskTop = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
    End Function

    '-----------------------------------
    'function ... pGetPath2MyDocuments
    'ver 0.10 2004/11/15 basFile.pGetPath2MyDocuments を作成()
    '-----------------------------------
    Public Function pGetPath2MyDocuments() As String
        pGetPath2MyDocuments = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    End Function

    '-----------------------------------
    'function ... pGetPath2Temp
    'ver 0.10 2004/11/15 basFile.pGetPath2Temp を作成()
    '-----------------------------------
    Public Function pGetPath2Temp() As String
        pGetPath2Temp = System.IO.Path.GetTempPath()
    End Function

    '-----------------------------------
    'function ... pGetFileName2ExtendName
    'ver 0.20 2004/11/15 basFile.pGetFileName2ExtendName を作成
    '-----------------------------------
    '拡張子を返す
    Public Function pGetFileName2ExtendName(ByVal FileName As String) As String
        Dim strResult As String = ""
        Dim strFileName As String
        Dim wL As Integer
        ' A string with a backslash is cut to its last segment first, so dots in folder names are
        ' ignored. A string without one is taken as a bare file name.
        If InStr(FileName, "\") > 0 Then
            strFileName = pGetFilePathName2FileName(FileName)
        Else
            strFileName = FileName
        End If
        ' Uses the first dot, so "a.tar.gz" gives "tar.gz" and "readme" gives "".
        ' pGetFileName2NoExtend cuts at the last dot instead.
        wL = InStr(strFileName, ".")
        If wL > 0 Then
            strResult = Mid(strFileName, wL + 1)
        End If
        pGetFileName2ExtendName = strResult
    End Function

    '-----------------------------------
    'function ... pGetFilePathName2FileName
    'ver 0.10 2004/11/15 basFile.pGetFilePathName2FileName を作成()
    '-----------------------------------
    Public Function pGetFilePathName2FileName(ByVal filePathName As String) As String
        Dim wP As Integer = 0
        Dim wBack As Integer = 0
        Dim wPos As Integer = 0
        Dim strResult As String
        Dim wName As String = ""
        Dim wCount As Integer = 0
        strResult = ""
        wName = filePathName
        wP = 1
        ' -1 means no backslash found yet. The loop leaves wPos at the last backslash position.
        wPos = -1
        Try
            Do
                wBack = InStr(wP, wName, "\")
                If wBack = 0 Then
                    Exit Do
                End If
                wPos = wBack
                wP = wBack + 1
                ' Stops when the backslash is the last character. "C:\a\" then gives wPos 5 and an
                ' empty result.
                If wP > Len(wName) Then
                    Exit Do
                End If
                wCount = wCount + 1
            Loop
        Catch ex As Exception

        End Try
        ' Without any backslash the result is "", not the input, so "abc.txt" yields "".
        ' pGetFilePathName2PathName returns its input in that case.
        If wPos <> -1 Then
            strResult = Mid(wName, wPos + 1)
        End If
        pGetFilePathName2FileName = strResult
    End Function


    Public Function pGetPath2Galratec() As String
        '---Nasubyのフォルダがなかったら作成
        Dim strP As String = ""
        ' Joins AppData and a fixed folder name, then tries to create the folder. Creation errors
        ' are ignored and the path is returned either way.
        strP = pGetPath2AppData() & "\" & "Galratec"
        If Directory.Exists(strP) = False Then
            Try
                Directory.CreateDirectory(strP)
            Catch ex As Exception

            End Try
        End If
        pGetPath2Galratec = strP

    End Function

    Public Function pGetPath2GalratecAppExeRoute() As String
        Dim strP As String
        ' Example: for "tool.exe" this is AppData\<fixed folder>\tool. It is created on demand, so
        ' each call also touches the disk.
        strP = pGetPath2AppData() & "\" & "Galratec\" & pGetApp2RouteName()
        ' CreateDirectory also makes missing parents, so the Galratec folder need not exist first.
        pCreatePath(strP)
        pGetPath2GalratecAppExeRoute = strP
    End Function

    '-----------------------------------
    'function ... pGetPath2AppTemp
    'ver 0.10 2004/11/15 basFile.pGetPath2AppTemp を作成()
    '-----------------------------------
    Public Function pGetPath2AppTemp() As String
        ' GetTempPath already ends with a backslash, so none is added before "Galratec".
        pGetPath2AppTemp = pGetPath2Temp() & "Galratec\" & pGetApp2RouteName()
        ' Inside the function the bare name refers to its return value, not to a recursive call,
        ' so the path just built is what gets created.
        pCreatePath(pGetPath2AppTemp)
    End Function

    '-----------------------------------
    'function ... pGetPath2SendTo
    'ver 0.10 2004/11/15 basFile.pGetPath2SendTo を作成()
    '-----------------------------------
    Public Function pGetPath2SendTo() As String
        pGetPath2SendTo = System.Environment.GetFolderPath(Environment.SpecialFolder.SendTo)
    End Function

    '-----------------------------------
    'function ... pGetPath2InternetCache
    'ver 0.10 2004/11/15 basFile.pGetPath2InternetCache を作成()
    '-----------------------------------
    Public Function pGetPath2InternetCache() As String
        pGetPath2InternetCache = System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache)
    End Function


    '-----------------------------------
    'function ... pGetFilePathName2LastPathName
    'ver 0.20 2004/11/28 basFile.pGetFilePathName2LastPathName を作成
    '-----------------------------------
    '文字列を最後のパス部分だけの文字列として返すことを試みます
    '-----------------------------------
    Public Function pGetFilePathName2LastPathName(ByVal filePathName As String) As String
        On Error Resume Next
        Dim wAttr As Integer = 0
        ' Under On Error Resume Next a failed GetAttr, such as on a missing path, leaves wAttr at
        ' 0 and falls into the file branch.
        wAttr = GetAttr(filePathName)
        ' Exact equality, so only a folder with no other attribute bit set takes this branch. A
        ' folder with ReadOnly or Hidden set is handled as a file.
        If wAttr = FileAttribute.Directory Then
            '---directory
            pGetFilePathName2LastPathName = pGetFilePathName2FileName(filePathName)
        Else
            '---not 
            Dim wS As String = pGetFilePathName2PathName(filePathName)
            ' Example: "C:\a\b\c.txt" gives parent "C:\a\b", whose last segment is "b".
            pGetFilePathName2LastPathName = pGetFilePathName2FileName(wS)
        End If
    End Function


    '-----------------------------------
    'function ... pGetFilePathName2PathName
    'ver 0.10 2004/11/15 basFile.pGetFilePathName2PathName を作成()
    '-----------------------------------
    Public Function pGetFilePathName2PathName(ByVal filePathName As String) As String
        Dim wBack As Integer
        Dim wPos As Integer
        Dim strResult As String
        Dim wP As Integer
        Dim wName As String
        wName = filePathName
        ' Input with no backslash is returned unchanged.
        strResult = wName
        wP = 1
        wPos = -1
        '---check me\
        Do
            wBack = InStr(wP, wName, "\")
            If wBack = 0 Then
                Exit Do
            End If
            wPos = wBack
            wP = wBack + 1
            If wP > Len(wName) Then
                Exit Do
            End If
        Loop
        If wPos <> -1 Then
            ' Keeps everything before the last backslash. "C:\dir\file.txt" gives "C:\dir", and
            ' "C:\dir\" also gives "C:\dir".
            strResult = Mid(wName, 1, wPos - 1)
            ' A root such as "C:\file.txt" would leave just "C:", so the backslash is put back to
            ' give "C:\".
            If InStr(strResult, "\") = 0 Then
                strResult = strResult & "\"
            End If
        End If
        pGetFilePathName2PathName = strResult
    End Function

    '-----------------------------------
    'function ... pGetAppExeName
    'ver 0.10 2004/11/15 basFile.pGetAppExeName を作成()
    '-----------------------------------
    Public Function pGetAppExeName() As String
        Dim strName As String = ""
        Try
            ' File name of the running assembly, for example "tool.exe". It is "" if Location
            ' cannot be read.
            strName = Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Catch ex As Exception

        End Try
        pGetAppExeName = strName
    End Function


    '-----------------------------------
    'function ... pGetFileName2NoExtend
    'ver 0.10 2004/11/15 basFile.pGetFileName2NoExtend を作成()
    '-----------------------------------
    '拡張子を見ないファイル名を返す
    Public Function pGetFileName2NoExtend(ByVal FileName As String) As String
        Dim flgBreak As Boolean
        Dim wCount As Integer = 0
        Dim strResult As String
        Dim wP As Integer
        strResult = FileName
        ' Repeatedly moves wP to the next dot and keeps the text before it, so the cut happens at
        ' the last dot. "a.tar.gz" gives "a.tar", and ".cfg" gives "".
        wP = InStr(FileName, ".")
        If wP <> 0 Then
            Do Until flgBreak = True
                strResult = Mid(FileName, 1, wP - 1)
                If Len(FileName) < wP + 1 Then
                    flgBreak = True
                ElseIf InStr(wP + 1, FileName, ".") = 0 Then
                    flgBreak = True
                Else
                    wP = InStr(wP + 1, FileName, ".")
                End If
                wCount = wCount + 1
                ' Hard stop after ten million passes, so the loop cannot run without end.
                If wCount > 10000000 Then
                    Exit Do
                End If
            Loop
        End If
        pGetFileName2NoExtend = strResult
    End Function

    '-----------------------------------
    'function ... pGetApp2RouteName
    'ver 0.10 2004/11/15 basFile.pGetApp2RouteName を作成()
    '-----------------------------------
    Public Function pGetApp2RouteName() As String
        ' Example: "tool.exe" gives "tool". The temp and AppData helpers use this as the
        ' per-application folder name.
        pGetApp2RouteName = pGetFileName2NoExtend(pGetAppExeName())
    End Function


    '-----------------------------------
    'function ... pOpenExplorer
    'ver 0.20 2004/11/28 basFile.pOpenExplorer を作成
    '-----------------------------------
    Public Sub pOpenExplorer(ByVal strPath As String)
        ' An empty path does nothing. Process.Start hands any other path to the shell, which opens
        ' folders in Explorer and files with their associated program.
        If strPath <> "" Then
            Try
                System.Diagnostics.Process.Start(strPath)
            Catch ex As Exception
                ' Falls back to the C: root. This second Start sits outside the Try, so its
                ' exception goes to the caller.
                System.Diagnostics.Process.Start("C:\")
            End Try
        End If
    End Sub


    ''' <summary>
    ''' ファイル情報を返す
    ''' </summary>
    Public Function pGetFileInfo(ByVal strFile As String, Optional ByVal bolWait As Boolean = False) As pinfFile
        Dim wInf As pinfFile
        wInf = New pinfFile
        ' Stays faile for a missing file or a failed FileInfo read. In that case only FullName,
        ' and possibly Version, are filled.
        wInf.retCode = basComm.retCode.faile
        wInf.FullName = strFile
        If File.Exists(strFile) = True Then
            Try
                Dim fi As New System.IO.FileInfo(strFile)
                wInf.Size = fi.Length
                wInf.Name = fi.Name
                wInf.DateAccess = fi.LastAccessTime
                wInf.DateCreate = fi.CreationTime
                wInf.DateWrite = fi.LastWriteTime
                wInf.IsReadOnly = fi.IsReadOnly
                wInf.Attributes = fi.Attributes
                ' Extension is stored lower-case with the dot removed, so ".JPG" becomes "jpg".
                ' This matches the lower-cased filter list in pGetPath2FileList.
                If basComm.IsNull(fi.Extension, True) = False Then
                    wInf.Extend = LCase(fi.Extension)
                    If Left(wInf.Extend, 1) = "." Then
                        wInf.Extend = Mid(wInf.Extend, 2)
                    End If
                End If
                wInf.retCode = basComm.retCode.ok
            Catch ex As Exception
            End Try
            'VersionInfo
            Try
                ' Version is read in its own Try, so a file with no version data still returns ok
                ' from the block above.
                Dim fvi As System.Diagnostics.FileVersionInfo
                fvi = System.Diagnostics.FileVersionInfo.GetVersionInfo(strFile)
                wInf.Version = fvi.FileVersion
            Catch ex As Exception
            End Try

        End If
        ' The pause applies even when the file is missing. The list functions default bolWaitMode
        ' to True, so 1000 files add about 20 seconds.
        If bolWait = True Then
            System.Threading.Thread.Sleep(20)
        End If
        pGetFileInfo = wInf
    End Function

    ''' <summary>
    ''' FOLDER内ファイル情報 PATH直下検索とサブフォルダー検索（再帰処理）含む
    ''' </summary>
    ''' <param name="rInfFiles">ファイルInfo Struct.</param>
    ''' <param name="rTimeSecond">ファイル取得に要した時間 秒</param>
    ''' <param name="bolSubFolder">サブフォルダーを含む</param>
    ''' <param name="strExtend">,で拡張子の複数指定</param>
    ''' <param name="bolSaiki">再帰処理か？</param>
    ''' <param name="bolWaitMode">動作を軽くさせる為、Waitするかどうか</param>
    ''' <param name="lblMessage">Messanger Label</param>
    ''' <param name="datWhere">指定月の物だけをリターン</param>
    Public Function pGetPath2FileList( _
                                      ByVal strPath As String, _
                                      ByRef rInfFiles() As pinfFile, _
                                      ByRef rTimeSecond As Double, _
                                      Optional ByVal bolSubFolder As Boolean = False, _
                                      Optional ByVal strExtend As String = "", _
                                      Optional ByVal bolSaiki As Boolean = False, _
                                      Optional ByVal bolWaitMode As Boolean = True, _
                                      Optional ByVal lblMessage As Object = Nothing, _
                                      Optional ByVal datWhere As Date = Nothing _
                                      ) As basComm.retCode
        Dim iFile As Integer = 0
        Dim iExt As Integer = 0
        Dim wstr As String = ""
        Dim wiInf As pinfFile
        Dim wiFile As Integer = -1
        Dim iGet As Integer = 0
        Dim flgGetexec As Boolean = False
        Dim wFlag As Boolean = False
        Dim tStart As Date
        Dim tEnd As Date
        Dim sw As Double = 0
        Dim boltimer As Boolean = False
        Dim dnow As Date = Now
        Dim dd As Date = CDate("00:00:00")

        ' Checked before the reset below, so a leftover True stops even a new top-level search.
        If pStopFileSerch = True Then
            Return basComm.retCode.faile
        End If

        ' Late-bound, so any object with Text and Refresh works. DoEvents lets the UI repaint and
        ' handle the event that may set pStopFileSerch.
        If IsNothing(lblMessage) = False Then
            lblMessage.Text = "Serch : " & strPath
            lblMessage.refresh()
            Application.DoEvents()
        End If

        ' Date is a value type, so IsNothing is False and this block always runs. An omitted
        ' datWhere is the zero Date, which equals dd, and that turns the filter off again.
        If IsNothing(datWhere) = False Then
            boltimer = True
            dnow = datWhere.Date
            If dd = dnow Then
                boltimer = False
            End If
        End If


        ' Collector for this folder and every subfolder below it. Slot 0 starts as an empty record
        ' that the merge step overwrites.
        Dim wInfFiles(0) As pinfFile
        Dim wExtend(0) As String

        '---ファイル情報返却値
        rTimeSecond = 0 '秒数

        ' Lower-cased and split on commas, then compared exactly against pinfFile.Extend. Entries
        ' must have no dots or spaces, for example "jpg,png".
        If strExtend <> "" Then
            strExtend = LCase(strExtend)
            flgGetexec = True
            wExtend = Split(strExtend, ",")
        End If

        wiFile = -1


        ' Only the outermost call clears the caller's array, starts the timer and resets the stop
        ' flag. Recursive calls keep appending to the shared collector.
        If bolSaiki = False Then
            '---再帰処理では無かったら
            ReDim rInfFiles(0)
            '開始時間
            tStart = Now()
            pStopFileSerch = False
            Application.DoEvents()
        End If


        Try
            ' Any exception, such as an unreadable folder, ends this folder's file scan silently.
            ' Files already collected are kept.
            Dim strSet() As String = System.IO.Directory.GetFiles(strPath)
            For iFile = 0 To UBound(strSet)
                wstr = strSet(iFile)
                wiInf = pGetFileInfo(wstr, bolWaitMode)
                If wiInf.retCode = basComm.retCode.ok Then
                    wFlag = False
                    If flgGetexec = False Then
                        wFlag = True
                    Else
                        For iExt = 0 To UBound(wExtend)
                            If wiInf.Extend = wExtend(iExt) Then
                                wFlag = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Keeps only files last written on or before datWhere's calendar day. Newer
                    ' files are dropped.
                    If wFlag = True And boltimer = True Then
                        If wiInf.DateWrite.Date > dnow.Date Then
                            wFlag = False
                        End If
                    End If

                    ' The array grows by one with each kept file, so its upper bound always equals
                    ' wiFile.
                    If wFlag = True Then
                        wiFile = wiFile + 1
                        ReDim Preserve wInfFiles(wiFile)
                        wInfFiles(wiFile) = wiInf
                    End If
                End If

                ' Exit Try skips the rest of this folder's files but still runs the merge below.
                If pStopFileSerch = True Then
                    Exit Try
                End If
            Next
        Catch ex As Exception
        End Try

        If bolSubFolder = True Then
            '---Sub Folder Listを取得
            Try
                ' Entries from GetDirectories are folders, so the recursive branch is the one
                ' normally taken. The else branch lists an entry's files one level deep without
                ' going further.
                For Each strSubPath As String In System.IO.Directory.GetDirectories(strPath)
                    Dim wAttributes As System.IO.FileAttributes = File.GetAttributes(strSubPath)
                    If (wAttributes And FileAttributes.Directory) = FileAttributes.Directory Then
                        '再帰処理
                        mRetVal = pGetPath2FileList(strSubPath, wInfFiles, sw, bolSubFolder, strExtend, True, bolWaitMode, lblMessage, datWhere)
                        ' The child appended its matches into wInfFiles, so the count is re-read
                        ' from UBound. A faile result means the child added nothing, and wiFile
                        ' stays as it was.
                        If mRetVal = basComm.retCode.ok Then
                            wiFile = UBound(wInfFiles)
                        End If
                    Else
                        '再帰ではない ... Folder内ファイルだったら
                        Dim strSet() As String = _
                        System.IO.Directory.GetFiles(strSubPath)
                        ' Same extension and date filters as the top-level scan, applied to this
                        ' entry's files only.
                        For iFile = 0 To UBound(strSet)
                            wstr = strSet(iFile)
                            wiInf = pGetFileInfo(wstr, bolWaitMode)
                            If wiInf.retCode = basComm.retCode.ok Then
                                wFlag = False
                                If flgGetexec = False Then
                                    wFlag = True
                                Else
                                    For iExt = 0 To UBound(wExtend)
                                        If wiInf.Extend = wExtend(iExt) Then
                                            wFlag = True
                                            Exit For
                                        End If
                                    Next
                                End If

                                If wFlag = True And boltimer = True Then
                                    If wiInf.DateWrite.Date > dnow Then
                                        wFlag = False
                                    End If
                                End If

                                If wFlag = True Then
                                    wiFile = wiFile + 1
                                    ReDim Preserve wInfFiles(wiFile)
                                    wInfFiles(wiFile) = wiInf
                                End If
                            End If
                            If pStopFileSerch = True Then
                                Exit For
                            End If
                        Next
                    End If
                    If pStopFileSerch = True Then
                        Exit Try
                    End If
                Next
            Catch ex As Exception
            End Try
        End If

        ' Copies the collector into the caller's array. The top level writes from index 0, while a
        ' recursive call appends after the parent's existing entries.
        If wiFile >= 0 Then
            Dim iW As Integer
            If bolSaiki = False Then
                iW = -1
            Else
                Try
                    ' The parent's collector still holds only its empty placeholder, so writing
                    ' starts at 0 and overwrites it. Nothing = "" is True in VB.
                    If rInfFiles(0).Name = "" Then
                        iW = -1
                        GoTo pGetPath2FileList_SKIP1
                    End If
                    iW = UBound(rInfFiles)
                Catch ex As Exception
                End Try
            End If
pGetPath2FileList_SKIP1:
            ' Example: parent has 2 files at 0..1 and the child finds 3, so the child writes slots
            ' 2..4. Back in the parent, wiFile becomes 4 and 5 records reach rInfFiles.
            For iFile = 0 To wiFile
                iW = iW + 1
                ReDim Preserve rInfFiles(iW)
                rInfFiles(iW) = wInfFiles(iFile)
            Next
        End If

        If bolSaiki = False Then
            tEnd = Now()
            ' Whole seconds from DateDiff, so a search under one second reports 0.
            rTimeSecond = DateDiff(DateInterval.Second, tStart, tEnd)
        End If

        Dim rtn As basComm.retCode
        ' A recursive call reports ok if its folder or any of its descendants added a record.
        If bolSaiki = True Then
            If wiFile >= 0 Then
                rtn = basComm.retCode.ok
            Else
                rtn = basComm.retCode.faile
            End If
        Else
            ' A cancelled search returns faile even though partial results were already copied
            ' into rInfFiles. With no matches at all, rInfFiles stays one empty record.
            If pStopFileSerch = True Then
                rtn = basComm.retCode.faile
            Else
                If wiFile >= 0 Then
                    rtn = basComm.retCode.ok
                Else
                    rtn = basComm.retCode.faile
                End If
            End If
        End If

        pGetPath2FileList = rtn
    End Function


    ''' <summary>
    ''' FOLDER内ファイル情報 PATH直下検索とサブフォルダー検索（再帰処理）含む
    ''' </summary>
    ''' <param name="rInfFiles">ファイルInfo Struct.</param>
    ''' <param name="rTimeSecond">ファイル取得に要した時間 秒</param>
    ''' <param name="bolSubFolder">サブフォルダーを含む</param>
    ''' <param name="strMatchFile">基本的なパターンマッチ</param>
    ''' <param name="bolSaiki">再帰処理か？</param>
    ''' <param name="bolWaitMode">動作を軽くさせる為、Waitするかどうか</param>
    ''' <param name="lblMessage">Messanger Label</param>
    ''' <param name="datWhere">指定月の物だけをリターン</param>
    Public Function pGetPath2MatchFileList( _
                                      ByVal strPath As String, _
                                      ByRef rInfFiles() As pinfFile, _
                                      ByRef rTimeSecond As Double, _
                                      Optional ByVal bolSubFolder As Boolean = False, _
                                      Optional ByVal strMatchFile As String = "", _
                                      Optional ByVal bolSaiki As Boolean = False, _
                                      Optional ByVal bolWaitMode As Boolean = True, _
                                      Optional ByVal lblMessage As Object = Nothing, _
                                      Optional ByVal datWhere As Date = Nothing _
                                      ) As basComm.retCode
        Dim iFile As Integer = 0
        Dim iExt As Integer = 0
        Dim wstr As String = ""
        Dim wiInf As pinfFile
        Dim wiFile As Integer = -1
        Dim iGet As Integer = 0
        Dim flgGetexec As Boolean = False
        Dim tStart As Date
        Dim tEnd As Date
        Dim sw As Double = 0
        Dim boltimer As Boolean = False
        Dim dnow As Date = Now
        Dim dd As Date = CDate("00:00:00")

        If pStopFileSerch = True Then
            Return basComm.retCode.faile
        End If

        If IsNothing(lblMessage) = False Then
            lblMessage.Text = "Serch : " & strPath
            lblMessage.refresh()
            Application.DoEvents()
        End If

        If IsNothing(datWhere) = False Then
            boltimer = True
            dnow = datWhere.Date
            If dd = dnow Then
                boltimer = False
            End If
        End If


        ' Same collector scheme as pGetPath2FileList, but here filtering is done by the GetFiles
        ' pattern instead of an extension list.
        Dim wInfFiles(0) As pinfFile

        '---ファイル情報返却値
        rTimeSecond = 0 '秒数

        wiFile = -1


        If bolSaiki = False Then
            '---再帰処理では無かったら
            ReDim rInfFiles(0)
            '開始時間
            tStart = Now()
            pStopFileSerch = False
            Application.DoEvents()
        End If


        Try
            ' strMatchFile is handed to Directory.GetFiles as its wildcard search pattern, for
            ' example "*.log". The same pattern is reused at every subfolder level.
            Dim strSet() As String = System.IO.Directory.GetFiles(strPath, strMatchFile)
            For iFile = 0 To UBound(strSet)
                wstr = strSet(iFile)
                wiInf = pGetFileInfo(wstr, bolWaitMode)
                ' flgGetexec is reused here as the per-file keep flag. It starts True whenever the
                ' info read succeeded.
                If wiInf.retCode = basComm.retCode.ok Then
                    flgGetexec = True
                Else
                    flgGetexec = False
                End If
                ' Same date rule as pGetPath2FileList: files written after datWhere's day are
                ' dropped.
                If flgGetexec = True And boltimer = True Then
                    If wiInf.DateWrite.Date > dnow.Date Then
                        flgGetexec = False
                    End If
                End If

                If flgGetexec = True Then
                    wiFile = wiFile + 1
                    ReDim Preserve wInfFiles(wiFile)
                    wInfFiles(wiFile) = wiInf
                End If

                If pStopFileSerch = True Then
                    Exit Try
                End If
            Next
        Catch ex As Exception
        End Try

        If bolSubFolder = True Then
            '---Sub Folder Listを取得
            Try
                For Each strSubPath As String In System.IO.Directory.GetDirectories(strPath)
                    Dim wAttributes As System.IO.FileAttributes = File.GetAttributes(strSubPath)
                    If (wAttributes And FileAttributes.Directory) = FileAttributes.Directory Then
                        '再帰処理
                        mRetVal = pGetPath2MatchFileList(strSubPath, wInfFiles, sw, bolSubFolder, strMatchFile, True, bolWaitMode, lblMessage, datWhere)
                        ' The child appends into wInfFiles, so the count is re-read from UBound
                        ' only when the child reports ok.
                        If mRetVal = basComm.retCode.ok Then
                            wiFile = UBound(wInfFiles)
                        End If
                    Else
                        '再帰ではない ... Folder内ファイルだったら
                        Dim strSet() As String = _
                        System.IO.Directory.GetFiles(strSubPath, strMatchFile)
                        ' One-level scan of a subfolder entry that did not report the Directory
                        ' attribute, using the same pattern and date rule.
                        For iFile = 0 To UBound(strSet)
                            wstr = strSet(iFile)
                            wiInf = pGetFileInfo(wstr, bolWaitMode)

                            If wiInf.retCode = basComm.retCode.ok Then
                                flgGetexec = True
                                If flgGetexec = True And boltimer = True Then
                                    If wiInf.DateWrite.Date > dnow Then
                                        flgGetexec = False
                                    End If
                                End If

                                If flgGetexec = True Then
                                    wiFile = wiFile + 1
                                    ReDim Preserve wInfFiles(wiFile)
                                    wInfFiles(wiFile) = wiInf
                                End If
                            End If


                            If pStopFileSerch = True Then
                                Exit For
                            End If

                        Next
                    End If
                    If pStopFileSerch = True Then
                        Exit Try
                    End If
                Next
            Catch ex As Exception
            End Try
        End If

        ' Same merge as pGetPath2FileList: the top level overwrites from 0, and a recursive call
        ' appends after the parent's entries or replaces its empty placeholder.
        If wiFile >= 0 Then
            Dim iW As Integer
            If bolSaiki = False Then
                iW = -1
            Else
                Try
                    If rInfFiles(0).Name = "" Then
                        iW = -1
                        GoTo pGetPath2FileList_SKIP1
                    End If
                    iW = UBound(rInfFiles)
                Catch ex As Exception
                End Try
            End If
pGetPath2FileList_SKIP1:
            For iFile = 0 To wiFile
                iW = iW + 1
                ReDim Preserve rInfFiles(iW)
                rInfFiles(iW) = wInfFiles(iFile)
            Next
        End If

        If bolSaiki = False Then
            tEnd = Now()
            rTimeSecond = DateDiff(DateInterval.Second, tStart, tEnd)
        End If

        Dim rtn As basComm.retCode
        If bolSaiki = True Then
            If wiFile >= 0 Then
                rtn = basComm.retCode.ok
            Else
                rtn = basComm.retCode.faile
            End If
        Else
            ' Cancellation yields faile regardless of how many records were already merged.
            If pStopFileSerch = True Then
                rtn = basComm.retCode.faile
            Else
                If wiFile >= 0 Then
                    rtn = basComm.retCode.ok
                Else
                    rtn = basComm.retCode.faile
                End If
            End If
        End If

        pGetPath2MatchFileList = rtn
    End Function


End Module
