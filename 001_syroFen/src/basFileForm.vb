' Provides Windows shell helpers: a folder-picker dialog that returns the chosen path, and three
' functions that create, delete and check a shortcut to the running executable in the user's
' SendTo folder. The three shortcut functions build the link path the same way, from the SendTo
' folder, the result of pGetApp2RouteName and an optional suffix. A link made with a given suffix
' is therefore found and removed only when the same suffix is passed to the check and delete
' calls. Each function reports its outcome through retCode instead of raising exceptions.
Imports System.IO

Module basFileForm
    Private mRetVal As retCode = retCode.faile

    ''' <summary>フォルダーを選択</summary>
    ''' <returns>選択したフォルダー</returns>
    Public Function pOpenFolderDialog(Optional ByVal strTitle As String = "フォルダを選択して下さい.", Optional ByVal strDefPath As String = "", Optional ByVal bolNewFolder As Boolean = False) As String
        ' ローカル変数
        Dim folderDialog As System.Windows.Forms.FolderBrowserDialog
        ' Stays empty unless the user confirms with OK, so cancelling or closing the dialog hands
        ' an empty string back to the caller.
        Dim strRet As String = ""

        ' インスタンスの生成
        folderDialog = New System.Windows.Forms.FolderBrowserDialog

        ' ダイアログに表示される説明文を指定する
        folderDialog.Description = strTitle

        ' ルートフォルダを指定
        ' デフォルトでDesktop
        folderDialog.RootFolder = System.Environment.SpecialFolder.Desktop

        ' デフォルトで表示されるフォルダを指定する
        ' 指定しない（空文字）の場合、現在のディレクトリが表示される
        If strDefPath = "" Then
            strDefPath = ""
        End If
        folderDialog.SelectedPath = strDefPath

        '新しいフォルダーを作成するボタンを表示する (Windows 98/NT4.0を使用している場合、エラーが発生する)
        folderDialog.ShowNewFolderButton = bolNewFolder

        ' ShowDialog blocks until the user closes the dialog, and only the OK result copies the
        ' chosen path out.
        If folderDialog.ShowDialog() = DialogResult.OK Then
            ' OKボタンがクリックされた時;選択されたディレクトリを表示する
            strRet = folderDialog.SelectedPath
        End If

        ' リソースを解放する
        folderDialog.Dispose()

        pOpenFolderDialog = strRet

    End Function


    ' page---------------------------------------------

    ''' <summary>SendToフォルダーにショートカット作成</summary>
    ''' <param name="strLinkAdd">リンクファイルに追加する文字列(OPTION ex.register set, etc.)</param>
    ''' <param name="strCommand">プログラムへ渡すコマンド(OPTION ex./auto, etc.)</param>
    ''' <returns>戻り値(成否)</returns>
    Public Function pCreateApp2SendTo(Optional ByVal strLinkAdd As String = "", Optional ByVal strCommand As String = "") As retCode
        ' ローカル変数
        Dim lngHandle As IntPtr
        Dim strPath As String
        Dim strFile As String                           ' リンクファイル名
        Dim strMsg As String = ""
        Dim inRetCode As retCode = retCode.faile

        ' 初期処理
        Dim strAppPath As String
        Dim WSH As Object
        Dim MyShortcut As Object

        ' 保存先フォルダ
        strPath = Environment.GetFolderPath(System.Environment.SpecialFolder.SendTo)

        ' ファイル名(プログラム)
        strAppPath = Application.ExecutablePath

        ' リンクファイル名
        strFile = pAdd_PathFile(strPath, pGetApp2RouteName() & ".lnk")

        ' ウインドウハンドル
        lngHandle = CType(0, IntPtr)

        ' あればリンク名を後ろに追加
        ' (登録かツールの識別/コピー型とバンドル型の識別 ex."-t", "-r")
        If IsNull(strLinkAdd, True) = False Then
            ' With a suffix such as "-t", the name becomes the route name plus "-t.lnk" and
            ' replaces the plain name built above. The delete and check functions rebuild the name
            ' by the same rule, so callers must pass the same suffix to each of them.
            strFile = pAdd_PathFile(strPath, pGetApp2RouteName() & strLinkAdd & ".lnk")
        End If

        ' Any failure while creating the COM object or writing the link goes to the Catch, which
        ' shows a message box and leaves the result as faile.
        Try
            ' ショートカットへの参照を作成 ( WSHオブジェクトが必要です...)
            WSH = CreateObject("WScript.Shell", "")
            ' CreateObject late-binds to the Windows Script Host shell, and CreateShortcut only
            ' prepares the link object in memory; nothing reaches the disk until Save runs.
            MyShortcut = WSH.CreateShortcut(strFile)

            ' 設定を保存
            MyShortcut.Description = pGetApp2RouteName()
            ' The link targets the running executable's own path, so an existing link keeps
            ' pointing at the old location if the program file is moved.
            MyShortcut.TargetPath = strAppPath

            ' コマンドが合った場合プログラムへ渡す
            If IsNull(strCommand, True) = False Then
                ' Arguments are set only for a non-empty command, so the link launches the program
                ' with, for example, /auto only when that was passed in.
                MyShortcut.Arguments = strCommand
            End If

            MyShortcut.Save()

            ' Reached only when every step above completed without an exception.
            inRetCode = retCode.ok

        Catch ex As Exception
            ' エラーが発生した時
            strMsg = "スタートアップ登録に失敗しました."

            ' エラー内容
            strMsg += ControlChars.CrLf & " " & ex.Message

            strMsg += ControlChars.CrLf & "のエラーがありました."

            ' メッセージ出力して終了
            MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
        End Try

        pCreateApp2SendTo = inRetCode

    End Function


    ''' <summary>SendToフォルダーのショートカット削除</summary>
    ''' <param name="strLinkAdd">リンクファイルに追加する文字列(OPTION ex.register set, etc.)</param>
    ''' <returns>戻り値(成否)</returns>
    Public Function pDelApp2SendTo(Optional ByVal strLinkAdd As String = "") As retCode
        ' 初期処理
        Dim strPath As String
        Dim path As String                              ' リンクファイル名
        Dim inRetCode As retCode = retCode.faile

        ' Sendフォルダのパスを取得
        strPath = System.Environment.GetFolderPath( _
            System.Environment.SpecialFolder.SendTo)

        ' リンクファイル名
        path = pAdd_PathFile(strPath, pGetApp2RouteName() & ".lnk")

        ' あればリンク名を後ろに追加
        ' (登録かツールの識別/コピー型とバンドル型の識別 ex."-t", "-r")
        If IsNull(strLinkAdd, True) = False Then
            path = pAdd_PathFile(strPath, pGetApp2RouteName() & strLinkAdd & ".lnk")
        End If

        ' なければスルー
        If File.Exists(path) = True Then
            ' 削除処理に
        Else
            ' A missing link counts as success, so deleting twice, or deleting a link that was
            ' never created, returns ok.
            Return retCode.ok
        End If

        ' Any exception from the delete is swallowed and reported only as faile, with no message
        ' shown to the user.
        Try
            ' ファイルを削除する
            System.IO.File.Delete(path)

            inRetCode = retCode.ok

        Catch ex As Exception
            ' エラーが発生した場合
            inRetCode = retCode.faile

        End Try

        pDelApp2SendTo = inRetCode

    End Function


    ''' <summary>SendToフォルダーのショートカット確認</summary>
    ''' <param name="strLinkAdd">リンクファイルに追加する文字列(OPTION ex.register set, etc.)</param>
    ''' <returns>戻り値(成否)</returns>
    Public Function pChkApp2SendTo(Optional ByVal strLinkAdd As String = "") As retCode
        ' 初期処理
        Dim strPath As String
        Dim strFile As String                           ' リンクファイル名

        ' Sendフォルダのパスを取得
        strPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.SendTo)

        ' リンクファイル名
        strFile = pAdd_PathFile(strPath, pGetApp2RouteName() & ".lnk")

        ' あればリンク名を後ろに追加
        ' (登録かツールの識別/コピー型とバンドル型の識別 ex."-t", "-r")
        If IsNull(strLinkAdd, True) = False Then
            strFile = pAdd_PathFile(strPath, pGetApp2RouteName() & strLinkAdd & ".lnk")
        End If

        ' あればOK
        If File.Exists(strFile) = True Then
            ' Returns ok only when a file with the built name exists; the link's target is not
            ' examined.
            Return retCode.ok
        End If

        pChkApp2SendTo = retCode.faile

    End Function

End Module
