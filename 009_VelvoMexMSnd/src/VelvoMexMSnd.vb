' Runs as a single-instance background loop that sends notification mails from the MailQueue table
' of VelvoMex8. On each pass inside the configured hours, it loads ControlInfo from VelvoMex1 and
' then makes two sweeps over the queue. The first sweep settles cancel and recover entries dated
' in the future by removing or re-queuing the matching send entries. The second sweep mails every
' response entry and every entry whose start date has arrived, then deletes it. MailSending builds
' and sends one message through the SMTP server named in ControlInfo and logs any failure through
' LogWrite, while MailSQL supplies fixed condition strings and the body labels.
Imports System.Configuration
Imports System.Net.Mail
Imports System.Threading

Module VelvoMexMSnd

    ''' <summary>
    ''' Holds the sender address, copied from ControlInfo on each pass. MailSending reads it for the
    ''' From header, so it must be set before any mail goes out.
    ''' </summary>
    Private MailSender As String


    Sub Main()
        Dim P As AppSettingsReader = New AppSettingsReader

        ' GetProcessesByName returns every process with this name, including the current one, so
        ' UBound is 0 when this is the only copy. A second launch sees 1 or more and ends at once.
        Dim Nm As Integer = Microsoft.VisualBasic.UBound(System.Diagnostics.Process.GetProcessesByName( _
                            System.Diagnostics.Process.GetCurrentProcess.ProcessName))

        If Nm <> 0 Then
            End
        End If

        Title1 = "VelvoMexMsnd"
        DBPath = P.GetValue("DBPath", GetType(String)).ToString

        Dim ReadMode As Boolean
        Dim Control As Boolean

        Dim k As Integer
        Dim l As Integer
        Dim n As String
        Dim wksw As Integer
        Dim Ival As Integer
        Dim NowHoure As Integer
        Dim Interval As Integer

        Dim MStart As Integer
        Dim Mend As Integer
        Dim MInterval As Integer

        Dim MailSendKind As Integer
        ' MailFirst and MailLast are the first and last hours of the day in which the queue is
        ' processed. A value of 0 in the configuration falls back to 7 and 21.
        MStart = P.GetValue("MailFirst", GetType(String)).ToString
        If MStart = 0 Then
            MStart = 7
        Else
            MStart = Integer.Parse(MStart)
        End If
        Mend = P.GetValue("MailLast", GetType(String)).ToString
        If Mend = 0 Then
            Mend = 21
        Else
            Mend = Integer.Parse(Mend)
        End If
        ' Interval is given in minutes and defaults to 5 when 0. It is converted to milliseconds
        ' and capped at 30 minutes, so 5 gives 300000 ms, while 45 gives 2700000, which is cut to
        ' 1800000.
        MInterval = P.GetValue("Interval", GetType(String)).ToString
        If MInterval = 0 Then
            MInterval = "5"
        End If
        Interval = 60000 * Integer.Parse(MInterval)
        If Interval > 1800000 Then
            Interval = 1800000
        End If

        Do While True
            NowHoure = DateAndTime.Now.Hour

            ' Both bounds are inclusive on the hour, so with 7 and 21 the queue is handled from
            ' 7:00 until 21:59. Outside that window the loop only sleeps.
            If NowHoure >= MStart And NowHoure <= Mend Then

                ReadMode = False

                If DBOpen(cn1, "VelvoMex1", "574") = False Then End
                ' ControlInfo is reloaded on every pass, so a change to the SMTP server, sender
                ' address or log switches takes effect on the next pass without a restart.
                ControlRead(ControlInfo)
                If DBClose(cn1, "575") = False Then
                    End
                End If
                ' Without both an SMTP server and a sender address, nothing in the queue is
                ' touched and entries wait until both are set.
                If ControlInfo.SMTPServer = "" Or ControlInfo.SenderAddr = "" Then

                Else
                    MailSender = ControlInfo.SenderAddr

                    If DBOpen(cn1, "VelvoMex8", "625") = False Then End
                    ' First sweep: only cancel and recover entries whose start date lies after
                    ' today are handled here. After any change, the For loop is left and the queue
                    ' is counted and read again from the start, because deletes and inserts change
                    ' what the count and row positions refer to. The Do ends when a full pass
                    ' makes no change.
                    Do
                        Control = False
                        n = ""
                        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", n, k, "626") = False Then
                            End
                        End If

                        If k > 0 Then
                            wksw = 0

                            For Ival = 1 To k
                                If RecordGet(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", n, wksw, "628") = False Then
                                    End
                                End If

                                ' Columns are read by index from the MailQueue row: 0 MailNo, 1
                                ' Kind, 2 Sender, 3 Subject, 4 SDate, 5 EDate, 6 RAddr, 7 DataNo.
                                MailRequest_Data.MailNo = dr1.GetInt32(0)
                                MailRequest_Data.Kind = dr1.GetString(1)
                                MailRequest_Data.Sender = dr1.GetString(2)
                                MailRequest_Data.Subject = dr1.GetString(3)
                                MailRequest_Data.SDate = dr1.GetDateTime(4)
                                MailRequest_Data.EDate = dr1.GetDateTime(5)
                                MailRequest_Data.RAddr = dr1.GetString(6)
                                MailRequest_Data.DataNo = dr1.GetInt32(7)

                                Select Case MailRequest_Data.Kind
                                    Case MailCancel
                                        ' A cancel with a future start date removes itself and any
                                        ' pending send to the same address for the same DataNo, so
                                        ' the recipient gets neither the original notice nor a
                                        ' cancel mail. A cancel whose date has arrived is left for
                                        ' the second sweep, where it is mailed.
                                        If MailRequest_Data.SDate.Date > DateAndTime.Now.Date Then
                                            n = "MailNo = " & Format(MailRequest_Data.MailNo)
                                            If RecordDelete(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", n, "629") = False Then
                                                End
                                            End If
                                            n = "RAddr = '" & Replace(MailRequest_Data.RAddr, "'", "''") & _
                                                "' AND DataNo = " & Format(MailRequest_Data.DataNo) & _
                                                " AND Kind = '" & MailSend & "'"
                                            If RecordCountGet(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", n, l, "820") = False Then
                                                End
                                            End If
                                            If l > 0 Then
                                                If RecordDelete(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", n, "630") = False Then
                                                    End
                                                End If
                                            End If
                                            Control = True
                                            ReadMode = True
                                        End If
                                    Case MailRecover
                                        If MailRequest_Data.SDate.Date > DateAndTime.Now.Date Then
                                            n = "MailNo = " & Format(MailRequest_Data.MailNo)
                                            If RecordDelete(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", n, "631") = False Then
                                                End
                                            End If
                                            n = "RAddr = '" & Replace(MailRequest_Data.RAddr, "'", "''") & _
                                                         "' AND DataNo = " & Format(MailRequest_Data.DataNo) & _
                                                         " AND Kind = '" & MailSend & "'"
                                            If RecordCountGet(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", n, l, "821") = False Then
                                                End
                                            End If
                                            ' A recover with a future date turns back into a plain
                                            ' send entry, but only if no send for that address and
                                            ' DataNo is still queued, which keeps duplicate sends
                                            ' out of the queue.
                                            If l = 0 Then
                                                MailRequest_Data.Kind = MailSend
                                                Dim F As String = ""
                                                MailSendFields(F)
                                                Dim V As String = ""
                                                MailSendValues(MailRequest_Data, V)
                                                If RecordInsert(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", F, V, "673") = False Then
                                                    End
                                                End If
                                            End If
                                            Control = True
                                            ReadMode = True
                                        End If
                                End Select

                                If Control = True Then
                                    Exit For
                                End If
                            Next
                        End If

                    Loop While Control

                    ' Second sweep: response entries are mailed regardless of date, while send,
                    ' cancel and recover entries are mailed once their start date is today or
                    ' earlier. Each mailed entry is deleted, and future-dated entries stay queued
                    ' for a later pass. As in the first sweep, each change restarts the scan.
                    Do
                        Control = False
                        n = ""
                        If RecordCountGet(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", n, k, "632") = False Then
                            End
                        End If
                        If k > 0 Then
                            wksw = 0

                            For Ival = 1 To k
                                If RecordGet(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", n, wksw, "633") = False Then
                                    End
                                End If

                                MailRequest_Data.MailNo = dr1.GetInt32(0)
                                MailRequest_Data.Kind = dr1.GetString(1)
                                MailRequest_Data.Sender = dr1.GetString(2)
                                MailRequest_Data.Subject = dr1.GetString(3)
                                MailRequest_Data.SDate = dr1.GetDateTime(4)
                                MailRequest_Data.EDate = dr1.GetDateTime(5)
                                MailRequest_Data.RAddr = dr1.GetString(6)
                                MailRequest_Data.DataNo = dr1.GetInt32(7)

                                Select Case MailRequest_Data.Kind
                                    Case MailResponse
                                        Call MailSending(4, MailRequest_Data.RAddr, MailRequest_Data.Subject _
                                        , MailRequest_Data.Sender, MailRequest_Data.SDate)
                                        n = "MailNo = " & Format(MailRequest_Data.MailNo)
                                        If RecordDelete(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", n, "634") = False Then
                                            End
                                        End If
                                        Control = True
                                        ReadMode = True
                                    Case Else
                                        If MailRequest_Data.SDate.Date <= DateAndTime.Now.Date Then
                                            Select Case MailRequest_Data.Kind
                                                Case MailSend
                                                    ' MailSendKind maps the queue kind to the subject
                                                    ' and body layout used by MailSending: 1 for send, 2
                                                    ' for cancel, 3 for recover, with 4 used for
                                                    ' responses above.
                                                    MailSendKind = 1
                                                Case MailCancel
                                                    MailSendKind = 2
                                                Case MailRecover
                                                    MailSendKind = 3
                                            End Select

                                            Call MailSending(MailSendKind, MailRequest_Data.RAddr, MailRequest_Data.Subject _
                                            , MailRequest_Data.Sender, MailRequest_Data.SDate)
                                            ' The entry is deleted after MailSending returns,
                                            ' whether or not the mail went out, because
                                            ' MailSending catches its own send failures and logs
                                            ' them.
                                            n = "MailNo = " & Format(MailRequest_Data.MailNo)
                                            If RecordDelete(cn1, cmd1, dr1, "VelvoMex8", "MailQueue", n, "636") = False Then
                                                End
                                            End If
                                            Control = True
                                            ReadMode = True
                                        End If
                                End Select
                                If Control = True Then
                                    Exit For
                                End If
                            Next
                        End If


                    Loop While Control

                    ' The VelvoMex8 connection stays open across both sweeps and is closed once
                    ' per pass.
                    If DBClose(cn1, "635") = False Then
                        End
                    End If

                End If
            End If


            ' The full interval is slept after every pass, whether or not the current hour is
            ' inside the mail window.
            Thread.Sleep(Interval)

        Loop

    End Sub

    ''' <summary>
    ''' Sends one notice to Addr, with Sw selecting the subject. Values 1 to 4 use the MailSend,
    ''' MailCancel, MailRecover and MailResponse kind strings, so the subject line equals the queue
    ''' kind. The subject argument is the item title shown in the body, SenderName follows the
    ''' label, and SRead supplies the viewing start date.
    ''' </summary>
    Private Sub MailSending(ByVal Sw As Integer, ByVal Addr As String, ByVal subject As String, _
    ByVal SenderName As String, ByVal SRead As System.DateTime)
        Dim Mm As New MailMessage
        Dim Msg As String

        Try
            Mm.From = New MailAddress(MailSender, "VelvoMex")
            Mm.To.Add(New MailAddress(Addr))

            ' The label before SenderName is the sender label from SNM by default and switches to
            ' the replier label only for responses.
            Msg = SNM(1)
            Select Case Sw
                Case 1
                    Mm.Subject = MailSend
                Case 2
                    Mm.Subject = MailCancel
                Case 3
                    Mm.Subject = MailRecover
                Case 4
                    Mm.Subject = MailResponse
                    Msg = SNM(2)
            End Select

            Mm.Body = "VelvoMexに新しい情報を受信しました。" & ControlChars.CrLf
            Mm.Body &= "Subject : <" & subject & ">" & ControlChars.CrLf
            Mm.Body &= Msg & SenderName & ControlChars.CrLf

            ' The start-date line appears only in send and recover mails. It shows a four-digit
            ' year and a two-digit month and day, so the third day of a month prints as 03.
            If Sw = 1 Or Sw = 3 Then
                Mm.Body &= "閲覧開始日:"
                Mm.Body &= Format(SRead.Year, "0000") & "年"
                Mm.Body &= Format(SRead.Month, "00") & "月"
                Mm.Body &= Format(SRead.Day, "00") & "日" & ControlChars.CrLf
            End If

            ' The SmtpClient is disposed by Using after the send. Its host comes from ControlInfo,
            ' which Main loads before any mail is sent.
            Using sc As New SmtpClient()

                sc.Host = ControlInfo.SMTPServer

                sc.Send(Mm)
            End Using

            Mm.Dispose()

        Catch ex As Exception
            ' A failed send is recorded as log code 5120 under UID 00000000, the UID that LogRead
            ' and LogClear select when Kind is neither 0 nor 1. LogWrite is called directly, so
            ' this entry is written regardless of the ControlInfo log switches. The log keeps the
            ' address, subject and full body.
            LogWkClear(LogFile)
            LogFile.LogDate = DateAndTime.Now
            LogFile.LogCode = "5120"
            LogFile.UID = "00000000"
            LogFile.Name = "VelvoMexMsnd"
            LogFile.LogData1 = Addr
            LogFile.LogData2 = Mm.Subject
            LogFile.LogData3 = Mm.Body
            LogWrite(LogFile)
        End Try

    End Sub

End Module


''' <summary>
''' 交信用SQL作成モジュール
''' </summary>
Module MailSQL
    ''' <summary>伝達情報受信[件名]</summary>
    Public DataReceive As String = "伝達情報受信"
    ''' <summary>返信情報受信[件名]</summary>
    Public ResponseReceive As String = "返信情報受信"

    ''' <summary>
    ''' Index 0 is empty, 1 is the sender label and 2 is the replier label; MailSending places 1 or
    ''' 2 before the name in the body.
    ''' </summary>
    Public SNM() As String = New String() {"", "送信者:", "返信者:"}

    ''' <summary>
    ''' 交信要求検索条件作成
    ''' </summary>
    ''' <param name="Wh">条件句</param>
    Public Sub MailReq(ByRef Wh As String)
        Wh = "MailRequest = TRUE"
    End Sub
    ''' <summary>
    ''' データ別交信要求検索条件作成
    ''' </summary>
    ''' <param name="DataNo">送信No</param>
    ''' <param name="Wh">条件句</param>
    Public Sub MailReqData(ByVal DataNo As Integer, ByRef Wh As String)
        Wh = "DataNo = " & Format(DataNo)
    End Sub
    ''' <summary>
    ''' 交信アドレス検索条件作成
    ''' </summary>
    ''' <param name="UID">識別番号</param>
    ''' <param name="Wh">条件句</param>
    Public Sub MAilAddGet(ByVal UID As String, ByRef Wh As String)
        ' Doubling single quotes keeps a UID that contains an apostrophe inside the quoted
        ' literal.
        Wh = "UID = '" & Replace(UID, "'", "''") & "'"
    End Sub
    ''' <summary>
    ''' アドレス要求OFF検索・処理条件作成
    ''' </summary>
    ''' <param name="AddrNo">アドレスNo</param>
    ''' <param name="Wh">条件句</param>
    ''' <param name="SV">更新値</param>
    Public Sub MailReqOff1(ByVal AddrNo As Integer, ByRef Wh As String, ByRef SV As String)
        Wh = "AddrNo = " & Format(AddrNo)
        ' SV is the SET part of an update and Wh is its condition. MailReqOff2 differs only in
        ' matching on ResponseNo instead of AddrNo.
        SV = "MAilRequest = FALSE"
    End Sub
    ''' <summary>
    ''' 返信アドレス要求OFF検索・処理条件作成
    ''' </summary>
    ''' <param name="AddrNo">アドレスNo</param>
    ''' <param name="Wh">条件句</param>
    ''' <param name="SV">更新値</param>
    Public Sub MailReqOff2(ByVal AddrNo As Integer, ByRef Wh As String, ByRef SV As String)
        Wh = "ResponseNo = " & Format(AddrNo)
        SV = "MAilRequest = FALSE"
    End Sub


End Module
