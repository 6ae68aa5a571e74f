''' <summary>
''' Declares Win32 entry points and builds helpers on them: moving a window to the bottom of the
''' z-order, emptying the Recycle Bin, listing running process names through a Toolhelp snapshot,
''' and detecting another running copy of this program. pAppPrevInstance builds on pGetProcess and
''' compares each listed executable name with this program's name, ignoring case. The snapshot
''' handle from CreateToolhelp32Snapshot has to be released with CloseHandle, which pGetProcess does
''' after its loop. Results follow the project's retCode convention of ok and faile.
''' </summary>
Module basWinAPI

    ' ユーザー定義変数群---------------------------------------------
    Private Structure PROCESSENTRY32
        ''' <summary>
        ''' Process32First and Process32Next fill this structure by reference, so the field order
        ''' and types here decide where each native value lands.
        ''' </summary>
        Dim Size As Integer
        Dim RefCount As Integer
        Dim ProcessID As Integer
        Dim HeapID As Integer
        Dim ModuleID As Integer
        Dim ThreadCount As Integer
        Dim ParentProcessID As Integer
        Dim BasePriority As Integer
        Dim Flags As Integer
        ''' <summary>
        ''' ByValTStr marshals the name as a fixed inline character buffer; pGetProcess cuts the
        ''' name at the first null character if one remains.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=261)> Public FileName As String
    End Structure

    ' 定数--------------------------------------------------------

    ' Windows API SetWindowPos定数
    Private Const mHWND_BOTTOM As Integer = 1
    Private Const mHWND_BROADCAST As Long = &HFFFFL
    Private Const mHWND_DESKTOP As Integer = 0
    Private Const mHWND_NOTOPMOST As Integer = -2
    Private Const mHWND_TOP As Integer = 0
    Private Const mHWND_TOPMOST As Integer = -1

    Private Const mSWP_FRAMECHANGED As Integer = &H20S
    Private Const mSWP_DRAWFRAME As Integer = &H20S
    Private Const mSWP_HIDEWINDOW As Integer = &H80S
    Private Const mSWP_NOACTIVATE As Integer = &H10S
    Private Const mSWP_NOCOPYBITS As Integer = &H100S
    Private Const mSWP_NOMOVE As Integer = &H2S
    Private Const mSWP_NOOWNERZORDER As Integer = &H200S
    Private Const mSWP_NOREDRAW As Integer = &H8S
    Private Const mSWP_NOREPOSITION As Integer = &H200S
    Private Const mSWP_NOSIZE As Integer = &H1S
    Private Const mSWP_NOZORDER As Integer = &H4S
    Private Const mSWP_SHOWWINDOW As Integer = &H40S


    ' Windows API定数
    Private Const SYNCHRONIZE As Integer = 1048576
    Private Const PROCESS_TERMINATE As Integer = &H1S

    Private Const TH32CS_SNAPHEAPLIST As Integer = &H1S
    Private Const TH32CS_SNAPPROCESS As Integer = &H2S
    Private Const TH32CS_SNAPTHREAD As Integer = &H4S
    Private Const TH32CS_SNAPMODULE As Integer = &H8S
    Private Const TH32CS_SNAPALL As Integer = (TH32CS_SNAPHEAPLIST Or _
                                               TH32CS_SNAPPROCESS Or _
                                               TH32CS_SNAPTHREAD Or _
                                               TH32CS_SNAPMODULE)
    ''' <summary>
    ''' Written into the entry's Size field before the first call, because Process32First reads that
    ''' field to learn the size of the structure the caller supplies.
    ''' </summary>
    Private Const SIZEOF_PROCESSENTRY32 As Integer = 296

    ' Windows API関数---------------------------------------------
    Private Declare Function SetWindowPos Lib "user32" (ByVal hWnd As IntPtr, _
                                                        ByVal hWndInsertAfter As IntPtr, _
                                                        ByVal x As IntPtr, _
                                                        ByVal y As IntPtr, _
                                                        ByVal cx As IntPtr, _
                                                        ByVal cy As IntPtr, _
                                                        ByVal wFlags As IntPtr) _
                                                        As IntPtr

    ''' <summary>
    ''' The ANSI entry point is bound, so the root path string is marshalled as ANSI text.
    ''' </summary>
    Private Declare Function SHEmptyRecycleBin Lib "shell32" _
                            Alias "SHEmptyRecycleBinA" _
                            (ByVal hwnd As IntPtr, _
                             ByVal pszRootPath As String, _
                             ByVal dwFlags As IntPtr) _
                            As IntPtr

    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, _
                                                         ByVal bInheritHandle As Integer, _
                                                         ByVal dwProcessId As Integer) As Integer

    Private Declare Function CloseHandle Lib "kernel32" _
            (ByVal hObject As Integer) As Integer

    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, _
                                                              ByVal uExitCode As Integer) As Integer

    Private Declare Function CreateToolhelp32Snapshot Lib "kernel32" (ByVal Flags As Integer, _
                                                                      ByVal ProcessID As Integer) As Integer

    Private Declare Function Process32First Lib "kernel32" (ByVal lngHandleshot As Integer, _
                                                            ByRef ProcessEntry As PROCESSENTRY32) As Integer


    Private Declare Function Process32Next Lib "kernel32" (ByVal lngHandle As Integer, _
                                                           ByRef ProcessEntry As PROCESSENTRY32) As Integer


    ' page-------------------------------------------------------------

    ''' <summary>指定ウインドーハンドルを最背面へ設定</summary>
    ''' <param name="hWnd">ウインドーハンドル</param>
    ''' <remarks>SetWindowPos (APIを呼んでいます)</remarks>
    Public Sub pSetWindowPos2Low(ByVal hWnd As Long)
        ' ローカル変数
        Dim x As IntPtr = 0, y As IntPtr = 0, cx As IntPtr = 0, cy As IntPtr = 0
        ' mHWND_BOTTOM (1) places the window at the bottom of the z-order, behind all other
        ' windows.
        Dim hWndInsertAfter As IntPtr = CType(mHWND_BOTTOM, IntPtr)
        ' NOSIZE Or NOMOVE gives &H3, so SetWindowPos ignores the zero position and size arguments
        ' and changes only the z-order.
        Dim wFlags As IntPtr = CType((mSWP_NOSIZE Or mSWP_NOMOVE), IntPtr)
        Dim ret As IntPtr = CType(0, IntPtr)

        ' Exceptions from the call are ignored and the API's return value is not checked, so the
        ' Sub gives the caller no sign of failure.
        Try
            ret = SetWindowPos(hWnd, hWndInsertAfter, x, y, cx, cy, wFlags)
        Catch ex As Exception
            ' エラーが発生した場合無視
        End Try

    End Sub


    ''' <summary>ごみ箱を空にする</summary>
    ''' <param name="Handle">ハンドル</param>
    ''' <remarks>SHEmptyRecycleBin (APIを呼んでいます)</remarks>
    Public Function pDelDustBox(ByVal Handle As IntPtr) As retCode
        ' ローカル変数
        Dim Root As String = ""
        ' &H1 is SHERB_NOCONFIRMATION, so the bin is emptied without the shell's confirmation
        ' dialog.
        Dim Flags As IntPtr = CType(&H1S, IntPtr)
        Dim hResult As IntPtr

        hResult = SHEmptyRecycleBin(Handle, Root, Flags)
        ' S_OK (0) means the bin was emptied.
        pDelDustBox = If(hResult = IntPtr.Zero, retCode.ok, retCode.faile)

    End Function


    ''' <summary>プロセス名のリスト取得</summary>
    ''' <param name="rName">プロセス名リスト (戻り値)</param>
    ''' <returns>戻り値(成否)</returns>
    Public Function pGetProcess(ByRef rName() As String) As retCode
        ' ローカル変数
        Dim SnapShotHandle As Integer = 0
        Dim retval As Integer = 0
        Dim ProcessInfo As PROCESSENTRY32 = Nothing
        Dim strProcessName As String = ""
        Dim ProcessID As Integer = 0
        Dim bolFirst As Boolean = False
        Dim ret As Integer = 0
        Dim cnt1 As Integer = -1
        Dim cnt2 As Integer = 0
        Dim inRetCode As retCode = retCode.faile

        ReDim rName(0)

        ' TH32CS_SNAPPROCESS (&H2) captures only the process list; the process ID argument 0 is
        ' ignored for this snapshot type.
        SnapShotHandle = CreateToolhelp32Snapshot(TH32CS_SNAPPROCESS, 0)

        ProcessInfo.Size = SIZEOF_PROCESSENTRY32
        retval = Process32First(SnapShotHandle, ProcessInfo)

        ' Process32First and Process32Next return nonzero while an entry was copied, so the loop
        ' ends after the last process in the snapshot.
        Do While retval
            cnt2 = cnt2 + 1
            ' cnt2 caps the loop at 10000 entries, so the array holds at most 10000 names.
            If cnt2 > 10000 Then Exit Do

            ' Cuts the name at the first null character; for example, "notepad.exe" followed by
            ' nulls gives "notepad.exe". A name with no null goes through pIn2String instead.
            If InStr(ProcessInfo.FileName, vbNullChar) > 0 Then
                strProcessName = Left(ProcessInfo.FileName, InStr(ProcessInfo.FileName, vbNullChar) - 1)
            Else
                strProcessName = pIn2String(ProcessInfo.FileName)
            End If

            ProcessID = ProcessInfo.ProcessID

            cnt1 = cnt1 + 1
            ReDim Preserve rName(cnt1)
            rName(cnt1) = strProcessName

            retval = Process32Next(SnapShotHandle, ProcessInfo)

        Loop

        If cnt1 > -1 Then
            inRetCode = retCode.ok
        End If

        ' The snapshot handle is closed after the loop whatever the result was.
        CloseHandle(SnapShotHandle)

        pGetProcess = inRetCode

    End Function


    ''' <summary>多重起動か確認 (起動中のプログラム名により判断)</summary>
    ''' <returns>有/無</returns>
    ''' <remarks>ファイル名で判定なのでファイル名を変更すると判定できないので注意</remarks>
    Public Function pAppPrevInstance() As retCode
        ' ローカル変数
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim strProcess() As String
        Dim strProcessProperName As String = ""
        Dim inRetCode As retCode = retCode.faile

        ' Upper-cased so that the comparison below ignores case; for example, "App.EXE" and
        ' "app.exe" both match.
        strProcessProperName = UCase(pGetAppExeName())

        ReDim strProcess(0)

        ' プロセスのリスト取得
        pRetVal = pGetProcess(strProcess)
        ' If the process list cannot be read, j stays 0 and the function returns faile, so no
        ' other copy is reported.
        If pRetVal = retCode.faile Then
            ' エラーの時
        Else
            ' プロセス数分
            For i = 0 To UBound(strProcess)
                ' 値チェック
                If strProcessProperName = UCase(strProcess(i)) Then
                    ' おなじならばカウントアップ
                    j = j + 1
                End If
            Next
        End If

        ' 自分以外にもあれば多重起動
        If j > 1 Then
            ' ok means another instance is running. The running copy supplies one match itself, so
            ' j must exceed 1. A process of a different program with the same file name also
            ' counts as a match.
            inRetCode = retCode.ok
        End If

        pAppPrevInstance = inRetCode

    End Function


End Module
