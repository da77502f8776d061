' Reads each runner's past race history from a web page and fills the shared per-runner U_ arrays,
' most of them indexed by runner 1..R_tousuu and past-race slot. Module39.GetHttpSSL downloads a
' page, and the code then reads the result from the shared strHtml. readWebUmaNew parses that HTML
' in place by walking from tag to tag. readWebUma instead passes the page through subHtmlChange,
' which builds the strMotoTxt cell grid, and then through convertUma, which maps grid columns to
' fields, so those two steps must run in that order for every runner. kakoFileRead then adds
' U_tuka values from a results database, keyed by the venue, date, race number and horse number or
' name that the readers stored.
Option Strict Off
Option Explicit On

Imports ADODB
Namespace NarTipsterGOLD
Module Module8


    '過去の成績データ読込

    Public Function readWebUmaNew() As Boolean

        ''-----Start Error Handling *********'

        If booKanri = False Then
            ' Errors are trapped only when booKanri is False; otherwise a runtime error is not
            ' caught here and reaches the caller as an exception.
            On Error GoTo Err_Renamed
        End If

        Dim j As Integer = 0
        Dim k As Integer = 0

        Dim lngPoint1 As Integer = 0

        Dim strTmp As String = ""

        Dim i As Integer = 0

        Dim lnghs As Integer = 0
        Dim strCode As String = ""

        Dim lngTuka As Integer = 0

        ' Each runner is fetched and parsed in turn. A failed download or a page without the date
        ' header skips only that runner and leaves its arrays as they were.
        For i = 1 To R_tousuu

            frm00Main.StatusLabel1.Text = "(" & i & "/" & R_tousuu & ")" & U_name(i) & "出走履歴の読込中"
            frm00Main.Refresh()

            Dim strEhtml As String

            ' The runner's U_url value is appended as the query value that selects the horse's
            ' page.
            strEhtml = "https://www2.keiba.go.jp/KeibaWeb/DataRoom/HorseMarkInfo?k_lineageLoginCode=" & U_url(i)

            '各馬の過去成績取得

            If Module39.GetHttpSSL(strEhtml) = False Then GoTo rtn

            '------------------------------'
            ' 前処理？
            '------------------------------'
            '全角スペース"　"を除去する
            '半角スペース" "を除去する

            strHtml = strHtml

            ' Tabs, line breaks and both half-width and full-width spaces are stripped from the
            ' whole page, so the searches below can match fixed strings such as "<th>年月日" and cell
            ' text needs no trimming.
            strHtml = Replace(strHtml, Chr(9), "") 'TABの除去
            strHtml = Replace(strHtml, vbLf, "")
            strHtml = Replace(strHtml, vbCr, "")
            strHtml = Replace(strHtml, vbCrLf, "")
            strHtml = Replace(strHtml, " ", "")
            strHtml = Replace(strHtml, "　", "")
            Dim strdate As String
            Dim lngStart As Integer '検索開始位置
            Dim lngEnd As Integer '検索終了位置

            lngStart = 0
            lngEnd = 0
            lngTuka = 0
            lnghs = 0

            Dim p As Integer
            Dim strSyusso As String
            Dim maxp As Integer

            ' The header cell containing 年月日 marks the results table; a page without it has no
            ' history to read, and the runner is skipped.
            lngStart = InStr(lngStart + 1, strHtml, "<th>年月日")

            If lngStart = 0 Then GoTo EXIT_PROC

            lngStart = InStr(lngStart, strHtml, "<tbody")
            lngEnd = InStr(lngStart, strHtml, "</tbody>")

            ' Counts the data rows: each "</tr" found before "</tbody>" is one row, up to 500. For
            ' example, three rows end on the fourth probe, which finds nothing or a position past
            ' the tbody end, giving p = 3.
            For maxp = 1 To 500

                lngStart = InStr(lngStart + 10, strHtml, "</tr")

                If lngStart > lngEnd Or lngStart = 0 Then
                    p = maxp - 1
                    Exit For

                End If

            Next

            ' The cursor is reset to the tbody start so the per-row loop walks the same rows that
            ' were counted above.
            lngStart = InStr(InStr(1, strHtml, "<th>年月日"), strHtml, "<tbody")

            For k = 1 To p

                Dim strRcode As String = ""

                ' Every field is read with the same pattern: go to the next "<td", then to its
                ' ">", then take the text up to "</td" (or up to the next "<"). Fields are
                ' identified only by column order, so an added or removed column shifts every
                ' later field.
                lngStart = InStr(lngStart + 1, strHtml, "<tr")

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart + 1, strHtml, ">")
                lngEnd = InStr(lngStart + 1, strHtml, "</td")
                strdate = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                ' Only rows whose first cell is a date count toward the limit of 100. Values are
                ' stored at slot k, the row position, whether or not the date cell held a date.
                If IsDate(strdate) Then
                    lnghs = lnghs + 1
                    If lnghs > 100 Then
                        Exit For
                    End If

                    U_date(i, k) = CDate(strdate)

                End If


                '年月日の後は読み飛ばす

                lngStart = InStr(lngEnd, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "<")

                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)
                strTmp = F_KillBlank(strTmp)

                '場所の読込

                If Mid(strTmp, 1, 1) = "Ｊ" Then    '地方の表記変更
                    U_zyo(i, k) = Mid(strTmp, 1, 3)
                    U_zyo02(i, k) = "Ｊ"
                Else
                    U_zyo(i, k) = Mid(strTmp, 1, 2)
                    U_zyo02(i, k) = F_Convert_chiiki(U_zyo(i, k))

                End If

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "<")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                If IsNumeric(strTmp) Then
                    U_rno(i, k) = CInt(strTmp)
                End If

                'レース名(クラス名)取得

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)


                lngPoint1 = 0

                ' The race name is the text after the first tag opened with "<p" in the cell, up
                ' to the next "<".
                lngPoint1 = InStr(lngPoint1 + 1, strTmp, "<p")
                lngPoint1 = InStr(lngPoint1 + 1, strTmp, ">")
                Dim lngpoint2 As Integer
                lngpoint2 = InStr(lngPoint1 + 1, strTmp, "<")
                ' When the name is the last thing in the cell, no "<" follows it, so the end is
                ' placed just past the text.
                If lngpoint2 = 0 Then lngpoint2 = Len(strTmp) + 1
                Dim strTmp1 As String
                strTmp1 = Mid(strTmp, lngPoint1 + 1, lngpoint2 - lngPoint1 - 1)

                strTmp = F_KillBlank(strTmp)

                U_rname(i, k) = strTmp1

                'レース名以外の取得終わり




                '格付け作成

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                U_kaku(i, k) = strTmp


                '馬場状態作成

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                'ローカルのコースも判定を行う#



                If Mid(strTmp, 1, 1) = "芝" Then
                    U_siba(i, k) = 1
                    If IsNumeric(Mid(strTmp, 2, 5)) Then
                        U_kyori(i, k) = CInt(Mid(strTmp, 2, 5))
                    End If
                Else
                    U_siba(i, k) = 0
                    If IsNumeric(strTmp) Then
                        U_kyori(i, k) = CInt(strTmp)
                    End If
                End If

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)


                U_tenki(i, k) = strTmp

                '馬場の取得

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)
                U_baba(i, k) = F_Convert_baba(Mid(strTmp, 1, 1))

                ' This cell is located but not read; the searches only move the cursor past it.
                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")

                'ダミーのTD
                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                If IsNumeric(strTmp) Then
                    U_tousuu(i, k) = CInt(strTmp)
                End If

                '枠の読込

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                If IsNumeric(strTmp) Then
                    U_waku(i, k) = CInt(strTmp)
                End If

                '馬番の読込

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                If IsNumeric(strTmp) Then
                    U_no02(i, k) = CInt(strTmp)
                End If

                '人気の読込

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                If IsNumeric(strTmp) Then
                    U_ninki(i, k) = CInt(strTmp)
                End If


                '着順の読込

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                ' A numeric result goes to U_cyaku. Any other text goes to U_ziko instead, and
                ' U_cyaku keeps its earlier value.
                If IsNumeric(strTmp) Then
                    U_cyaku(i, k) = CInt(strTmp)
                Else
                    U_ziko(i, k) = strTmp
                End If

                'タイムの読込 
                '1'32:2  となっているので、1.32.2に再構成する

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                Dim lngpho As Integer '分の位置
                Dim lngpoi As Integer '秒の位置

                ' Time becomes seconds. With both ":" and ".", "1:32.5" gives 1*60 + 32 + 5/10 =
                ' 92.5. With only ".", the first two characters are the seconds, so "58.3" gives
                ' 58.3. Only one digit after "." is used, and text without "." leaves U_time
                ' unchanged.
                lngpho = InStr(1, strTmp, ":", CompareMethod.Binary)
                lngpoi = InStr(1, strTmp, ".", CompareMethod.Binary)

                If lngpoi > 0 Then
                    Dim dblho As Single
                    Dim dblim As Single
                    Dim dbldeci As Single


                    If lngpho > 0 Then
                        dblho = CSng(Mid(strTmp, 1, lngpho - 1))
                        dblim = CSng(Mid(strTmp, lngpho + 1, lngpoi - lngpho - 1))
                        dbldeci = CSng(Mid(strTmp, lngpoi + 1, 1))
                        U_time(i, k) = dblho * 60 + dblim + dbldeci / 10
                    Else
                        dblim = CSng(Mid(strTmp, 1, 2))
                        dbldeci = CSng(Mid(strTmp, lngpoi + 1, 1))
                        U_time(i, k) = dblim + dbldeci / 10
                    End If

                End If


                '着差の読込

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                If IsNumeric(strTmp) Then
                    U_cyakusa(i, k) = CSng(strTmp)
                End If
                '3F(道悪で上がりのかかる馬を洗い出す)の読込

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                If IsNumeric(strTmp) Then
                    U_3f(i, k) = CSng(strTmp)
                End If

                '馬体重の読込

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                If IsNumeric(strTmp) Then
                    U_taizyu(i, k) = CInt(strTmp)
                End If

                '騎手名の読込

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)
                Dim lngp As Integer
                Dim strName1 As String

                ' Only the text before "(" is kept as the name; a cell without "(" leaves U_kisyu
                ' unchanged.
                lngp = InStr(1, strTmp, "(", CompareMethod.Binary)
                If lngp > 0 Then
                    strName1 = Mid(strTmp, 1, lngp - 1)
                    U_kisyu(i, k) = strName1
                End If

                '負担重量の読込

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)

                If IsNumeric(strTmp) Then
                    U_hutan(i, k) = CSng(strTmp)
                End If

                '調教師名の読込

                lngStart = InStr(lngStart + 1, strHtml, "<td")
                lngStart = InStr(lngStart, strHtml, ">")
                lngEnd = InStr(lngStart, strHtml, "</td")
                strTmp = Mid(strHtml, lngStart + 1, lngEnd - lngStart - 1)

                strTmp = F_KillBlank(strTmp)
                U_cyoukyou(i, k) = strTmp

                'TRの初めまで


                lngStart = InStr(lngStart + 1, strHtml, "</tr")

            Next

