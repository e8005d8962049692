Option Strict Off
Option Explicit On

Partial Public Class FormMenu
	Inherits System.Windows.Forms.Form

	'   ユーザ情報 手入力登録
	Private Sub ButtonUserManualEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUserManualEntry.Click
		' ShowDialog blocks until the user closes the form, so the Close call runs only after the
		' dialog has returned.
		FormUserEntry.ShowDialog()
		FormUserEntry.Close()
	End Sub

	'   ユーザ情報 検索・更新・削除
	Private Sub ButtonUserEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUserEdit.Click
		FormUserEdit.ShowDialog()
		FormUserEdit.Close()
	End Sub

	'   ユーザ情報 表示・印刷
	Private Sub ButtonUserDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUserDisp.Click
		' Clears the PrintDisable flag before the display form opens, so printing is enabled
		' whenever the form is reached from this button.
		PrintDisable = False
		FormUserDisp.ShowDialog()
		FormUserDisp.Close()
	End Sub

	'   閲覧者変更
	Private Sub ButtonReaderChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReaderChange.Click
		FormReaderChange.ShowDialog()
		FormReaderChange.Close()
	End Sub

	'   ユーザ情報 CSV一括登録処理（現在のユーザ情報を置き換える）
	Private Sub ButtonUserCSVALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUserCSVALL.Click
		' True selects the replace path: it asks for confirmation, counts only user 000000 against
		' the limit, and deletes the other users before inserting.
		UserCSVEntry(True)
	End Sub

	'   ユーザ情報 CSV追加登録処理
	Private Sub ButtonUserCSVAppend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUserCSVAppend.Click
		UserCSVEntry(False)
	End Sub

	''' <summary>
	''' Reads the user CSV chosen in CSVPath (rows after the CodeLine row, 19 columns as the CSV check tool reads them),
	''' checks every row, then either replaces the users (All; the initial administrator 000000 stays) or adds them.
	''' The first faulty row stops the import with its message and line; nothing is written then.
	''' </summary>
	Private Sub UserCSVEntry(ByVal All As Boolean)
		Dim i As Integer
		Dim k As Integer
		Dim FileNo As Integer
		Dim columns() As String
		Dim sdata As String
		Dim lRet As Boolean
		Dim bBlank As Boolean
		Dim Line As Integer
		Dim sMsg As String = ""
		Dim LNo() As Integer
		Dim Ldata() As String
		Dim Cnt As Integer
		Dim Rc As Integer
		Dim Where As String
		Dim sFields As String = ""
		Dim sValues As String

		' Control情報の再取得
		ControlInfoReadAgain(ControlInfo)
		' Control information is read again just before this check, so a mode switched on since
		' startup still blocks the import.
		If ControlInfo.ModeStatue Then
			MsgBox(Msg32, , Title1)
			Exit Sub
		End If

		With OfdCSV
			If All Then
				.Title = "ユーザ情報CSVファイル一括新規登録"
			Else
				.Title = "ユーザ情報CSVファイル追加登録"
			End If
			' Clearing FileName stops the previous selection from being offered again.
			.FileName = ""
			.InitialDirectory = CSVPath
			If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
				Exit Sub
			End If
		End With
		If All Then
			' Only the replace path asks for confirmation, because only it deletes the existing
			' users.
			If MsgBox(Msg7, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No Then
				Exit Sub
			End If
		End If

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' DoEvents lets the wait cursor appear before the file is read.
		System.Windows.Forms.Application.DoEvents()

		' lRet stays True until the CodeLine header row is passed. If the file has no CodeLine
		' row, no data is read, UserCSVCnt stays 0 and the method ends silently.
		lRet = True
		Line = 0
		UserCSVCnt = 0
		' UserCSV, LNo and Ldata are 1-based parallel arrays, and slot 0 is unused. LNo and Ldata
		' keep each row's file line number and raw text for error messages.
		ReDim UserCSV(0)
		ReDim LNo(0)
		ReDim Ldata(0)
		sdata = ""
		FileNo = FreeFile()
		Try
			FileOpen(FileNo, OfdCSV.FileName, OpenMode.Input)
			Do While Not EOF(FileNo)
				sdata = LineInput(FileNo)
				' Line counts every physical line, blank and header lines included, so a reported
				' line number matches the file.
				Line = Line + 1
				If sdata = "" Then Continue Do
				' Split does no quote handling, so a comma inside a field shifts all later
				' columns.
				columns = Split(sdata, ",")
				If lRet Then
					' 先頭列が CodeLine の行の次からがデータ
					If columns(0) = CodeLine Then lRet = False
					Continue Do
				End If
				' A row whose first 14 columns are all empty is skipped.
				bBlank = True
				' Math.Min protects short rows. A 5-column row checks only those 5, so an
				' all-empty short row is skipped before the 19-column check can reject it.
				For k = 1 To Math.Min(columns.Length, 14)
					If columns(k - 1) <> "" Then bBlank = False
				Next k
				If bBlank Then Continue Do

				' Rows with more than 19 columns are accepted, and the extra columns are ignored.
				If columns.Length < 19 Then
					sMsg = Msg84
					Exit Do
				End If
				UserCSVCnt = UserCSVCnt + 1
				ReDim Preserve UserCSV(UserCSVCnt)
				ReDim Preserve LNo(UserCSVCnt)
				ReDim Preserve Ldata(UserCSVCnt)
				LNo(UserCSVCnt) = Line
				Ldata(UserCSVCnt) = sdata
				With UserCSV(UserCSVCnt)
					.EntryDate = Now
					.UID = columns(0)
					If .UID = "" Or .UID.Length > 30 Then
						sMsg = Msg212 & Msg110
						Exit Do
					End If
					.PWD = columns(1)
					' Overlong text fields are cut to their limit without a message. Only a UID
					' over 30 characters or an empty UID is an error.
					If .PWD.Length > 255 Then .PWD = Mid(.PWD, 1, 255)
					.Name = columns(2)
					If .Name.Length > 255 Then .Name = Mid(.Name, 1, 255)
					.Role = columns(3)
					If .Role.Length > 255 Then .Role = Mid(.Role, 1, 255)
					' 種別( True:一般　False:管理者 "Admin")
					.Kind = Not (columns(4) = "Admin")
					.SCode = columns(5)
					If .SCode = "" Then
						sMsg = Msg15 & Msg110
						Exit Do
					End If
					' -1 means no date of birth. A non-empty value must be exactly 8 characters
					' that parse as an Integer: "19800101" passes, "1980-1-1" fails.
					.DOB = -1
					If columns(6).Length <> 0 AndAlso Not (columns(6).Length = 8 AndAlso Integer.TryParse(columns(6), .DOB)) Then
						sMsg = Msg107 & Msg110
						Exit Do
					End If
					.Addr = columns(7)
					If .Addr.Length > 255 Then .Addr = Mid(.Addr, 1, 255)
					.TelNo = columns(8)
					If .TelNo.Length > 50 Then .TelNo = Mid(.TelNo, 1, 50)
					.Free = columns(9)
					.DAddr = columns(10)
					If .DAddr.Length > 255 Then .DAddr = Mid(.DAddr, 1, 255)
					.RAddr = columns(11)
					If .RAddr.Length > 255 Then .RAddr = Mid(.RAddr, 1, 255)
					.CloseMark = False
					.Closedate = Now
					.Question = -1
					' Only a single numeric character sets Question, so "12" or "a" leaves -1
					' without an error. "7" is stored and then rejected by the check further down.
					If columns(12).Length = 1 And IsNumeric(columns(12)) Then .Question = Integer.Parse(columns(12))
					.Answer = columns(13)
					If .Answer.Length > 255 Then .Answer = Mid(.Answer, 1, 255)
					.NRightFName = columns(14)
					.NRightColCode = columns(15)
					If .NRightColCode.Length > 20 Then .NRightColCode = Mid(.NRightColCode, 1, 20)
					.IRightFName = columns(16)
					.IRightColCode = columns(17)
					If .IRightColCode.Length > 20 Then .IRightColCode = Mid(.IRightColCode, 1, 20)
					If Not RightFileCheck(.NRightFName, .NRightColCode, .IRightFName, .IRightColCode) Then
						sMsg = Msg214
						Exit Do
					End If
					.Reserve1 = 0
					.Reserve2 = False
					.Reserve3 = ""
					If .Question > 4 Then
						sMsg = Msg105 & Msg110
						Exit Do
					End If
					If .Question <> -1 And .Answer = "" Then
						sMsg = Msg13 & Msg110
						Exit Do
					End If
					' User 000000 is reserved and cannot be imported, which is why the replace
					' path can keep it.
					If .UID = "000000" Then
						sMsg = Msg106 & Msg110
						Exit Do
					End If
					If .DOB <> -1 AndAlso Not DOBCheck(.DOB) Then
						sMsg = Msg107 & Msg110
						Exit Do
					End If
					If Not EssCheck(UserCSV(UserCSVCnt)) Then
						sMsg = Msg102
						Exit Do
					End If
					' 入力値の大文字小文字を同一として扱う
					For i = 1 To UserCSVCnt - 1
						If UserCSV(i).UID.ToUpper() = .UID.ToUpper() Then
							sMsg = Msg103 & Msg110
							Exit Do
						End If
					Next i
				End With
			Loop
		Catch ex As Exception
			' 読込みエラー
			sMsg = Msg83
		End Try
		FileClose(FileNo)

		If sMsg = "" And UserCSVCnt > 0 Then
			' End stops the whole program whenever a database helper reports failure.
			If Not DBOpen(cn1, "VelvoMex2", "390") Then
				End
			End If
			' 所属セクション（通常、独立の順）と、追加時は登録済みのユーザID
			For i = 1 To UserCSVCnt
				' Single quotes are doubled so the code can sit inside an SQL string literal.
				Where = "SCode = '" & Replace(UserCSV(i).SCode, "'", "''") & "'"
				' SectionInfo is tried first. If it has no match or several, IndSectionInfo must
				' hold exactly one match, or the row is rejected.
				If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", Where, Cnt, "391") Then
					End
				End If
				If Cnt = 1 Then
					Rc = 0
					If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "SectionInfo", Where, Rc, "391") Then
						End
					End If
				Else
					If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Where, Cnt, "392") Then
						End
					End If
					If Cnt <> 1 Then
						sMsg = Msg104
						Exit For
					End If
					Rc = 0
					If Not RecordGet(cn1, cmd1, dr1, "VelvoMex2", "IndSectionInfo", Where, Rc, "392") Then
						End
					End If
				End If
				' The CSV section code is replaced with column 1 of the record read through dr1.
				UserCSV(i).SCode = dr1.GetString(1)
				' Append mode rejects any UID already in UserInfo.
				If Not All Then
					Where = "UID = '" & Replace(UserCSV(i).UID, "'", "''") & "'"
					If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Where, Cnt, "393") Then
						End
					End If
					If Cnt > 0 Then
						sMsg = Msg10
						Exit For
					End If
				End If
			Next i
			If sMsg <> "" Then
				' After Exit For, i still indexes the failing row, so its line number and text are
				' reported.
				Line = LNo(i)
				sdata = Ldata(i)
			Else
				' 最大件数チェック（一括登録では 000000 だけが残る）
				Where = ""
				If All Then Where = "UID = '000000'"
				If Not RecordCountGet(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", Where, Cnt, "394") Then
					End
				End If
				If Cnt + UserCSVCnt > MaxUserCount Then
					' This early return skips the common ending, so the connection is closed and
					' the cursor restored here.
					If Not DBClose(cn1, "395") Then
						End
					End If
					System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
					System.Windows.Forms.Application.DoEvents()
					MsgBox(Msg109, , Title1)
					Exit Sub
				End If
				If All Then
					If Not RecordDelete(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", "UID <> '000000'", "396") Then
						End
					End If
				End If
				' The field list is built once and reused for every insert.
				UserInfoCSVFields(sFields)
				For i = 1 To UserCSVCnt
					sValues = ""
					UserInfoCSVValues(UserCSV(i), sValues)
					If Not RecordInsert(cn1, cmd1, dr1, "VelvoMex2", "UserInfo", sFields, sValues, "397") Then
						End
					End If
				Next i
			End If
			If Not DBClose(cn1, "398") Then
				End
			End If
		End If

		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		System.Windows.Forms.Application.DoEvents()
		' Line is 0 only when the file could not be opened, so the message has no line details.
		If sMsg <> "" And Line = 0 Then
			MsgBox(sMsg, , Title1)
			Exit Sub
		ElseIf sMsg <> "" Then
			MsgBox(sMsg & vbCrLf & "Line=" & Format(Line, "") & " Line Data=" & sdata, , Title1)
			Exit Sub
		End If
		' A file with no data rows ends here without a log entry or message.
		If UserCSVCnt = 0 Then
			Exit Sub
		End If

		' Log 書込み
		LogWkClear(LogFile)
		LogFile.LogDate = Now
		' The log records code 1100 for append or 1090 for replace, the administrator, the file
		' path and the number of rows.
		LogFile.LogCode = "1100"
		If All Then LogFile.LogCode = "1090"
		LogFile.UID = AdminInfo.UID
		LogFile.Name = AdminInfo.Name
		LogFile.LogData1 = OfdCSV.FileName
		LogFile.LogData2 = Format(UserCSVCnt)
		LogWrite(LogFile)

		MsgBox(Msg39, , Title1)

	End Sub

End Class
