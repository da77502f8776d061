' Fetches each listed horse's page, parses its race-history table, and fills per-horse, per-race
' module arrays indexed (horse i, race K) for later analysis. readWebUmaRakuten walks horses 1 to
' R_tousuu, updating the main form's status label, calling GetHttpSSL on U_url(i) and then
' convertUmaRakuten(i), which reads the page from the shared strHtml. That order matters: the
' parser uses whatever strHtml holds when it runs. Parsing is plain string scanning: count the
' table rows, then step cell by cell, moving a cursor past each "<td" and its ">" and taking the
' text up to the next "<".
Imports System.Data.SqlClient
Imports System.Environment
Imports System.Math
Imports System.Threading.Thread

Namespace NarTipsterGOLD
Module Module38

    ''' <summary>
    ''' Returns True once every horse has been processed, or False if an error reached the handler.
    ''' Arrays already filled for earlier horses are kept either way.
    ''' </summary>
    Public Function readWebUmaRakuten() As Boolean
        ' When booKanri is True, no local handler is installed, so a runtime error is raised to
        ' the caller instead of producing the message box and False.
        If booKanri = True Then
        Else
            On Error GoTo Err_Renamed
        End If

        Dim i As Integer
        ' i is the horse index shared by U_name, U_url and the first dimension of every U_ history
        ' array that convertUmaRakuten fills.
        For i = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "(" & CStr(i) & "/" & CStr(R_tousuu) & ")" & U_name(i) & "出走履歴の読込中"
            ' Refresh repaints the form right away, so the progress label updates while this loop
            ' keeps the UI thread busy.
            frm00Main.Refresh()

            GetHttpSSL(U_url(i))
            Dim TT As String
            TT = strHtml
            ' Must run after GetHttpSSL, because convertUmaRakuten parses the page through strHtml
            ' rather than through a parameter.
            Call convertUmaRakuten(i)

            '終了時---------------------------------------------------------------
            frm00Main.StatusLabel1.Text = "指数分析中・・・"
            frm00Main.Refresh()
        Next i

        On Error GoTo 0
        Return True

