' Shared helper functions: opening one of three database connections chosen by number, finding the
' program folder and a per-user data folder, and converting values between text and codes. The
' conversions cover venue names to codes and to regions, condition letters to and from 1–4, times
' in seconds to text, dates to weekday labels, and strings with their blanks removed. The only
' outside state used is in ADO_dbOpen, which reads the booKanri flag and the dbCon01–dbCon03
' connections. Option Compare Text makes the = and Select Case string matches below compare as
' text rather than by binary value.
Option Compare Text
Namespace WindowsApplication1
Module Module5
    Public Function ADO_dbOpen(ByVal lngNo As Long, ByVal filedbName As String, ByVal strPass As String) As Boolean
        ' Error trapping is set only when booKanri is False. When it is True, an exception from
        ' Open goes to the caller instead of reaching L1.
        If Not booKanri AndAlso Not booKanri AndAlso Not booKanri Then
            On Error GoTo L1
        End If
        ' Only 1, 2 and 3 choose a connection. Any other number matches no case, so the function
        ' returns its default False without showing the message.
        Select Case lngNo
            Case 1
                With dbCon01
                    ' The password is placed directly in the connection string, and each command
                    ' on this connection times out after 10 seconds.
                    .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & filedbName & ";" & "Persist Security Info=False;" & "Jet OLEDB:Database Password=" & strPass & ";"
                    .CommandTimeout = 10
                    .Open()
                End With
                ADO_dbOpen = True
            Case 2
                With dbCon02
                    .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & filedbName & ";" & "Persist Security Info=False;" & "Jet OLEDB:Database Password=" & strPass & ";"
                    .CommandTimeout = 10
                    .Open()
                End With
                ADO_dbOpen = True
            Case 3
                With dbCon03
                    .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & filedbName & ";" & "Persist Security Info=False;" & "Jet OLEDB:Database Password=" & strPass & ";"
                    .CommandTimeout = 10
                    .Open()
                End With
                ADO_dbOpen = True
        End Select
        ' Exit Function is needed so that a successful open does not fall through into the failure
        ' block at L1.
        On Error GoTo 0

        Exit Function