' Both labels end a runner's iteration, so a failed download and a missing table reach the same
' status update, and the loop continues with the next runner.
rtn:
EXIT_PROC:
            frm00Main.StatusLabel1.Text = "指数分析中・・・"
            frm00Main.Refresh()

        Next

        On Error GoTo 0

        Return True


' A trapped error abandons all remaining runners, shows a message and returns False; runners
' parsed before the error keep their data.
Err_Renamed:
        On Error GoTo 0
        MsgBox("Error-ReadWeb-2")
        Return False

    End Function

    ''' <summary>
    ''' For each runner the page is downloaded, turned into the strMotoTxt grid by subHtmlChange,
    ''' and mapped into the U_ arrays by convertUma. The three steps must stay in this order because
    ''' each one reads the shared state the step before it writes.
    ''' </summary>
    Public Function readWebUma() As Boolean

        If booKanri = False Then
            On Error GoTo Err_Renamed
        End If

        Dim i As Integer

        For i = 1 To R_tousuu

            frm00Main.StatusLabel1.Text = "(" & i & "/" & R_tousuu & ")" & U_name(i) & "出走履歴の読込中"
            frm00Main.Refresh()

            Module39.GetHttpSSL("https://www2.keiba.go.jp/KeibaWeb/DataRoom/HorseMarkInfo?k_lineageLoginCode=" & U_url(i))

            subHtmlChange()

            convertUma(i)

            frm00Main.StatusLabel1.Text = "指数分析中・・・"
            frm00Main.Refresh()

        Next

        On Error GoTo 0

        Return True


Err_Renamed:
        On Error GoTo 0
        MsgBox("Error-ReadWeb-2")
        Return False

    End Function

    ''' <summary>
    ''' Turns strHtml into the strMotoTxt grid. Row i (1..600) holds the i-th table row, and column
    ''' j (1..60) holds that row's j-th cell with tags removed and ends trimmed; column 0 keeps the
    ''' raw row HTML.
    ''' </summary>
    Private Sub subHtmlChange()

        'データ限界
        ''LineMax
        ''ColumnMax

        Dim LineMax As Integer
        Dim ColumnMax As Integer

        Dim i As Integer
        Dim j As Integer

        Dim k As Integer
        Dim s1 As String
        Dim s2 As String

        Dim s3 As String
        Dim s4 As String

        Dim t As String
        Dim t2 As String
        Dim t3 As String

        Dim t4 As String

        Dim id As Integer
        Dim id2 As Integer
        Dim id3 As Integer
        Dim len1 As Integer
        Dim len2 As Integer

        ' Grid bounds: rows or cells beyond 600 rows or 60 columns are dropped.
        LineMax = 600 '　ﾃｰﾌﾞﾙ最大行数
        ColumnMax = 60


        'HTMLの解析情報を格納する配列をクリア'
        For i = 0 To LineMax
            For j = 0 To ColumnMax
                ' The whole grid is cleared first so cells left over from the previous runner's
                ' page cannot reach convertUma.
                strMotoTxt(i, j) = ""
            Next
        Next

        '不要な改行コード(正規表現)を除去する。 '
        strHtml = Replace(strHtml, vbCrLf, "")

        len2 = Len(strHtml)
        id = 1
        id2 = 1

        ' Splits on "</tr>" in either case. Each segment from the current position up to the tag
        ' becomes one row, and the scan resumes five characters later, just past the tag. Once no
        ' further tag is found, all remaining rows stay empty.
        For i = 1 To LineMax

            For k = id To len2
                t = Mid(strHtml, k, 5)
                If t = "</TR>" Or t = "</tr>" Then
                    id2 = k
                    If id2 > id Then
                        strMotoTxt(i, 0) = Mid(strHtml, id, id2 - id)
                        id = k + 5
                    End If
                    Exit For
                End If
            Next
        Next

        '改行および空の要素は無い物として処理を書く(解析)'

        For i = 1 To LineMax
            If strMotoTxt(i, 0) <> "" Then
                len1 = Len(strMotoTxt(i, 0))
                id = 1
                id2 = 1

                ' Splits each row on "</td>" in the same way. Each cell still holds its opening
                ' <td ...> tag and any inner markup, which the next pass removes. A "</td>"
                ' directly at the current position is passed over until a non-empty cell is found.
                For j = 1 To ColumnMax

                    For k = id To len1
                        t = Mid(strMotoTxt(i, 0), k, 5)
                        If t = "</TD>" Or t = "</td>" Then
                            id2 = k
                            If id2 > id Then
                                strMotoTxt(i, j) = Mid(strMotoTxt(i, 0), id, id2 - id)
                                id = k + 5
                                Exit For
                            End If
                        End If
                    Next
                Next

            End If
        Next

        '解析結果の出力"
        '各要素を解析''

        '各要素にTABを追加して出力"


        For i = 1 To LineMax
            ' Tag removal keeps the characters after every ">" up to the next "<" and joins them.
            ' For example, "<td><a href=x>AB</a>" becomes "AB". Entities such as "&nbsp;" are kept
            ' as literal text.
            For j = 1 To ColumnMax

                If strMotoTxt(i, j) <> "" Then

                    s1 = strMotoTxt(i, j)
                    strMotoTxt(i, j) = ""
                    len1 = Len(s1)
                    For k = 1 To len1
                        t = Mid(s1, k, 1)
                        If t = ">" Then
                            For id = 1 To len1
                                t = Mid(s1, k + id, 1)
                                If t = "<" Then
                                    Exit For
                                End If
                                strMotoTxt(i, j) = strMotoTxt(i, j) + t
                            Next
                        End If
                    Next
                End If
            Next
        Next

        'CRや前後に空白があるのでそれを取り除く'
        For i = 1 To LineMax
            For j = 1 To ColumnMax
                ' Trims whitespace left at the ends of a cell, such as line breaks that survived
                ' the CR+LF removal.
                If IsNothing(strMotoTxt(i, j)) = False Then
                    s1 = strMotoTxt(i, j).Trim()
                    strMotoTxt(i, j) = s1
                End If
            Next j
        Next i

    End Sub

    ''' <summary>
    ''' Maps the strMotoTxt rows below the 年月日 header into the U_ arrays for runner i, using fixed
    ''' column positions 1 to 20. The slot is intCount, not the row number, so dated rows are packed
    ''' into consecutive slots.
    ''' </summary>
    Private Sub convertUma(ByVal i As Integer)

        Dim lngYear As Integer
        '７日を超えていなければ、読込
        Dim intCount As Integer = 0

        Dim j As Integer = 1

        ' The header is searched for in rows 1 to 15 only; if none matches, lngYear stays 0 and
        ' reading starts from the first grid row.
        Do
            If strMotoTxt(j, 1) = "年月日" Then
                lngYear = j
                Exit Do
            End If

            j = j + 1

            If j > 15 Then Exit Do
        Loop

        Dim l As Integer
        Dim bunkatu As Integer
        Dim dday As Date

        dday = R_date.AddDays(-700)

        ' Rows are visited from the bottom of the grid (row 600) up to the row just under the
        ' header. Empty rows fail IsDate and are skipped, so only dated rows take a slot.
        For l = 600 - lngYear To 1 Step -1

            If IsDate(strMotoTxt(lngYear + l, 1)) = True Then

                If (CDate(strMotoTxt(lngYear + l, 1)) > R_date And
                    (CDate(strMotoTxt(lngYear + l, 1)) < dday)) And
                    intCount > 6 Then
                    Exit Sub
                End If

                ' A row dated exactly R_date sets intCount to 0, so its data lands in slot 0 and
                ' the rows after it restart at slot 1; every other dated row takes the next slot.
                ' Reading stops before slot lngMaxRireki is written; with lngMaxRireki = 5, for
                ' example, only slots up to 4 can be filled.
                If CDate(strMotoTxt(lngYear + l, 1)) = R_date Then
                    '今回年月日だった場合スキップ
                    intCount = 0
                Else
                    intCount = intCount + 1
                End If

                If intCount >= lngMaxRireki Then Exit Sub

                U_date(i, intCount) = CDate(strMotoTxt(lngYear + l, 1))

                If strMotoTxt(lngYear + l, 2) <> "" Then
                    ' A leading Ｊ keeps three characters. Otherwise the first three characters are
                    ' stripped of blanks and cut to two before classification, and a venue classed
                    ' as Ｊ gets the Ｊ prefix so that it matches the three-character form.
                    If UCase(Left(strMotoTxt(lngYear + l, 2), 1)) = "Ｊ" Then    '地方の表記変更
                        U_zyo(i, intCount) = Left(strMotoTxt(lngYear + l, 2), 3)
                        U_zyo02(i, intCount) = "Ｊ"
                    Else
                        U_zyo(i, intCount) = Left(strMotoTxt(lngYear + l, 2), 3)
                        U_zyo(i, intCount) = F_KillBlank(U_zyo(i, intCount))
                        U_zyo(i, intCount) = Left(U_zyo(i, intCount), 2)
                        U_zyo02(i, intCount) = F_Convert_chiiki(U_zyo(i, intCount))

                        If U_zyo02(i, intCount) = "Ｊ" Then
                            '２００１年以前の地方をＪ表記に変換
                            U_zyo(i, intCount) = "Ｊ" & U_zyo(i, intCount)
                        End If

                    End If
                End If

                If IsNumeric(strMotoTxt(lngYear + l, 3)) = True Then
                    ' Converting a string to Long with CType compiles because Option Strict is
                    ' Off; the IsNumeric checks keep it from raising on text.
                    U_rno(i, intCount) = CType(strMotoTxt(lngYear + l, 3), Long)
                End If

                If strMotoTxt(lngYear + l, 4) <> "" Then
                    U_rname(i, intCount) = strMotoTxt(lngYear + l, 4)
                End If

                If strMotoTxt(lngYear + l, 5) <> "" Then
                    U_kaku(i, intCount) = strMotoTxt(lngYear + l, 5)
                End If

                ' A plain number is taken as a non-turf distance. The "&nbsp;" and 芝 forms are
                ' handled below, and text that matches neither leaves U_kyori and U_siba
                ' unchanged.
                If strMotoTxt(lngYear + l, 6) <> "" Then
                    If IsNumeric(strMotoTxt(lngYear + l, 6)) Then
                        U_kyori(i, intCount) = CType(strMotoTxt(lngYear + l, 6), Long)
                        U_siba(i, intCount) = 0
                    Else
                        ' Tag stripping leaves "&nbsp;" as literal text. "&nbsp;1400" gives 1400
                        ' and "芝1600" gives 1600, each reading up to 4 digits. CType raises an
                        ' error if those characters are not numeric, and that error reaches
                        ' readWebUma's handler.
                        If Left(strMotoTxt(lngYear + l, 6), 6) = "&nbsp;" Then
                            '2016/6/21 急にダート表記になったので対応---------
                            U_kyori(i, intCount) = CType(Mid(strMotoTxt(lngYear + l, 6), 7, 4), Long)
                            U_siba(i, intCount) = 0
                        Else
                            If Left(strMotoTxt(lngYear + l, 6), 1) = "芝" Then
                                U_kyori(i, intCount) = CType(Mid(strMotoTxt(lngYear + l, 6), 2, 4), Long)
                                U_siba(i, intCount) = 1
                            End If
                        End If
                    End If
                End If

                If strMotoTxt(lngYear + l, 7) <> "" Then
                    U_tenki(i, intCount) = strMotoTxt(lngYear + l, 7)
                End If


                If strMotoTxt(lngYear + l, 8) <> "" Then
                    U_baba(i, intCount) = F_Convert_baba(Left(strMotoTxt(lngYear + l, 8), 1))
                End If

                ' Column 9 is never read. Columns 10 to 12 fill U_waku, U_no02 and U_ninki, and
                ' only U_ninki is reset to 0 when its text is not numeric.
                If IsNumeric(strMotoTxt(lngYear + l, 10)) = True Then
                    U_waku(i, intCount) = CType(strMotoTxt(lngYear + l, 10), Long)
                End If

                If IsNumeric(strMotoTxt(lngYear + l, 11)) = True Then
                    U_no02(i, intCount) = CType(strMotoTxt(lngYear + l, 11), Long)
                End If

                If IsNumeric(strMotoTxt(lngYear + l, 12)) = True Then
                    U_ninki(i, intCount) = CType(strMotoTxt(lngYear + l, 12), Long)
                Else
                    U_ninki(i, intCount) = 0
                End If

                ' Column 13 holds two numbers joined by "/": "3/12" gives U_cyaku 3 and U_tousuu
                ' 12, reading up to three characters after the slash. Without a slash, U_cyaku
                ' becomes 0 and U_tousuu is left as it was.
                If InStr(1, strMotoTxt(lngYear + l, 13), "/", CompareMethod.Binary) > 0 Then
                    U_cyaku(i, intCount) = CType(Val(Left(strMotoTxt(lngYear + l, 13), InStr(1, strMotoTxt(lngYear + l, 13), "/", CompareMethod.Binary) - 1)), Long)
                    U_tousuu(i, intCount) = CType(Mid(strMotoTxt(lngYear + l, 13), InStr(1, strMotoTxt(lngYear + l, 13), "/", CompareMethod.Binary) + 1, 3), Long)
                Else
                    U_cyaku(i, intCount) = 0
                End If

                Dim lngpho As Integer '分の位置
                Dim lngpoi As Integer '秒の位置

                ' In this path the ":" is required. "1:32.5" gives 92.5 seconds as above, while
                ' "58:3" with no "." is read as 58 + 3/10 = 58.3. Text without ":" stores 0.
                lngpho = InStr(1, strMotoTxt(lngYear + l, 14), ":", CompareMethod.Binary)
                lngpoi = InStr(1, strMotoTxt(lngYear + l, 14), ".", CompareMethod.Binary)

                If lngpho > 0 Then
                    Dim dblho As Single
                    Dim dblim As Single
                    Dim dbldeci As Single


                    If lngpoi > 0 Then
                        dblho = CSng(Mid(strMotoTxt(lngYear + l, 14), 1, lngpho - 1))
                        dblim = CSng(Mid(strMotoTxt(lngYear + l, 14), lngpho + 1, lngpoi - lngpho - 1))
                        dbldeci = CSng(Mid(strMotoTxt(lngYear + l, 14), lngpoi + 1, 1))
                        U_time(i, intCount) = dblho * 60 + dblim + dbldeci / 10
                    Else
                        dblim = CSng(Mid(strMotoTxt(lngYear + l, 14), 1, lngpho - 1))
                        dbldeci = CSng(Mid(strMotoTxt(lngYear + l, 14), lngpho + 1, 1))
                        U_time(i, intCount) = dblim + dbldeci / 10
                    End If

                Else
                    U_time(i, intCount) = 0
                End If

                ' A numeric margin goes to U_cyakusa; any other text is kept in U_ziko, which no
                ' other column sets in this path.
                If IsNumeric(strMotoTxt(lngYear + l, 15)) Then
                    U_cyakusa(i, intCount) = CSng(strMotoTxt(lngYear + l, 15))
                Else
                    U_ziko(i, intCount) = strMotoTxt(lngYear + l, 15)
                End If

                If IsNumeric(strMotoTxt(lngYear + l, 16)) Then
                    U_3f(i, intCount) = CSng(strMotoTxt(lngYear + l, 16))
                End If

                If IsNumeric(strMotoTxt(lngYear + l, 17)) Then
                    U_taizyu(i, intCount) = CType(strMotoTxt(lngYear + l, 17), Long)
                End If

                If strMotoTxt(lngYear + l, 18) <> "" Then
                    ' Only the first three characters of the cell are kept before blanks are
                    ' removed, so the stored name can be shorter than three characters.
                    U_kisyu(i, intCount) = Left(strMotoTxt(lngYear + l, 18), 3)
                    U_kisyu(i, intCount) = F_KillBlank(U_kisyu(i, intCount))
                End If

                If IsNumeric(strMotoTxt(lngYear + l, 19)) Then
                    U_hutan(i, intCount) = CSng(strMotoTxt(lngYear + l, 19))
                End If

                If strMotoTxt(lngYear + l, 20) <> "" Then
                    U_cyoukyou(i, intCount) = strMotoTxt(lngYear + l, 20)
                End If

                ' The race code joins the venue, the date as six yyMMdd digits, and the race
                ' number padded to two digits; race 7 adds "07" after the date digits.
                U_code(i, intCount) = U_zyo(i, intCount) & Format(U_date(i, intCount), "yyMMdd") & Format(U_rno(i, intCount), "00")

            End If

        Next


    End Sub

    ''' <summary>
    ''' For each runner's recent past races, looks up four values in T_Useiseki and stores them in
    ''' U_tuka(runner, 1..4, slot). The lookup key depends on the date stored in the database's
    ''' Version table.
    ''' </summary>
    Public Sub kakoFileRead()
        Dim strHead As String
        Dim strSql As String
        Dim rs1 As ADODB.Recordset

        Dim strcode As String

        rs1 = New Recordset

        ' Opens the results database on the shared connection dbCon01, which this routine closes
        ' at its end.
        ADO_dbOpen(1, strRaceResultFileName, "DB_PASSWORD")

        strSql = "SELECT * FROM Version"
        rs1.Open(strSql, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Dim dtVersionDate As Date

        ' Only the first Version record's date is read, and it selects the key format below.
        dtVersionDate = CDate(rs1.Fields("date").Value)

        rs1.Close()


        ' Databases dated before the fixed cutoff are searched by a two-character venue code plus
        ' horse name. Newer ones are searched by a code that keeps three characters for Ｊ venues,
        ' plus the horse number U_no02.
        If CDate("2020/2/13") > dtVersionDate Then

            For ii As Integer = 1 To R_tousuu

                frm00Main.StatusLabel1.Text = "過去レースデータの読込(" & ii & "/" & R_tousuu & ")"
                frm00Main.Refresh()

                ' Slots 0 through lngMaxRireki are checked. Only slots with a venue and a date
                ' within two years of today are looked up, so older races keep their existing
                ' U_tuka values.
                For jj As Integer = 0 To lngMaxRireki


                    If U_zyo(ii, jj) <> "" And Today.AddYears(-2) < CDate(U_date(ii, jj)) Then


                        ' This key always uses two venue characters, so a three-character Ｊ venue
                        ' loses its last character.
                        strcode = Mid(U_zyo(ii, jj), 1, 2) & Format(U_date(ii, jj), "yyMMdd") & Format(U_rno(ii, jj), "00")

                        ' Single quotes are doubled so that codes and names containing them stay
                        ' inside the SQL string literals.
                        strSql = "SELECT * FROM T_Useiseki WHERE R_code = '" & Replace(strcode, "'", "''") & "' AND U_name = '" & Replace(U_name(ii), "'", "''") & "'"

                        rs1.Open(strSql, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                        ' Only the current, first record of the result is copied; with no match,
                        ' U_tuka keeps its previous values.
                        If rs1.RecordCount > 0 Then
                            U_tuka(ii, 1, jj) = rs1.Fields("U_tuka01").Value
                            U_tuka(ii, 2, jj) = rs1.Fields("U_tuka02").Value
                            U_tuka(ii, 3, jj) = rs1.Fields("U_tuka03").Value
                            U_tuka(ii, 4, jj) = rs1.Fields("U_tuka04").Value
                        End If

                        ' Closing after each query lets the same Recordset object be reopened for
                        ' the next slot.
                        rs1.Close()

                    End If

                Next
            Next
        Else


            For ii As Integer = 1 To R_tousuu

                frm00Main.StatusLabel1.Text = "過去レースデータの読込(" & ii & "/" & R_tousuu & ")"
                frm00Main.Refresh()

                For jj As Integer = 0 To lngMaxRireki


                    If U_zyo(ii, jj) <> "" And Today.AddYears(-2) < CDate(U_date(ii, jj)) Then

                        If Mid(U_zyo(ii, jj), 1, 1) = "Ｊ" Then    '地方の表記変更
                            strcode = Mid(U_zyo(ii, jj), 1, 3) & Format(U_date(ii, jj), "yyMMdd") & Format(U_rno(ii, jj), "00")
                        Else
                            strcode = Mid(U_zyo(ii, jj), 1, 2) & Format(U_date(ii, jj), "yyMMdd") & Format(U_rno(ii, jj), "00")
                        End If

                        ' U_no02 is numeric and is placed in the SQL without quotes.
                        strSql = "SELECT * FROM T_Useiseki WHERE R_code = '" & Replace(strcode, "'", "''") & "' AND U_no = " & U_no02(ii, jj) & ""

                        rs1.Open(strSql, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                        If rs1.RecordCount > 0 Then
                            U_tuka(ii, 1, jj) = rs1.Fields("U_tuka01").Value
                            U_tuka(ii, 2, jj) = rs1.Fields("U_tuka02").Value
                            U_tuka(ii, 3, jj) = rs1.Fields("U_tuka03").Value
                            U_tuka(ii, 4, jj) = rs1.Fields("U_tuka04").Value
                        End If

                        rs1.Close()

                    End If

                Next
            Next

        End If


        ' Closes the connection opened by ADO_dbOpen; the Recordset was already closed after each
        ' query.
        dbCon01.Close()


    End Sub
End Module
End Namespace
