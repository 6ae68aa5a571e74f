' Makes sure the Jet database lives in the settings folder and that its R_CPU, R_CPUMEMORY and
' R_DISK tables each have every column listed for them. pChkTableField finds the database first.
' If the settings folder has no copy, it moves the application-folder file there. It then opens
' the database with ADODB and passes an ADOX catalog on that connection to one append routine per
' table. Each append routine gets its wanted columns from a matching Set...Columns routine, marks
' which ones already exist, and appends only the rest, so a repeat run on an up-to-date file adds
' nothing.
Imports adox
Imports adodb				'参照設定 Ado

Module basServerWatcherDB

	''' <summary>
	''' One wanted column of a table. The Set...Columns routines fill only the name and type, so
	''' intSize stays 0 and bolNotNull stays False, which makes an appended column nullable.
	''' </summary>
	Private Structure minfTableColumns
		Dim bolFind As Boolean			'フィールドの存在 比較時true
		Dim bolPKey As Boolean			'プライマリキー
		Dim bolNotNull As Boolean			'null の使用 false
		Dim strColumnName As String		'列名
		Dim enumType As ADOX.DataTypeEnum	'型
		Dim intSize As Integer			'サイズ
	End Structure

	Public Function pChkTableField() As eRetCode
		pChkTableField = eRetCode.failed
		Dim strMessage As String = ""
		Dim strPath As String = ""
		Dim strDBPath As String = ""
		Dim lngCnt As Integer = 0
		Dim strFolderPath As String = pGetPathAppSetting()
		Dim objConnect As New ADODB.Connection()
		Dim objCat As New ADOX.Catalog()
		Dim objTable As New ADOX.Table()
		Dim strAppPath As String = pAppPath()
		Dim strAppDBPath As String = pAdd_PathFile(strAppPath, pFILE_MDB)

		Dim bolOK As Boolean = False
		'ＤＢチェック
		strDBPath = pAdd_PathFile(strFolderPath, pFILE_MDB)
		' The settings-folder copy wins; the application-folder file is only used as a source when
		' that copy is missing.
		pRetVal = pChk_File(strDBPath)
		If pRetVal = eRetCode.failed Then
			'DBがない
			pRetVal = pChk_File(strAppDBPath)
			' If neither file exists, bolOK stays False and the function returns failed without
			' showing any message.
			If pRetVal = eRetCode.failed Then
			Else
				'フォルダがない場合があるので作る
				pCreatePath(strFolderPath)
				pFileMove(strAppDBPath, strDBPath)
				' Checking again confirms that the file really arrived at strDBPath before
				' anything tries to open it.
				pRetVal = pChk_File(strDBPath)
				If pRetVal = eRetCode.failed Then
					strMessage = "指定のファイルが存在していません."
					strMessage &= vbCrLf & "管理者に連絡してください."
					MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				Else
					bolOK = True
				End If
			End If
		Else
			bolOK = True
		End If
		If bolOK = False Then
		Else
			strPath = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & strDBPath & ";"
			Try
				objConnect.Open(strPath)
				' The catalog must be bound to the open connection before the append routines read
				' its Tables collection.
				objCat.ActiveConnection = objConnect
				' Each result overwrites pRetVal. The append routines catch and report their own
				' errors, so this function still returns ok once the connection opens, even when a
				' table check returned failed.
				pRetVal = AppendField2R_CPU(objCat)
				pRetVal = AppendField2R_CPUMEMORY(objCat)
				pRetVal = AppendField2R_DISK(objCat)
				objCat = Nothing
				objConnect.Close()
				pChkTableField = eRetCode.ok
			Catch ex As Exception
				strMessage = "pChkTableField.でエラーがありました."
				strMessage &= vbCrLf & " " & ex.Message
				MessageBox.Show(strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			End Try
		End If
		objConnect = Nothing
	End Function

	'*****************************************************
	'						理由	R_CPU の fieldの存在チェック
	'		入出力(I) パラメータ	objCat	     ADOX.Catalog
	'		入出力(O) 	   戻り値	         判定結果		enum eRetCode  0:正常 下記これ以外:異常
	'*****************************************************
	Private Function AppendField2R_CPU(ByVal objCat As ADOX.Catalog) As eRetCode
		' Stays failed unless the whole check runs without an exception; a missing R_CPU table
		' makes objCat.Tables throw, which is caught below.
		AppendField2R_CPU = eRetCode.failed

		Dim objdefTable As ADOX.Table = Nothing

		Dim objColumn As ADOX.Column = Nothing

		Dim strMessage As String = ""

		Dim rInf() As minfTableColumns = Nothing
		Dim pt_lngI As Integer = 0
		Dim lngMin As Integer = 0
		Dim lngMax As Integer = 0
		' Starts at -1 so that it ends as the matched count minus one, which can be compared
		' directly with UBound.
		Dim lngCntColumn As Integer = -1

		'テーブルフィールド定義
		SetR_CPUColumns(rInf)
		'ＭＡＸ
		lngMax = UBound(rInf)

		Try
			objdefTable = New ADOX.Table
			objdefTable = objCat.Tables("R_CPU")
			'既存のフィールドをチェック
			For Each objColumn In objdefTable.Columns
				For pt_lngI = 0 To lngMax
					'フィールドが存在
					If objColumn.Name = rInf(pt_lngI).strColumnName Then
						rInf(pt_lngI).bolFind = True
						lngCntColumn += 1
						Exit For
					End If
				Next
			Next
			'指定の項目が足りなかった場合の判定　及び　処理
			If lngMax > lngCntColumn Then
				For pt_lngI = 0 To lngMax
					'項目数が不足(フィールドが存在しないこと)
					If rInf(pt_lngI).bolFind = False Then
						'COLUMNの格納
						objColumn = New ADOX.Column
						With objColumn
							.Name = rInf(pt_lngI).strColumnName
							.Type = rInf(pt_lngI).enumType
							.DefinedSize = rInf(pt_lngI).intSize
							'NOT　NULL 項目
							If rInf(pt_lngI).bolNotNull = False Then
								' A column not marked NOT NULL is created nullable; otherwise it
								' gets adColFixed.
								.Attributes = ADOX.ColumnAttributesEnum.adColNullable
							Else
								.Attributes = ADOX.ColumnAttributesEnum.adColFixed
							End If
						End With
						'テーブル(R_CPU)項目の追加
						objdefTable.Columns.Append(objColumn, ADOX.DataTypeEnum.adVarWChar)
					End If
				Next
			End If
			AppendField2R_CPU = eRetCode.ok
		Catch ex As Exception
			strMessage = "エラーがありました." & ex.Message
			MsgBox(strMessage)
		End Try

		objdefTable = Nothing
	End Function

	''' <summary>
	''' Builds the wanted-column list for R_CPU. The first block reuses slot 0 made by ReDim
	''' rInf(0). To add a column, repeat the increment, ReDim Preserve and With steps.
	''' </summary>
	Private Sub SetR_CPUColumns(ByRef rInf() As minfTableColumns)
		Dim lngCnt As Integer = -1
		ReDim rInf(0)
		
		'取り込み元のSNMP取得情報
		lngCnt += 1
		ReDim Preserve rInf(lngCnt)
		With rInf(lngCnt)
			.strColumnName = "IMPORT_SNMP_FLG"
			.enumType = ADOX.DataTypeEnum.adInteger
		End With
	End Sub

	'*****************************************************
	'						理由	R_CPUMEMORY の fieldの存在チェック
	'		入出力(I) パラメータ	objCat	     ADOX.Catalog
	'		入出力(O) 	   戻り値	         判定結果		enum eRetCode  0:正常 下記これ以外:異常
	'*****************************************************
	Private Function AppendField2R_CPUMEMORY(ByVal objCat As ADOX.Catalog) As eRetCode
		' Follows the same steps as AppendField2R_CPU, but against R_CPUMEMORY; a missing table
		' ends in the catch and returns failed.
		AppendField2R_CPUMEMORY = eRetCode.failed

		Dim objdefTable As ADOX.Table = Nothing

		Dim objColumn As ADOX.Column = Nothing

		Dim strMessage As String = ""

		Dim rInf() As minfTableColumns = Nothing
		Dim pt_lngI As Integer = 0
		Dim lngMin As Integer = 0
		Dim lngMax As Integer = 0
		Dim lngCntColumn As Integer = -1

		'テーブルフィールド定義
		SetR_CPUMEMORYColumns(rInf)
		'ＭＡＸ
		lngMax = UBound(rInf)

		Try
			objdefTable = New ADOX.Table
			objdefTable = objCat.Tables("R_CPUMEMORY")
			'既存のフィールドをチェック
			For Each objColumn In objdefTable.Columns
				For pt_lngI = 0 To lngMax
					'フィールドが存在
					If objColumn.Name = rInf(pt_lngI).strColumnName Then
						rInf(pt_lngI).bolFind = True
						lngCntColumn += 1
						Exit For
					End If
				Next
			Next
			'指定の項目が足りなかった場合の判定　及び　処理
			If lngMax > lngCntColumn Then
				For pt_lngI = 0 To lngMax
					'項目数が不足(フィールドが存在しないこと)
					If rInf(pt_lngI).bolFind = False Then
						'COLUMNの格納
						objColumn = New ADOX.Column
						With objColumn
							.Name = rInf(pt_lngI).strColumnName
							.Type = rInf(pt_lngI).enumType
							.DefinedSize = rInf(pt_lngI).intSize
							'NOT　NULL 項目
							If rInf(pt_lngI).bolNotNull = False Then
								.Attributes = ADOX.ColumnAttributesEnum.adColNullable
							Else
								.Attributes = ADOX.ColumnAttributesEnum.adColFixed
							End If
						End With
						'テーブル(R_CPUMEMORY)項目の追加
						objdefTable.Columns.Append(objColumn, ADOX.DataTypeEnum.adVarWChar)
					End If
				Next
			End If
			AppendField2R_CPUMEMORY = eRetCode.ok
		Catch ex As Exception
			strMessage = "エラーがありました." & ex.Message
			MsgBox(strMessage)
		End Try

		objdefTable = Nothing
	End Function

	''' <summary>
	''' Gives one entry, IMPORT_SNMP_FLG as an integer; further entries must grow the array the same
	''' way.
	''' </summary>
	Private Sub SetR_CPUMEMORYColumns(ByRef rInf() As minfTableColumns)
		Dim lngCnt As Integer = -1
		ReDim rInf(0)
		
		'取り込み元のSNMP取得情報
		lngCnt += 1
		ReDim Preserve rInf(lngCnt)
		With rInf(lngCnt)
			.strColumnName = "IMPORT_SNMP_FLG"
			.enumType = ADOX.DataTypeEnum.adInteger
		End With
	End Sub

	'*****************************************************
	'						理由	R_DISK の fieldの存在チェック
	'		入出力(I) パラメータ	objCat	     ADOX.Catalog
	'		入出力(O) 	   戻り値	         判定結果		enum eRetCode  0:正常 下記これ以外:異常
	'*****************************************************
	Private Function AppendField2R_DISK(ByVal objCat As ADOX.Catalog) As eRetCode
		' Follows the same steps as AppendField2R_CPU, but against R_DISK, with the column list
		' from SetR_DISKColumns.
		AppendField2R_DISK = eRetCode.failed

		Dim objdefTable As ADOX.Table = Nothing

		Dim objColumn As ADOX.Column = Nothing

		Dim strMessage As String = ""

		Dim rInf() As minfTableColumns = Nothing
		Dim pt_lngI As Integer = 0
		Dim lngMin As Integer = 0
		Dim lngMax As Integer = 0
		Dim lngCntColumn As Integer = -1

		'テーブルフィールド定義
		SetR_DISKColumns(rInf)
		'ＭＡＸ
		lngMax = UBound(rInf)

		Try
			objdefTable = New ADOX.Table
			objdefTable = objCat.Tables("R_DISK")
			'既存のフィールドをチェック
			For Each objColumn In objdefTable.Columns
				For pt_lngI = 0 To lngMax
					'フィールドが存在
					If objColumn.Name = rInf(pt_lngI).strColumnName Then
						rInf(pt_lngI).bolFind = True
						lngCntColumn += 1
						Exit For
					End If
				Next
			Next
			'指定の項目が足りなかった場合の判定　及び　処理
			If lngMax > lngCntColumn Then
				For pt_lngI = 0 To lngMax
					'項目数が不足(フィールドが存在しないこと)
					If rInf(pt_lngI).bolFind = False Then
						'COLUMNの格納
						objColumn = New ADOX.Column
						With objColumn
							.Name = rInf(pt_lngI).strColumnName
							.Type = rInf(pt_lngI).enumType
							.DefinedSize = rInf(pt_lngI).intSize
							'NOT　NULL 項目
							If rInf(pt_lngI).bolNotNull = False Then
								.Attributes = ADOX.ColumnAttributesEnum.adColNullable
							Else
								.Attributes = ADOX.ColumnAttributesEnum.adColFixed
							End If
						End With
						'テーブル(R_DISK)項目の追加
						objdefTable.Columns.Append(objColumn, ADOX.DataTypeEnum.adVarWChar)
					End If
				Next
			End If
			AppendField2R_DISK = eRetCode.ok
		Catch ex As Exception
			strMessage = "エラーがありました." & ex.Message
			MsgBox(strMessage)
		End Try

		objdefTable = Nothing
	End Function

	''' <summary>
	''' Gives one entry, IMPORT_SNMP_FLG as an integer, leaving size 0 and nullable by default.
	''' </summary>
	Private Sub SetR_DISKColumns(ByRef rInf() As minfTableColumns)
		Dim lngCnt As Integer = -1
		ReDim rInf(0)
		
		'取り込み元のSNMP取得情報
		lngCnt += 1
		ReDim Preserve rInf(lngCnt)
		With rInf(lngCnt)
			.strColumnName = "IMPORT_SNMP_FLG"
			.enumType = ADOX.DataTypeEnum.adInteger
		End With
	End Sub

End Module
