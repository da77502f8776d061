' Builds the race-card address for one race on the Rakuten keiba site, downloads it through
' GetHttpSSL into the shared strHtml buffer, and parses it into the module-level race fields (R_*)
' and per-horse arrays (U_*). The public entry point first downloads the day's list page only to
' find a six-character code that completes the race URL, sets the race-level globals, then
' downloads the race page and calls the private parser. Parsing is a chain of InStr/Mid scans that
' move forward through strHtml, so each field is located relative to the previous one and the page
' layout order matters.
Option Compare Text

Namespace WindowsApplication1
Module Module28
    Public Function funSyutuReadRakuten(ByVal tarZyo As String, ByVal tarDate As Date, ByVal tarRace As Integer) As Boolean
        setRedim(18, lngMaxRireki)

        Dim pos As Integer
        Dim zyoCode As String
        Dim StrTBodyUrl = "https://keiba.rakuten.co.jp/race_card/list/RACEID/"
        StrTBodyUrl &= Format(tarDate, "yyyyMMdd")
        StrTBodyUrl &= "0000000000?l-id=top_headernavi_2nd_race_card" '20150829追加

        ' The day's list page is fetched first; the venue's six-character code is read from it
        ' just after the date plus converted venue code.
        GetHttpSSL(StrTBodyUrl)

        zyoCode = Format(tarDate, "yyyyMMdd") & F_Convert_zyocode(tarZyo.Trim)
        pos = InStr(strHtml, zyoCode, vbTextCompare)
        If pos = 0 Then
            funSyutuReadRakuten = False
            Exit Function
        End If
        ' For example, if the key ends at the end of position 500, the code is the six characters
        ' that follow it.
        Dim sCode As String = Mid(strHtml, pos + Len(zyoCode), 6)

        StrTBodyUrl = "https://keiba.rakuten.co.jp/race_card/list/RACEID/"
        StrTBodyUrl &= Format(tarDate, "yyyyMMdd")
        StrTBodyUrl &= F_Convert_zyocode(tarZyo.Trim)
        StrTBodyUrl &= sCode
        ' The race number is padded to two digits here, so race 5 becomes "05", while R_code below
        ' uses it unpadded.
        StrTBodyUrl &= Format(tarRace, "00")

        R_code = tarZyo & Format(tarDate, "yyyyMMdd") & tarRace
        R_zyo = tarZyo
        R_zyo02 = F_Convert_chiiki(R_zyo)
        R_no = tarRace
        R_date = tarDate
        R_info = R_zyo & Format(tarDate, "yyyy/M/d") & "第" & R_no & "R "

        frm00Main.StatusLabel1.Text = "出走表読込中・・・"

        GetHttpSSL(StrTBodyUrl)

        ' When parsing fails or the error handler runs, the function returns False and the success
        ' status text is not set.
        If (convertSyutubaRakuten() = False) Then
            funSyutuReadRakuten = False
        Else
            frm00Main.StatusLabel1.Text = "出走表読込完了"
            funSyutuReadRakuten = True
        End If
    End Function
    Private Function convertSyutubaRakuten() As Boolean
        ' With booKanri set, no handler is installed, so parse errors are raised to the caller
        ' instead of showing the message box.
        If Not booKanri Then
            On Error GoTo Err_Part
        End If
        Dim work As String
        Dim sPos As Integer
        Dim iPos As Integer
        Dim pos02 As Integer

        'レース情報取得
        '距離
        sPos = 1
        iPos = InStr(sPos, strHtml, "trackState", vbTextCompare)

        If (iPos = 0) Then
            convertSyutubaRakuten = False
            Exit Function
        End If

        iPos = InStr(iPos, strHtml, "distance", vbTextCompare)
        iPos = InStr(iPos, strHtml, ">", vbTextCompare)
        pos02 = InStr(iPos, strHtml, "<", vbTextCompare)
        ' The text between the next ">" and "<" after "distance" holds the surface and distance,
        ' e.g. "芝1600m".
        work = Mid(strHtml, iPos + 1, pos02 - iPos - 1)
        work = F_KillBlank(work)
        R_info = R_info & work & " "
        If Mid(work, 1, 1) = "芝" Then
            R_siba = 1
        Else
            R_siba = 0
        End If
        ' Dropping the first and last characters leaves the number: "芝1600m" gives "1600", so
        ' R_kyori is 1600.
        work = Mid(work, 2, Len(work) - 2)
        R_kyori = CInt(work)

        '時間
        iPos = InStr(iPos, strHtml, "発走時刻", vbTextCompare)
        iPos = InStr(iPos, strHtml, "d>", vbTextCompare)
        pos02 = InStr(iPos, strHtml, "</d", vbTextCompare)
        ' The start time is the text between "d>" and the next "</d".
        work = Mid(strHtml, iPos + 2, pos02 - iPos - 2)
        R_info = R_info & "発走時刻" & work & " "

        'レース名
        iPos = InStr(iPos, strHtml, "<h2>", vbTextCompare)
        pos02 = InStr(iPos, strHtml, "</h2>", vbTextCompare)
        work = Mid(strHtml, iPos + 4, pos02 - iPos - 4)
        work = F_KillBlank(work)
        R_name = work

        ' The first list item after the h2 is appended to the name after a colon.
        iPos = InStr(iPos, strHtml, "<li>", vbTextCompare)
        pos02 = InStr(iPos, strHtml, "</li>", vbTextCompare)
        work = Mid(strHtml, iPos + 4, pos02 - iPos - 4)
        work = F_KillBlank(work)
        R_name = R_name & ":" & work

        R_info = R_info & R_name & " "

        '頭数
        iPos = InStr(iPos, strHtml, "tbody class=""raceCard""", vbTextCompare)

        Dim posTou As Integer = iPos
        ' Counts up to 18 "number" markers after the race-card table, and each search starts 10
        ' characters past the previous hit. R_tousuu ends as the index of the last marker found.
        For i As Integer = 1 To 18 Step 1
            iPos = InStr(iPos + 10, strHtml, """number""", vbTextCompare)
            If iPos <= 0 Then
                Exit For
            End If
            R_tousuu = i
        Next

        iPos = posTou

        For i As Integer = 1 To R_tousuu Step 1
            Dim pWaku As Integer
            iPos = InStr(iPos, strHtml, """number""", vbTextCompare)

            ' Looks up to 100 characters before the horse number for a frame cell. If none is
            ' found, or the one found lies after the number, the horse shares the previous horse's
            ' frame.
            pWaku = InStr(iPos - 100, strHtml, """position""", vbTextCompare)

            If ((iPos - pWaku) < 0) Or (pWaku = 0) Then
                U_waku(i, 0) = U_waku(i - 1, 0) '枠
            Else
                iPos = InStr(pWaku, strHtml, ">", vbTextCompare)
                pos02 = InStr(iPos, strHtml, "<", vbTextCompare)
                work = Mid(strHtml, iPos + 1, pos02 - iPos - 1)
                work = F_KillBlank(work)
                U_waku(i, 0) = CInt(work) '枠
            End If

            '馬名url
            iPos = InStr(iPos, strHtml, "HORSEID/", vbTextCompare)
            ' The horse ID runs from after "HORSEID/" up to the closing quote and is turned into a
            ' detail-page URL.
            pos02 = InStr(iPos, strHtml, """", vbTextCompare)
            work = Mid(strHtml, iPos + 8, pos02 - iPos - 8)
            U_url(i) = "https://keiba.rakuten.co.jp/horse_detail/detail/HORSEID/" & work

            '馬名
            iPos = InStr(iPos, strHtml, ">", vbTextCompare)
            pos02 = InStr(iPos, strHtml, "<", vbTextCompare)
            work = Mid(strHtml, iPos + 1, pos02 - iPos - 1)
            work = F_KillBlank(work)
            U_name(i) = work

            '性齢
            iPos = InStr(iPos, strHtml, "profile", vbTextCompare)
            iPos = InStr(iPos, strHtml, ">", vbTextCompare)
            pos02 = InStr(iPos, strHtml, "<", vbTextCompare)
            work = Mid(strHtml, iPos + 1, pos02 - iPos - 1)
            work = F_KillBlank(work)
            U_seirei(i) = work

            '毛色
            iPos = InStr(pos02, strHtml, ">", vbTextCompare)
            pos02 = InStr(iPos, strHtml, "<", vbTextCompare)
            work = Mid(strHtml, iPos + 1, pos02 - iPos - 1)
            work = F_KillBlank(work)
            U_hada(i) = work

            '斤量
            iPos = InStr(pos02, strHtml, ">", vbTextCompare)
            pos02 = InStr(iPos, strHtml, "<", vbTextCompare)
            work = Mid(strHtml, iPos + 1, pos02 - iPos - 1)
            work = F_KillBlank(work)
            U_hutan(i, 0) = CSng(work)

            '騎手
            iPos = InStr(pos02, strHtml, "JOCKEYID/", vbTextCompare)
            iPos = InStr(iPos, strHtml, ">", vbTextCompare)
            pos02 = InStr(iPos, strHtml, "<", vbTextCompare)
            work = Mid(strHtml, iPos + 1, pos02 - iPos - 1)
            work = F_KillBlank(work)
            U_kisyu(i, 0) = work

            '体重
            iPos = InStr(pos02, strHtml, "weightDistance", vbTextCompare)
            iPos = InStr(iPos, strHtml, ">", vbTextCompare)
            pos02 = InStr(iPos, strHtml, "<", vbTextCompare)
            work = Mid(strHtml, iPos + 1, pos02 - iPos - 1)
            work = F_KillBlank(work)
            ' A non-numeric body weight leaves the existing array value unchanged.
            If IsNumeric(work) Then
                U_taizyu(i, 0) = CInt(work)
            End If

            ' Column 0 of each per-horse history array holds this race's date, distance, venue and
            ' race number.
            U_date(i, 0) = R_date
            U_kyori(i, 0) = R_kyori
            U_zyo(i, 0) = R_zyo
            U_rno(i, 0) = R_no


        Next i


        convertSyutubaRakuten = True
        On Error GoTo 0
        Exit Function
' The message is shown and the function returns its default value of False.
Err_Part:
        On Error GoTo 0
        MsgBox("Rdata読込みエラー(err-AA04)")
        Exit Function
    End Function
End Module
End Namespace
