''' <summary>
''' Shared Windows Forms helpers for list, check-list and combo controls, button enabling, message
''' labels, saving and restoring form bounds, the current user's auto-start registry entry, and the
''' screen's working area. The list and combo helpers share one pattern: optionally look for an
''' equal item first, then either select the match or add the text. pShowMessageLabel keeps each
''' label's earlier text and visibility in mLabelBefore between a show call and the matching hide
''' call. Form bounds are stored as key:value lines in a per-form ini file that pGetSaveFormSetting
''' both writes and reads.
''' </summary>
Module basCommForm
''' <summary>
''' Separator between key and value in the form ini lines. The key read back keeps this character,
''' so every Case label in pGetSaveFormSetting ends with it.
''' </summary>
Const mKEY_KUGI As String = ":"

    Public Sub pAddListBoxItem(strText As String, ByRef objLst As ListBox, _
    Optional bolFindChk As Boolean = True, Optional bolPutTime As Boolean = False, _
    Optional bolSelected As Boolean = True, Optional bolTimeHeader As Boolean = False, _
    Optional bolLastSelected As Boolean = False, Optional bolCRLF As Boolean = False, _
    Optional bolRefresh As Boolean = True)
        ' With bolCRLF set, the text is only split and added: no time header, duplicate check or
        ' selection is applied, though bolLastSelected still is. Otherwise the text is added once,
        ' and only when no equal item exists or bolFindChk is False. BeginUpdate/EndUpdate hold
        ' back repainting during the adds, and Refresh then paints at once.
        Dim intLoop As Integer = 0
        Dim bolFind As Boolean = False
        Dim bolTab As Boolean = False
        Dim ary() As String = New String(0) {}

        objLst.BeginUpdate()
        If bolCRLF Then
            If InStr(strText, vbCrLf) = 0 Then
                objLst.Items.Add(strText)
            Else
                ary = Split(strText, vbCrLf)
                ' Only a leading tab counts. Continuation lines get a tab so they line up with the
                ' first line, which already has one. For example, vbTab & "A" & vbCrLf & "B"
                ' becomes the items vbTab & "A" and vbTab & "B".
                If InStr(strText, vbTab) = 1 Then bolTab = True
                For intLoop = 0 To UBound(ary)
                    If Not bolTab Then
                        objLst.Items.Add(ary(intLoop))
                    Else
                        If intLoop = 0 Then
                            objLst.Items.Add(ary(intLoop))
                        Else
                            objLst.Items.Add(vbTab & ary(intLoop))
                        End If
                    End If
                Next
            End If
        Else
            ' The header is added before the duplicate check, so a stamped line such as "12:03:45
            ' : Done" matches an existing item only if that item was added in the same second.
            If bolTimeHeader Then strText = Format(Now, "HH:mm:ss") & " : " & strText
            If objLst.Items.Count <> 0 Then
                If bolFindChk Then
                    For intLoop = 0 To objLst.Items.Count - 1
                        If objLst.Items(intLoop) = strText Then
                            bolFind = True
                            ' A match stops the add. When bolSelected is set, the existing item is
                            ' selected instead.
                            If Not bolSelected Then Exit For
                            objLst.SelectedIndex = intLoop
                            Exit For
                        End If
                    Next intLoop
                End If
            End If
            If Not bolFind Then
                objLst.Items.Add(strText)
                If bolSelected Then
                    If objLst.Sorted = False Then
                        objLst.SelectedIndex = objLst.Items.Count - 1
                    Else
                        ' In a sorted list the new item's index is not the last one, so the first
                        ' equal item is found by a search. Since the text had no match before it
                        ' was added, that item is the new one.
                        For intLoop = 0 To objLst.Items.Count - 1
                            If objLst.Items(intLoop) = strText Then
                                objLst.SelectedIndex = intLoop
                                Exit For
                            End If
                        Next intLoop
                    End If
                End If
                ' The timestamp line is added after the text and is selected, which replaces the
                ' selection made above.
                If bolPutTime Then
                    objLst.Items.Add("--" & Now.ToString)
                    objLst.SelectedIndex = objLst.Items.Count - 1
                End If
            End If
        End If
        If bolLastSelected Then objLst.SelectedIndex = objLst.Items.Count - 1
        objLst.EndUpdate()
        If bolRefresh Then objLst.Refresh()
    End Sub

    ''' <summary>
    ''' Holds the Text and Visible values a label had before its first show call, keyed by the
    ''' label. Each entry is removed on the matching hide call.
    ''' </summary>
    Private mLabelBefore As New Dictionary(Of Label, Object())

    ''' <summary>
    ''' メッセージラベルを表示・非表示にし, 重い処理の前に描画させる.
    ''' 非表示にする時は, 表示する前の文字と表示状態に戻す.
    ''' </summary>
    Public Sub pShowMessageLabel(objF As Form, objLbl As Label, bolShow As Boolean, strMsg As String, Optional intDoEvents As Integer = 1)
        ' Repeated show calls keep the first saved state, so a later hide returns to what was
        ' there before any message was shown. A hide with nothing saved just makes the label
        ' invisible.
        If bolShow Then
            If Not mLabelBefore.ContainsKey(objLbl) Then mLabelBefore(objLbl) = {objLbl.Text, objLbl.Visible}
            objLbl.Text = strMsg
            objLbl.Visible = True
            objLbl.BringToFront()
        ElseIf mLabelBefore.ContainsKey(objLbl) Then
            objLbl.Text = mLabelBefore(objLbl)(0)
            objLbl.Visible = mLabelBefore(objLbl)(1)
            mLabelBefore.Remove(objLbl)
        Else
            objLbl.Visible = False
        End If
        ' Refresh and then DoEvents let the label paint before the caller's long work blocks the
        ' UI thread. Passing 0 for intDoEvents skips the message pumping.
        objF.Refresh()
        For intLoop As Integer = 1 To intDoEvents
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Pair with pControlRedrawOn. SuspendLayout only holds back layout, not painting, and each
    ''' call must be balanced by a ResumeLayout.
    ''' </summary>
    Public Sub pControlRedrawOff(objF As Form)
        objF.SuspendLayout()
    End Sub

    Public Sub pControlRedrawOn(objF As Form)
        objF.ResumeLayout()
        objF.Refresh()
    End Sub

    Public Sub pAddCheckedListBoxItem(strText As String, ByRef objLst As CheckedListBox, _
            Optional bolFindChk As Boolean = True, Optional bolPutTime As Boolean = False, _
            Optional bolSelected As Boolean = True, Optional bolTimeHeader As Boolean = False, Optional bolLastSelected As Boolean = False)
        ' Same add, select and timestamp rules as the single-line path of pAddListBoxItem, but
        ' without BeginUpdate/EndUpdate, Refresh or line splitting.
        Dim intLoop As Integer = 0
        Dim bolFind As Boolean = False

        If bolTimeHeader Then strText = Format(Now, "HH:mm:ss") & " : " & strText

        If objLst.Items.Count <> 0 Then
            If bolFindChk Then
                For intLoop = 0 To objLst.Items.Count - 1
                    If objLst.Items(intLoop) = strText Then
                        bolFind = True
                        If Not bolSelected Then Exit For
                        objLst.SelectedIndex = intLoop
                        Exit For
                    End If
                Next intLoop
            End If
        End If
        If Not bolFind Then
            objLst.Items.Add(strText)
            If bolSelected Then
                If objLst.Sorted = False Then
                    objLst.SelectedIndex = objLst.Items.Count - 1
                Else
                    For intLoop = 0 To objLst.Items.Count - 1
                        If objLst.Items(intLoop) = strText Then
                            objLst.SelectedIndex = intLoop
                            Exit For
                        End If
                    Next intLoop
                End If
            End If
            If bolPutTime Then
                objLst.Items.Add("--" & Now.ToString)
                objLst.SelectedIndex = objLst.Items.Count - 1
            End If
        End If
        If bolLastSelected Then objLst.SelectedIndex = objLst.Items.Count - 1
    End Sub

    Public Sub pAddComboBoxItem(strText As String, ByRef objCmb As ComboBox, _
    Optional bolFindChk As Boolean = True, Optional bolSelected As Boolean = False, _
    Optional bolTimeHeader As Boolean = False)
        Dim intLoop As Integer = 0
        Dim bolFind As Boolean = False

        ' bolSelected only affects an existing match. An item newly added here is not selected.
        If objCmb.Items.Count <> 0 Then
            If bolFindChk Then
                For intLoop = 0 To objCmb.Items.Count - 1
                    If objCmb.Items(intLoop) = strText Then
                        bolFind = True
                        If Not bolSelected Then Exit For
                        objCmb.SelectedIndex = intLoop
                        Exit For
                    End If
                Next intLoop
            End If
        End If
        If Not bolFind Then
            objCmb.Items.Add(strText)
        End If
    End Sub

    Public Sub pEnabledCommandButton(objF As Form, bolOn As Boolean, _
        Optional bolTagCheck As Boolean = False, _
        Optional bolPanelBt As Boolean = True)
        Dim ctl As Control
        Dim ctlP As Control

        ' Only the form's direct controls and the direct children of Panels are visited. Types are
        ' matched by exact type name, so a class derived from Button is not matched. With
        ' bolTagCheck set, a control whose Tag gives a non-empty string through pIn2String is
        ' skipped; for a tagged Panel this skips its buttons too.
        For Each ctl In objF.Controls
            If bolTagCheck And pIn2String(ctl.Tag) <> "" Then
                Continue For
            End If
            If ctl.GetType().Name = "Button" Then
                ctl.Enabled = bolOn
            ElseIf ctl.GetType().Name = "Panel" Then
                If bolPanelBt Then
                    For Each ctlP In ctl.Controls
                        If ctlP.GetType().Name = "Button" Then
                            If bolTagCheck And pIn2String(ctlP.Tag) <> "" Then
                                Continue For
                            End If
                            ctlP.Enabled = bolOn
                        End If
                    Next ctlP
                Else
                    ' When bolPanelBt is False, the Panel itself is switched. Disabling a Panel
                    ' also disables everything inside it.
                    ctl.Enabled = bolOn
                End If
            End If
        Next
        ' The wait cursor shows while buttons are off. DoEvents then lets the new enabled state
        ' and cursor be painted.
        If Not bolOn Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Else
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If

        Application.DoEvents()

    End Sub

    Public Sub pSetListBox2ComboBox(objLst As ListBox, objCmb As ComboBox)
        Dim int As Integer = 0

        ' Target items are replaced by the ToString text of each source item, not by the source
        ' objects.
        objCmb.Items.Clear()
        For int = 0 To objLst.Items.Count - 1
            objCmb.Items.Add(objLst.Items(int).ToString)
        Next
    End Sub

    Public Sub pSetListBox2ListBox(objLstFrom As ListBox, objLstTo As ListBox)
        Dim int As Integer = 0

        objLstTo.Items.Clear()
        For int = 0 To objLstFrom.Items.Count - 1
            objLstTo.Items.Add(objLstFrom.Items(int).ToString)
        Next
    End Sub

    Public Function pGetSaveFormSetting _
        (bolGet As eGetSave, objF As Form, _
    Optional bolSetWidthHeight As Boolean = True, Optional bolSetTagName As Boolean = False) _
        As retCode

        Dim errMsg As String = ""
        Dim strLine As String = ""
        Dim strTmp As String = ""
        Dim intPos As Integer = 0
        Dim dblCVal As Double = 0.00
        Dim strPath As String = ""
        Dim strFile As String = ""

        ' The ini file name is built from the form Name, plus its Tag when bolSetTagName is set
        ' and IsNull rejects the Tag. For example, form frmMain with Tag A gives
        ' frmMain_A_frm.ini. This lets one form class keep separate bounds for each tagged
        ' instance.
        strPath = pGetPath2GalratecAppExeRoute()
        Call pCreatePath(strPath)

        If Not bolSetTagName Then
            strFile = strPath & "\" & objF.Name & "_frm.ini"
        Else
            If IsNull(objF.Tag, True) Then
                strFile = strPath & "\" & objF.Name & "_frm.ini"
            Else
                strFile = strPath & "\" & objF.Name & "_" & objF.Tag & "_frm.ini"
            End If
        End If

        If bolGet = eGetSave.eGet Then
            ' With no saved file, the form is centred in the primary screen's working area and
            ' faile is returned. For example, a working width of 1920 and a form width of 800 give
            ' Left = 560.
            If Not System.IO.File.Exists(strFile) Then
                Try
                    With objF
                        .Left = (Screen.PrimaryScreen.WorkingArea.Width - .Width) / 2
                        .Top = (Screen.PrimaryScreen.WorkingArea.Height - .Height) / 2
                    End With
                Catch ex As Exception

                End Try
                Return retCode.faile
            End If

            Try
                Dim la As New System.IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Do
                    strLine = la.ReadLine()
                    ' ReadLine returns Nothing at the end of the file. VB treats Nothing as equal
                    ' to "", so that last pass does nothing and the Loop Until test ends the loop.
                    ' Dashed lines have no separator and are ignored.
                    If strLine <> "" Then
                        intPos = InStr(strLine, mKEY_KUGI)
                        If intPos > 0 Then
                            strTmp = Mid(strLine, 1, intPos)
                            dblCVal = pcNumeric(Mid(strLine, intPos + 1))
                            Select Case strTmp
                                Case "FORM_WIDTH:"
                                    If bolSetWidthHeight Then
                                        ' A stored size is applied only if it is more than half
                                        ' the current size. For example, with a current width of
                                        ' 800, a stored 300 is ignored (300 ≤ 400) and a stored
                                        ' 500 is applied.
                                        If dblCVal > (objF.Width / 2) Then
                                            objF.Width = (dblCVal)
                                        End If
                                    End If
                                Case "FORM_HEITH:"
                                    If bolSetWidthHeight Then
                                        If dblCVal > (objF.Height / 2) Then
                                            objF.Height = (dblCVal)
                                        End If
                                    End If
                                Case "FORM_TOP:"
                                    ' Negative positions are clamped to 0 so the form's top-left
                                    ' corner cannot sit above or left of the screen origin.
                                    If dblCVal < 0 Then dblCVal = 0
                                    objF.Top = (dblCVal)
                                Case "FORM_LEFT:"
                                    If dblCVal < 0 Then dblCVal = 0
                                    objF.Left = (dblCVal)
                            End Select

                        End If
                    End If
                Loop Until strLine Is Nothing
                la.Close()

            Catch ex As Exception
                errMsg = "ファイルからのデータ取得エラー"

            End Try

        Else
            ' The old file is deleted first. If it still exists afterwards, the function leaves
            ' without writing anything.
            If System.IO.File.Exists(strFile) Then
                System.IO.File.Delete(strFile)
                If System.IO.File.Exists(strFile) Then Exit Function
            End If
            ' The bounds of a minimized window are not written, so the last normal bounds stay on
            ' disk. Writing and reading both use Shift-JIS and must stay matched.
            If Not objF.WindowState = FormWindowState.Minimized Then
                Dim lb As New System.IO.StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Try
                    lb.WriteLine("-------------------")
                    lb.Write("FORM_WIDTH:" & objF.Width.ToString & vbCrLf)
                    lb.Write("FORM_HEITH:" & objF.Height.ToString & vbCrLf)
                    lb.Write("FORM_TOP:" & objF.Top.ToString & vbCrLf)
                    lb.Write("FORM_LEFT:" & objF.Left.ToString & vbCrLf)
                    lb.WriteLine("-------------------")
                    lb.Close()

                Catch ex As System.MissingMethodException
                    errMsg = ex.Message

                Catch ex As Exception
                    errMsg = ex.Message

                End Try
            End If
        End If
        ' Read and write errors are shown in a message box instead of being raised to the caller,
        ' and faile is returned.
        If errMsg <> "" Then
            errMsg = "画面情報読み込み/保存に失敗しました." & vbCrLf & errMsg
            ' Style 16 is MsgBoxStyle.Critical, which shows the error icon.
            MsgBox(errMsg, 16, "確認")
            Return retCode.faile
        End If

    End Function
    ''' <summary>
    ''' Returns ok only when the current user's Run key holds a value named after the product. A
    ''' missing value makes GetValue return Nothing, and the ToString call on it throws, so the
    ''' Catch gives faile.
    ''' </summary>
    Public Function pChkRegKey2AutoStart() As retCode
        Dim strV As String
        Dim regKey As Microsoft.Win32.RegistryKey

        Dim rc As retCode = retCode.ok

        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey _
           ("Software\Microsoft\Windows\CurrentVersion\Run", True)
        Try
            strV = regKey.GetValue(System.Windows.Forms.Application.ProductName).ToString()

        Catch ex As Exception
            rc = retCode.faile
        End Try
        regKey.Close()

        Return rc

    End Function

    ''' <summary>
    ''' Registers the executable path under the product name in the current user's Run key. The
    ''' check and delete functions use the same value name, so the three stay consistent.
    ''' </summary>
    Public Function pREGSet2AutoRun() As retCode
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim errMsg As String

        Dim rc As retCode = retCode.ok

        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey _
           ("Software\Microsoft\Windows\CurrentVersion\Run", True)
        Try
            Dim asmblPath As String = System.Windows.Forms.Application.ExecutablePath
            regKey.SetValue(System.Windows.Forms.Application.ProductName, asmblPath)

        Catch ex As Exception
            rc = retCode.faile
            errMsg = "レジスト登録エラーがありました."
            errMsg = errMsg & vbCrLf & ex.Message
            errMsg = errMsg & "のエラーがありました."
            MsgBox(errMsg, 16, "確認")
        End Try
        regKey.Close()

        Return rc
    End Function
    Public Function pREGDel2AutoRun() As retCode
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim errMsg As String

        Dim rc As retCode = retCode.ok

        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey _
           ("Software\Microsoft\Windows\CurrentVersion\Run", True)
        Try
            ' DeleteValue throws when the value is absent, so removing a registration that is not
            ' there shows the message and returns faile.
            regKey.DeleteValue(System.Windows.Forms.Application.ProductName)

        Catch ex As Exception
            rc = retCode.faile
            errMsg = "レジスト解除エラーがありました."
            errMsg = errMsg & vbCrLf & ex.Message
            errMsg = errMsg & "のエラーがありました."
            MsgBox(errMsg, 16, "確認")
        End Try
        regKey.Close()

        Return rc
    End Function


    ''' <summary>
    ''' The working area leaves out the taskbar. 0 is returned when the screen cannot be read, so
    ''' callers should treat 0 as unknown.
    ''' </summary>
    Public Function pGetScreenWidth() As Integer
        Dim ScreenRectangle As System.Drawing.Rectangle
        Dim intWidth As Integer

        Try
            ScreenRectangle = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
            intWidth = ScreenRectangle.Width

        Catch ex As Exception
            intWidth = 0
        End Try

        Return intWidth

    End Function
    ''' <summary>
    ''' Same as pGetScreenWidth but for height, also returning 0 on failure.
    ''' </summary>
    Public Function pGetScreenHeight() As Integer
        Dim ScreenRectangle As System.Drawing.Rectangle
        Dim intHeight As Integer

        Try
            ScreenRectangle = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
            intHeight = ScreenRectangle.Height

        Catch ex As Exception
            intHeight = 0
        End Try

        Return intHeight

    End Function
End Module
