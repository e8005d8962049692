Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class FormMenu
	Inherits System.Windows.Forms.Form

	'   共通マスタ - セクション情報マスタ CSV一括登録処理
	Private Sub ButtonSectionCSVALL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonSectionCSVALL.Click
		Dim i As Integer
		Dim sPath As String
		Dim FPath As String
		Dim FileNo As Integer
		Dim columns() As String
		Dim sdata As String
		' Set True when a row fails and the loop stops. After the loop it is reused with the
		' opposite sense: True marks a row whose upper code was not found.
		Dim iError As Boolean
		' True while rows are still being skipped in search of the CodeLine marker. It becomes
		' False at the marker, and only rows after it are parsed as section data.
		Dim lRet As Boolean
		Dim Line As Integer
		Dim sMsg As String
		' Holds the index of the first row whose SCode matched no ECode in the file. Its LNo and
		' Ldata then fill the Msg86 message.
		Dim MatchNo As Integer
		Dim j As Integer
		Dim k As Integer
		Dim bBlank As Boolean
		Dim sValues As String
		Dim arcValues As String
		Dim sFields As String
		Dim arcFields As String

		' Control情報の再取得
		ControlInfoReadAgain(ControlInfo)
		' Import is refused while the reread control mode flag is set.
		If ControlInfo.ModeStatue Then
			MsgBox(Msg32, , Title1)
			Exit Sub
		End If

		With OfdCSV
			'Dialogボックスのタイトル
			.Title = "セクション情報CSVファイル一括新規登録"
			'ファイル名を空白としておく
			.FileName = ""

			'初期表示するフォルダ
			.InitialDirectory = CSVPath

			'ダイアログを表示する
			If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
				' Answering No returns without opening the file or touching SectionCSVCnt.
				If MsgBox(Msg6, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.Yes Then
					iError = False
					lRet = True

					Line = 0
					' The shared count is reset for each import, so rows from an earlier import
					' are not counted. The ReDim without Preserve at the first data row also drops
					' the old array contents.
					SectionCSVCnt = 0
					FPath = OfdCSV.FileName
					' Cuts the file name off the end of the chosen path by taking everything
					' before where the name starts. For example, C:\csv\sec.csv has the name
					' sec.csv found at position 8, so Mid takes 7 characters, C:\csv\.
					sPath = Mid(FPath, 1, InStr(FPath, New System.IO.DirectoryInfo(OfdCSV.FileName).Name) - 1)

					FileNo = FreeFile()
					sdata = ""
					Try
						System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
						System.Windows.Forms.Application.DoEvents()

						' Input mode lets LineInput return one line per call until EOF is True.
						FileOpen(FileNo, FPath, OpenMode.Input)

						Do While Not EOF(FileNo)
							'Sec-cd,Sec-name,...
							sdata = LineInput(FileNo)
							' Line counts every physical line, empty and skipped ones included.
							' The numbers in the error messages therefore match the line numbers
							' in the file.
							Line = Line + 1
							If Not sdata = "" Then
								'データを分割して,columns()に入れる
								columns = Split(sdata, ",")
								If lRet = False Then
									bBlank = True
									If columns.Length > 0 Then
										' A row is blank only when its first seven columns are all
										' empty. Blank rows are skipped without error, and text
										' after column seven does not make a row non-blank.
										For k = 1 To columns.Length
											' columns is zero-based while k runs from 1, hence k -
											' 1. The k < 8 test limits the check to the first
											' seven fields.
											If Not columns(k - 1) = "" Then
												If k < 8 Then
													bBlank = False
													Exit For
												End If
											End If
										Next k
									Else
										bBlank = False
									End If
									If bBlank = False Then
										iError = False

										' Eight fields are required even though only the first
										' seven are read.
										If columns.Length < 8 Then
											FileClose(FileNo)
											System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
											System.Windows.Forms.Application.DoEvents()
											sMsg = Msg84 & vbCrLf & "Line=" & Format(Line, "") & " Line Data=" & sdata
											MsgBox(sMsg, , Title1)
											iError = True
											Exit Do
										End If

										'セクション情報登録
										'データ数 <= Index
										SectionCSVCnt = SectionCSVCnt + 1
										If SectionCSVCnt = 1 Then
											' The first data row gets a fresh array with indexes 0
											' and 1, and later rows grow it with Preserve. Index 0
											' stays unused, which matches every loop over
											' SectionCSV starting at 1.
											ReDim SectionCSV(SectionCSVCnt)
										Else
											ReDim Preserve SectionCSV(SectionCSVCnt)
										End If
										Dim cn As Integer
										cn = SectionCSVCnt
										SectionCSV(cn).SCode = columns(0)
										' Codes are cut to 20 characters and the name to 255
										' before the checks. The duplicate checks therefore see
										' the cut values, while the 0000 and in-use checks read
										' the raw columns.
										If SectionCSV(cn).SCode.Length > 20 Then
											SectionCSV(cn).SCode = Mid(SectionCSV(cn).SCode, 1, 20)
										End If
										SectionCSV(cn).ECode = columns(1)
										If SectionCSV(cn).ECode.Length > 20 Then
											SectionCSV(cn).ECode = Mid(SectionCSV(cn).ECode, 1, 20)
										End If
										SectionCSV(cn).Name = columns(2)
										If SectionCSV(cn).Name.Length > 255 Then
											SectionCSV(cn).Name = Mid(SectionCSV(cn).Name, 1, 255)
										End If

										SectionCSV(cn).NRightFName = columns(3)
										SectionCSV(cn).NRightColCode = columns(4)
										If SectionCSV(cn).NRightColCode.Length > 20 Then
											SectionCSV(cn).NRightColCode = Mid(SectionCSV(cn).NRightColCode, 1, 20)
										End If

										SectionCSV(cn).IRightFName = columns(5)
										SectionCSV(cn).IRightColCode = columns(6)
										If SectionCSV(cn).IRightColCode.Length > 20 Then
											SectionCSV(cn).IRightColCode = Mid(SectionCSV(cn).IRightColCode, 1, 20)
										End If

										' The two file-name and column-code pairs come from
										' columns 3 to 6. The code columns are passed after the
										' 20-character cut.
										If Not RightFileCheck(SectionCSV(cn).NRightFName, SectionCSV(cn).NRightColCode, _
											SectionCSV(cn).IRightFName, SectionCSV(cn).IRightColCode) Then
											FileClose(FileNo)

											System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
											System.Windows.Forms.Application.DoEvents()
											sMsg = Msg214 & vbCrLf & "Line=" & Format(Line, "") & " Line Data=" & sdata
											MsgBox(sMsg, , Title1)

											iError = True
											Exit Do
										End If

										' The line text and number are kept so the code check
										' after the loop can still report the offending row once
										' the file is closed.
										SectionCSV(cn).Ldata = sdata
										SectionCSV(cn).LNo = Line

										If SectionCSV(cn).Name = "" Then
											FileClose(FileNo)
											System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
											System.Windows.Forms.Application.DoEvents()
											sMsg = Msg203 & vbCrLf & "Line=" & Format(Line, "") & " Line Data=" & sdata
											MsgBox(sMsg, , Title1)
											iError = True
											Exit Do
										End If

										' Unlike the other checks, this branch builds no message
										' and does not reset the cursor here. The line number and
										' text go to NullCheck instead.
										If Not NullCheck(SectionCSV(cn).ECode, Line, sdata) Then
											FileClose(FileNo)
											iError = True
											Exit Do
										End If

										' And binds tighter than Or, so this reads as (column 3
										' set and column 4 empty) or (column 5 set and column 6
										' empty). A row with a file name but no column code, such
										' as a.csv in column 3 and nothing in column 4, is
										' refused.
										If Not columns(3) = "" And columns(4) = "" Or _
											Not columns(5) = "" And columns(6) = "" Then
											FileClose(FileNo)

											System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
											System.Windows.Forms.Application.DoEvents()
											sMsg = Msg98 & vbCrLf & "Line=" & Format(Line, "") & " Line Data=" & sdata
											MsgBox(sMsg, , Title1)
											iError = True
											Exit Do
										End If

										'指定されたコードがすでに使用されているかチェック
										If columns(0) = "0000" Or columns(1) = "0000" Then
											FileClose(FileNo)
											System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
											System.Windows.Forms.Application.DoEvents()
											sMsg = Msg91 & vbCrLf & "Line=" & Format(Line, "") & " Line Data=" & sdata
											MsgBox(sMsg, , Title1)
											iError = True
											Exit Do
										End If

										' A True result from IndSectionUseCheck on the raw columns
										' 0 and 1 refuses the row with the same Msg91 as the 0000
										' test.
										If IndSectionUseCheck(columns(0), columns(1)) Then
											FileClose(FileNo)
											System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
											System.Windows.Forms.Application.DoEvents()
											sMsg = Msg91 & vbCrLf & "Line=" & Format(Line, "") & " Line Data=" & sdata
											MsgBox(sMsg, , Title1)
											iError = True
											Exit Do
										End If

										'CSVのコード重複チェック
										If SectionCSVCnt > 1 Then
											' ECode must be unique within the file, compared
											' ignoring case against every earlier row.
											For i = 1 To SectionCSVCnt - 1
												' Only earlier rows are compared. The first row that
												' repeats an ECode is the one reported, with its own
												' line.
												If SectionCSV(i).ECode.ToUpper = _
													SectionCSV(SectionCSVCnt).ECode.ToUpper Then
													FileClose(FileNo)
													System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
													System.Windows.Forms.Application.DoEvents()
													sMsg = Msg85 & vbCrLf & "Line=" & Format(Line, "") & " Line Data=" & sdata
													MsgBox(sMsg, , Title1)
													iError = True
													Exit Do
												End If
											Next i
										End If
									End If
								Else
									' Rows are skipped until one whose first column equals
									' CodeLine. That marker row is not imported, and only the rows
									' after it are read as data.
									If columns(0) = CodeLine Then
										' Once lRet is False it stays False, so a later row that
										' repeats the marker is read as data.
										lRet = False
									End If

								End If
							End If

						Loop
						If iError = False Then

							' Each error path closes the file itself before Exit Do, so this close
							' runs only when no row failed.
							FileClose(FileNo)

							'DBへ追加
							If SectionCSVCnt > 0 Then

								'コードの重複を解消するために個別情報を更新する
								For i = 1 To SectionCSVCnt
									iError = True
									' A row with an empty SCode needs no upper section. For any
									' other row, another row in the file must carry its code as an
									' ECode.
									If SectionCSV(i).SCode = "" Then
										iError = False
									End If
									If iError Then
										For j = 1 To SectionCSVCnt
											' The Not i = j test stops a row from counting as its
											' own upper section. A row whose SCode equals its own
											' ECode still fails unless a second row has that
											' ECode. Example: rows (blank, 10) and (10, 20) both
											' pass, but a row (99, 30) fails when no row has ECode
											' 99.
											If SectionCSV(i).SCode.ToUpper = _
												SectionCSV(j).ECode.ToUpper And Not i = j Then
												iError = False
												Exit For
											End If
										Next j
									End If
									If iError Then
										MatchNo = i
										Exit For
									End If
								Next i

								' Reaching here means every row passed both the per-line checks
								' and the upper-code check. The tables are only initialised after
								' that, so a file that is refused leaves them unchanged.
								If iError = False Then
									' Any database failure ends the whole application through End
									' instead of returning to the form, including part-way through
									' the inserts.
									If Not DBOpen(cn1, "VelvoMex2", "156") Then
										End
									End If

									'常設テーブルの初期化
									If Not TableInit(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", "157") Then
										End
									End If
									If Not TableInit(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", "158") Then
										End
									End If

									' TBLへの登録
									For i = 1 To SectionCSVCnt
										sValues = ""
										arcValues = ""
										sFields = ""
										arcFields = ""
										' フィールド、バリューズの取得
										SectionInfoCSVValues(SectionCSV(i), sValues, arcValues)
										SectionInfoCSVFields(sFields, arcFields)
										' セクション情報登録
										If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", sFields, sValues, "159") Then
											End
										End If
										If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", arcFields, arcValues, "160") Then
											End
										End If
									Next i
									If Not DBClose(cn1, "161") Then
										End
									End If

									' Log 書込み
									LogWkClear(LogFile)
									LogFile.LogDate = Now
									' Log code 1010 marks a full import, and 1020 marks an append.
									' LogData1 records the chosen file path.
									LogFile.LogCode = "1010"
									LogFile.UID = AdminInfo.UID
									LogFile.Name = AdminInfo.Name
									LogFile.LogData1 = OfdCSV.FileName
									LogWrite(LogFile)

									System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
									System.Windows.Forms.Application.DoEvents()

									MsgBox(Msg39, , Title1)

								Else
									System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
									System.Windows.Forms.Application.DoEvents()
									' MatchNo was set by the upper-code loop. Nothing has been
									' written to the database on this path.
									sMsg = Msg86 & vbCrLf & "Line=" & Format(SectionCSV(MatchNo).LNo, "") & " Line Data=" & SectionCSV(MatchNo).Ldata
									MsgBox(sMsg, , Title1)

								End If
								' This also runs when SectionCSVCnt is 0, for example a file with
								' no marker row or only blank rows. In that case nothing is
								' inserted, logged or reported.
								System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
								System.Windows.Forms.Application.DoEvents()

							End If

						End If
					Catch ex As Exception

						FileClose(FileNo)

						System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
						System.Windows.Forms.Application.DoEvents()
						' Line is 0 when the failure came before the first row was read, so no
						' line context is shown.
						If Line <> 0 Then
							' sdata still holds the last line read, which may not be the line that
							' raised the exception when the failure came after the loop.
							sMsg = Msg83 & vbCrLf & "Line=" & Format(Line, "") & " Line Data=" & sdata
							MsgBox(sMsg, , Title1)
						Else
							MsgBox(Msg83, , Title1)
						End If
					End Try

				End If
			End If
		End With


	End Sub

	'   共通マスタ - セクション情報マスタ CSV追加登録処理
	' Reads the file as ButtonSectionCSVALL does, but keeps the stored sections: a row whose code already stands in
	' SectionInfo (Msg87) or whose code or upper code stands in IndSectionInfo (Msg92) is refused, and each upper code
	' must stand in the file or in SectionInfo (Msg86).
	Private Sub ButtonSectionCSVAppend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonSectionCSVAppend.Click
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim FPath As String
		Dim FileNo As Integer
		Dim columns() As String
		Dim sdata As String
		Dim sMsg As String
		Dim lRet As Boolean
		Dim bBlank As Boolean
		Dim Line As Integer
		Dim recCount As Integer
		Dim sQ As String
		Dim sValues As String
		Dim arcValues As String
		Dim sFields As String
		Dim arcFields As String

		' Control情報の再取得
		ControlInfoReadAgain(ControlInfo)
		If ControlInfo.ModeStatue Then
			MsgBox(Msg32, , Title1)
			Exit Sub
		End If

		With OfdCSV
			.Title = "セクション情報CSVファイル追加登録"
			.FileName = ""
			.InitialDirectory = CSVPath
			' Cancelling returns before SectionCSVCnt or the file is touched.
			If Not .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
				Exit Sub
			End If
			FPath = .FileName
		End With

		lRet = True
		sMsg = ""
		Line = 0
		SectionCSVCnt = 0
		FileNo = FreeFile()
		sdata = ""
		Try
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			System.Windows.Forms.Application.DoEvents()

			FileOpen(FileNo, FPath, OpenMode.Input)
			' The loop stops at the first row that sets sMsg. The message is reported once after
			' the loop, together with the Line and sdata of that row.
			Do While Not EOF(FileNo) And sMsg = ""
				sdata = LineInput(FileNo)
				Line = Line + 1
				If Not sdata = "" Then
					columns = Split(sdata, ",")
					If lRet = False Then
						' 先頭7項目が空白の行は読み飛ばす
						bBlank = True
						For k = 1 To columns.Length
							' And binds tighter than Or, so this is the same blank-row rule as the
							' full import: only text in the first seven fields counts.
							If Not columns(k - 1) = "" And k < 8 Then
								bBlank = False
								Exit For
							End If
						Next k
						If bBlank = False Then
							If columns.Length < 8 Then
								sMsg = Msg84
								Exit Do
							End If
							SectionCSVCnt = SectionCSVCnt + 1
							' Preserve is used even for the first row. Every field of the current
							' index is assigned below, so no values from an earlier import are
							' left in the rows in use.
							ReDim Preserve SectionCSV(SectionCSVCnt)
							With SectionCSV(SectionCSVCnt)
								' Mid returns the whole string when it is shorter than the limit.
								' This gives the same 20- and 255-character cuts that the full
								' import makes with explicit length tests.
								.SCode = Mid(columns(0), 1, 20)
								.ECode = Mid(columns(1), 1, 20)
								.Name = Mid(columns(2), 1, 255)
								.NRightFName = columns(3)
								.NRightColCode = Mid(columns(4), 1, 20)
								.IRightFName = columns(5)
								.IRightColCode = Mid(columns(6), 1, 20)
								.Ldata = sdata
								.LNo = Line
								' The ElseIf chain keeps only the first failing check, in the same
								' order as the full import. The one difference is that an
								' IndSectionUseCheck hit reports Msg92 here.
								If Not RightFileCheck(.NRightFName, .NRightColCode, .IRightFName, .IRightColCode) Then
									sMsg = Msg214
								ElseIf .Name = "" Then
									sMsg = Msg203
								ElseIf Not NullCheck(.ECode, Line, sdata) Then
									' A NullCheck failure closes the file and leaves directly. It
									' bypasses the cursor reset and the shared message at the end
									' of the Try block.
									FileClose(FileNo)
									Exit Sub
								ElseIf Not columns(3) = "" And columns(4) = "" Or Not columns(5) = "" And columns(6) = "" Then
									sMsg = Msg98
								ElseIf columns(0) = "0000" Or columns(1) = "0000" Then
									sMsg = Msg91
								ElseIf IndSectionUseCheck(columns(0), columns(1)) Then
									sMsg = Msg92
								End If
								'CSVのコード重複チェック
								For i = 1 To SectionCSVCnt - 1
									' The sMsg = "" guard keeps any message already set for this
									' row. A duplicate ECode only reports Msg85 when every other
									' check passed.
									If sMsg = "" And SectionCSV(i).ECode.ToUpper = .ECode.ToUpper Then
										sMsg = Msg85
									End If
								Next i
							End With
						End If
					ElseIf columns(0) = CodeLine Then
						lRet = False
					End If
				End If
			Loop
			' This single close covers both the normal end of file and an Exit Do caused by sMsg.
			FileClose(FileNo)

			' 登録済みコード、上位セクションコード（CSV内か登録済みであること）のチェック
			If sMsg = "" And SectionCSVCnt > 0 Then
				If Not DBOpen(cn1, "VelvoMex2", "181") Then
					End
				End If
				For i = 1 To SectionCSVCnt
					If sMsg = "" Then
						With SectionCSV(i)
							' Single quotes are doubled so the code stays inside the SQL literal;
							' for example, a code written A'1 becomes 'A''1'.
							sQ = "SCode = '" & Replace(.ECode, "'", "''") & "'"
							If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", sQ, recCount, "182") Then
								End
							End If
							' An ECode already stored in SectionInfo refuses the whole file,
							' because append never overwrites existing sections.
							If recCount > 0 Then
								sMsg = Msg87
							ElseIf Not .SCode = "" Then
								recCount = 0
								' recCount is reused as a found flag. Another row in the file with
								' this SCode as its ECode counts as found, compared ignoring case
								' and never against the row itself.
								For j = 1 To SectionCSVCnt
									If SectionCSV(j).ECode.ToUpper = .SCode.ToUpper And Not i = j Then
										recCount = 1
									End If
								Next j
								sQ = "SCode = '" & Replace(.SCode, "'", "''") & "'"
								' AndAlso skips the database lookup when the upper section was
								' already found in the file. Otherwise the count query overwrites
								' recCount with the number of SectionInfo rows that have this
								' code.
								If recCount = 0 AndAlso Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", sQ, recCount, "183") Then
									End
								End If
								If recCount = 0 Then
									sMsg = Msg86
								End If
							End If
							' These are copied on every pass while sMsg is empty. Once a row sets
							' sMsg, later passes skip the block, so Line and sdata keep the
							' failing row for the message.
							Line = .LNo
							sdata = .Ldata
						End With
					End If
				Next i
				If Not DBClose(cn1, "184") Then
					End
				End If
			End If

			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			System.Windows.Forms.Application.DoEvents()
			' Any message ends here, before the insert block, so a file with even one bad row adds
			' nothing.
			If sMsg <> "" Then
				MsgBox(sMsg & vbCrLf & "Line=" & Format(Line, "") & " Line Data=" & sdata, , Title1)
				Exit Sub
			End If
		Catch ex As Exception
			FileClose(FileNo)
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			System.Windows.Forms.Application.DoEvents()
			If Line <> 0 Then
				MsgBox(Msg83 & vbCrLf & "Line=" & Format(Line, "") & " Line Data=" & sdata, , Title1)
			Else
				MsgBox(Msg83, , Title1)
			End If
			Exit Sub
		End Try

		' The inserts run after the Try block. An exception raised by them is not handled by the
		' Catch above.
		If SectionCSVCnt > 0 Then
			' TBLへの追加
			If Not DBOpen(cn1, "VelvoMex2", "185") Then
				End
			End If
			For i = 1 To SectionCSVCnt
				sValues = ""
				arcValues = ""
				sFields = ""
				arcFields = ""
				SectionInfoCSVValues(SectionCSV(i), sValues, arcValues)
				SectionInfoCSVFields(sFields, arcFields)
				If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", sFields, sValues, "186") Then
					End
				End If
				If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", arcFields, arcValues, "187") Then
					End
				End If
			Next i
			If Not DBClose(cn1, "188") Then
				End
			End If

			' Log 書込み
			LogWkClear(LogFile)
			LogFile.LogDate = Now
			LogFile.LogCode = "1020"
			LogFile.UID = AdminInfo.UID
			LogFile.Name = AdminInfo.Name
			LogFile.LogData1 = FPath
			LogWrite(LogFile)

			MsgBox(Msg39, , Title1)
		End If

	End Sub

	'   共通マスタ - セクション登録、編集、表示
	Private Sub ButtonSectionMamualEntry_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonSectionMamualEntry.Click
		' The form is shown modally, and Close runs only after the dialog has returned.
		FormSectionManualEntry.ShowDialog()
		FormSectionManualEntry.Close()
	End Sub

	Private Sub ButtonSectionEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonSectionEdit.Click
		FormSectionEdit.ShowDialog()
		FormSectionEdit.Close()
	End Sub

	Private Sub ButtonSectionDisp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonSectionDisp.Click
		' The two display buttons clear PrintDisable before opening their forms. The entry and
		' edit buttons leave it unchanged.
		PrintDisable = False
		FormSectionDisp.ShowDialog()
		FormSectionDisp.Close()
	End Sub

	'   共通マスタ - 独立セクション登録、編集、表示
	Private Sub ButtonIndSectionEntry_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonIndSectionEntry.Click
		FormIndSEctionEntry.ShowDialog()
		FormIndSEctionEntry.Close()
	End Sub

	Private Sub ButtonIndSectionEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonIndSectionEdit.Click
		FormIndSectionEdit.ShowDialog()
		FormIndSectionEdit.Close()
	End Sub

	Private Sub ButtonIndSectionDisp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonIndSectionDisp.Click
		PrintDisable = False
		FormIndSectionDisp.ShowDialog()
		FormIndSectionDisp.Close()
	End Sub

	'   共通マスタ - セクション情報マスタ突合チェック処理(ボタン)
	Private Sub ButtonMatchingCheck_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonMatchingCheck.Click
		Dim i As Integer
		Dim sQ As String
		Dim updFlag As Boolean
		Dim DelAll As Boolean
		Dim pValue As Integer
		Dim sSectionCode As String
		Dim sANetwork As String
		Dim cnt As Integer
		Dim CCnt As Integer
		Dim msg As String
		Dim AllUpd As Boolean
		Dim sSCode As String
		Dim recCount As Integer
		Dim strCode As String
		Dim ArcCnt As Integer
		Dim ArcPos As Integer
		Dim SecCnt As Integer
		Dim SecValue As Integer
		Dim sFields As String
		Dim strVALs As String

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		System.Windows.Forms.Application.DoEvents()

		'UserInfoテーブルのSCodeを見てやる脳無しシステム。
		AllUpd = True
		If Not DBOpen(cn1, "VelvoMex2", "253") Then
			End
		End If
		' CCnt is the number of UserInfo rows, and the loop reads one row per pass through
		' RecordGet with pValue.
		If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "", CCnt, "254") Then
			End
		End If
		If CCnt > 0 Then
			pValue = 0
			For i = 1 To CCnt
				Dim Existence As Boolean
				Existence = False
				' Column values are copied out before the count queries below, because those
				' queries reuse dr1.
				If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "", pValue, "255") Then
					End
				End If
				'セクションコードが0000はマスタ突合とは無関係なので無視
				'The secton codes of 0000 don't compare.
				If Not dr1.IsDBNull(6) Then
					' Column 6 holds the value checked against the section tables. Column 1 is
					' used as the UID key in the reset further down.
					sANetwork = dr1.GetString(6)
				Else
					sANetwork = ""
				End If
				If Not dr1.IsDBNull(1) Then
					sSectionCode = dr1.GetString(1)
				Else
					sSectionCode = ""
				End If
				''0000もSWHERE分に条件に含めることで対応
				If Not sANetwork = "" Then
					sQ = "SCode = '" & Replace(sANetwork, "'", "''") & "'"
					If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", sQ, recCount, "256") Then
						End
					End If
					' Only a count of exactly 1 counts as found. A count of 0, or of more than 1,
					' falls through to the IndSectionInfo lookup.
					If recCount = 1 Then
						Existence = True
					Else
						If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", sQ, recCount, "256") Then
							End
						End If
						If recCount = 1 Then
							Existence = True
						End If
					End If
				End If

				' Indivialの方にあれば、0000ではないと判断。

				' 存在しないセクションコードであればUserInfoテーブルの書き換え処理
				If Existence Then
				Else
					AllUpd = False
					' The column 1 value is the UID key for the reset. A row with it empty still
					' clears AllUpd but is neither updated nor logged.
					If Not sSectionCode = "" Then
						sQ = "UID = '" & Replace(sSectionCode, "'", "''") & "'"
						' The user's SCode is set to 0000, and one 1600 log entry is written for
						' each user reset.
						If Not RecordUpdate(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", sQ, "SCode = '0000'", "", "257") Then
							End
						End If
						' Log 書込み
						LogWkClear(LogFile)
						LogFile.LogDate = Now
						LogFile.LogCode = "1600"
						LogFile.UID = AdminInfo.UID
						LogFile.Name = AdminInfo.Name
						LogFile.LogData1 = "UID = " & sSectionCode
						LogWrite(LogFile)
					End If
				End If
			Next i

		End If

		If Not DBClose(cn1, "258") Then
			End
		End If

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		System.Windows.Forms.Application.DoEvents()

		' Msg95 replaces Msg94 when any user row had no known section.
		msg = Msg94
		If AllUpd = False Then
			msg = Msg95
		End If
		' The first message is shown between the two passes with the normal cursor. The wait
		' cursor is set again afterwards for the ArcInfo and SectionInfo pass, which uses a fresh
		' connection.
		MsgBox(msg, , Title1)

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		System.Windows.Forms.Application.DoEvents()
		'セクションコード（Start)が0000からトレース可能で、「存在しないSCodeのセクション」があった場合、ZERO codeに変換する

		DelAll = False
		updFlag = False

		If Not DBOpen(cn1, "VelvoMex2", "259") Then
			End
		End If

		'ArcInfoに登録されたセクションコードが存在しない場合は削除
		If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", "", ArcCnt, "260") Then
			End
		End If

		' Each ArcInfo row gets two checks: its SCode may cause the row to be deleted, and its
		' ECode may cause SCode to be set to NULL.
		If ArcCnt > 0 Then
			ArcPos = 0
			For i = 1 To ArcCnt

				If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", "", ArcPos, "261") Then
					End
				End If
				Dim cArcNo As Integer
				' Column 0 is read as an Int32 ArcNo, which is the key in both the delete and the
				' update below.
				cArcNo = dr1.GetInt32(0)

				Dim ECode As String
				Dim sCode As String

				If Not dr1.IsDBNull(1) Then
					ECode = dr1.GetString(1)
				Else
					ECode = ""
				End If

				If Not dr1.IsDBNull(2) Then
					sCode = dr1.GetString(2)
				Else
					sCode = ""
				End If

				Dim bDelete As Boolean
				bDelete = False
				' An ArcInfo row is deleted when its SCode is empty or NULL, or when no
				' SectionInfo row has that SCode.
				If Not sCode = "" Then
					'ArcInfoに登録されているSCodeがSectionInfoにない
					sQ = "SCode = '" & Replace(sCode, "'", "''") & "'"
					If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", sQ, cnt, "262") Then
						End
					End If
					If cnt = 0 Then
						bDelete = True
					End If
				Else
					' SCode = nullも該当とみなす(ZERO codeで、整理済み)
					bDelete = True
				End If

				If bDelete = True Then
					' Format with an empty pattern gives the plain number, so an ArcNo of 42
					' becomes ArcNo = 42.
					sQ = "ArcNo = " & Format(cArcNo, "")
					If Not RecordDelete(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", sQ, "263") Then
						End
					End If
					' DelAll makes Msg97 appear at the end. One 1610 entry, with ECode and SCode
					' joined by a dash, is logged for each deleted row.
					DelAll = True
					' Log 書込み
					LogWkClear(LogFile)
					LogFile.LogDate = Now
					LogFile.LogCode = "1610"
					LogFile.UID = AdminInfo.UID
					LogFile.Name = AdminInfo.Name
					LogFile.LogData1 = ECode & " - " & sCode
					LogWrite(LogFile)
				End If

				Dim bUpdate As Boolean
				bUpdate = False
				' This runs whether or not the row was deleted above. ECode is compared against
				' the SCode column of SectionInfo, and if it is not found, the row's SCode is set
				' to NULL.
				If Not ECode = "" Then
					'ArcInfoに登録されているECodeがSectionInfoにない
					sQ = "SCode = '" & Replace(ECode, "'", "''") & "'"
					If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", sQ, cnt, "264") Then
						End
					End If
					If cnt = 0 Then
						sQ = "ArcNo = " & Format(cArcNo, "")
						sFields = "SCode = NULL"
						' SCodeがSectionTableに登録されていない場合はZERO codeへの変換が必要
						If Not RecordUpdate(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", sQ, sFields, "", "267") Then
							End
						End If
						' updFlag makes Msg96 appear at the end. The 1620 entry puts ECode in
						' brackets, which tells it apart from the 1610 delete entries.
						updFlag = True
						' Log 書込み
						LogWkClear(LogFile)
						LogFile.LogDate = Now
						LogFile.LogCode = "1620"
						LogFile.UID = AdminInfo.UID
						LogFile.Name = AdminInfo.Name
						LogFile.LogData1 = "(" & ECode & ")" & " - " & sCode
						LogWrite(LogFile)

					End If
				End If
			Next i
		End If


		' A count failure ends the application, as in the block-form checks elsewhere.
		If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", "", SecCnt, "268") Then End
		If SecCnt > 0 Then
			For i = 1 To SecCnt
				If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", "", SecValue, "269") Then
					End
				End If
				' Every SectionInfo code needs exactly one ArcInfo row with that ECode. For any
				' other count, a new ArcInfo row is inserted with SCode NULL.
				If Not dr1.IsDBNull(1) Then
					sSCode = dr1.GetString(1)
					' A SectionInfo row whose code column is NULL is skipped. It gets no ArcInfo
					' check and no insert.
					strCode = "ECode = '" & Replace(sSCode, "'", "''") & "'"
					If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", strCode, cnt, "270") Then End
					If cnt = 1 Then
					Else
						sFields = "SCode, ECode"
						strVALs = "NULL, '" & Replace(sSCode, "'", "''") & "'"
						' The new ArcInfo row has a NULL SCode and the section code as its ECode.
						' A 1630 log entry records the code.
						If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "ArcInfo", sFields, strVALs, "271") Then
							End
						End If
						updFlag = True
						' Log 書込み
						LogWkClear(LogFile)
						LogFile.LogDate = Now
						LogFile.LogCode = "1630"
						LogFile.UID = AdminInfo.UID
						LogFile.Name = AdminInfo.Name
						LogFile.LogData1 = sSCode
						LogWrite(LogFile)
					End If
				End If
			Next i
		End If
		If Not DBClose(cn1, "272") Then
			End
		End If
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		System.Windows.Forms.Application.DoEvents()

		' Both messages can appear one after the other when rows were deleted and others were also
		' updated or inserted.
		If DelAll Then
			' Neither message appears when nothing was deleted, updated or inserted. The method
			' then ends silently after the first message.
			MsgBox(Msg97, , Title1)
		End If
		If updFlag Then
			MsgBox(Msg96, , Title1)
		End If

	End Sub
End Class