L1:
        ' This is reached only through the trap set above. It returns False and shows a message,
        ' so callers must check the result before using the connection.
        ADO_dbOpen = False
        MsgBox("dataファイルが開けません")
    End Function
    Public Function F_myPath() As String
        ' Returns the folder of the running assembly's file, without a trailing separator.
        Return IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
    End Function

    Public Function F_appPath() As String
        ' Returns a folder under the user's roaming application data; the folder is not created
        ' here.
        Return (Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\tipsterGOLD")
    End Function
    Public Function F_convertZyoJRA(ByVal zyoName As String) As String
        ' Indexes run from 1 to 10, so element 0 is left unused.
        Dim strTirei(10) As String
        If Left(zyoName, 1) <> "Ｊ" Then
            F_convertZyoJRA = zyoName
            Exit Function
        End If
        '[Ｊ]エラー対応用
        '----[Ｊ1-10]---->[01-10]
        zyoName = Mid(zyoName, 2, 2)

        strTirei(1) = "札幌"
        strTirei(2) = "函館"
        strTirei(3) = "福島"
        strTirei(4) = "新潟"
        strTirei(5) = "東京"
        strTirei(6) = "中山"
        strTirei(7) = "中京"
        strTirei(8) = "京都"
        strTirei(9) = "阪神"
        strTirei(10) = "小倉"
        Dim lngCnt As Long
        For lngCnt = 1 To 10
            If strTirei(lngCnt) = zyoName Then
                F_convertZyoJRA = Format(lngCnt, "00")
                Exit Function
            End If
        Next lngCnt
        F_convertZyoJRA = ""
    End Function
    Public Function F_time(ByVal motoTime As Single) As String
        Dim min As Long
        Dim sec As Long
        Dim msec As Long
        If motoTime > 0 Then
            ' For 95.3, min = 1, sec = Int(35.3) = 35 and msec = CLng(0.3 × 10) = 3, which gives
            ' "1:35:3". Under 60 seconds, 12.5 gives "12:5". A zero or negative time gives "".
            If motoTime >= 60 Then
                min = Int(motoTime / 60)
                sec = Int(motoTime - (min * 60))
                msec = CLng((motoTime - (min * 60) - sec) * 10)
            Else
                sec = Int(motoTime)
                msec = CLng((motoTime - sec) * 10)
            End If
            If min = 0 Then
                F_time = Format(sec, "00") & ":" & Format(msec, "0")
            Else
                F_time = Format(min, "##") & ":" & Format(sec, "00") & ":" & Format(msec, "0")
            End If
        Else
            F_time = ""
        End If
    End Function
    Public Function F_KillBlank(ByVal strTar As String) As String
        Dim strAns As String = ""
        Dim lngMax As Integer
        Dim lngCnt As Integer
        lngMax = Len(strTar)
        If lngMax > 0 Then
            For lngCnt = 1 To lngMax
                ' Drops half-width and full-width spaces one character at a time. Tabs and other
                ' whitespace are kept.
                If Mid(strTar, lngCnt, 1) = " " Or Mid(strTar, lngCnt, 1) = "　" Then
                Else
                    strAns = strAns & Mid(strTar, lngCnt, 1)
                End If
            Next lngCnt
            'strTarにはブランクだけで無く改行が混じっているケース有り
        Else
            strAns = ""
        End If
        ' Done outside the If, but an empty input is already "" here.
        strAns = strAns.Replace(vbCr, "").Replace(vbLf, "")
        Return strAns
    End Function

    Public Function F_chengeYoubi(ByVal tarDay As Date) As String
        ' With Monday as the first day, Weekday returns 1 for Monday through 7 for Sunday.
        Select Case Weekday(tarDay, FirstDayOfWeek.Monday)
            Case 1
                F_chengeYoubi = "(月)"
            Case 2
                F_chengeYoubi = "(火)"
            Case 3
                F_chengeYoubi = "(水)"
            Case 4
                F_chengeYoubi = "(木)"
            Case 5
                F_chengeYoubi = "(金)"
            Case 6
                F_chengeYoubi = "(土)"
            Case 7
                F_chengeYoubi = "(日)"
            Case Else
                F_chengeYoubi = ""
        End Select
    End Function

    ''' <summary>
    ''' Single-digit codes such as "7" are not zero-padded, unlike the "05" style of
    ''' F_convertZyoJRA. An unknown name returns "".
    ''' </summary>
    Public Function F_Convert_zyocode(ByVal strTar As String) As String
        Select Case strTar
            Case "金沢"
                F_Convert_zyocode = "22"
            Case "名古"
                F_Convert_zyocode = "24"
            Case "笠松"
                F_Convert_zyocode = "23"
            Case "大井"
                F_Convert_zyocode = "20"
            Case "川崎"
                F_Convert_zyocode = "21"
            Case "船橋"
                F_Convert_zyocode = "19"
            Case "浦和"
                F_Convert_zyocode = "18"
            Case "園田"
                F_Convert_zyocode = "27"
            Case "姫路"
                F_Convert_zyocode = "28"
            Case "高知"
                F_Convert_zyocode = "31"
            Case "盛岡"
                F_Convert_zyocode = "10"
            Case "水沢"
                F_Convert_zyocode = "11"
            Case "旭川"
                F_Convert_zyocode = "7"
            Case "札幌"
                F_Convert_zyocode = "8"
            Case "門別"
                F_Convert_zyocode = "36"
            Case "佐賀"
                F_Convert_zyocode = "32"
            Case "荒尾"
                F_Convert_zyocode = "33"
            Case "福山"
                F_Convert_zyocode = "30"
            Case Else
                F_Convert_zyocode = ""
        End Select
    End Function
    Public Function F_Convert_chiiki(ByVal strTar As String) As String
        ' Accepts the same 18 names as F_Convert_zyocode, so any name that has a code also has a
        ' region.
        Select Case strTar
            Case "金沢"
                F_Convert_chiiki = "金沢"
            Case "名古", "笠松"
                F_Convert_chiiki = "東海"
            Case "大井", "川崎", "船橋", "浦和"
                F_Convert_chiiki = "南関"
            Case "園田", "姫路"
                F_Convert_chiiki = "兵庫"
            Case "高知"
                F_Convert_chiiki = "高知"
            Case "旭川", "札幌", "門別"
                F_Convert_chiiki = "北海"
            Case "佐賀", "荒尾"
                F_Convert_chiiki = "九州"
            Case "盛岡", "水沢"
                F_Convert_chiiki = "岩手"
            Case "福山"
                F_Convert_chiiki = "福山"
            Case Else
                F_Convert_chiiki = ""
        End Select
    End Function
    Public Function F_Convert_baba(ByVal strTar As String) As Integer
        ' Maps a one-character condition to 1–4, and anything else to 0. F_Convert_baba02 reverses
        ' this, so the four letters round-trip, while 0 comes back as "".
        Select Case strTar
            Case "良"
                F_Convert_baba = 1
            Case "稍"
                F_Convert_baba = 2
            Case "重"
                F_Convert_baba = 3
            Case "不"
                F_Convert_baba = 4
            Case Else
                F_Convert_baba = 0
        End Select
    End Function
    Public Function F_Convert_baba02(ByVal lngTar As Integer) As String
        Select Case lngTar
            Case 1
                F_Convert_baba02 = "良"
            Case 2
                F_Convert_baba02 = "稍"
            Case 3
                F_Convert_baba02 = "重"
            Case 4
                F_Convert_baba02 = "不"
            Case Else
                F_Convert_baba02 = ""
        End Select
    End Function
End Module
End Namespace
