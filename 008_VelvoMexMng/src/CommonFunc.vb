''' <summary>
''' Checks single input values before they are used: CommaCheck rejects a value that contains a
''' comma, and NullCheck rejects an empty value. Both return True when the value passes. On failure,
''' both restore the default cursor, process pending window messages, and show a message box with a
''' shared message and title, adding the input line number and data when given.
''' </summary>
Module CommonFunc

    '****************************** ¹üÍÆ¿¦Ìå *****************************
    '  ¤½¤ÎÊ¸»¤ó¤ò´Þ¤àÆÉó¤ß¹þ¤ß¾ðÊó¤¬¤³¤Î¶èÊ¬ÊÌÊ¸»¤Ç½Ð¸½¤·¤¿¤é¥ä¡¼¥à
    '      e    ¡§ ÃÍ¤¬Ç¯·î°Ì(Ìµ¤·¤Î¾ì¹ç»Ø¼¨¤Ê¤·)¤Ë¤Ê¤ê¤Þ¤¹
    '      LineNo¡§ Input¹Ô¿ô
    '      LineDataI¡§ Input¹ÔÆâÍÆ
    Public Function CommaCheck(ByVal Str As String, ByVal LineNo As Integer, ByVal LineData As String) As Boolean

        ' e holds the result, where True means the value passed.
        Dim e As Boolean
        Dim i As Integer


        e = True
        '¤½¤ÎÊ¸»¤ó¤ò´Þ¤àÆÉó¤ß¹þ¤ß¾ðÊó¤¬¤³¤Î¶èÊ¬ÊÌÊ¸»¤Ç½Ð¸½¤·¤¿¤é¥¨¥é¡¼
        If Str.Length > 0 Then
            ' Mid is 1-based, so i runs from 1 to Length, and the first comma ends the scan; for
            ' example, "a,b" stops at i=2 and returns False.
            For i = 1 To Str.Length
                If Mid(Str, i, 1) = "," Then
                    e = False
                    Exit For
                End If
            Next
        End If

        If e = False Then
            'ÆþÎÏ¹Á¸å
            Cursor.Current = System.Windows.Forms.Cursors.Default
            'ÄÌ¾ï¤Î¥«¡¼¥½¥ë¤ËÌá¤·¤Þ¤¹
            System.Windows.Forms.Application.DoEvents()
            ' A nonzero LineNo adds the line number and line data, a zero LineNo with non-empty
            ' data adds only the data, and otherwise only the bare message is shown.
            If LineNo <> 0 Then
                MsgBox(Msg210 & ControlChars.CrLf + "Line=" + Format(LineNo, "") & " Line Data=" + LineData, , Title1)
            Else
                If LineData <> "" Then
                    MsgBox(Msg210 & ControlChars.CrLf + "Input Data=" + LineData, , Title1)
                Else
                    MsgBox(Msg210, , Title1)
                End If
            End If
        End If

        CommaCheck = e

    End Function

    '****************************** ¹üÍÆ¿¦Ìå *****************************
    '  ³äÉÕ²ÄÊ¬¤Î¥Á¥§¥Ã¥¯
    '      e    ¡§ ÃÍ¤¬Ç¯·î°Ì(Ìµ¤·¤Î¾ì¹ç»Ø¼¨¤Ê¤·)¤Ë¤Ê¤ê¤Þ¤¹
    '      LineNo¡§ Input¹Ô¿ô
    '      LineDataI¡§ Input¹ÔÆâÍÆ
    Public Function NullCheck(ByVal Str As String, ByVal LineNo As Integer, ByVal LineData As String) As Boolean

        Dim e As Boolean


        ' The value fails by default, and only a non-empty Str passes.
        e = False

        If Str.Length > 0 Then
            e = True
        End If

        If e = False Then
            'ÆþÎÏ¹Á¸å
            Cursor.Current = System.Windows.Forms.Cursors.Default
            'ÄÌ¾ï¤Î¥«¡¼¥½¥ë¤ËÌá¤·¤Þ¤¹
            System.Windows.Forms.Application.DoEvents()
            If LineNo <> 0 Then
                MsgBox(Msg211 & ControlChars.CrLf + "Line=" + Format(LineNo, "") & " Line Data=" + LineData, , Title1)
            Else
                If LineData <> "" Then
                    MsgBox(Msg211 & ControlChars.CrLf + "Input Data=" + LineData, , Title1)
                Else
                    MsgBox(Msg211, , Title1)
                End If
            End If
        End If

        NullCheck = e

    End Function


End Module
