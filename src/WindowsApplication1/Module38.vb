' Fetches each runner's past-race page and fills per-horse, per-race arrays from its history
' table. readWebUmaRakuten walks horses 1 to R_tousuu, downloads U_url(i) with GetHttpSSL, and
' then calls convertUmaRakuten(i), which reads the shared strHtml and writes into the U_ arrays at
' index (i, j), where j is the row number in that horse's history table. The download must come
' before the parse, because convertUmaRakuten takes its input only from strHtml. Option Compare
' Text makes the module's plain string comparisons, such as the first-character tests, use text
' comparison instead of binary.
Option Compare Text

Namespace WindowsApplication1
Module Module38
    Public Function readWebUmaRakuten() As Boolean
        ' The error handler is armed only when booKanri is set. With it armed, any failure in the
        ' download or parse ends the whole loop with a message box and False. Without it, the
        ' error goes up to the caller.
        If booKanri Then On Error GoTo dataErr
        Dim i As Integer
        Dim strS As String

        For i = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "(" & i & "/" & R_tousuu & ")" & U_name(i) & "出走履歴の読込中"
            frm00Main.Refresh()
            ' GetHttpSSL's result is not read here. convertUmaRakuten parses strHtml, so this call
            ' is expected to leave the downloaded page in that field.
            GetHttpSSL(U_url(i))
            strS = strHtml

            convertUmaRakuten(i)

            frm00Main.StatusLabel1.Text = "指数分析中・・・"
            frm00Main.Refresh()
        Next
        On Error GoTo 0
        Return True

