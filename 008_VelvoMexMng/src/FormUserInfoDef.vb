''' <summary>
''' Lets an administrator view and change eight Boolean user-info flags held in the shared
''' ControlInfo record. On load, the form opens cn1, fills ControlInfo through ControlRead, checks
''' the "E" radio button for each flag that is True, and closes the connection. ButtonSet_Click
''' saves the choices: after a Yes/No prompt it reopens cn1, re-reads the record, copies every
''' button state into its flag, and saves with ControlWrite. It then writes a code 1550 log entry
''' that records the new settings, and closes the form. Any failure of DBOpen or DBClose stops the
''' whole application through End.
''' </summary>
Public Class FormUserInfoDef
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        'I
        Me.Close()
    End Sub

    ''' <summary>
    ''' A False flag leaves its radio button in whatever state the designer gave it.
    ''' </summary>
    Private Sub FormUserInfoDef_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'JnZbg۰Ē쐬
        'VelvoMex1 No149
        If Not (DBOpen(cn1, "VelvoMex1", "149")) Then
            End
        End If

        ' ControlInfo must be filled before the flag tests below, which read from it.
        Call ControlRead(ControlInfo)

        If ControlInfo.UserInfoRole = True Then
            Me.RbRoleE.Checked = True
        End If

        If ControlInfo.UserInfoDOB = True Then
            Me.RbDOBE.Checked = True
        End If

        If ControlInfo.UserInfoAddr = True Then
            Me.RbAddrE.Checked = True
        End If

        If ControlInfo.UserInfoTelNo = True Then
            Me.RbTelNoE.Checked = True
        End If

        If ControlInfo.UserInfoFree = True Then
            Me.RbFreeE.Checked = True
        End If

        If ControlInfo.UserInfoDAddr = True Then
            Me.RbDaddrE.Checked = True
        End If

        If ControlInfo.UserInfoRAddr = True Then
            Me.RbRaddrE.Checked = True
        End If

        If ControlInfo.UserInfoQuestion = True Then
            Me.RbQAE.Checked = True
        End If

        'VelvoMex1@No150
        If Not (DBClose(cn1, "150")) Then
            End
        End If

    End Sub

    Private Sub ButtonSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSet.Click
        'My߰Ă
        If (MsgBox(Msg76, MsgBoxStyle.YesNo, Title1) = MsgBoxResult.No) Then
            ' Answering No returns before any database work, so nothing is saved or logged.
            Exit Sub
        End If

        'JnZbg۰Ē쐬
        'VelvoMex1 No151
        If Not (DBOpen(cn1, "VelvoMex1", "151")) Then
            End
        End If

        ' The record is read again just before writing, so every ControlInfo member this form does
        ' not touch goes to ControlWrite as ControlRead supplied it.
        Call ControlRead(ControlInfo)

        ' Clearing all eight flags first makes each saved flag equal its button's checked state;
        ' the Ifs below only ever set True.
        ControlInfo.UserInfoRole = False
        ControlInfo.UserInfoDOB = False
        ControlInfo.UserInfoAddr = False
        ControlInfo.UserInfoTelNo = False
        ControlInfo.UserInfoFree = False
        ControlInfo.UserInfoDAddr = False
        ControlInfo.UserInfoRAddr = False
        ControlInfo.UserInfoQuestion = False

        If Me.RbRoleE.Checked = True Then
            ControlInfo.UserInfoRole = True
        End If

        If Me.RbDOBE.Checked = True Then
            ControlInfo.UserInfoDOB = True
        End If

        If Me.RbAddrE.Checked = True Then
            ControlInfo.UserInfoAddr = True
        End If

        If Me.RbTelNoE.Checked = True Then
            ControlInfo.UserInfoTelNo = True
        End If

        If Me.RbFreeE.Checked = True Then
            ControlInfo.UserInfoFree = True
        End If

        If Me.RbDaddrE.Checked = True Then
            ControlInfo.UserInfoDAddr = True
        End If

        If Me.RbRaddrE.Checked = True Then
            ControlInfo.UserInfoRAddr = True
        End If

        If Me.RbQAE.Checked = True Then
            ControlInfo.UserInfoQuestion = True
        End If

        ' The log entry is built only after the write and DBClose succeed, since a failure ends
        ' the program first.
        Call ControlWrite(ControlInfo)

        'VelvoMex1@No152
        If Not (DBClose(cn1, "152")) Then
            End
        End If

        '۸އ̨쏉
        Call LogWkClear(LogFile)

        'K{ҲԍɽѰ
        LogFile.LogDate = Now
        LogFile.LogCode = "1550"
        LogFile.UID = AdminInfo.UID
        LogFile.Name = AdminInfo.Name
        ' LogData1 becomes eight 0/1 characters in this order: Role, DOB, Addr, TelNo, Free,
        ' DAddr, RAddr, Question; with only DOB and TelNo checked it reads "01010000".
        LogFile.LogData1 = ""

        Dim wkItem As String

        ' wkItem is reset to "0" before each button, so an earlier "1" cannot carry into the next
        ' position.
        wkItem = "0"
        If Me.RbRoleE.Checked = True Then
            wkItem = "1"
        End If
        LogFile.LogData1 = LogFile.LogData1 + wkItem

        wkItem = "0"
        If Me.RbDOBE.Checked = True Then
            wkItem = "1"
        End If
        LogFile.LogData1 = LogFile.LogData1 + wkItem

        wkItem = "0"
        If Me.RbAddrE.Checked = True Then
            wkItem = "1"
        End If
        LogFile.LogData1 = LogFile.LogData1 + wkItem

        wkItem = "0"
        If Me.RbTelNoE.Checked = True Then
            wkItem = "1"
        End If
        LogFile.LogData1 = LogFile.LogData1 + wkItem

        wkItem = "0"
        If Me.RbFreeE.Checked = True Then
            wkItem = "1"
        End If
        LogFile.LogData1 = LogFile.LogData1 + wkItem

        wkItem = "0"
        If Me.RbDaddrE.Checked = True Then
            wkItem = "1"
        End If
        LogFile.LogData1 = LogFile.LogData1 + wkItem

        wkItem = "0"
        If Me.RbRaddrE.Checked = True Then
            wkItem = "1"
        End If
        LogFile.LogData1 = LogFile.LogData1 + wkItem

        wkItem = "0"
        If Me.RbQAE.Checked = True Then
            wkItem = "1"
        End If
        LogFile.LogData1 = LogFile.LogData1 + wkItem


        '۸ލXV
        Call LogWrite(LogFile)

        'ݒ肵܂B
        MsgBox(Msg77, MsgBoxStyle.OkOnly, Title1)

        ' The form closes only after Msg77 is acknowledged.
        Me.Close()
    End Sub
End Class
