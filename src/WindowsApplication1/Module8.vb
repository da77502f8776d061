Option Compare Text

Imports ADODB

Namespace WindowsApplication1
Module Module8
    ''################################################################################################
    ''#
    ''#      read web -　uma
    ''#
    ''#
    Public Function readWebUma() As Boolean

        ' The error handler is installed only when booKanri is False; otherwise any error in the
        ' loop propagates to the caller unhandled.
        If Not booKanri Then
            On Error GoTo ErrBuy01
        End If


        Dim i As Integer
        ' The loop runs once per runner from 1 to R_tousuu, so index i matches the slot that
        ' convertUma fills.
        For i = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "(" & i & "/" & R_tousuu & ")" & U_name(i) & "出走履歴の読込中"
            ' Refresh repaints the status label right away, because the loop blocks the UI thread
            ' while pages load.
            frm00Main.Refresh()

            ' This call must come before convertUma(i), which reads the strMotoTxt table for
            ' runner i.
            FunWebReadHtml("http://www2.keiba.go.jp/KeibaWeb/DataRoom/HorseMarkInfo?k_lineageLoginCode=" & U_url(i), 10)
            convertUma(i)

            frm00Main.StatusLabel1.Text = "指数分析中・・・"
            frm00Main.Refresh()

        Next i
        ' The handler is switched off before the normal return so that it does not outlive this
        ' function.
        On Error GoTo 0
        readWebUma = True
        Exit Function

