' Loads one race card from the Rakuten racing site for a venue, date and race number, and fills
' the module-wide race fields and per-horse arrays. funSyutuReadRakuten fetches the day's list
' page, takes a six-character ID from it, builds the race page URL, sets the race fields and
' fetches that page. convertSyutubaRakuten then walks strHtml with an InStr/Mid cursor that only
' moves forward. Both functions read strHtml after each GetHttpSSL call, so that call must leave
' the fetched page there.
Option Strict Off
Option Explicit On

Namespace NarTipsterGOLD
Module Module28
    '楽天競馬対応

    '過去出馬表縮小02_楽天
    Public Function funSyutuReadRakuten(ByVal tarZyo As String, ByVal tarDate As Date, ByVal tarRace As Integer) As Boolean
        Call setRedim(18, lngMaxRireki + 100)
        Dim aa As String = "https://keiba.rakuten.co.jp/race_card/list/RACEID/"
        aa += Format(tarDate, "yyyyMMdd")
        aa += "0000000000?l-id=top_headernavi_2nd_race_card"
        Call GetHttpSSL(aa)

        Dim bb As String = Format(tarDate, "yyyyMMdd") + F_Convert_zyocode(tarZyo.Trim)
        Dim i As Integer = InStr(strHtml, bb)
        ' The ID is the six characters that follow the first match of date plus venue code in the
        ' list page.
        Dim ID As String = Mid(strHtml, i + Len(bb), 6)

        aa = "https://keiba.rakuten.co.jp/race_card/list/RACEID/"
        aa += Format(tarDate, "yyyyMMdd")
        aa += F_Convert_zyocode(tarZyo.Trim)
        aa += ID
        ' The race number is padded to two digits, so race 3 becomes "03", after the date, venue
        ' code and ID.
        aa += Format(tarRace, "00")

        ' R_code uses the unpadded race number, so race 3 ends in "3", not "03".
        R_code = CStr(tarZyo + Format(tarDate, "yyyyMMdd") + CStr(tarRace))
        R_zyo = CStr(tarZyo)
        R_zyo02 = F_Convert_chiiki(R_zyo)
        R_no = CInt(tarRace)
        R_date = CDate(tarDate)

        ' The venue, date and race number start R_info; convertSyutubaRakuten appends the
        ' distance, start time and race name.
        R_info = R_zyo + Format(tarDate, "yyyy/M/d") + "第" + CStr(R_no) + "R "

        frm00Main.StatusLabel1.Text = "出走表読込中・・・"
        Call GetHttpSSL(aa)
        If convertSyutubaRakuten() = False Then
            Return False
        Else
            frm00Main.StatusLabel1.Text = "出走表読込完了"
            Return True
        End If
    End Function

    Private Function convertSyutubaRakuten() As Boolean
        ' Errors go to err only when booKanri is False; there the function shows a message and
        ' returns the default False.
        If booKanri = False Then On Error GoTo err
        Dim iFrom As Integer

        iFrom = 1
        Dim tmp As String


        '★出馬表から、データ収集

        'レース名、条件等
        Dim i As Integer = InStr(iFrom, strHtml, "trackState")
        ' With no "trackState" marker the page is not treated as a race card.
        If i = 0 Then Return False

        i = InStr(i, strHtml, "distance")
        i = InStr(i, strHtml, ">")
        Dim j As Integer = InStr(i, strHtml, "<")
        tmp = Mid(strHtml, i + 1, j - i - 1)
        tmp = F_KillBlank(tmp)
        R_info = R_info & tmp & " "

        If Mid(tmp, 1, 1) = "芝" Then
            R_siba = 1
        Else
            R_siba = 0
        End If

        ' For "芝1600m(右)" the "(" is at 7, so Mid(tmp,2,4) gives "1600"; without brackets the
        ' first and last characters are dropped. One surface character and one unit character are
        ' assumed.
        If InStr(tmp, "(") > 0 Then
            tmp = Mid(tmp, 2, InStr(tmp, "(") - 3)
        Else
            tmp = Mid(tmp, 2, Len(tmp) - 2)
        End If
        R_kyori = CInt(tmp)

        i = InStr(i, strHtml, "発走時刻")
        i = InStr(i, strHtml, "d>")
        j = InStr(i, strHtml, "</d")
        tmp = Mid(strHtml, i + 2, j - i - 2)
        R_info = R_info & "発走時刻" & tmp & " "

        i = InStr(i, strHtml, "<h2>")
        j = InStr(i, strHtml, "</h2>")
        tmp = Mid(strHtml, i + 4, j - i - 4)
        tmp = F_KillBlank(tmp)
        R_name = tmp

        i = InStr(i, strHtml, "<li>")
        j = InStr(i, strHtml, "</li>")
        tmp = Mid(strHtml, i + 4, j - i - 4)
        tmp = F_KillBlank(tmp)
        R_name = R_name & ":" & tmp
        R_info = R_info & R_name & " "


        '出走馬　データ　COLLECT
        i = InStr(i, strHtml, "tbody class=""raceCard""")

        '頭数数え
        iFrom = i
        Dim k As Integer, L As Integer

        ' Each search starts 10 characters past the last match, so every "number" cell is counted
        ' once, up to 18.
        For k = 1 To 18
            i = InStr(i + 10, strHtml, """number""")
            If i > 0 Then
                R_tousuu = k
            Else
                Exit For
            End If
        Next

        i = iFrom
        For k = 1 To R_tousuu
            i = InStr(i, strHtml, """number""")

            ' A "position" cell is looked for from 100 characters before the number cell. If none
            ' is found, or it lies after that cell, the horse takes the frame number of the row
            ' before.
            L = InStr(i - 100, strHtml, """position""")
            If i - L < 0 Or L = 0 Then
                U_waku(k, 0) = U_waku(k - 1, 0)
            Else
                i = InStr(L, strHtml, ">")
                j = InStr(i, strHtml, "<")
                tmp = Mid(strHtml, i + 1, j - i - 1)
                tmp = F_KillBlank(tmp)
                U_waku(k, 0) = CInt(tmp)
            End If


            i = InStr(i, strHtml, "HORSEID/")
            j = InStr(i, strHtml, """")
            ' "HORSEID/" is 8 characters long, so tmp is the ID up to the closing quote.
            tmp = Mid(strHtml, i + 8, j - i - 8)
            U_url(k) = "https://keiba.rakuten.co.jp/horse_detail/detail/HORSEID/" & tmp

            i = InStr(i, strHtml, ">")
            j = InStr(i, strHtml, "<")
            tmp = Mid(strHtml, i + 1, j - i - 1)
            tmp = F_KillBlank(tmp)
            U_name(k) = tmp

            i = InStr(i, strHtml, "profile")
            i = InStr(i, strHtml, ">")
            j = InStr(i, strHtml, "<")
            tmp = Mid(strHtml, i + 1, j - i - 1)
            tmp = F_KillBlank(tmp)
            ' The three tag texts after "profile" fill U_seirei, U_hada and U_hutan in page order;
            ' the third must convert with CSng.
            U_seirei(k) = CStr(tmp)

            i = InStr(j, strHtml, ">")
            j = InStr(i, strHtml, "<")
            tmp = Mid(strHtml, i + 1, j - i - 1)
            tmp = F_KillBlank(tmp)
            U_hada(k) = tmp

            i = InStr(j, strHtml, ">")
            j = InStr(i, strHtml, "<")
            tmp = Mid(strHtml, i + 1, j - i - 1)
            tmp = F_KillBlank(tmp)
            U_hutan(k, 0) = CSng(tmp)

            i = InStr(j, strHtml, "JOCKEYID/")
            i = InStr(i, strHtml, ">")
            j = InStr(i, strHtml, "<")
            tmp = Mid(strHtml, i + 1, j - i - 1)
            tmp = F_KillBlank(tmp)
            U_kisyu(k, 0) = tmp

            i = InStr(j, strHtml, "weightDistance")
            i = InStr(i, strHtml, ">")
            j = InStr(i, strHtml, "<")
            tmp = Mid(strHtml, i + 1, j - i - 1)
            tmp = F_KillBlank(tmp)

            ' A weight that is not numeric leaves U_taizyu unchanged.
            If IsNumeric(tmp) Then
                U_taizyu(k, 0) = CInt(tmp)
            End If

            ' Column 0 holds this race, so each horse gets a copy of the race's date, distance,
            ' venue and number.
            U_date(k, 0) = R_date
            U_kyori(k, 0) = R_kyori
            U_zyo(k, 0) = R_zyo
            U_rno(k, 0) = R_no
        Next k


        convertSyutubaRakuten = True
        On Error GoTo 0
        Exit Function

err:
        On Error GoTo 0
        MsgBox("Rdata読込みエラー(err-AA04)")

    End Function


End Module
End Namespace