' Any error in any horse's fetch or parse stops the whole loop here, and the remaining horses are
' not read.
Err_Renamed:
        On Error GoTo 0
        MsgBox("Error-ReadWeb-2")
        Return False
    End Function
    ''' <summary>
    ''' Fills row K of each U_ array for horse i from the horseHistory table in strHtml. K runs from
    ''' 1 to the number of table rows. A field whose text fails its numeric or date check is not
    ''' written and keeps its earlier value.
    ''' </summary>
    Private Sub convertUmaRakuten(ByVal i As Integer)
        Dim Kyu As String, KyuT As Date, si As Integer, s As Integer, K As Integer, t As Integer, TTh As String, TTzyo As String
        Dim Nyu_Date As Date, Nyu_Zyo As String, Nyu_Rno As Integer, nyu_R_name As String
        Dim Nyu_siba As Integer, Nyu_kyori As Integer, Nyu_kyo As String, Nyu_hutan As Integer, Nyu_baba As Integer, Nyu_no02 As Integer

        Dim Nyu_ninki As Integer, Nyu_cyaku As Integer, Nyu_tousuu As Integer, Nyu_Time As Single, Nyu_cyakusa As Single, Nyu_3f As Single, Nyu_taizyu, Nyu_kisyu As String
        Dim Nyu_code As String, TBcode As String

        Dim strINSERT As String
        Dim TestStr As String, temp01 As Integer

        '出走履歴読込みループ
        temp01 = 1
        ' With no horseHistory table on the page, the sub exits and leaves all of horse i's
        ' history entries unchanged.
        temp01 = InStr(temp01, strHtml, "<tbody class=""horseHistory", CompareMethod.Binary)
        If temp01 = 0 Then
            Exit Sub
        End If
        ' t marks the end of the table, so any row end found past it lies outside the history.
        t = InStr(temp01, strHtml, "</tbody>", CompareMethod.Binary)

        ' Counts rows by jumping from one "</tr>" to the next. With three rows, the fourth search
        ' lands past t, which gives s = 3.
        For si = 1 To 500
            temp01 = InStr(temp01 + 10, strHtml, "</tr>", CompareMethod.Binary)
            If temp01 > t Then
                s = si - 1
                Exit For
            End If
        Next si
        ' Moves the cursor back to the table start, since the counting loop left it past the
        ' table.
        temp01 = InStr(1, strHtml, "<tbody class=""horseHistory", CompareMethod.Binary)

        '出力内容読込み
        For K = 1 To s

            '開催日（U_date())-----------------------------------------------------
            'ポインタを最初に
            temp01 = InStr(temp01 + 1, strHtml, "<tr", CompareMethod.Binary)
            ' temp01 now points at the row's first cell, which holds the race date.
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)

            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)

            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            ' Takes the text between ">" and the next "<". If ">" is at 100 and "<" is at 111,
            ' this reads 10 characters, positions 101 to 110.
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            If IsDate(TestStr) Then
                U_date(i, K) = CDate(TestStr)
            End If

            '開催地-----------------------------------------------------
            '最初の>をポイント
            temp01 = InStr(t, strHtml, "<td", CompareMethod.Binary)
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)

            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            ' A venue starting with the full-width "Ｊ" keeps three characters and is classed "Ｊ".
            ' Any other venue keeps two characters, and F_Convert_chiiki supplies its class.
            If Mid$(TestStr, 1, 1) = "Ｊ" Then
                U_zyo(i, K) = Mid$(TestStr, 1, 3)
                U_zyo02(i, K) = "Ｊ"
            Else
                U_zyo(i, K) = Mid$(TestStr, 1, 2)
                U_zyo02(i, K) = F_Convert_chiiki(U_zyo(i, K))
            End If



            '開催R-----------------------------------------------------
            '最初の>をポイント
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)

            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            If IsNumeric(TestStr) = True Then
                U_rno(i, K) = CInt(TestStr)
            End If

            'レース名　重賞アリ----------------------------------------------
            '最初の>をポイント
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            ' A "/RACEID/" link counts only if it comes before this cell's closing "</td". Then
            ' the name is the link text. Otherwise the name is read after "<span>", and the offset
            ' 6 is that tag's length.
            If InStr(temp01 + 1, strHtml, "</td", CompareMethod.Binary) > InStr(temp01 + 1, strHtml, "/RACEID/", CompareMethod.Binary) And InStr(temp01 + 1, strHtml, "/RACEID/", CompareMethod.Binary) <> 0 Then
                temp01 = InStr(temp01 + 1, strHtml, "/RACEID/", CompareMethod.Binary)
                temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)

                '最初の<までを抽出
                t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
                TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
                TestStr = F_KillBlank(TestStr)
                U_rname(i, K) = TestStr

            Else

                '最初の>をポイント
                temp01 = InStr(temp01, strHtml, "<span>", CompareMethod.Binary)


                '最初の<までを抽出
                t = InStr(temp01 + 6, strHtml, "<", CompareMethod.Binary)
                TestStr = Mid$(strHtml, temp01 + 6, t - temp01 - 6)
                TestStr = F_KillBlank(TestStr)
                U_rname(i, K) = TestStr

            End If

            '芝１６００  m（U_turn(i,k))--------------------------------------
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)
            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            ' Any surface other than a leading "芝" is stored as 0.
            If Mid$(TestStr, 1, 1) = "芝" Then
                U_siba(i, K) = 1 '芝
            Else : U_siba(i, K) = 0 '芝ではないダ
            End If

            ' Reads up to five characters after the surface mark. "ダ1400" gives 1400. If that span
            ' is not purely numeric, U_kyori is left unchanged.
            If IsNumeric(Mid$(TestStr, 2, 5)) = True Then
                U_kyori(i, K) = CInt(Mid$(TestStr, 2, 5))
            End If

            '馬場-----------------------------------------------------
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)
            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            ' Only the first character of the track-condition text goes to F_Convert_baba.
            U_baba(i, K) = F_Convert_baba(Mid$(TestStr, 1, 1))

            '頭数------------------------------------------------------
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)
            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            If IsNumeric(TestStr) = True Then
                U_no02(i, K) = CInt(TestStr)
            End If

            '人気-----------------------------------------------------
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)
            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            If IsNumeric(TestStr) = True Then
                U_ninki(i, K) = CInt(TestStr)
            End If


            '着順-----------------------------------------------------
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)
            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)

            ' The cell holds finish and field size around a slash. "3/12" sets U_cyaku = 3 and
            ' U_tousuu = 12, reading at most three characters after the slash. With no slash,
            ' neither is set.
            If InStr(1, TestStr, "/", CompareMethod.Binary) > 0 Then
                If IsNumeric(Left(TestStr, InStr(1, TestStr, "/", CompareMethod.Binary) - 1)) = True Then
                    U_cyaku(i, K) = CLng(Left(TestStr, InStr(1, TestStr, "/", CompareMethod.Binary) - 1))
                End If
                If IsNumeric(Mid$(TestStr, InStr(1, TestStr, "/", CompareMethod.Binary) + 1, 3)) = True Then
                    U_tousuu(i, K) = CLng(Mid$(TestStr, InStr(1, TestStr, "/", CompareMethod.Binary) + 1, 3))
                End If
            End If

            'タイム-----------------------------------------------------
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)
            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            Dim M, B, C As Integer
            ' M is the minutes separator and B the decimal point. Both are 0 when absent, and with
            ' no "." the time is not stored.
            M = InStr(1, TestStr, ":", CompareMethod.Binary)
            B = InStr(1, TestStr, ".", CompareMethod.Binary)
            If B > 0 Then
                Dim Fun1, Byou1, Byou2 As Single
                If M > 0 Then

                    Fun1 = CSng(Mid(TestStr, 1, M - 1))
                    Byou1 = CSng(Mid(TestStr, M + 1, B - M - 1))
                    Byou2 = CSng(Mid(TestStr, B + 1, 1))
                    ' "1:23.4" gives M = 2 and B = 5, so 1*60 + 23 + 4/10 = 83.4 seconds. Only the
                    ' first digit after the point is used.
                    U_time(i, K) = Fun1 * 60 + Byou1 + Byou2 / 10
                Else
                    ' With no colon, seconds are taken from the first two characters, so "58.7"
                    ' gives 58 + 0.7 = 58.7.
                    Byou1 = CSng(Mid(TestStr, 1, 2))
                    Byou2 = CSng(Mid(TestStr, B + 1, 1))
                    U_time(i, K) = Byou1 + Byou2 / 10
                End If
            End If

            '差-----------------------------------------------------
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)
            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            ' A non-numeric margin, such as a text marker, leaves U_cyakusa unchanged.
            If IsNumeric(TestStr) = True Then
                U_cyakusa(i, K) = CSng(TestStr)
            End If

            '3f-----------------------------------------------------
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)
            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            If IsNumeric(TestStr) = True Then
                U_3f(i, K) = CSng(TestStr)
            End If

            '体重-----------------------------------------------------
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)
            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            ' Weight is stored only when the whole cleaned cell is numeric. A cell that also holds
            ' a change figure is skipped.
            If IsNumeric(TestStr) = True Then
                U_taizyu(i, K) = CInt(TestStr)
            End If
            '騎手-----------------------------------------------------
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)

            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            ' The jockey cell is stored as cleaned text with no check, so an empty cell stores an
            ' empty string.
            U_kisyu(i, K) = TestStr

            '斤量-----------------------------------------------------
            temp01 = InStr(temp01 + 1, strHtml, "<td", CompareMethod.Binary)
            '最初の>をポイント
            temp01 = InStr(temp01, strHtml, ">", CompareMethod.Binary)

            '最初の<までを抽出
            t = InStr(temp01, strHtml, "<", CompareMethod.Binary)
            TestStr = Mid$(strHtml, temp01 + 1, t - temp01 - 1)
            TestStr = F_KillBlank(TestStr)
            If IsNumeric(TestStr) = True Then
                ' The weight carried is the last cell read in a row. The race key built next joins
                ' the venue text, the date as yyMMdd and the race number padded to two digits.
                U_hutan(i, K) = CSng(TestStr)
            End If


            '--------------------------------------
            U_code(i, K) = U_zyo(i, K) & Format(U_date(i, K), "yyMMdd") & Format(U_rno(i, K), "00")

        Next
    End Sub

End Module
End Namespace