dataErr:
        On Error GoTo 0
        MsgBox("Error-ReadWeb-2")
        Return False
    End Function

    Private Sub convertUmaRakuten(ByVal i As Integer)
        Dim intSTR, intEND, intMAX, intSTR0, intEND0 As Integer
        Dim strSS As String
        Dim dummy2 As Single
        Dim dummy3 As Single
        Dim dummy4 As Single

        intMAX = 0

        '１頭あたりの過去出走回数のカウント
        intSTR = 1
        intSTR = InStr(intSTR, strHtml, "<tbody class=""horseHistory", CompareMethod.Text)
        intEND = InStr(intSTR, strHtml, "</tbody>", CompareMethod.Text)
        ' Counts the history rows by stepping from one "</tr>" to the next until a match falls
        ' past the table's "</tbody>". For example, three rows give a fourth match past the end at
        ' i0 = 4, so intMAX = 3. If that never happens within 500 steps, intMAX stays 0 and no row
        ' is read.
        For i0 = 1 To 500
            intSTR = InStr(intSTR + 10, strHtml, "</tr>", CompareMethod.Text)
            If intSTR > intEND Then
                intMAX = i0 - 1
                Exit For
            End If
        Next i0

        intSTR = InStr(1, strHtml, "<tbody class=""horseHistory", CompareMethod.Text)
        ' Each field is found by moving forward from the previous cell's position, so the code
        ' depends on the column order. Inserting or removing a column shifts every later field. A
        ' field whose text fails its IsDate or IsNumeric check keeps whatever value the array
        ' already held for (i, j).
        For j = 1 To intMAX
            '出走日
            intSTR = InStr(intSTR + 1, strHtml, "<tr", CompareMethod.Text)
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            ' The date cell's text is taken from between its ">" and the next "<", then passed
            ' through F_KillBlank, as is done for every later cell.
            If IsDate(strSS) Then
                U_date(i, j) = strSS
            End If

            '地域
            intSTR = InStr(intEND, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            ' A venue starting with the full-width "Ｊ" keeps three characters and is classed
            ' directly as "Ｊ". Any other venue keeps two characters and is classed by
            ' F_Convert_chiiki.
            If Mid(strSS, 1, 1) = "Ｊ" Then
                U_zyo(i, j) = Mid(strSS, 1, 3)
                U_zyo02(i, j) = "Ｊ"
            Else
                U_zyo(i, j) = Mid(strSS, 1, 2)
                U_zyo02(i, j) = F_Convert_chiiki(U_zyo(i, j))
            End If

            '//開催回数
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            If IsNumeric(strSS) Then
                U_rno(i, j) = CInt(strSS)
            End If

            '//レース名
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            ' The race name is read from the link text only when "/RACEID/" appears before this
            ' cell's closing "</td". Otherwise the text after "<span>" is used, which is why the
            ' offset here is 6, the length of that tag.
            If InStr(intSTR + 1, strHtml, "</td", CompareMethod.Text) > InStr(intSTR + 1, strHtml, "/RACEID/", CompareMethod.Text) And InStr(intSTR + 1, strHtml, "/RACEID/", CompareMethod.Text) <> 0 Then
                intSTR = InStr(intSTR + 1, strHtml, "/RACEID/", CompareMethod.Text)
                intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
                intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
                strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
                strSS = F_KillBlank(strSS)
                U_rname(i, j) = strSS
            Else
                intSTR = InStr(intSTR, strHtml, "<span>", CompareMethod.Text)
                intEND = InStr(intSTR + 6, strHtml, "<", CompareMethod.Text)
                strSS = Mid(strHtml, intSTR + 6, intEND - intSTR - 6)
                strSS = F_KillBlank(strSS)
                U_rname(i, j) = strSS
            End If
            '距離
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            ' For example, "芝1600" gives U_siba = 1 and U_kyori = 1600. Any other first character
            ' gives U_siba = 0, and U_kyori is read from characters 2 to 6 in the same way.
            If Mid(strSS, 1, 1) = "芝" Then
                U_siba(i, j) = 1
            Else
                U_siba(i, j) = 0
            End If
            If IsNumeric(Mid(strSS, 2, 5)) Then
                U_kyori(i, j) = CInt(Mid(strSS, 2, 5))
            End If
            '//馬場
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            ' Only the first character of the track-condition text is passed to F_Convert_baba.
            U_baba(i, j) = F_Convert_baba(Mid(strSS, 1, 1))
            '//番
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            If IsNumeric(strSS) Then
                U_no02(i, j) = CInt(strSS)
            End If
            '//人気
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            If IsNumeric(strSS) Then
                U_ninki(i, j) = CInt(strSS)
            End If
            '//着順
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            ' A cell such as "3/16" splits at the slash into U_cyaku = 3 and U_tousuu = 16, with
            ' at most three characters taken after the slash. Text without a slash leaves both
            ' values unchanged.
            If InStr(1, strSS, "/", CompareMethod.Text) > 0 Then
                If IsNumeric(Left(strSS, InStr(1, strSS, "/", CompareMethod.Text) - 1)) Then
                    U_cyaku(i, j) = CLng(Left(strSS, InStr(1, strSS, "/", CompareMethod.Text) - 1))
                End If
                If IsNumeric(Mid(strSS, InStr(1, strSS, "/", CompareMethod.Text) + 1, 3)) Then
                    U_tousuu(i, j) = CLng(Mid(strSS, InStr(1, strSS, "/", CompareMethod.Text) + 1, 3))
                End If
            End If

            '//タイム
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            ' "1:34.5" becomes 1*60 + 34 + 5/10 = 94.5 seconds. Without a colon, the first two
            ' characters are the seconds, so "58.3" becomes 58.3. Only one digit after the point
            ' is used, and text with no "." leaves U_time unchanged.
            intSTR0 = InStr(1, strSS, ":", CompareMethod.Text)
            intEND0 = InStr(1, strSS, ".", CompareMethod.Text)
            If intEND0 > 0 Then
                If intSTR0 > 0 Then
                    dummy2 = CSng(Mid(strSS, 1, intSTR0 - 1))
                    dummy3 = CSng(Mid(strSS, intSTR0 + 1, intEND0 - intSTR0 - 1))
                    dummy4 = CSng(Mid(strSS, intEND0 + 1, 1))
                    U_time(i, j) = dummy2 * 60 + dummy3 + dummy4 / 10
                Else
                    dummy3 = CSng(Mid(strSS, 1, 2))
                    dummy4 = CSng(Mid(strSS, intEND0 + 1, 1))
                    U_time(i, j) = dummy3 + dummy4 / 10
                End If
            End If


            '//秒差
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            If IsNumeric(strSS) Then
                U_cyakusa(i, j) = CSng(strSS)
            End If

            '//上り
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            If IsNumeric(strSS) Then
                U_3f(i, j) = CSng(strSS)
            End If

            '//体重
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            If IsNumeric(strSS) Then
                U_taizyu(i, j) = CInt(strSS)
            End If

            '//騎手
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            ' The jockey text is stored without any check, so an empty cell writes an empty
            ' string.
            U_kisyu(i, j) = strSS

            '//負担重量
            intSTR = InStr(intSTR + 1, strHtml, "<td", CompareMethod.Text)
            intSTR = InStr(intSTR, strHtml, ">", CompareMethod.Text)
            intEND = InStr(intSTR, strHtml, "<", CompareMethod.Text)
            strSS = Mid(strHtml, intSTR + 1, intEND - intSTR - 1)
            strSS = F_KillBlank(strSS)
            If IsNumeric(strSS) Then
                U_hutan(i, j) = CSng(strSS)
            End If

        Next j

    End Sub

End Module
End Namespace
