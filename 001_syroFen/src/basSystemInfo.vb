' Gathers system inventory: display names of installed applications from the local-machine
' Uninstall registry key, Windows service names, and the type and capacity of each drive. It also
' builds the path of a CSV log for disk-space records. Each list function resets its ByRef array
' to one element, grows it with ReDim Preserve for every item it stores, and returns ok only when
' at least one item was stored. pGetDriveInfo can also append its fixed-disk and RAM-disk figures
' to a CSV file, and pGetFile2DiskSpace supplies a path for that file inside an info folder that
' it creates on demand.
Imports System.IO

Module basSystemInfo
    ''' <summary>
    ''' Folder and CSV file names that pGetFile2DiskSpace joins under the program's route path.
    ''' </summary>
    Private Const mPATH_INFO As String = "aldafenInfo"
    Private Const mFILE_DISK_SPACE_CSV As String = "aldafenDiskSpace.csv"

    ''' <summary>
    ''' One drive's record from pGetDriveInfo. Name holds only the upper-cased drive letter. Size
    ''' and Free are byte counts and stay 0 when the drive is not ready. bolHdd and bolRamDisk mark
    ''' the drive types that are written to the CSV log.
    ''' </summary>
    Public Structure pinfDrv
        Public Name As String
        Public Size As Double
        Public Free As Double
        Public Type As String
        Public bolHdd As Boolean
        Public bolRamDisk As Boolean
        Public bolReady As Boolean
    End Structure
    ''' <summary>アプリケーションリストの取得</summary>
    ''' <param name="rName">アプリケーションリスト (戻り値)</param>
    ''' <returns>戻り値(成否)</returns>
    Public Function pGetApplicationList(ByRef rName() As String) As retCode
        ' ローカル変数
        Dim inRetCode As retCode = retCode.faile
        Dim j As Integer
        Dim sKey As String     '設定項目のキー
        Dim sName As String    '設定項目の名前

        'レジストリキーオブジェクト
        Dim regkey As Microsoft.Win32.RegistryKey
        Dim regkeyUnInst As Microsoft.Win32.RegistryKey

        ' j is the index of the last stored name, and -1 means none yet. It is set back to -1 on
        ' any error, so the result becomes faile even when some names were already stored.
        j = -1
        'レジストリキー（HKEY_LOCAL_MACHINE）
        regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", False)

        ' The caller always gets a non-Nothing array. If nothing is found, it holds one Nothing
        ' entry.
        ReDim rName(0)

        Try
            '各キーを列挙
            For Each sKey In regkey.GetSubKeyNames()

                ' Each subkey is opened by its full path under the same Uninstall key and closed
                ' again as soon as its name has been read.
                regkeyUnInst = Microsoft.Win32.Registry.LocalMachine. _
                    OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall\" & sKey, False)

                'キーの名前を取得
                sName = regkeyUnInst.GetValue("DisplayName")
                regkeyUnInst.Close()

                ' Only entries that have a DisplayName value are kept, so j can end lower than the
                ' subkey count. For example, three subkeys with names on the first and third give
                ' rName(0) and rName(1).
                If Not sName Is Nothing Then
                    j = j + 1
                    ' ReDim Preserve copies the whole array on each growth, so the work grows with
                    ' the square of the number of names.
                    ReDim Preserve rName(j)
                    rName(j) = sName
                End If

            Next

        Catch ex As Exception
            ' エラーが発生した場合
            j = -1
        Finally
            ' Runs on both the normal path and the error path, so the parent Uninstall key is
            ' closed even when enumeration throws.
            regkey.Close()
        End Try

        If j >= 0 Then
            inRetCode = retCode.ok
        End If

        pGetApplicationList = inRetCode

    End Function


    ''' <summary>サービスリストの取得</summary>
    ''' <param name="rName">サービスリスト (戻り値)</param>
    ''' <param name="bolStopMark">実行中でないサービスに「*」を付ける</param>
    ''' <returns>戻り値</returns>
    Public Function pGetServiceName(ByRef rName As String(), Optional ByVal bolStopMark As Boolean = False) As retCode
        ' ローカル変数
        Dim lngCnt As Integer = -1

        ReDim rName(0)

        '実行中または実行中の Windows サービスの配列の取得
        Dim scs() As System.ServiceProcess.ServiceController = _
            System.ServiceProcess.ServiceController.GetServices()

        'すべてのサービスを列挙する
        For Each sc As System.ServiceProcess.ServiceController In scs

            ' Every service is stored, whether it is running or not. When bolStopMark is True, any
            ' service whose status is not Running, including stopped or paused ones, gets a "*"
            ' before its display name.
            lngCnt = lngCnt + 1
            ReDim Preserve rName(lngCnt)

            'サービスの説明
            If bolStopMark = False Then
                rName(lngCnt) = sc.DisplayName
            Else
                If sc.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    rName(lngCnt) = sc.DisplayName
                Else
                    rName(lngCnt) = "*" & sc.DisplayName
                End If

            End If

        Next

        ' lngCnt ends at the last index used, so it stays -1 only when GetServices returned no
        ' services. In that case the result is faile and the array keeps its single empty element.
        pGetServiceName = If(lngCnt > -1, retCode.ok, retCode.faile)

    End Function


    ''' <summary>ドライブのリスト及び詳細の取得</summary>
    ''' <param name="rInf">ドライブ情報 (戻り値)</param>
    ''' <param name="strFile">情報を書き出すファイルのパスと名(OPTION)</param>
    ''' <returns>戻り値(成否)</returns>
    Public Function pGetDriveInfo(ByRef rInf() As pinfDrv, Optional ByVal strFile As String = "") As retCode
        ' ローカル変数
        Dim DriveNames() As System.IO.DriveInfo
        Dim TextOut As String = ""
        Dim DriveType As String = ""
        Dim Cnt As Integer = -1
        Dim bolHdd As Boolean
        Dim bolRamDisk As Boolean
        Dim dateGetDate As Date
        Dim inRetCode As retCode = retCode.faile

        'すべてのドライブを表示
        DriveNames = System.IO.DriveInfo.GetDrives()

        bolHdd = False
        bolRamDisk = False
        ' Taken once before the loop, so every CSV row from one call carries the same timestamp.
        dateGetDate = Now

        For Each Drive As System.IO.DriveInfo In DriveNames

            ' Reset for each drive, so a flag set for one fixed or RAM drive does not carry over
            ' to the next one.
            bolHdd = False
            bolRamDisk = False
            ' Only the first character of the root name is kept, so "C:\" becomes "C".
            TextOut = UCase(Mid(Drive.Name, 1, 1))
            Select Case Drive.DriveType
                Case IO.DriveType.CDRom
                    ' CD-ROM ドライブ。 
                    DriveType = "CD-ROM"
                Case IO.DriveType.Fixed
                    bolHdd = True
                    DriveType = "HDD"
                Case IO.DriveType.Network
                    ' ネットワーク ドライブ。
                    DriveType = "Network"
                Case IO.DriveType.NoRootDirectory
                    ' ルート ディレクトリがない無効なドライブ。
                    DriveType = "Error"
                Case IO.DriveType.Ram
                    ' RAM ディスク。
                    DriveType = "Ram"
                    bolRamDisk = True
                Case IO.DriveType.Removable
                    ' フロッピー ディスク、USBメモリー ドライブなどのリムーバブル記憶装置。
                    ' ただし、MO などのリムーバブル メディア ドライブは除く。
                    DriveType = "Removable"
                Case IO.DriveType.Unknown
                    ' 種類が判別できないドライブ。 
                    DriveType = "Other"
            End Select

            Cnt = Cnt + 1
            ReDim Preserve rInf(Cnt)
            With rInf(Cnt)
                .Name = TextOut
                .bolReady = Drive.IsReady
                ' Size and free space are read only for ready drives, because these properties
                ' cannot be read from a drive that is not ready. Other drives keep 0 in both
                ' fields.
                If Drive.IsReady = True Then
                    .Size = Drive.TotalSize
                    ' AvailableFreeSpace is the space available to the current user, which can be
                    ' less than the drive's total free space when quotas apply.
                    .Free = Drive.AvailableFreeSpace
                End If
                .Type = DriveType
                .bolHdd = bolHdd
                .bolRamDisk = bolRamDisk
            End With

        Next

        ' あればデータを書き込む
        If Cnt > -1 AndAlso IsNull(strFile, True) = False Then

            Dim i As Integer = 0
            Dim T_msg As String = ""
            Dim sw As StreamWriter = Nothing
            Dim bolFirst As Boolean = False

            ' Checked before the writer opens, because opening in append mode creates the file and
            ' would hide the fact that it was new.
            If File.Exists(strFile) = False Then
                bolFirst = True
            End If

            Try
                ' True opens the file for append, so each call adds rows after earlier ones. The
                ' text is written in Shift-JIS, matching the Japanese header.
                sw = New StreamWriter(strFile, True, System.Text.Encoding.GetEncoding("Shift-JIS"))

                ' ファイルがなければヘッダー
                If bolFirst = True Then
                    sw.WriteLine("日付,ドライブ名,タイプ,空き容量,容量")
                End If

                For i = 0 To UBound(rInf)
                    With rInf(i)
                        ' Only fixed and RAM drives are logged, as rows like "yyyy/MM/dd
                        ' HH:mm:ss,C,HDD,<free>,<size>" with byte counts taken from
                        ' Double.ToString.
                        If .bolHdd = True Or .bolRamDisk = True Then
                            T_msg = Format(dateGetDate, "yyyy/MM/dd HH:mm:ss") & "," _
                                & .Name & "," _
                                & .Type & "," _
                                & .Free.ToString & "," _
                                & .Size.ToString
                            sw.WriteLine(T_msg)
                        End If
                    End With
                Next

                sw.Close()

            Catch ex As Exception
                ' エラーが発生した場合
            End Try

        End If

        ' Success depends only on drives having been found, not on the CSV write, whose errors are
        ' swallowed above.
        If Cnt > -1 Then
            inRetCode = retCode.ok
        End If

        pGetDriveInfo = inRetCode

    End Function


    ''' <summary>ディスク空き容量の記録ファイル名を取得</summary>
    ''' <remarks>フォルダーの確保も行う</remarks>
    Public Function pGetFile2DiskSpace() As String
        ' ローカル変数
        Dim Path As String = ""

        ' フォルダ名
        Path = pGetPath2GalratecAppExeRoute() & "\" & mPATH_INFO

        ' フォルダがなければ作る
        pCreatePath(Path)

        ' ファイルをくっつけて返す
        pGetFile2DiskSpace = Path & "\" & mFILE_DISK_SPACE_CSV

    End Function


End Module
