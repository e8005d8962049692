''' <summary>
''' Runs an endless background loop that, once a minute, reloads the control settings and the user
''' work table, then deletes the checked sessions that have been idle too long or logged in too
''' long. CRead fills DataArea.ControlInfo before the limits are compared. WkDBRead fills the shared
''' WkDB array, which WkDBDelete then walks with the same count. Any failed open, read, delete or
''' close ends the whole process.
''' </summary>
Module VelvoMexTimeOut
    ''' <summary>
    ''' One in-memory copy of a user work table row; DelFlag is set here, never read from the
    ''' database.
    ''' </summary>
    Structure WkDB_STR
        Dim UID As String
        Dim LoginTime As Date
        Dim LastAction As Date
        Dim CheckOn As Boolean
        Dim DelFlag As Boolean
    End Structure

    Private WkDB As WkDB_STR()

    Public Sub main()
        Dim rsetting As New System.Configuration.AppSettingsReader

        ' The array holds the current process too, so an upper bound other than zero means another
        ' copy with this name is already running.
        If UBound(System.Diagnostics.Process.GetProcessesByName _
                 (System.Diagnostics.Process.GetCurrentProcess.ProcessName)) <> 0 Then
            End

        End If

        DataArea.Title1 = "VelvoMexTimeOut"
        DataArea.DBPath = rsetting.GetValue("DBPath", Type.GetType("System.String")).ToString

        Dim dateKeep As Date
        Dim DelExist As Boolean
        Dim ix As Integer
        Dim PGSleep As Integer
        Dim WkUbound As Integer
        Dim SpareTime As Integer

        Try
            SpareTime = Integer.Parse(rsetting.GetValue("Spare", Type.GetType("System.String")).ToString)
        Catch ex As Exception
            SpareTime = 1
        End Try

        ' A missing, unparsable or non-positive Spare setting becomes one extra minute of grace.
        If SpareTime < 1 Then SpareTime = 1

        PGSleep = 60 * 1000

        Do While True

            ' コントロール
            CRead()

            ' ユーザー作業テーブル読込み
            WkUbound = 0
            DelExist = False

            Call WkDBRead(WkUbound)

            ' One timestamp per pass, so every row is judged against the same instant.
            dateKeep = DateAndTime.Now

            If WkUbound > 0 Then
                For ix = 1 To WkUbound

                    ' Only rows with CheckOn set can be removed; others are kept whatever their
                    ' times.
                    If WkDB(ix).CheckOn = True Then

                        ' Limits are in minutes plus the grace period, e.g. NoActionTimeOut 30 and
                        ' SpareTime 1 give 31*60 = 1860 seconds.
                        If dateKeep.Subtract(WkDB(ix).LastAction).TotalSeconds > (DataArea.ControlInfo.NoActionTimeOut + SpareTime) * 60 Then
                            WkDB(ix).DelFlag = True
                            DelExist = True
                        End If

                        ' Either test alone marks the row, e.g. LoginTimeLimit 480 plus 1 allows
                        ' 28860 seconds since login.
                        If dateKeep.Subtract(WkDB(ix).LoginTime).TotalSeconds > (DataArea.ControlInfo.LoginTimeLimit + SpareTime) * 60 Then
                            WkDB(ix).DelFlag = True
                            DelExist = True
                        End If

                    End If

                Next

                ' The delete pass, with its own connection, runs only when some row was marked.
                If DelExist = True Then
                    Call WkDBDelete(WkUbound)
                End If

            End If

            ' sleep
            System.Threading.Thread.Sleep(PGSleep)
        Loop

    End Sub

    Private Sub CRead()
        If DBFunctionR.DBOpen(DBFunctionR.cn1, "VelvoMex1", "640") = False Then
            End
        End If

        DataAccess.ControlRead(DataArea.ControlInfo)

        If DBFunctionR.DBClose(DBFunctionR.cn1, "640") = False Then
            End
        End If

    End Sub

    ''' <summary>
    ''' Rcnt comes back holding the row count.
    ''' </summary>
    Private Sub WkDBRead(ByRef Rcnt As Object)
        If DBFunctionR.DBOpen(DBFunctionR.cn1, "VelvoMex6", "641") = False Then
            End
        End If

        Dim w1 As String = ""

        If DBFunctionR.RecordCountGet(DBFunctionR.cn1, DBFunctionR.cmd1, DBFunctionR.dr1, "VelvoMex6", "UserWorkTable", w1, Rcnt, "642") = False Then
            End
        End If

        If Rcnt > 0 Then

            Dim ix As Integer
            Dim ix1 As Integer

            ' Indexes 0 to Rcnt are created, but rows are stored from 1, leaving slot 0 unused.
            ReDim WkDB(Rcnt)

            ix1 = 0

            For ix = 1 To Rcnt

                If DBFunctionR.RecordGet(DBFunctionR.cn1, DBFunctionR.cmd1, DBFunctionR.dr1, "VelvoMex6", "UserWorkTable", w1, ix1, "643") = False Then
                    End
                End If

                ' A null UID is stored as an empty string; the other columns are read without null
                ' checks.
                If DBFunctionR.dr1.IsDBNull(0) = False Then
                    WkDB(ix).UID = DBFunctionR.dr1.GetString(0)
                Else
                    WkDB(ix).UID = ""
                End If

                WkDB(ix).LoginTime = DBFunctionR.dr1.GetDateTime(1)
                WkDB(ix).LastAction = DBFunctionR.dr1.GetDateTime(2)
                WkDB(ix).CheckOn = DBFunctionR.dr1.GetBoolean(3)
                WkDB(ix).DelFlag = False

            Next

        End If

        If DBFunctionR.DBClose(DBFunctionR.cn1, "644") = False Then
            End
        End If

    End Sub

    Private Sub WkDBDelete(ByVal Rcnt As Integer)
        If DBFunctionR.DBOpen(DBFunctionR.cn1, "VelvoMex6", "644") = False Then
            End
        End If

        Dim ix As Integer
        Dim ixx As Integer
        Dim w1 As String = ""

        For ix = 1 To Rcnt

            With WkDB(ix)

                If .DelFlag = True Then
                    ' The filter matches on UID and both timestamps, doubling single quotes in
                    ' UID, so a row whose LastAction changed after the read is not matched.
                    w1 = "UID = '" & Replace(.UID, "'", "''") & "' AND LoginTime = #" & Format(.LoginTime, "") & "# AND LastAction = #" & Format(.LastAction, "") & "#"

                    ixx = 0

                    If DBFunctionR.RecordCountGet(DBFunctionR.cn1, DBFunctionR.cmd1, DBFunctionR.dr1, "VelvoMex6", "UserWorkTable", w1, ixx, "645") = False Then
                        End
                    End If

                    ' Deletion happens only if the matching row still exists.
                    If ixx > 0 Then
                        If DBFunctionR.RecordDelete(DBFunctionR.cn1, DBFunctionR.cmd1, DBFunctionR.dr1, "VelvoMex6", "UserWorkTable", w1, "646") = False Then
                            End
                        End If
                    End If
                End If

            End With

        Next

        If DBFunctionR.DBClose(DBFunctionR.cn1, "647") = False Then
            End
        End If

    End Sub

End Module