' An error for any runner abandons the remaining runners, and the function reports False.
ErrBuy01:
        On Error GoTo 0
        MsgBox("Error-ReadWeb-2")
        readWebUma = False
    End Function

    ''' <summary>
    ''' Fills runner i's history slots from strMotoTxt. It finds the "年月日" header row among rows 1
    ''' to 15, then walks the dated rows below it from the bottom up. A row dated on the race day
    ''' goes to slot 0. Other rows take the next slot in the order they are met.
    ''' </summary>
    Private Sub convertUma(ByVal i As Integer)
        '出走履歴を
        Dim lngCnt As Integer
        Dim lngG02 As Integer
        Dim lngRireki As Integer = 0
        Dim j As Integer
        Dim F1 As Integer
        Dim tarDate As Date
        Dim work1 As String
        work1 = "年月日"
        ' If no header row is found in rows 1 to 15, F1 stays 0 and rows are read from row 600
        ' down to row 1.
        For j = 1 To 15
            If strMotoTxt(j, 1) = work1 Then
                F1 = j
                Exit For
            End If
        Next
        ' Dates more than 700 days before the race day count as out of range in the test below.
        tarDate = R_date.AddDays(-700)
        ' The row index F1 + j always starts at row 600 and ends just below the header. For
        ' example, with F1 = 3, rows 600 down to 4 are read.
        For j = 600 - F1 To 1 Step -1
            If IsDate(strMotoTxt(F1 + j, 1)) Then
                ' An out-of-range date ends the scan only once lngRireki is above 6. Before that,
                ' out-of-range rows are still stored.
                If (strMotoTxt(F1 + j, 1) > R_date Or strMotoTxt(F1 + j, 1) < tarDate) And lngRireki > 6 Then
                    Exit Sub
                Else
                    ' A race-day row resets the counter to 0, so the next dated row is stored in
                    ' slot 1 again.
                    If strMotoTxt(F1 + j, 1) = R_date Then
                        lngRireki = 0
                    Else
                        lngRireki = lngRireki + 1
                    End If
                End If
                ' Slots stay at or below lngMaxRireki.
                If lngRireki > lngMaxRireki Then Exit Sub
                ' Every field below is written to this same slot. A cell that fails its check
                ' leaves whatever value the slot already held.
                U_date(i, lngRireki) = CDate(strMotoTxt(F1 + j, 1))


                If strMotoTxt(F1 + j, 2) <> "" Then
                    ' Venues starting with full-width "Ｊ" keep three characters. Others are cut to
                    ' two and classified. If the class is "Ｊ", the venue is prefixed with "Ｊ".
                    If Left(strMotoTxt(F1 + j, 2), 1) = "Ｊ" Then
                        U_zyo(i, lngRireki) = Left(strMotoTxt(F1 + j, 2), 3)
                        U_zyo02(i, lngRireki) = "Ｊ"
                    Else
                        U_zyo(i, lngRireki) = Left(strMotoTxt(F1 + j, 2), 3)
                        U_zyo(i, lngRireki) = F_KillBlank(U_zyo(i, lngRireki))
                        ' For example, a two-character venue stays as it is, and a longer one
                        ' keeps only its first two characters after F_KillBlank.
                        U_zyo(i, lngRireki) = Left(U_zyo(i, lngRireki), 2)
                        U_zyo02(i, lngRireki) = F_Convert_chiiki(U_zyo(i, lngRireki))
                        If U_zyo02(i, lngRireki) = "Ｊ" Then
                            U_zyo(i, lngRireki) = "Ｊ" & U_zyo(i, lngRireki)
                        End If
                    End If
                End If



                If IsNumeric(strMotoTxt(F1 + j, 3)) Then
                    U_rno(i, lngRireki) = CLng(strMotoTxt(F1 + j, 3))
                End If
                If strMotoTxt(F1 + j, 4) <> "" Then
                    U_rname(i, lngRireki) = strMotoTxt(F1 + j, 4)
                End If
                If strMotoTxt(F1 + j, 5) <> "" Then
                    U_kaku(i, lngRireki) = strMotoTxt(F1 + j, 5)
                End If
                '距離
                If strMotoTxt(F1 + j, 6) <> "" Then
                    If IsNumeric(strMotoTxt(F1 + j, 6)) Then
                        ' Three forms are accepted: plain digits give dirt distance, "&nbsp;1400"
                        ' gives 1400, and "芝1200" gives 1200 with U_siba set to 1. Any other text
                        ' leaves distance and U_siba unchanged.
                        U_kyori(i, lngRireki) = CLng(strMotoTxt(F1 + j, 6))
                        U_siba(i, lngRireki) = 0
                    ElseIf Left(strMotoTxt(F1 + j, 6), 6) = "&nbsp;" Then
                        ' The four characters after the six-character "&nbsp;" prefix are the
                        ' distance.
                        U_kyori(i, lngRireki) = CLng(Mid(strMotoTxt(F1 + j, 6), 7, 4))
                        U_siba(i, lngRireki) = 0
                    ElseIf Left(strMotoTxt(F1 + j, 6), 1) = "芝" Then
                        U_kyori(i, lngRireki) = CLng(Mid(strMotoTxt(F1 + j, 6), 2, 4))
                        U_siba(i, lngRireki) = 1
                    End If
                End If
                '天気
                If strMotoTxt(F1 + j, 7) <> "" Then
                    U_tenki(i, lngRireki) = strMotoTxt(F1 + j, 7)
                End If
                '馬場状態
                If strMotoTxt(F1 + j, 8) <> "" Then
                    U_baba(i, lngRireki) = F_Convert_baba(Left(strMotoTxt(F1 + j, 8), 1))
                End If

                'ゲート番号
                If IsNumeric(strMotoTxt(F1 + j, 10)) Then
                    U_waku(i, lngRireki) = CLng(strMotoTxt(F1 + j, 10))
                End If
                '馬番
                If IsNumeric(strMotoTxt(F1 + j, 11)) Then
                    U_no02(i, lngRireki) = CLng(strMotoTxt(F1 + j, 11))
                End If
                '人気
                If IsNumeric(strMotoTxt(F1 + j, 12)) Then
                    U_ninki(i, lngRireki) = CLng(strMotoTxt(F1 + j, 12))
                End If
                '着順・頭数

                If InStr(1, strMotoTxt(F1 + j, 13), "/") > 0 Then
                    ' "3/12" splits at the slash into finish 3 and field size 12. Up to three
                    ' characters after the slash are read.
                    U_cyaku(i, lngRireki) = CLng(Left(strMotoTxt(F1 + j, 13), InStr(1, strMotoTxt(F1 + j, 13), "/") - 1))
                    U_tousuu(i, lngRireki) = CLng(Mid(strMotoTxt(F1 + j, 13), InStr(1, strMotoTxt(F1 + j, 13), "/") + 1, 3))
                End If
                'タイム
                lngG02 = InStr(1, strMotoTxt(F1 + j, 14), ":")
                ' With two colons, "1:12:3" gives 1*60 + 12 + 3/10 = 72.3 seconds. With one colon,
                ' "59:8" gives 59.8. Only the first digit after the last colon is used as tenths.
                If lngG02 > 0 Then
                    lngCnt = InStr(lngG02 + 1, strMotoTxt(F1 + j, 14), ":")
                    If lngCnt > 0 Then
                        U_time(i, lngRireki) = CSng(Mid(strMotoTxt(F1 + j, 14), 1, lngG02 - 1)) * 60 + CSng(Mid(strMotoTxt(F1 + j, 14), lngG02 + 1, lngCnt - lngG02 - 1)) + CSng(Mid(strMotoTxt(F1 + j, 14), lngCnt + 1, 1)) / 10
                    Else
                        U_time(i, lngRireki) = CSng(Mid(strMotoTxt(F1 + j, 14), 1, lngG02 - 1)) + CSng(Mid(strMotoTxt(F1 + j, 14), lngG02 + 1, 1)) / 10
                    End If
                End If
                If IsNumeric(strMotoTxt(F1 + j, 15)) Then
                    U_cyakusa(i, lngRireki) = CSng(strMotoTxt(F1 + j, 15))
                End If
                If IsNumeric(strMotoTxt(F1 + j, 16)) Then '上がり3F
                    U_3f(i, lngRireki) = CSng(strMotoTxt(F1 + j, 16))
                End If
                If IsNumeric(strMotoTxt(F1 + j, 17)) Then '体重
                    U_taizyu(i, lngRireki) = CLng(strMotoTxt(F1 + j, 17))
                End If
                If strMotoTxt(F1 + j, 18) <> "" Then  '騎手
                    ' The jockey name is cut to its first three characters.
                    U_kisyu(i, lngRireki) = Left(strMotoTxt(F1 + j, 18), 3)
                End If
                If IsNumeric(strMotoTxt(F1 + j, 19)) Then '負担重量
                    U_hutan(i, lngRireki) = CSng(strMotoTxt(F1 + j, 19))
                End If
                If strMotoTxt(F1 + j, 20) <> "" Then '調教師
                    U_cyoukyou(i, lngRireki) = strMotoTxt(F1 + j, 20)
                End If
            End If
        Next


    End Sub
    ''################################################################################################
    ''#
    ''#      過去レースのRDATAの読込
    ''#
    ''#
    Public Sub kakoFileRead()

        Dim rsCon As New ADODB.Recordset
        Dim strSQL As String
        Dim Key As String

        ' Every query below runs on dbCon01, and the loop closes it only after all runners, so
        ' this call must leave that connection open.
        Call ADO_dbOpen(1, F_appPath() & "\RaceResult.dat", "DB_PASSWORD")
        For i = 1 To R_tousuu

            frm00Main.StatusLabel1.Text = "過去レースデータの読込(" & i & "/" & R_tousuu & ")"

            frm00Main.Refresh()

            ' Slot 0, today's race, is not looked up.
            For j = 1 To lngMaxRireki
                ' Slots with no venue, or with a date more than two years before today's system
                ' date, are skipped. The cutoff is today's date, not the race date.
                If Not U_zyo(i, j) = "" And Today.AddYears(-2) < U_date(i, j) Then
                    ' For example, venue "AB", 2015-08-29, race 5 gives "AB15082905".
                    Key = Mid(U_zyo(i, j), 1, 2) & Format(U_date(i, j), "yyMMdd") & Format(U_rno(i, j), "00")
                    ' Single quotes are doubled so the values stay inside the SQL string literals.
                    strSQL = "SELECT * FROM T_Useiseki WHERE R_code = '" & Replace(Key, "'", "''") & "' AND U_name = '" & Replace(U_name(i), "'", "''") & "'"
                    ' A static cursor makes RecordCount an actual count. A forward-only cursor
                    ' would report -1.
                    rsCon.Open(strSQL, dbCon01, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)

                    ' When nothing matches, U_tuka for this slot keeps its earlier values.
                    If rsCon.RecordCount > 0 Then
                        ' Only the first matching record is used.
                        U_tuka(i, 1, j) = rsCon.Fields("U_tuka01").Value
                        ' The second index, 1 to 4, maps to fields U_tuka01 to U_tuka04, and the
                        ' third index is the history slot j.
                        U_tuka(i, 2, j) = rsCon.Fields("U_tuka02").Value
                        U_tuka(i, 3, j) = rsCon.Fields("U_tuka03").Value
                        U_tuka(i, 4, j) = rsCon.Fields("U_tuka04").Value
                    End If
                    ' Closed each time because the same Recordset is reopened for the next query.
                    rsCon.Close()
                End If
            Next

        Next i
        ' The connection is closed only after every runner and slot has been queried.
        dbCon01.Close()

    End Sub
End Module
End Namespace
