''' <summary>
''' Builds a fresh set of eight Jet database files in a VelvoMexDb folder under a chosen path, and
''' compacts seven of them in place on request. DBNewMake asks before replacing an existing folder,
''' removes it through DeleteDirectory, recreates the folder with its five subfolders, then uses one
''' ADOX catalog per file to create the file and append its tables and columns. On success it stores
''' the new folder in DataArea.DBPath, and CompactDB reads that same field to find the files, so
''' CompactDB needs DBPath to be set before it runs. Both functions take the file extension from
''' DataArea.Ext and the message box caption from DataArea.Title1.
''' </summary>
Module DBMake
  '****************************************************************************
  '機能 : VelvoMex1.mdbを作成する（中味の操作関数）
  '****************************************************************************
  Public Function DBNewMake(ByVal CreatePath As String) As Boolean

    ' Table variables are reused across files: tblNew holds ControlInfo, then ArcInfo, then Dummy;
    ' tblNew1 holds SectionInfo, then LogFile; tblNew8 holds ResponseAttachFile, then MailQueue.
    ' Each reuse first assigns a new ADOX.Table, so a table already appended to a catalog is not
    ' altered by the later reuse.
    Dim tblNew As ADOX.Table
    Dim tblNew1 As ADOX.Table
    Dim tblNew2 As ADOX.Table
    Dim tblNew3 As ADOX.Table
    Dim tblNew4 As ADOX.Table
    Dim tblNew5 As ADOX.Table
    Dim tblNew6 As ADOX.Table
    Dim tblNew7 As ADOX.Table
    Dim tblNew8 As ADOX.Table
    Dim tblNew10 As ADOX.Table
    Dim tblNew11 As ADOX.Table
    Dim col As ADOX.Column

    ' Each catalog is bound to exactly one database file by its Create call: catAdox makes
    ' VelvoMex1, catAdox1 makes VelvoMex2, and so on up to catAdox7, which makes VelvoMex8.
    Dim catAdox As ADOX.Catalog
    Dim catAdox1 As ADOX.Catalog
    Dim catAdox2 As ADOX.Catalog
    Dim catAdox3 As ADOX.Catalog
    Dim catAdox4 As ADOX.Catalog
    Dim catAdox5 As ADOX.Catalog
    Dim catAdox6 As ADOX.Catalog
    Dim catAdox7 As ADOX.Catalog

    Dim SqlStr As String
    Dim MQuestion As MsgBoxResult


    ' The result stays False unless the last step is reached. No Try block exists here, so an
    ' exception from a directory or ADOX call goes straight to the caller. Any folders and files
    ' made before the failure are left on disk.
    DBNewMake = False   '戻り値初期設定

    '存在チェック
    If System.IO.Directory.Exists(CreatePath + "\VelvoMexDb") Then
      '存在する場合確認
      MQuestion = MsgBox("指定されたディレクトリには既に""VelvoMexDb""というディレクトリが存在します。上書きしますか？", MsgBoxStyle.YesNo, DataArea.Title1)
      ' Answering No returns False and leaves the existing folder and its files untouched.
      ' Answering Yes removes the whole folder tree before anything new is written.
      If MQuestion = vbNo Then Exit Function
      '削除を行う
      Call DeleteDirectory(CreatePath + "\VelvoMexDb")
    End If

    'DB生成
    System.IO.Directory.CreateDirectory(CreatePath + "\VelvoMexDb")

    '添付用ディレクトリの作成
    System.IO.Directory.CreateDirectory(CreatePath + "\VelvoMexDb\CSV")
    ' These attachment and temp folders always start empty. On an overwrite, DeleteDirectory has
    ' already removed the old tree along with everything in it.
    System.IO.Directory.CreateDirectory(CreatePath + "\VelvoMexDb\RAttachSave")
    System.IO.Directory.CreateDirectory(CreatePath + "\VelvoMexDb\ResAttachFile")
    System.IO.Directory.CreateDirectory(CreatePath + "\VelvoMexDb\SAttachSave")
    System.IO.Directory.CreateDirectory(CreatePath + "\VelvoMexDb\SaveTemp")
    '=========================================
    'VelvoMex1.DBを作成する

    catAdox = New ADOX.Catalog
    ' The table is built in memory first. It becomes part of VelvoMex1 only when Tables.Append
    ' runs after its columns are defined.
    tblNew = New ADOX.Table '新しいテーブル
    ' SqlStr holds a file path, not SQL. For example, with CreatePath "D:\Share" and an Ext of
    ' "mdb", it becomes "D:\Share\VelvoMexDb\VelvoMex1.mdb".
    SqlStr = CreatePath + "\VelvoMexDb\VelvoMex1." + DataArea.Ext
    '実DBファイルの作成
    catAdox.Create("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & SqlStr)

    ' ControlInfo sets no ParentCatalog and no AutoIncrement column, so only plain column
    ' definitions are needed before Append. adBoolean becomes a Jet Yes/No column, adInteger a
    ' 32-bit Long, and adVarWChar with a size a Unicode text column of that many characters.
    With tblNew
      .Name = "ControlInfo"
      .Columns.Append("AllRight", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("RightMethod", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("NRight", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("IndRight", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("MailNotice", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("SelfEntry", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogLoginout", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogPWDChange", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogQAChange", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogDAddrChange", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogRAddrChange", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogRoleChange", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogOtherProfileChange", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogSend", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogSendConfirm", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogResultSave", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogAttachResultSave", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogSendCancel", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogRead", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogAttachSave", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogResAttachSave", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogResponse", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogAttachResponse", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogTimerDelete", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LogTimerDelDataDelete", ADOX.DataTypeEnum.adBoolean)
      ' These settings are plain 32-bit integers. Their units are not fixed by the schema;
      ' whatever code reads the row decides them.
      .Columns.Append("TimeLimit", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("LogTimeLimit", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("TimerOperationTime", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("TimerOperationDay", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("TimerOperationRetry", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("ExpireDateDisp", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("DispControl", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LoginControl", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("ModeStatue", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("Cnt1", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("Cnt2", ADOX.DataTypeEnum.adInteger)
      ' LI1, LI2 and LI3 accept at most 10 characters each. SWD accepts 40, and Reserve5 accepts
      ' 20.
      .Columns.Append("LI1", ADOX.DataTypeEnum.adVarWChar, 10)
      .Columns.Append("SWD", ADOX.DataTypeEnum.adVarWChar, 40)
      .Columns.Append("LoginTImeLimit", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("LI2", ADOX.DataTypeEnum.adVarWChar, 10)
      .Columns.Append("NoActionTimeOut", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("UserInfoRole", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("UserInfoDOB", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("UserInfoAddr", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("UserInfoTelNo", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("UserInfoDAddr", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("UserInfoRAddr", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("UserInfoQuestion", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("UserInfoAnswer", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("UserInfoFree", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("LI3", ADOX.DataTypeEnum.adVarWChar, 10)
      ' SMTPServer, SenderAddr and the other 255-wide text columns sit at the largest size a Jet
      ' text column allows. Longer values would need a memo column instead.
      .Columns.Append("SMTPServer", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("SenderAddr", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("Reserve1", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("Reserve2", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("Other1", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("Other2", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("Other3", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("RegName", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("NoAuthSectDisp", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("Reserve3", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("Reserve4", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("Reserve5", ADOX.DataTypeEnum.adVarWChar, 20)
    End With
    'Tableの追加
    catAdox.Tables.Append(tblNew)
    '追加後のテーブル一覧を更新する
    catAdox.Tables.Refresh()

    '=========================================
    'VelvoMex2.DBを作成する

    catAdox1 = New ADOX.Catalog
    tblNew1 = New ADOX.Table '新しいテーブル
    SqlStr = CreatePath + "\VelvoMexDb\VelvoMex2." + DataArea.Ext
    '実DBファイルの作成
    catAdox1.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SqlStr)

    With tblNew1
      .Name = "SectionInfo"
      ' Setting ParentCatalog before the columns are used gives the table access to
      ' provider-specific column properties. AutoIncrement, set on SNo a few lines below, is one
      ' of those and needs this link to be readable.
      .let_ParentCatalog(catAdox1)
      .Columns.Append("SNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("SCode", ADOX.DataTypeEnum.adVarWChar, 20)
      .Columns.Append("Name", ADOX.DataTypeEnum.adVarWChar, 255)
      ' adLongVarWChar with no size creates a Jet memo (long text) column. As a result,
      ' NRightFName and IRightFName are not held to the 255-character limit of the sized text
      ' columns.
      .Columns.Append("NRightFName", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("NRightColCode", ADOX.DataTypeEnum.adVarWChar, 20)
      .Columns.Append("IRightFName", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("IRightColCode", ADOX.DataTypeEnum.adVarWChar, 20)
      .Columns.Append("Reserve1", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("Reserve2", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("Reserve3", ADOX.DataTypeEnum.adVarWChar, 20)

      'オートプロパティ設定
      col = .Columns("SNo")
      ' With AutoIncrement on, Jet fills SNo itself when a row is inserted. The property is set
      ' before Tables.Append, while the table is still only in memory.
      col.Properties("AutoIncrement").Value = True
    End With
    'Tableの追加
    catAdox1.Tables.Append(tblNew1)

    ' IndSectionInfo repeats the SectionInfo layout column for column. A change to one table's
    ' columns has to be copied by hand to keep them alike.
    tblNew2 = New ADOX.Table '新しいテーブル

    With tblNew2
      .Name = "IndSectionInfo"
      .let_ParentCatalog(catAdox1)
      .Columns.Append("SNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("SCode", ADOX.DataTypeEnum.adVarWChar, 20)
      .Columns.Append("Name", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("NRightFName", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("NRightColCode", ADOX.DataTypeEnum.adVarWChar, 20)
      .Columns.Append("IRightFName", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("IRightColCode", ADOX.DataTypeEnum.adVarWChar, 20)
      .Columns.Append("Reserve1", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("Reserve2", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("Reserve3", ADOX.DataTypeEnum.adVarWChar, 20)

      'オートプロパティ設定
      col = .Columns("SNo")
      col.Properties("AutoIncrement").Value = True
    End With
    'Tableの追加
    catAdox1.Tables.Append(tblNew2)

    ' A new Table object is created here, so ControlInfo, already appended to VelvoMex1, keeps its
    ' own columns. ArcInfo is built fresh and goes into VelvoMex2.
    tblNew = New ADOX.Table '新しいテーブル
    With tblNew
      .Name = "ArcInfo"
      .let_ParentCatalog(catAdox1)
      .Columns.Append("ArcNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("SCode", ADOX.DataTypeEnum.adVarWChar, 20)
      .Columns.Append("ECode", ADOX.DataTypeEnum.adVarWChar, 20)

      'オートプロパティ設定
      col = .Columns("ArcNo")
      col.Properties("AutoIncrement").Value = True
    End With
    'Tableの追加
    catAdox1.Tables.Append(tblNew)

    tblNew10 = New ADOX.Table '新しいテーブル

    ' UserInfo is the fourth table in VelvoMex2. Unlike the other three, it sets no ParentCatalog
    ' and has no AutoIncrement column, so rows need no generated number.
    With tblNew10
      .Name = "UserInfo"
      .Columns.Append("EntryDate", ADOX.DataTypeEnum.adDate)
      ' UID is 30 characters wide here. DataInfo, AddresseeInfo, ResponseInfo and LogFile use the
      ' same 30-character width for their UID columns.
      .Columns.Append("UID", ADOX.DataTypeEnum.adVarWChar, 30)
      .Columns.Append("PWD", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("Name", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("Role", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("Kind", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("SCode", ADOX.DataTypeEnum.adVarWChar, 20)
      ' DOB, CloseMark and Question are stored as 32-bit integers rather than dates or text. Any
      ' encoding of their values is left to the code that writes them.
      .Columns.Append("DOB", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("Addr", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("TelNo", ADOX.DataTypeEnum.adVarWChar, 50)
      .Columns.Append("Free", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("DAddr", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("RAddr", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("CloseMark", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("Closedate", ADOX.DataTypeEnum.adDate)
      .Columns.Append("Question", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("Answer", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("NRightFName", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("NRightColCode", ADOX.DataTypeEnum.adVarWChar, 20)
      .Columns.Append("IRightFName", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("IRightColCode", ADOX.DataTypeEnum.adVarWChar, 20)
      .Columns.Append("Reserve1", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("Reserve2", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("Reserve3", ADOX.DataTypeEnum.adVarWChar, 50)

    End With
    'Tableの追加
    catAdox1.Tables.Append(tblNew10)

    '=========================================
    'VelvoMex3.DBを作成する

    catAdox2 = New ADOX.Catalog
    ' VelvoMex3 holds DataInfo together with two attachment tables. SAttachFile and RAttachFile
    ' each carry a DataNo integer column, but no key or relation to DataInfo is declared. Any link
    ' between the rows therefore rests on the code that inserts them.
    tblNew3 = New ADOX.Table '新しいテーブル
    SqlStr = CreatePath + "\VelvoMexDb\VelvoMex3." + DataArea.Ext
    '実DBファイルの作成
    catAdox2.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SqlStr)

    With tblNew3
      .Name = "DataInfo"
      .let_ParentCatalog(catAdox2)
      ' DataNo is filled by Jet through the AutoIncrement setting below, so inserts into DataInfo
      ' can leave it out.
      .Columns.Append("DataNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("Subject", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("UID", ADOX.DataTypeEnum.adVarWChar, 30)
      .Columns.Append("Name", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("SenderName", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("SendingDate", ADOX.DataTypeEnum.adDate)
      .Columns.Append("Message", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("SRead", ADOX.DataTypeEnum.adDate)
      .Columns.Append("ERead", ADOX.DataTypeEnum.adDate)
      .Columns.Append("WarnningDate", ADOX.DataTypeEnum.adDate)
      .Columns.Append("ResPonseFlag", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("AttachCount", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("RAtachCount", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("DelMark", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("InfiniteRead", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("ReReadK", ADOX.DataTypeEnum.adVarWChar, 50)
      .Columns.Append("NonSave", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("MailRequest", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("MailNotice", ADOX.DataTypeEnum.adBoolean)

      'オートプロパティ設定
      col = .Columns("DataNo")
      col.Properties("AutoIncrement").Value = True
    End With
    'Tableの追加
    catAdox2.Tables.Append(tblNew3)

    ' SAttachFile and RAttachFile share one layout: an auto-numbered AttachNo, the DataNo of the
    ' owning DataInfo row, and a memo FName column that allows long file names.
    tblNew6 = New ADOX.Table '新しいテーブル

    With tblNew6
      .Name = "SAttachFile"
      .let_ParentCatalog(catAdox2)
      .Columns.Append("AttachNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("DataNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("FName", ADOX.DataTypeEnum.adLongVarWChar)

      'オートプロパティ設定
      col = .Columns("AttachNo")
      col.Properties("AutoIncrement").Value = True
    End With
    'Tableの追加
    catAdox2.Tables.Append(tblNew6)

    tblNew7 = New ADOX.Table '新しいテーブル

    With tblNew7
      .Name = "RAttachFile"
      .let_ParentCatalog(catAdox2)
      .Columns.Append("AttachNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("DataNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("FName", ADOX.DataTypeEnum.adLongVarWChar)

      'オートプロパティ設定
      col = .Columns("AttachNo")
      col.Properties("AutoIncrement").Value = True
    End With
    'Tableの追加
    catAdox2.Tables.Append(tblNew7)

    '=========================================
    'VelvoMex4.DBを作成する

    catAdox3 = New ADOX.Catalog
    ' VelvoMex4 groups AddresseeInfo, ResponseInfo and ResponseAttachFile. Their DataNo columns
    ' match DataInfo.DataNo by name only. Because DataInfo lives in a separate file, no relation
    ' between them can be declared in one catalog.
    tblNew4 = New ADOX.Table '新しいテーブル
    SqlStr = CreatePath + "\VelvoMexDb\VelvoMex4." + DataArea.Ext
    '実DBファイルの作成
    catAdox3.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SqlStr)

    With tblNew4
      .Name = "AddresseeInfo"
      .let_ParentCatalog(catAdox3)
      ' AddrNo is auto-numbered. Each addressee row also records a UID and an SCode, each with the
      ' same width it has in UserInfo and SectionInfo.
      .Columns.Append("AddrNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("DataNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("UID", ADOX.DataTypeEnum.adVarWChar, 30)
      .Columns.Append("SCode", ADOX.DataTypeEnum.adVarWChar, 20)
      .Columns.Append("ReadMark", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("FirstReadDate", ADOX.DataTypeEnum.adDate)
      .Columns.Append("LastReadDate", ADOX.DataTypeEnum.adDate)
      .Columns.Append("MailRequest_Reserve", ADOX.DataTypeEnum.adBoolean)

      'オートプロパティ設定
      col = .Columns("AddrNo")
      col.Properties("AutoIncrement").Value = True

    End With
    'Tableの追加
    catAdox3.Tables.Append(tblNew4)

    tblNew5 = New ADOX.Table '新しいテーブル

    With tblNew5
      .Name = "ResponseInfo"
      .let_ParentCatalog(catAdox3)
      ' ResponseNo is auto-numbered. ResponseAttachFile below stores it in its own ResponseNo
      ' column to tie an attachment to a response.
      .Columns.Append("ResponseNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("DataNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("UID", ADOX.DataTypeEnum.adVarWChar, 30)
      .Columns.Append("Name", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("ResponseDate", ADOX.DataTypeEnum.adDate)
      .Columns.Append("ResponseMessage", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("ResponseAttachCount", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("MailRequest_Reserve", ADOX.DataTypeEnum.adBoolean)
      .Columns.Append("ConfirmFlag_Reserve", ADOX.DataTypeEnum.adBoolean)

      'オートプロパティ設定
      col = .Columns("ResponseNo")
      col.Properties("AutoIncrement").Value = True
    End With
    'Tableの追加
    catAdox3.Tables.Append(tblNew5)

    tblNew8 = New ADOX.Table '新しいテーブル

    With tblNew8
      .Name = "ResponseAttachFile"
      .let_ParentCatalog(catAdox3)
      ' ResponseAttachFile follows the same pattern as SAttachFile, but hangs attachments on
      ' ResponseNo instead of DataNo.
      .Columns.Append("ResponseAttachNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("ResponseNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("FName", ADOX.DataTypeEnum.adLongVarWChar)

      'オートプロパティ設定
      col = .Columns("ResponseAttachNo")
      col.Properties("AutoIncrement").Value = True
    End With
    'Tableの追加
    catAdox3.Tables.Append(tblNew8)

    '=========================================
    'VelvoMex5.DBを作成する

    catAdox4 = New ADOX.Catalog
    ' tblNew1 is given a new Table before reuse, so SectionInfo, already appended to VelvoMex2, is
    ' not changed. The LogFile table is built into VelvoMex5.
    tblNew1 = New ADOX.Table '新しいテーブル
    SqlStr = CreatePath + "\VelvoMexDb\VelvoMex5." + DataArea.Ext

    '実DBファイルの作成
    catAdox4.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SqlStr)

    With tblNew1
      .Name = "LogFile"
      .let_ParentCatalog(catAdox4)
      ' LogNo is auto-numbered, so each log row gets a rising number without the writer supplying
      ' one. LogData1 through LogData10 are memo columns with no fixed length.
      .Columns.Append("LogNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("LogDate", ADOX.DataTypeEnum.adDate)
      .Columns.Append("LogCode", ADOX.DataTypeEnum.adVarWChar, 10)
      .Columns.Append("UID", ADOX.DataTypeEnum.adVarWChar, 30)
      .Columns.Append("Name", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("LogData1", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("LogData2", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("LogData3", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("LogData4", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("LogData5", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("LogData6", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("LogData7", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("LogData8", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("LogData9", ADOX.DataTypeEnum.adLongVarWChar)
      .Columns.Append("LogData10", ADOX.DataTypeEnum.adLongVarWChar)

      'オートプロパティ設定
      col = .Columns("LogNo")
      col.Properties("AutoIncrement").Value = True

    End With
    'Tableの追加
    catAdox4.Tables.Append(tblNew1)

    '=========================================
    'VelvoMex6.DBを作成する

    catAdox5 = New ADOX.Catalog
    ' UserWorkTable in VelvoMex6 has no ParentCatalog and no AutoIncrement column. Its UID column
    ' is 31 characters wide.
    tblNew11 = New ADOX.Table '新しいテーブル
    SqlStr = CreatePath + "\VelvoMexDb\VelvoMex6." + DataArea.Ext

    '実DBファイルの作成
    catAdox5.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SqlStr)

    With tblNew11
      .Name = "UserWorkTable"
      .Columns.Append("UID", ADOX.DataTypeEnum.adVarWChar, 31)
      .Columns.Append("LoginTime", ADOX.DataTypeEnum.adDate)
      .Columns.Append("LastAction", ADOX.DataTypeEnum.adDate)
      .Columns.Append("CheckOn", ADOX.DataTypeEnum.adBoolean)
    End With
    'Tableの追加
    catAdox5.Tables.Append(tblNew11)

    '=========================================
    'VelvoMex7.DBを作成する

    catAdox6 = New ADOX.Catalog
    ' VelvoMex7 receives a single table, Dummy, with one Yes/No column also named Dummy.
    tblNew = New ADOX.Table '新しいテーブル
    SqlStr = CreatePath + "\VelvoMexDb\VelvoMex7." + DataArea.Ext

    '実DBファイルの作成
    catAdox6.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SqlStr)

    With tblNew
      .Name = "Dummy"
      .Columns.Append("Dummy", ADOX.DataTypeEnum.adBoolean)
    End With
    'Tableの追加
    catAdox6.Tables.Append(tblNew)

    '=========================================
    'VelvoMex8.DBを作成する

    catAdox7 = New ADOX.Catalog
    ' tblNew8 gets a new Table before reuse, so ResponseAttachFile in VelvoMex4 is left as it was.
    ' MailQueue is then built into VelvoMex8.
    tblNew8 = New ADOX.Table '新しいテーブル
    SqlStr = CreatePath + "\VelvoMexDb\VelvoMex8." + DataArea.Ext

    '実DBファイルの作成
    catAdox7.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SqlStr)

    With tblNew8
      .Name = "MailQueue"
      .let_ParentCatalog(catAdox7)
      ' MailNo is auto-numbered. Each queued row carries a Kind, sender, subject, a start and end
      ' date, a recipient address and a DataNo integer.
      .Columns.Append("MailNo", ADOX.DataTypeEnum.adInteger)
      .Columns.Append("Kind", ADOX.DataTypeEnum.adVarWChar, 50)
      .Columns.Append("Sender", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("Subject", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("SDate", ADOX.DataTypeEnum.adDate)
      .Columns.Append("EDate", ADOX.DataTypeEnum.adDate)
      .Columns.Append("RAddr", ADOX.DataTypeEnum.adVarWChar, 255)
      .Columns.Append("DataNo", ADOX.DataTypeEnum.adInteger)

      'オートプロパティ設定
      col = .Columns("MailNo")
      col.Properties("AutoIncrement").Value = True
    End With

    'Tableの追加
    catAdox7.Tables.Append(tblNew8)

    '=================================
    'テーブル作成処理終了
    '=================================

    '戻り値設定
    DataArea.DBPath = CreatePath + "\VelvoMexDb"    'DBPathの設定

    ' Reaching this line means all eight files and five subfolders were created. DBPath was also
    ' updated on the line above, so CompactDB can locate these files afterwards.
    DBNewMake = True

GoDBNewMakeExit:
  End Function
  '****************************************************************************
  '機能 : DB再構築+コンパクト化を行う
  '****************************************************************************
  Public Function CompactDB(ByVal Sno As String) As Boolean

    ' One JetEngine object compacts every file in turn. CompactDatabase reads from the first
    ' connection string and writes a compacted copy to the second.
    Dim ObjJetEngine As New JRO.JetEngine    '再構築用オブジェクト
    Dim DbFileName1 As String    '古いファイル名
    Dim DbFileName2 As String    '新しいファイル名
    Dim DbSourceName1 As String  '古いDB接続文字列
    Dim DbSourceName2 As String  '新しいDB接続文字列

    ' ClupErr is cleared on entry. Failure is reported to the caller through the Boolean return
    ' value.
    DataArea.ClupErr = False    'エラーフラグ初期化
    ' The result starts as True. Only the Catch block changes it to False.
    CompactDB = True

    ' A single Try covers all the files, so the first failure stops the rest. For example, if
    ' VelvoMex3 fails, VelvoMex1 and VelvoMex2 are already compacted and replaced, while VelvoMex3
    ' and every later file keep their old contents.
    Try
      'コンパクト１
      DbFileName1 = DataArea.DBPath + "\VelvoMex1." + DataArea.Ext  'FileAccessのファイル名
      ' For example, with DBPath "D:\Share\VelvoMexDb" and an Ext of "mdb", the target is
      ' "D:\Share\VelvoMexDb\NewVelvoMex1.mdb".
      DbFileName2 = DataArea.DBPath + "\NewVelvoMex1." + DataArea.Ext    '新しいファイル名
      ' The source and target strings differ only in Data Source. Both also carry the same
      ' database password, which the compacted copy keeps.
      DbSourceName1 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName1
      DbSourceName2 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName2

      ' File.Delete does nothing when the file is absent. This clears any NewVelvoMex1 left by an
      ' earlier failed run, because CompactDatabase fails when its target file already exists.
      IO.File.Delete(DbFileName2)    '旧ファイル削除
      ' Compacting needs the source file to be free of other users. A file held open by another
      ' connection raises an error here, which lands in the Catch below.
      ObjJetEngine.CompactDatabase(DbSourceName1, DbSourceName2)
      ' File.Copy with overwrite set to True replaces the original in one call. File.Move cannot
      ' do this when the target exists. The temporary copy is then deleted on the next line.
      IO.File.Copy(DbFileName2, DbFileName1, True)   '名前の変更
      IO.File.Delete(DbFileName2)

      'コンパクト２
      DbFileName1 = DataArea.DBPath + "\VelvoMex2." + DataArea.Ext
      DbFileName2 = DataArea.DBPath + "\NewVelvoMex2." + DataArea.Ext
      DbSourceName1 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName1
      DbSourceName2 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName2

      ' Each block below repeats the same four steps for its own file: clear the old temp copy,
      ' compact into it, copy it over the original, and delete it.
      IO.File.Delete(DbFileName2)    '旧ファイル削除
      ObjJetEngine.CompactDatabase(DbSourceName1, DbSourceName2)
      IO.File.Copy(DbFileName2, DbFileName1, True)   '名前の変更
      IO.File.Delete(DbFileName2)

      'コンパクト３
      DbFileName1 = DataArea.DBPath + "\VelvoMex3." + DataArea.Ext
      DbFileName2 = DataArea.DBPath + "\NewVelvoMex3." + DataArea.Ext
      DbSourceName1 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName1
      DbSourceName2 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName2

      IO.File.Delete(DbFileName2)    '旧ファイル削除
      ObjJetEngine.CompactDatabase(DbSourceName1, DbSourceName2)
      IO.File.Copy(DbFileName2, DbFileName1, True)   '名前の変更
      IO.File.Delete(DbFileName2)

      'コンパクト４
      DbFileName1 = DataArea.DBPath + "\VelvoMex4." + DataArea.Ext
      DbFileName2 = DataArea.DBPath + "\NewVelvoMex4." + DataArea.Ext
      DbSourceName1 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName1
      DbSourceName2 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName2

      IO.File.Delete(DbFileName2)    '旧ファイル削除
      ObjJetEngine.CompactDatabase(DbSourceName1, DbSourceName2)
      IO.File.Copy(DbFileName2, DbFileName1, True)   '名前の変更
      IO.File.Delete(DbFileName2)

      'コンパクト5
      DbFileName1 = DataArea.DBPath + "\VelvoMex5." + DataArea.Ext
      DbFileName2 = DataArea.DBPath + "\NewVelvoMex5." + DataArea.Ext
      DbSourceName1 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName1
      DbSourceName2 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName2

      IO.File.Delete(DbFileName2)    '旧ファイル削除
      ObjJetEngine.CompactDatabase(DbSourceName1, DbSourceName2)
      IO.File.Copy(DbFileName2, DbFileName1, True)   '名前の変更
      IO.File.Delete(DbFileName2)

      'コンパクト6
      DbFileName1 = DataArea.DBPath + "\VelvoMex6." + DataArea.Ext
      DbFileName2 = DataArea.DBPath + "\NewVelvoMex6." + DataArea.Ext
      ' The VelvoMex6 connection strings carry no database password, which matches how DBNewMake
      ' created that file.
      DbSourceName1 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DbFileName1
      DbSourceName2 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DbFileName2

      IO.File.Delete(DbFileName2)    '旧ファイル削除
      ObjJetEngine.CompactDatabase(DbSourceName1, DbSourceName2)
      IO.File.Copy(DbFileName2, DbFileName1, True)   '名前の変更
      IO.File.Delete(DbFileName2)

      'コンパクト8
      DbFileName1 = DataArea.DBPath + "\VelvoMex8." + DataArea.Ext
      ' The next file compacted after VelvoMex6 is VelvoMex8, and this block ends the run.
      DbFileName2 = DataArea.DBPath + "\NewVelvoMex8." + DataArea.Ext
      DbSourceName1 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName1
      DbSourceName2 = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DbFileName2

      IO.File.Delete(DbFileName2)    '旧ファイル削除
      ObjJetEngine.CompactDatabase(DbSourceName1, DbSourceName2)
      IO.File.Copy(DbFileName2, DbFileName1, True)   '名前の変更
      IO.File.Delete(DbFileName2)

    Catch
      ' The cursor is reset to the default and pending window messages are processed, so the error
      ' box does not appear under a busy cursor or over an unrepainted window.
      Cursor.Current = Cursors.Default
      Application.DoEvents()
      ' The bare Catch drops the exception details, so the message shows only the fixed code and
      ' the Sno text. Sno is used nowhere else and serves to tell callers' failures apart.
      MsgBox("MsgDB202 データベースにアクセス出来ませんでした。 (" & Sno & ")", 0, DataArea.Title1)
      CompactDB = False

    End Try

  End Function

  ' フォルダ削除（無い時は何もしない）
  Sub DeleteDirectory(ByVal dir As String)
    ' With the recursive flag set to True, Delete removes all files and subfolders too. A missing
    ' folder is skipped by the Exists check, while a locked file inside still makes Delete throw.
    If System.IO.Directory.Exists(dir) Then System.IO.Directory.Delete(dir, True)
  End Sub

End Module
