' Computes, for each entry 1..R_tousuu of the current race, a chain of derived indices from that
' entry's past records (the U_* arrays), then ranks entries and writes sirusi symbols.
' subYosouNew02 drives everything: per entry it fills spAve, U_sisuu02, corSisuu, spMax,
' anaSisuu01 and spMax02, then anaSisuu02 and anaSisuu03. Once all entries are done, weights read
' from table T_tekisei combine the tekisei* factors into anaSisuuLast and anaSisuuLastAna. Two
' top-seven rankings built from these are merged into Zyuni. Module fields such as tarNo, omomi,
' omomiAna and the zyuni tables are shared between steps, so the call order in subYosouNew02
' matters.
Option Strict Off
Option Explicit On
Imports ADODB
Namespace NarTipsterGOLD
Module Module36
    ''' <summary>
    ''' Shared loop index over entries. subYosouNew02, pSisuuLastAna, pSisuuLastHonhei and
    ''' pCalSirusiHonmei use it as their For variable, while the per-entry helpers take a tarNo
    ''' parameter that hides it.
    ''' </summary>
    Dim tarNo As Integer
    Dim tarZyo As String
    Dim omomiTenkai, omomiKyoriEnTan, omomiWaku, omomiKisyu, omomiZyo, omomiBaba, omomiTaizyu, omomiKankaku As Single
    Dim hoseiTekiseiTenkai(), hoseiTekiseiKyoriEnTan(), hoseiTekiseiWaku(), hoseiTekiseiKisyu(), hoseiTekiseiZyo(), hoseiTekiseiBaba(), hoseiTekiseiTaizyu(), hoseiTekiseiKankaku() As Single
    Dim miniSisuu As Single = 30 'テンプレ平均指数
    Dim miniSisuuRitu As Single = 0.2 'テンプレ平均指数率
    ''' <summary>
    ''' Scale that turns fractional deductions into index points: a rate of 0.05 costs 0.05 × 40 = 2
    ''' points, 0.1 costs 4 and 0.07 costs 2.8.
    ''' </summary>
    Dim kakerituBaseSisuu As Single = 40
    Dim tekiseiOmomi(5) As Single
    ''' <summary>
    ''' KikanKakeritu holds each entry's rest-length rate, set in calanaSisuu01/calanaSisuu01Jra and
    ''' shown in the check grid. omomi and omomiAna hold ten weights (indices 0–9) loaded by
    ''' pSisuuLastHonhei and pSisuuLastAna: 0–7 weight the factors, 8 is the clamp limit and 9 is
    ''' the points per unit of the combined factor.
    ''' </summary>
    Dim WakuKakeritu(18), KikanKakeritu(18), omomi(10), omomiAna(10) As Single
    ''' <summary>
    ''' zyuniHonmei and zyuniAna are top-seven tables. Row 0 is unused, and rows 1–7 hold the entry
    ''' number in column 0 and its value in column 1; -100 marks an empty slot.
    ''' </summary>
    Dim zyuniHonmei(7, 1), zyuniAna(7, 1), sikiiSougou, baseSisuu As Single
    Dim strSQL As String
    ''' <summary>
    ''' dbRs is shared by both weight loaders, so each must Close it before the other opens it
    ''' again.
    ''' </summary>
    Dim dbRs As ADODB.Recordset = New ADODB.Recordset
    Dim dbRs01 As ADODB.Recordset = New ADODB.Recordset
    Dim dbRs02 As ADODB.Recordset = New ADODB.Recordset
    Dim dbRs03 As ADODB.Recordset = New ADODB.Recordset
    ''' <summary>
    ''' Per-entry arrays sized for up to 18 entries. anaSisuuLastAna keeps the second final value;
    ''' the hosei* arrays hold each factor after weighting and are overwritten by both weight
    ''' loaders.
    ''' </summary>
    Dim anaSisuuLastAna(18), hoseitenkai(18), hoseikyori(18), hoseiwaku(18), hoseikisyu(18), hoseizyo(18), hoseibaba(18), hoseitaizyu(18), hoseikankaku(18) As Single
    ''' <summary>
    ''' Main entry point. The per-entry steps must run in this order because each reads what the one
    ''' before wrote: calSpAve gives spAve (the floor used in the cor step), calSisuu02 fills
    ''' U_sisuu02, the cor step gives the corSisuu(,0) that anaSisuu01 starts from, and calspMax02
    ''' gives the spMax02 used just below. The steps after the loop need every entry finished first.
    ''' </summary>
    Public Sub subYosouNew02()
        For tarNo = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "予想中・・・" & tarNo
            ' Refresh repaints the form so the status text shows progress while this loop keeps
            ' the UI thread busy.
            frm00Main.Refresh()
            Dim hutanHosei As Single
            ' The first character of the venue code selects the variant. Codes starting with the
            ' full-width Ｊ use the Jra versions of the cor and ana01 steps, which have other venue
            ' groups, distance grades and rest thresholds.
            Select Case Mid(R_zyo, 1, 1)
                Case "Ｊ"
                    calSpAve(tarNo)
                    calSisuu02(tarNo)
                    calCorSisuuJra(tarNo)
                    calSpMax(tarNo)
                    calanaSisuu01Jra(tarNo)
                    calspMax02(tarNo)
                Case Else
                    calSpAve(tarNo)
                    calSisuu02(tarNo)
                    calCorSisuu(tarNo)
                    calSpMax(tarNo)
                    calanaSisuu01(tarNo)
                    calspMax02(tarNo)
            End Select
            ' Running style and senkoSisuu are computed only when booKako is set; otherwise
            ' U_kyakusitu(,0) and senkoSisuu are not touched here.
            If booKako Then calKyakusituNew(tarNo)
            ' An spMax02 of -100 means no qualifying record. When a valid spMax02 beats
            ' anaSisuu01, 30% of it is blended in: anaSisuu01 50 and spMax02 60 give 50×0.7 +
            ' 60×0.3 = 53. A higher anaSisuu01 is never pulled down.
            If spMax02(tarNo, 0) > -100 And anaSisuu01(tarNo) < spMax02(tarNo, 0) Then
                anaSisuu02(tarNo) = anaSisuu01(tarNo) * 0.7 + spMax02(tarNo, 0) * 0.3
            Else
                anaSisuu02(tarNo) = anaSisuu01(tarNo)
            End If
            hutanHosei = 0
            ' A U_hutan(,0) of 0 gives no correction. Otherwise each unit below 55 adds
            ' R_kyori/1500 points: 54 at distance 1500 gives (55−54)×1500/1500 = 1, and 57 at 2000
            ' gives −2×2000/1500 ≈ −2.67.
            If U_hutan(tarNo, 0) = 0 Then
                hutanHosei = 0
            Else
                hutanHosei = (55 - U_hutan(tarNo, 0)) * R_kyori / 1500
            End If
            ' When anaSisuu02 is exactly 0, anaSisuu03 is not assigned and the entry keeps
            ' whatever it already held. Otherwise the correction enters at 1/1.3 strength, so 1
            ' becomes about 0.77.
            If anaSisuu02(tarNo) <> 0 Then
                anaSisuu03(tarNo) = anaSisuu02(tarNo) + hutanHosei / 1.3
            End If
            ' Head-to-head counts, weight differences and day gaps are filled for every entry
            ' before any step after the loop runs.
            cal_anaTaisen(tarNo)
            calTaizyuZougen(tarNo)
            calKankaku(tarNo)
        Next
        ' gridTekiseiMoto is reset and its number column is written before the tekisei* calls that
        ' follow.
        pSetTekiseichart()
        subTekiseiNouryoku()
        subTenkaiYosou()
        subTekiseiKyoriEnTan()
        subTekiseiWaku()
        subTekiseiKisyu()
        subTekiseiZyo()
        subTekiseiBabaAll()
        subtekiseiTaizyuAll()
        subTekiseiKankaku()
        ' pSisuuLastHonhei must precede pCalSirusiHonmei because it fills anaSisuuLast, and
        ' pSisuuLastAna must precede pCalSirusiAna because it fills anaSisuuLastAna.
        ' pCalSirusiSougou merges both rankings, so it comes last.
        pSisuuLastHonhei()
        pCalSirusiHonmei()
        pSisuuLastAna()
        pCalSirusiAna()
        pCalSirusiSougou()
        ' With booKanri set, a check grid of every intermediate value is written and made visible.
        If booKanri Then
            writeGridKensyou()
            frm00Main.gridKensyou.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Loads the 'ana' weight row for venue R_zyo from T_tekisei and combines each entry's eight
    ''' tekisei* factors into tekiseiSougou and anaSisuuLastAna. When the table or the row is
    ''' missing, all eight factor weights are 0. Every hosei value is then 1, tekiseiSougou is 1 and
    ''' anaSisuuLastAna equals anaSisuu03.
    ''' </summary>
    Private Sub pSisuuLastAna()
        'Ｓub新バージョン
        Dim cmd As ADODB.Command
        ' The existence check guards the query; without the table the Else defaults apply and no
        ' connection is opened.
        If F_ADODB_ExistTable(strNarBaseFileName, "eiko", "T_tekisei") = True Then
            ADO_dbOpen(1, strNarBaseFileName, "eiko")
            strSQL = "SELECT * FROM T_tekisei WHERE R_zyo = ? AND syurui = 'ana'"
            cmd = New ADODB.Command
            cmd.ActiveConnection = dbCon01
            cmd.CommandText = strSQL
            ' R_zyo is passed as a command parameter rather than joined into the SQL text, and a
            ' Nothing value is sent as an empty string.
            cmd.Parameters.Append(cmd.CreateParameter("R_zyo", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(R_zyo, "")))
            ' A keyset cursor lets RecordCount report the row count. Only the first matching row
            ' is read.
            dbRs.Open(cmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            If dbRs.RecordCount > 0 Then
                ' Field-to-index mapping is not in formula order: index 1 is waku and 3 is kyori.
                ' The combination loop below relies on exactly this mapping.
                omomiAna(0) = dbRs.Fields("tenkai").Value
                omomiAna(1) = dbRs.Fields("waku").Value
                omomiAna(2) = dbRs.Fields("kisyu").Value
                omomiAna(3) = dbRs.Fields("kyori").Value
                omomiAna(4) = dbRs.Fields("zyo").Value
                omomiAna(5) = dbRs.Fields("baba").Value
                omomiAna(6) = dbRs.Fields("taizyu").Value
                omomiAna(7) = dbRs.Fields("kankaku").Value
                omomiAna(8) = dbRs.Fields("max").Value
                omomiAna(9) = dbRs.Fields("base").Value
            Else
                omomiAna(0) = 0
                omomiAna(3) = 0 'キョリエンタンの考慮に変更
                omomiAna(1) = 0 'ワクナシ
                omomiAna(2) = 0
                omomiAna(4) = 0
                omomiAna(5) = 0
                omomiAna(6) = 0
                omomiAna(7) = 0
                omomiAna(8) = 1.4
                omomiAna(9) = 25
            End If
            ' Both are closed here so that dbRs and dbCon01 are free for the other loader.
            dbRs.Close()
            dbCon01.Close()
        Else
            omomiAna(0) = 0
            omomiAna(3) = 0 'キョリエンタンの考慮に変更
            omomiAna(1) = 0 'ワクナシ
            omomiAna(2) = 0
            omomiAna(4) = 0
            omomiAna(5) = 0
            omomiAna(6) = 0
            omomiAna(7) = 0
            omomiAna(8) = 1.4
            omomiAna(9) = 25
        End If
        ' Each hosei value scales the factor's distance from 1 by its weight: tekisei 1.2 with
        ' weight 0.5 gives (1.2−1)×0.5+1 = 1.1, and weight 0 gives 1 whatever the factor. The
        ' eight results multiply into tekiseiSougou.
        For tarNo = 1 To R_tousuu
            hoseitenkai(tarNo) = (tekiseiTenkai(tarNo) - 1) * omomiAna(0) + 1
            hoseikyori(tarNo) = (tekiseiKyoriEnTan(tarNo) - 1) * omomiAna(3) + 1
            hoseiwaku(tarNo) = (tekiseiWaku(tarNo) - 1) * omomiAna(1) + 1
            hoseikisyu(tarNo) = (tekiseiKisyu(tarNo) - 1) * omomiAna(2) + 1
            hoseizyo(tarNo) = (tekiseiZyo(tarNo) - 1) * omomiAna(4) + 1
            hoseibaba(tarNo) = (tekiseiBaba(tarNo) - 1) * omomiAna(5) + 1
            hoseitaizyu(tarNo) = (tekiseiTaizyu(tarNo) - 1) * omomiAna(6) + 1
            hoseikankaku(tarNo) = (tekiseiKankaku(tarNo) - 1) * omomiAna(7) + 1
            tekiseiSougou(tarNo) = hoseitenkai(tarNo) * hoseikyori(tarNo) * hoseiwaku(tarNo) * hoseikisyu(tarNo) * hoseizyo(tarNo) * hoseibaba(tarNo) * hoseitaizyu(tarNo) * hoseikankaku(tarNo)
            ' The product is clamped to [2 − max, max], where max is omomiAna(8). With the default
            ' 1.4 the range is 0.6 to 1.4, so a product of 1.6 becomes 1.4.
            Select Case tekiseiSougou(tarNo)
                Case Is > omomiAna(8) : tekiseiSougou(tarNo) = omomiAna(8)
                Case Is < 1 - omomiAna(8) + 1 : tekiseiSougou(tarNo) = 1 - omomiAna(8) + 1
            End Select
            '指数と補正値を合わせる
            Select Case anaSisuu03(tarNo)
                ' Both branches use the same formula, so the sign of anaSisuu03 does not change
                ' the result. For example, tekiseiSougou 1.1 with base 25 adds (1.1−1)×25 = 2.5
                ' points.
                Case Is >= 0 : anaSisuuLastAna(tarNo) = anaSisuu03(tarNo) + (tekiseiSougou(tarNo) - 1) * omomiAna(9)
                Case Is < 0 : anaSisuuLastAna(tarNo) = anaSisuu03(tarNo) + (tekiseiSougou(tarNo) - 1) * omomiAna(9)
            End Select
        Next tarNo
    End Sub
    ''' <summary>
    ''' Same combination as pSisuuLastAna, but it uses the 'honmei' row and writes omomi and
    ''' anaSisuuLast. Its defaults have nonzero weights, and they differ by case: a missing row uses
    ''' tenkai 0.5 and kisyu 1.0, while a missing table uses tenkai 1.3 and kisyu 0.4. Both loaders
    ''' write tekiseiSougou and the hosei arrays, so the values left there afterwards come from
    ''' pSisuuLastAna, which runs later.
    ''' </summary>
    Private Sub pSisuuLastHonhei()
        'Ｓub新バージョン
        Dim cmd As ADODB.Command
        If F_ADODB_ExistTable(strNarBaseFileName, "eiko", "T_tekisei") = True Then
            ADO_dbOpen(1, strNarBaseFileName, "eiko")
            strSQL = "SELECT * FROM T_tekisei WHERE R_zyo = ? AND syurui = 'honmei'"
            cmd = New ADODB.Command
            cmd.ActiveConnection = dbCon01
            cmd.CommandText = strSQL
            cmd.Parameters.Append(cmd.CreateParameter("R_zyo", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, If(R_zyo, "")))
            dbRs.Open(cmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            If dbRs.RecordCount > 0 Then
                omomi(0) = dbRs.Fields("tenkai").Value
                omomi(1) = dbRs.Fields("waku").Value
                omomi(2) = dbRs.Fields("kisyu").Value
                omomi(3) = dbRs.Fields("kyori").Value
                omomi(4) = dbRs.Fields("zyo").Value
                omomi(5) = dbRs.Fields("baba").Value
                omomi(6) = dbRs.Fields("taizyu").Value
                omomi(7) = dbRs.Fields("kankaku").Value
                omomi(8) = dbRs.Fields("max").Value
                omomi(9) = dbRs.Fields("base").Value
            Else
                omomi(0) = 0.5
                omomi(3) = 0.5 'キョリエンタンの考慮に変更
                omomi(1) = 0.6 'ワクナシ
                omomi(2) = 1.0
                omomi(4) = 0.3
                omomi(5) = 0.2
                omomi(6) = 0
                omomi(7) = 0.3
                omomi(8) = 1.4
                omomi(9) = 25
            End If
            dbRs.Close()
            dbCon01.Close()
        Else
            omomi(0) = 1.3
            omomi(3) = 0.5 'キョリエンタンの考慮に変更
            omomi(1) = 0.6 'ワクナシ
            omomi(2) = 0.4
            omomi(4) = 0.3
            omomi(5) = 0.2
            omomi(6) = 0
            omomi(7) = 0.3
            omomi(8) = 1.4
            omomi(9) = 25
        End If
        ' With the table-missing defaults, tekiseiTenkai 1.1 and every other factor at 1 give
        ' hoseitenkai 0.1×1.3+1 = 1.13. tekiseiSougou is then 1.13, and anaSisuuLast is anaSisuu03
        ' + 0.13×25, that is anaSisuu03 + 3.25.
        For tarNo = 1 To R_tousuu
            hoseitenkai(tarNo) = (tekiseiTenkai(tarNo) - 1) * omomi(0) + 1
            hoseikyori(tarNo) = (tekiseiKyoriEnTan(tarNo) - 1) * omomi(3) + 1
            hoseiwaku(tarNo) = (tekiseiWaku(tarNo) - 1) * omomi(1) + 1
            hoseikisyu(tarNo) = (tekiseiKisyu(tarNo) - 1) * omomi(2) + 1
            hoseizyo(tarNo) = (tekiseiZyo(tarNo) - 1) * omomi(4) + 1
            hoseibaba(tarNo) = (tekiseiBaba(tarNo) - 1) * omomi(5) + 1
            hoseitaizyu(tarNo) = (tekiseiTaizyu(tarNo) - 1) * omomi(6) + 1
            hoseikankaku(tarNo) = (tekiseiKankaku(tarNo) - 1) * omomi(7) + 1
            tekiseiSougou(tarNo) = hoseitenkai(tarNo) * hoseikyori(tarNo) * hoseiwaku(tarNo) * hoseikisyu(tarNo) * hoseizyo(tarNo) * hoseibaba(tarNo) * hoseitaizyu(tarNo) * hoseikankaku(tarNo)
            Select Case tekiseiSougou(tarNo)
                Case Is > omomi(8) : tekiseiSougou(tarNo) = omomi(8)
                ' The lower bound 2 − omomi(8) mirrors the upper bound around 1 and equals the 1 −
                ' omomiAna(8) + 1 form in pSisuuLastAna.
                Case Is < 2 - omomi(8) : tekiseiSougou(tarNo) = 2 - omomi(8)
            End Select
            '指数と補正値を合わせる
            Select Case anaSisuu03(tarNo)
                Case Is >= 0 : anaSisuuLast(tarNo) = anaSisuu03(tarNo) + (tekiseiSougou(tarNo) - 1) * omomi(9)
                Case Is < 0 : anaSisuuLast(tarNo) = anaSisuu03(tarNo) + (tekiseiSougou(tarNo) - 1) * omomi(9)
            End Select
        Next tarNo
    End Sub
    ''' <summary>
    ''' Builds a top-seven table of anaSisuuLast by insertion. For each entry it finds the first
    ''' slot whose stored value it strictly beats and shifts that slot and all below it down one, so
    ''' slot 7's old entry drops off. The entry is then written into the freed slot.
    ''' </summary>
    Private Sub pCalSirusiHonmei()
        Dim ii As Long
        Dim datacor As Long

        ' Every slot starts with value -100, so an entry scoring -100 or less is never placed and
        ' unfilled slots keep entry 0.
        For ii = 0 To 7
            zyuniHonmei(ii, 0) = 0
            zyuniHonmei(ii, 1) = -100
        Next

        For tarNo = 1 To R_tousuu
            ' Entries whose anaSisuuLast is exactly 0 are skipped. Ties go below the entry already
            ' stored because the tests are strict: values 50, 60, 50 for entries 1–3 put them in
            ' slots 2, 1 and 3.
            If anaSisuuLast(tarNo) <> 0 Then
                If anaSisuuLast(tarNo) > zyuniHonmei(1, 1) Then
                    For datacor = 6 To 1 Step -1
                        zyuniHonmei(datacor + 1, 0) = zyuniHonmei(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniHonmei(datacor + 1, 1) = zyuniHonmei(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniHonmei(1, 0) = tarNo '現在指数　No.セット
                    zyuniHonmei(1, 1) = anaSisuuLast(tarNo) '現在指数　No.セット

                ElseIf anaSisuuLast(tarNo) > zyuniHonmei(2, 1) Then
                    For datacor = 6 To 2 Step -1
                        zyuniHonmei(datacor + 1, 0) = zyuniHonmei(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniHonmei(datacor + 1, 1) = zyuniHonmei(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniHonmei(2, 0) = tarNo
                    zyuniHonmei(2, 1) = anaSisuuLast(tarNo)

                ElseIf anaSisuuLast(tarNo) > zyuniHonmei(3, 1) Then
                    For datacor = 6 To 3 Step -1
                        zyuniHonmei(datacor + 1, 0) = zyuniHonmei(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniHonmei(datacor + 1, 1) = zyuniHonmei(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniHonmei(3, 0) = tarNo
                    zyuniHonmei(3, 1) = anaSisuuLast(tarNo)

                ElseIf anaSisuuLast(tarNo) > zyuniHonmei(4, 1) Then
                    For datacor = 6 To 4 Step -1
                        zyuniHonmei(datacor + 1, 0) = zyuniHonmei(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniHonmei(datacor + 1, 1) = zyuniHonmei(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniHonmei(4, 0) = tarNo
                    zyuniHonmei(4, 1) = anaSisuuLast(tarNo)
                ElseIf anaSisuuLast(tarNo) > zyuniHonmei(5, 1) Then
                    For datacor = 6 To 5 Step -1
                        zyuniHonmei(datacor + 1, 0) = zyuniHonmei(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniHonmei(datacor + 1, 1) = zyuniHonmei(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniHonmei(5, 0) = tarNo
                    zyuniHonmei(5, 1) = anaSisuuLast(tarNo)
                ElseIf anaSisuuLast(tarNo) > zyuniHonmei(6, 1) Then
                    For datacor = 6 To 6 Step -1
                        zyuniHonmei(datacor + 1, 0) = zyuniHonmei(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniHonmei(datacor + 1, 1) = zyuniHonmei(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniHonmei(6, 0) = tarNo
                    zyuniHonmei(6, 1) = anaSisuuLast(tarNo)

                ElseIf anaSisuuLast(tarNo) > zyuniHonmei(7, 1) Then
                    zyuniHonmei(7, 0) = tarNo
                    zyuniHonmei(7, 1) = anaSisuuLast(tarNo)
                End If
            End If
        Next tarNo
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Resets gridTekiseiMoto to R_tousuu + 1 rows, with row 0 as header, and 50 columns. Each
    ''' entry number is written in column 0 on an aqua background. tekiseiGridColum is left at 1, so
    ''' the next column written follows the number column.
    ''' </summary>
    Private Sub pSetTekiseichart()
        Dim ii, txtNo As Integer
        tekiseiGridColum = 0
        frm00Main.gridTekiseiMoto.RowCount = R_tousuu + 1
        frm00Main.gridTekiseiMoto.ColumnCount = 50
        frm00Main.gridTekiseiMoto.RowHeadersVisible = False
        frm00Main.gridTekiseiMoto.ColumnHeadersVisible = False
        frm00Main.gridTekiseiMoto.DefaultCellStyle.Font = New Font("MSゴシック", 8)
        frm00Main.gridTekiseiMoto.Rows(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        frm00Main.gridTekiseiMoto.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        frm00Main.gridTekiseiMoto.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        For ii = 0 To frm00Main.gridTekiseiMoto.ColumnCount - 1
            frm00Main.gridTekiseiMoto.Columns(ii).DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
        Next
        For txtNo = 1 To R_tousuu
            frm00Main.gridTekiseiMoto(tekiseiGridColum, txtNo).Value = txtNo
            frm00Main.gridTekiseiMoto(tekiseiGridColum, txtNo).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto(tekiseiGridColum, txtNo).Style.BackColor = Color.Aqua
            frm00Main.gridTekiseiMoto(tekiseiGridColum, txtNo).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridTekiseiMoto.Columns(tekiseiGridColum).Width = 20
        Next
        tekiseiGridColum = tekiseiGridColum + 1
    End Sub
    ''' <summary>
    ''' Fills U_kankaku(tarNo, k) with the days from past record k+1 to record k, so two records 14
    ''' days apart give 14. A gap is 0 when either record has U_sisuu 0. The loop stops at
    ''' lngMaxRireki − 1 because it reads k+1, and index 0 holds the days from record 1 to
    ''' U_date(tarNo, 0).
    ''' </summary>
    Private Sub calKankaku(tarNo As Integer)
        Dim rirekiNo As Integer
        For rirekiNo = 1 To lngMaxRireki - 1
            If U_sisuu(tarNo, rirekiNo) <> 0 And U_sisuu(tarNo, rirekiNo + 1) <> 0 Then
                U_kankaku(tarNo, rirekiNo) = DateDiff(DateInterval.Day, U_date(tarNo, rirekiNo + 1), U_date(tarNo, rirekiNo))
            Else
                U_kankaku(tarNo, rirekiNo) = 0
            End If
        Next rirekiNo
        If U_sisuu(tarNo, 1) <> 0 Then
            U_kankaku(tarNo, 0) = DateDiff(DateInterval.Day, U_date(tarNo, 1), U_date(tarNo, 0))
        Else
            U_kankaku(tarNo, 0) = 0
        End If
    End Sub
    ''' <summary>
    ''' Stores in U_zougen(tarNo, k) the change in U_taizyu from record k+1 to record k, so 480
    ''' after 472 gives 8. When either value is 0, the slot is set to 1000 instead of a difference.
    ''' </summary>
    Private Sub calTaizyuZougen(tarNo As Integer)
        Dim rirekiNo As Integer
        For rirekiNo = 1 To lngMaxRireki - 1
            If U_taizyu(tarNo, rirekiNo) <> 0 And U_taizyu(tarNo, rirekiNo + 1) <> 0 Then
                U_zougen(tarNo, rirekiNo) = U_taizyu(tarNo, rirekiNo) - U_taizyu(tarNo, rirekiNo + 1)
            Else
                U_zougen(tarNo, rirekiNo) = 1000
            End If
        Next rirekiNo
    End Sub
    ''' <summary>
    ''' Deducts from corSisuu(tarNo,0) according to the days from the latest past record
    ''' U_date(tarNo,1) to R_date. Under 90 days costs nothing, 90–119 days costs 0.05×40 = 2
    ''' points, and 120 or more costs 4. A corSisuu of 55 after 100 days gives anaSisuu01 53.
    ''' </summary>
    Private Sub calanaSisuu01Jra(tarNo As Integer)
        Select Case DateDiff(DateInterval.Day, U_date(tarNo, 1), R_date)
            Case Is < 90 : KikanKakeritu(tarNo) = 0
            Case Is < 120 : KikanKakeritu(tarNo) = 0.05
            Case Else : KikanKakeritu(tarNo) = 0.1
        End Select
        anaSisuu01(tarNo) = corSisuu(tarNo, 0) - (KikanKakeritu(tarNo) * kakerituBaseSisuu)
    End Sub
    ''' <summary>
    ''' Same as calanaSisuu01Jra except that the no-deduction band ends at 65 days, so a 70-day gap
    ''' already costs 2 points here.
    ''' </summary>
    Private Sub calanaSisuu01(tarNo As Integer)
        Select Case DateDiff(DateInterval.Day, U_date(tarNo, 1), R_date)
            Case Is < 65 : KikanKakeritu(tarNo) = 0
            Case Is < 120 : KikanKakeritu(tarNo) = 0.05
            Case Else : KikanKakeritu(tarNo) = 0.1
        End Select
        anaSisuu01(tarNo) = corSisuu(tarNo, 0) - (KikanKakeritu(tarNo) * kakerituBaseSisuu)
    End Sub
    ''' <summary>
    ''' Weighted mean of U_sisuu02 over past records 0..lngMaxRireki that are nonzero, earlier than
    ''' R_date, within tarKikan days and have U_babasaHan True. Each record's weight kankeiGrade is
    ''' a venue/surface score plus a distance score, multiplied by a recency factor. Its value is
    ''' floored at spAve − 10 and lowered by (kankeiWaku + kankeiKyori)×40 before weighting. The
    ''' result goes to corSisuu(tarNo,0).
    ''' </summary>
    Private Sub calCorSisuuJra(tarNo As Integer)
        Dim rirekiNo As Integer
        Dim soukei As Single
        Dim tasuukei As Single
        Dim goukei As Single
        Dim kankeiGrade As Single
        Dim kankeiBabasa As Single
        Dim kankeiWaku As Single
        Dim kankeiKyori As Single
        Dim homeName As String
        soukei = 0
        tasuukei = 0
        goukei = 1
        ' homeName groups the current venue: the three listed venues form group L and every other
        ' venue forms group R. A past run at another Ｊ venue of the same group earns more weight
        ' and no penalty.
        Select Case R_zyo
            Case "Ｊ東京", "Ｊ新潟", "Ｊ中京"
                homeName = "L"
            Case Else
                homeName = "R"
        End Select

        '基本は相関関係指数に変更(2013/04/30)
        For rirekiNo = 0 To lngMaxRireki
            kankeiBabasa = 0
            kankeiGrade = 0
            If U_sisuu02(tarNo, rirekiNo) <> 0 And U_date(tarNo, rirekiNo) < R_date And DateDiff(DateInterval.Day, U_date(tarNo, rirekiNo), R_date) < tarKikan And U_babasaHan(tarNo, rirekiNo) = True Then
                ' Counts onto corSisuu(tarNo,1) without clearing it, so it equals the number of
                ' records used only when it starts at 0.
                corSisuu(tarNo, 1) = corSisuu(tarNo, 1) + 1
                ' A past run on a different R_siba gets no venue score and a 0.1 penalty (4
                ' points). On the same R_siba, the same venue scores 10 and a non-Ｊ venue scores 4
                ' with a 0.1 penalty. A same-group Ｊ venue scores 7, and an other-group Ｊ venue
                ' scores 5 with a 0.05 penalty.
                Select Case R_siba
                    Case U_siba(tarNo, rirekiNo)
                        Select Case U_zyo(tarNo, rirekiNo)

                            Case R_zyo '同一場所
                                kankeiWaku = 0
                                kankeiGrade = kankeiGrade + 10
                            Case Else '同一場所じゃない
                                If Mid(U_zyo(tarNo, rirekiNo), 1, 1) <> "Ｊ" Then
                                    Select Case U_siba(tarNo, rirekiNo)
                                        Case R_siba
                                            kankeiWaku = 0.1
                                            kankeiGrade = kankeiGrade + 4
                                        Case Else
                                            kankeiWaku = 0.05
                                            kankeiGrade = kankeiGrade + 1
                                    End Select
                                Else
                                    Select Case U_zyo(tarNo, rirekiNo)
                                        Case "Ｊ東京", "Ｊ新潟", "Ｊ中京"
                                            If homeName = "L" Then
                                                kankeiWaku = 0
                                                kankeiGrade = kankeiGrade + 7
                                            Else
                                                kankeiWaku = 0.05
                                                kankeiGrade = kankeiGrade + 5
                                            End If
                                        Case Else
                                            If homeName = "R" Then
                                                kankeiWaku = 0
                                                kankeiGrade = kankeiGrade + 7
                                            Else
                                                kankeiWaku = 0.05
                                                kankeiGrade = kankeiGrade + 5
                                            End If
                                    End Select
                                End If
                        End Select
                    Case Else
                        kankeiWaku = 0.1
                End Select
                ' Distances are compared in hundreds after Math.Round, which rounds halves to
                ' even: 1450 becomes 14 and 1550 becomes 16. An exact match adds 10, one step away
                ' adds 5, two steps adds 2 and anything else adds 1. Every counted record
                ' therefore weighs at least 1.
                Select Case Math.Round(U_kyori(tarNo, rirekiNo) / 100)
                    Case Math.Round(R_kyori / 100) : kankeiGrade = kankeiGrade + 10
                    Case Math.Round(R_kyori / 100) - 1, Math.Round(R_kyori / 100) + 1 : kankeiGrade = kankeiGrade + 5
                    Case Math.Round(R_kyori / 100) - 2, Math.Round(R_kyori / 100) + 2 : kankeiGrade = kankeiGrade + 2
                    Case Else : kankeiGrade = kankeiGrade + 1
                End Select

                ' Recency multiplies the weight: under 100 days ×10, under 150 days ×4, under 200
                ' days ×2. A same-venue, same-distance run 50 days ago weighs (10+10)×10 = 200. An
                ' other-surface run two steps off, 250 days ago, weighs 2.
                Select Case DateDiff(DateInterval.Day, U_date(tarNo, rirekiNo), R_date)
                    Case Is < 100 : kankeiGrade = kankeiGrade * 10
                    Case Is < 150 : kankeiGrade = kankeiGrade * 4
                    Case Is < 200 : kankeiGrade = kankeiGrade * 2
                    Case Else : kankeiGrade = kankeiGrade * 1
                End Select
                ' Distance penalty is none within one step and 0.05 at two steps. At three or four
                ' steps it is 0.1 when the past run was shorter but 0.05 when it was longer. Five
                ' or more steps either way costs 0.1.
                Select Case Math.Round(U_kyori(tarNo, rirekiNo) / 100)
                    Case Math.Round(R_kyori / 100)
                        kankeiKyori = 0
                    Case Math.Round(R_kyori / 100) - 1
                        kankeiKyori = 0
                    Case Math.Round(R_kyori / 100) + 1
                        kankeiKyori = 0
                    Case Math.Round(R_kyori / 100) - 2
                        kankeiKyori = 0.05
                    Case Math.Round(R_kyori / 100) + 2
                        kankeiKyori = 0.05
                    Case Math.Round(R_kyori / 100) - 3
                        kankeiKyori = 0.1
                    Case Math.Round(R_kyori / 100) + 3
                        kankeiKyori = 0.05
                    Case Math.Round(R_kyori / 100) - 4
                        kankeiKyori = 0.1
                    Case Math.Round(R_kyori / 100) + 4
                        kankeiKyori = 0.05
                    Case Else
                        kankeiKyori = 0.1
                End Select

                ' A value below spAve − 10 is replaced by spAve − 10 before the penalties, so with
                ' spAve 55 a run of 30 counts as 45.
                If U_sisuu02(tarNo, rirekiNo) > spAve(tarNo, 0) - 10 Then
                    soukei = soukei + kankeiGrade
                    tasuukei = tasuukei + (U_sisuu02(tarNo, rirekiNo) - (kankeiWaku * kakerituBaseSisuu) - (kankeiKyori * kakerituBaseSisuu)) * kankeiGrade
                Else
                    soukei = soukei + kankeiGrade
                    tasuukei = tasuukei + (spAve(tarNo, 0) - 10 - (kankeiWaku * kakerituBaseSisuu) - (kankeiKyori * kakerituBaseSisuu)) * kankeiGrade
                End If
            End If

        Next rirekiNo
        ' corSisuu(tarNo,0) is left unchanged when corSisuu(tarNo,1) is 0.
        If corSisuu(tarNo, 1) > 0 Then
            corSisuu(tarNo, 0) = tasuukei / soukei
        End If
    End Sub
    ''' <summary>
    ''' Merges the two rankings into Zyuni. Slot 1 takes the top entry of zyuniHonmei, and slots 2–7
    ''' take zyuniAna entries in order, skipping the one already in slot 1. With honmei top 5 and
    ''' ana order 5, 3, 8, 2, Zyuni becomes 5, 3, 8, 2. Each slot's entry then gets a symbol by slot
    ''' number.
    ''' </summary>
    Private Sub pCalSirusiSougou()
        'Ｓub新バージョン
        Dim tarNo, continueNo, ii As Integer

        Zyuni(1, 0) = zyuniHonmei(1, 0)
        tarNo = 1
        ' tarNo is a local here that remembers the next zyuniAna row to read, so each ana row
        ' fills at most one slot.
        For continueNo = 2 To 7
            For ii = tarNo To 7

                ' Empty zyuniAna rows hold entry 0, which differs from slot 1 and so can be
                ' copied. The Zyuni > 0 test below then leaves such slots unmarked.
                If zyuniAna(ii, 0) <> Zyuni(1, 0) Then
                    Zyuni(continueNo, 0) = zyuniAna(ii, 0)
                    tarNo = ii + 1
                    Exit For
                End If
            Next
        Next
        For tarNo = 1 To 7
            ' No symbol goes to an entry whose spAve is 0. Slots 1–4 get ◎ ○ ▲ △ when they pass
            ' these checks, while slots 5, 6 and 7 are marked only in fields of at least 5, 10 and
            ' 14 entries.
            If spAve(Zyuni(tarNo, 0), 0) <> 0 Then
                If Zyuni(tarNo, 0) > 0 Then
                    Select Case tarNo
                        Case 1 '指数降順ご一行目
                            sirusi(Zyuni(tarNo, 0)) = "◎"
                        Case 2 '指数降順2行目
                            sirusi(Zyuni(tarNo, 0)) = "○"
                        Case 3 '指数降順3行目
                            sirusi(Zyuni(tarNo, 0)) = "▲"
                        Case 4 '指数降順4行目
                            sirusi(Zyuni(tarNo, 0)) = "△"
                        Case 5 '指数降順5行目
                            If R_tousuu >= 5 Then
                                sirusi(Zyuni(tarNo, 0)) = "×"
                            End If
                        Case 6 '指数降順6行目
                            If R_tousuu >= 10 Then
                                sirusi(Zyuni(tarNo, 0)) = "★"
                            End If
                        Case 7 '指数降順7行目
                            If R_tousuu >= 14 Then
                                sirusi(Zyuni(tarNo, 0)) = "☆"
                            End If
                    End Select
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Same insertion ranking as pCalSirusiHonmei, applied to anaSisuuLastAna and stored in
    ''' zyuniAna, which pCalSirusiSougou reads for slots 2–7.
    ''' </summary>
    Private Sub pCalSirusiAna()
        'Ｓub新バージョン
        Dim tarNo As Integer
        Dim datacor As Long

        For tarNo = 0 To 7
            zyuniAna(tarNo, 0) = 0
            zyuniAna(tarNo, 1) = -100
        Next

        For tarNo = 1 To R_tousuu
            If anaSisuuLastAna(tarNo) <> 0 Then
                If anaSisuuLastAna(tarNo) > zyuniAna(1, 1) Then
                    For datacor = 6 To 1 Step -1
                        zyuniAna(datacor + 1, 0) = zyuniAna(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniAna(datacor + 1, 1) = zyuniAna(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniAna(1, 0) = tarNo '現在指数　No.セット
                    zyuniAna(1, 1) = anaSisuuLastAna(tarNo) '現在指数　No.セット

                ElseIf anaSisuuLastAna(tarNo) > zyuniAna(2, 1) Then
                    For datacor = 6 To 2 Step -1
                        zyuniAna(datacor + 1, 0) = zyuniAna(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniAna(datacor + 1, 1) = zyuniAna(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniAna(2, 0) = tarNo
                    zyuniAna(2, 1) = anaSisuuLastAna(tarNo)

                ElseIf anaSisuuLastAna(tarNo) > zyuniAna(3, 1) Then
                    For datacor = 6 To 3 Step -1
                        zyuniAna(datacor + 1, 0) = zyuniAna(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniAna(datacor + 1, 1) = zyuniAna(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniAna(3, 0) = tarNo
                    zyuniAna(3, 1) = anaSisuuLastAna(tarNo)

                ElseIf anaSisuuLastAna(tarNo) > zyuniAna(4, 1) Then
                    For datacor = 6 To 4 Step -1
                        zyuniAna(datacor + 1, 0) = zyuniAna(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniAna(datacor + 1, 1) = zyuniAna(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniAna(4, 0) = tarNo
                    zyuniAna(4, 1) = anaSisuuLastAna(tarNo)
                ElseIf anaSisuuLastAna(tarNo) > zyuniAna(5, 1) Then
                    For datacor = 6 To 5 Step -1
                        zyuniAna(datacor + 1, 0) = zyuniAna(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniAna(datacor + 1, 1) = zyuniAna(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniAna(5, 0) = tarNo
                    zyuniAna(5, 1) = anaSisuuLastAna(tarNo)
                ElseIf anaSisuuLastAna(tarNo) > zyuniAna(6, 1) Then
                    For datacor = 6 To 6 Step -1
                        zyuniAna(datacor + 1, 0) = zyuniAna(datacor, 0) '前の順位　No.から後ろをつめる
                        zyuniAna(datacor + 1, 1) = zyuniAna(datacor, 1) '前の順位　No.から後ろをつめる
                    Next datacor
                    zyuniAna(6, 0) = tarNo
                    zyuniAna(6, 1) = anaSisuuLastAna(tarNo)

                ElseIf anaSisuuLastAna(tarNo) > zyuniAna(7, 1) Then
                    zyuniAna(7, 0) = tarNo
                    zyuniAna(7, 1) = anaSisuuLastAna(tarNo)
                End If
            End If
        Next tarNo
        On Error GoTo 0
    End Sub
    '旧バージョン
    Private Sub calspMax02(ByVal tarNo As Integer)

        ' Sets spMax02(tarNo,0) from two candidates, each -100 when nothing qualifies. spMaxKikan
        ' is the best U_sisuu02 within 90 days, same R_siba, U_babasaHan True and within two
        ' distance steps, with 4 points off when the run was exactly two steps shorter. kekka is
        ' the best of records 1–5 with no 90-day limit, minus 2.8 points. When nothing is found
        ' there, the search widens to four steps with 4 points off.
        spMax02(tarNo, 0) = -100
        spMax02(tarNo, 1) = 0
        spMaxKikan(tarNo, 0) = -100
        spMaxKikan(tarNo, 1) = 0
        Dim rirekiNo As Integer
        Dim kekka As Single
        For rirekiNo = 1 To lngMaxRireki
            If U_sisuu02(tarNo, rirekiNo) <> 0 And U_date(tarNo, rirekiNo) < R_date And DateDiff(DateInterval.Day, U_date(tarNo, rirekiNo), R_date) < 90 And R_siba = U_siba(tarNo, rirekiNo) And U_babasaHan(tarNo, rirekiNo) = True Then
                If Math.Round(U_kyori(tarNo, rirekiNo) / 100) >= Math.Round(R_kyori / 100) - 2 And Math.Round(U_kyori(tarNo, rirekiNo) / 100) <= Math.Round(R_kyori / 100) + 2 Then
                    ' Both counts hold the number of records that pass the 90-day, surface and
                    ' two-step checks.
                    spMax02(tarNo, 1) = spMax02(tarNo, 1) + 1
                    spMaxKikan(tarNo, 1) = spMaxKikan(tarNo, 1) + 1
                    ' The comparison is against the stored value, which may already carry the
                    ' 4-point deduction. A later raw 59 therefore replaces a stored 56 that came
                    ' from a 60 run two steps shorter.
                    If U_sisuu02(tarNo, rirekiNo) > spMaxKikan(tarNo, 0) Then
                        If Math.Round(U_kyori(tarNo, rirekiNo) / 100) = Math.Round(R_kyori / 100) - 2 Then

                            spMaxKikan(tarNo, 0) = U_sisuu02(tarNo, rirekiNo) - (kakerituBaseSisuu * 0.1)
                        Else
                            spMaxKikan(tarNo, 0) = U_sisuu02(tarNo, rirekiNo)
                        End If
                    End If
                End If
            End If
        Next rirekiNo
        '新しい距離５戦　誤差０．５
        kekka = -100
        For rirekiNo = 1 To 5
            If U_sisuu02(tarNo, rirekiNo) <> 0 And U_date(tarNo, rirekiNo) < R_date And R_siba = U_siba(tarNo, rirekiNo) And U_babasaHan(tarNo, rirekiNo) = True Then
                If Math.Round(U_kyori(tarNo, rirekiNo) / 100) >= Math.Round(R_kyori / 100) - 2 And Math.Round(U_kyori(tarNo, rirekiNo) / 100) <= Math.Round(R_kyori / 100) + 2 Then
                    If U_sisuu02(tarNo, rirekiNo) > kekka Then

                        ' A best recent U_sisuu02 of 60 within two steps gives kekka 60 − 40×0.07
                        ' = 57.2.
                        kekka = U_sisuu02(tarNo, rirekiNo) - (kakerituBaseSisuu * 0.07)
                    End If
                End If
            End If
        Next rirekiNo
        ' The four-step search runs only when no record within two steps qualified.
        If kekka = -100 Then
            For rirekiNo = 1 To 5
                If U_sisuu02(tarNo, rirekiNo) <> 0 And U_date(tarNo, rirekiNo) < R_date And R_siba = U_siba(tarNo, rirekiNo) And U_babasaHan(tarNo, rirekiNo) = True Then
                    If Math.Round(U_kyori(tarNo, rirekiNo) / 100) >= Math.Round(R_kyori / 100) - 4 And Math.Round(U_kyori(tarNo, rirekiNo) / 100) <= Math.Round(R_kyori / 100) + 4 Then
                        If U_sisuu02(tarNo, rirekiNo) > kekka Then
                            kekka = U_sisuu02(tarNo, rirekiNo) - (kakerituBaseSisuu * 0.1)
                        End If
                    End If
                End If
            Next rirekiNo
        End If
        ' Ties go to kekka. If both candidates stay -100, spMax02 is -100, which subYosouNew02
        ' reads as having no value.
        If kekka >= spMaxKikan(tarNo, 0) Then
            spMax02(tarNo, 0) = kekka
        Else
            spMax02(tarNo, 0) = spMaxKikan(tarNo, 0)
        End If
    End Sub
    ''' <summary>
    ''' Non-Ｊ counterpart of calCorSisuuJra, with the same weighted-mean, floor and penalty rules
    ''' but different scoring. It has no surface check except at Ｊ venues, and the four listed
    ''' venues form group L. Two distance steps score 3 instead of 2, and the recency bands are 60,
    ''' 100 and 150 days.
    ''' </summary>
    Private Sub calCorSisuu(tarNo As Integer)
        Dim rirekiNo As Integer
        Dim soukei As Single
        Dim tasuukei As Single
        Dim goukei As Single
        Dim kankeiGrade As Single
        Dim kankeiBabasa As Single
        Dim kankeiWaku As Single
        Dim kankeiKyori As Single
        Dim homeName As String
        soukei = 0
        tasuukei = 0
        goukei = 1
        Select Case R_zyo
            Case "盛岡", "浦和", "船橋", "川崎"
                homeName = "L"
            Case Else
                homeName = "R"
        End Select

        '基本は相関関係指数に変更(2013/04/30)
        For rirekiNo = 0 To lngMaxRireki
            kankeiBabasa = 0
            kankeiGrade = 0
            If U_sisuu02(tarNo, rirekiNo) <> 0 And U_date(tarNo, rirekiNo) < R_date And DateDiff(DateInterval.Day, U_date(tarNo, rirekiNo), R_date) < tarKikan And U_babasaHan(tarNo, rirekiNo) = True Then
                corSisuu(tarNo, 1) = corSisuu(tarNo, 1) + 1
                ' The same venue scores 10 with no penalty. A Ｊ venue scores 4 with a 0.05 penalty
                ' when U_siba is 0, and 1 with a 0.1 penalty when it is 1. A non-Ｊ venue scores 7
                ' with no penalty in the same group, or 5 with a 0.05 penalty in the other group.
                Select Case U_zyo(tarNo, rirekiNo)

                    Case R_zyo '同一場所
                        kankeiWaku = 0
                        kankeiGrade = kankeiGrade + 10
                    Case Else '同一場所じゃない
                        If Mid(U_zyo(tarNo, rirekiNo), 1, 1) = "Ｊ" Then
                            Select Case U_siba(tarNo, rirekiNo)
                                Case 0
                                    kankeiWaku = 0.05
                                    kankeiGrade = kankeiGrade + 4
                                Case 1
                                    kankeiWaku = 0.1
                                    kankeiGrade = kankeiGrade + 1
                            End Select
                        Else
                            Select Case U_zyo(tarNo, rirekiNo)
                                Case "盛岡", "浦和", "船橋", "川崎"
                                    If homeName = "L" Then
                                        kankeiWaku = 0
                                        kankeiGrade = kankeiGrade + 7
                                    Else
                                        kankeiWaku = 0.05
                                        kankeiGrade = kankeiGrade + 5
                                    End If
                                Case Else
                                    If homeName = "R" Then
                                        kankeiWaku = 0
                                        kankeiGrade = kankeiGrade + 7
                                    Else
                                        kankeiWaku = 0.05
                                        kankeiGrade = kankeiGrade + 5
                                    End If
                            End Select
                        End If
                End Select
                Select Case Math.Round(U_kyori(tarNo, rirekiNo) / 100)
                    Case Math.Round(R_kyori / 100) : kankeiGrade = kankeiGrade + 10
                    Case Math.Round(R_kyori / 100) - 1, Math.Round(R_kyori / 100) + 1 : kankeiGrade = kankeiGrade + 5
                    Case Math.Round(R_kyori / 100) - 2, Math.Round(R_kyori / 100) + 2 : kankeiGrade = kankeiGrade + 3
                    Case Else : kankeiGrade = kankeiGrade + 1
                End Select

                ' A run 45 days ago at the same venue and distance weighs (10+10)×10 = 200; the
                ' same run 120 days ago weighs (10+10)×2 = 40.
                Select Case DateDiff(DateInterval.Day, U_date(tarNo, rirekiNo), R_date)
                    Case Is < 60 : kankeiGrade = kankeiGrade * 10
                    Case Is < 100 : kankeiGrade = kankeiGrade * 4
                    Case Is < 150 : kankeiGrade = kankeiGrade * 2
                    Case Else : kankeiGrade = kankeiGrade * 1
                End Select
                Select Case Math.Round(U_kyori(tarNo, rirekiNo) / 100)
                    Case Math.Round(R_kyori / 100)
                        kankeiKyori = 0
                    Case Math.Round(R_kyori / 100) - 1
                        kankeiKyori = 0
                    Case Math.Round(R_kyori / 100) + 1
                        kankeiKyori = 0
                    Case Math.Round(R_kyori / 100) - 2
                        kankeiKyori = 0.05
                    Case Math.Round(R_kyori / 100) + 2
                        kankeiKyori = 0.05
                    Case Math.Round(R_kyori / 100) - 3
                        kankeiKyori = 0.1
                    Case Math.Round(R_kyori / 100) + 3
                        kankeiKyori = 0.05
                    Case Math.Round(R_kyori / 100) - 4
                        kankeiKyori = 0.1
                    Case Math.Round(R_kyori / 100) + 4
                        kankeiKyori = 0.05
                    Case Else
                        kankeiKyori = 0.1
                End Select

                If U_sisuu02(tarNo, rirekiNo) > spAve(tarNo, 0) - 10 Then
                    soukei = soukei + kankeiGrade
                    tasuukei = tasuukei + (U_sisuu02(tarNo, rirekiNo) - (kankeiWaku * kakerituBaseSisuu) - (kankeiKyori * kakerituBaseSisuu)) * kankeiGrade
                Else
                    soukei = soukei + kankeiGrade
                    tasuukei = tasuukei + (spAve(tarNo, 0) - 10 - (kankeiWaku * kakerituBaseSisuu) - (kankeiKyori * kakerituBaseSisuu)) * kankeiGrade
                End If
            End If

        Next rirekiNo
        If corSisuu(tarNo, 1) > 0 Then
            corSisuu(tarNo, 0) = tasuukei / soukei
        End If
    End Sub
    ''' <summary>
    ''' Labels each past record's running style from its U_tuka positions and picks the entry's
    ''' overall style U_kyakusitu(tarNo,0) from the last 12 months. It also computes senkoSisuu as a
    ''' position-weighted average of recent indices. When booKanri is False, a runtime error shows a
    ''' message and leaves the sub.
    ''' </summary>
    Private Sub calKyakusituNew(tarNo As Integer)
        Dim rirekiNo As Integer
        Dim soustu1(0 To 3), soustu2(0 To 3), soustu31, soustu32, soustu33, soustu34 As Integer
        Dim scanNo As Integer
        Dim tukasyou As Integer
        Dim a150 As Integer

        If booKanri = False Then '試験中に表示する
            On Error GoTo err1
        End If
        '新バージョン
        For rirekiNo = 1 To lngMaxRireki
            ' Records with an empty venue are skipped. tukasyou is the highest-numbered of
            ' checkpoint columns 1–4 holding a positive value, found by scanning down from 4.
            If U_zyo(tarNo, rirekiNo) <> "" Then
                tukasyou = 0
                For scanNo = 4 To 1 Step -1
                    If U_tuka(tarNo, scanNo, rirekiNo) > 0 Then
                        tukasyou = scanNo
                        Exit For
                    End If
                Next
                ' The label is '逃' when the only checkpoint shows 1, or, with two or more
                ' checkpoints, when either of the first two shows 1.
                Select Case tukasyou
                    Case 1
                        If U_tuka(tarNo, 1, rirekiNo) = 1 Then
                            U_kyakusitu(tarNo, rirekiNo) = "逃"
                        End If
                    Case Is >= 2
                        For scanNo = 1 To 2
                            If U_tuka(tarNo, scanNo, rirekiNo) = 1 Then
                                U_kyakusitu(tarNo, rirekiNo) = "逃"
                            End If
                        Next
                End Select
                '追加 20160223
                If U_kyakusitu(tarNo, rirekiNo) <> "逃" Then
                    ' Each later label is set only when no earlier one applies, and a label
                    ' already stored is left in place. A last-checkpoint position of 3 or better
                    ' gives '先'.
                    If U_tuka(tarNo, tukasyou, rirekiNo) <= 3 Then
                        U_kyakusitu(tarNo, rirekiNo) = "先"
                    End If
                End If
                If U_kyakusitu(tarNo, rirekiNo) <> "逃" And U_kyakusitu(tarNo, rirekiNo) <> "先" Then
                    ' '差' needs a field of at least 8 current entries and a position within two
                    ' thirds of R_tousuu; with 12 entries, positions 4–8 qualify. In fields under
                    ' 8, every remaining record becomes '追'.
                    If U_tuka(tarNo, tukasyou, rirekiNo) <= ((R_tousuu * 2) / 3) And R_tousuu >= 8 Then
                        U_kyakusitu(tarNo, rirekiNo) = "差"
                    End If
                End If
                If U_kyakusitu(tarNo, rirekiNo) <> "逃" And U_kyakusitu(tarNo, rirekiNo) <> "先" And U_kyakusitu(tarNo, rirekiNo) <> "差" Then
                    U_kyakusitu(tarNo, rirekiNo) = "追"
                End If
            End If
        Next


        For rirekiNo = 1 To lngMaxRireki
            ' Only records dated within 12 months before R_date are tallied. soustu1 counts each
            ' style, and soustu2 counts the records among them with U_cyaku of 2 or less.
            If U_zyo(tarNo, rirekiNo) <> "" And R_date.AddMonths(-12) < U_date(tarNo, rirekiNo) Then
                Select Case U_kyakusitu(tarNo, rirekiNo)
                    Case "逃"
                        soustu1(0) = soustu1(0) + 1
                    Case "先"
                        soustu1(1) = soustu1(1) + 1
                    Case "差"
                        soustu1(2) = soustu1(2) + 1
                    Case "追"
                        soustu1(3) = soustu1(3) + 1
                End Select
                If U_cyaku(tarNo, rirekiNo) <= 2 Then
                    Select Case U_kyakusitu(tarNo, rirekiNo)
                        Case "逃"
                            soustu2(0) = soustu2(0) + 1
                        Case "先"
                            soustu2(1) = soustu2(1) + 1
                        Case "差"
                            soustu2(2) = soustu2(2) + 1
                        Case "追"
                            soustu2(3) = soustu2(3) + 1
                    End Select
                End If
            End If
        Next rirekiNo
        ' Score = count + 3 × (U_cyaku ≤ 2 count). Two '逃' records with one in soustu2 score 5 and
        ' beat three '先' records with none, which score 3. Ties go to the earlier style in the
        ' order 逃, 先, 差, 追.
        soustu31 = soustu1(0) + (soustu2(0) * 3)
        soustu32 = soustu1(1) + (soustu2(1) * 3)
        soustu33 = soustu1(2) + (soustu2(2) * 3)
        soustu34 = soustu1(3) + (soustu2(3) * 3)
        If soustu31 >= soustu32 And soustu31 >= soustu33 And soustu31 >= soustu34 Then
            U_kyakusitu(tarNo, 0) = "逃"
        ElseIf soustu32 >= soustu31 And soustu32 >= soustu33 And soustu32 >= soustu34 Then
            U_kyakusitu(tarNo, 0) = "先"
        ElseIf soustu33 >= soustu31 And soustu33 >= soustu32 And soustu33 >= soustu34 Then
            U_kyakusitu(tarNo, 0) = "差"
        ElseIf soustu34 >= soustu31 And soustu34 >= soustu32 And soustu34 >= soustu33 Then
            U_kyakusitu(tarNo, 0) = "追"
        End If
        '★★★先行指数
        senkoSisuu(tarNo) = 0

        ' a150 counts the records used for senkoSisuu: those within 12 months that have a nonzero
        ' U_sisuu.
        a150 = 0
        For rirekiNo = 1 To lngMaxRireki
            If U_zyo(tarNo, rirekiNo) <> "" And R_date.AddMonths(-12) < U_date(tarNo, rirekiNo) And U_sisuu(tarNo, rirekiNo) <> 0 Then
                a150 = a150 + 1
                Dim zurasi As Single
                Dim sisuu As Single

                ' Records at Ｊ venues count 1.3 times.
                If Mid(U_zyo(tarNo, rirekiNo), 1, 1) = "Ｊ" Then
                    zurasi = 1.3
                Else
                    zurasi = 1
                End If
                ' An index more than 10 below spAve is replaced by spAve − 15.
                If U_sisuu(tarNo, rirekiNo) < spAve(tarNo, 0) - 10 Then
                    sisuu = spAve(tarNo, 0) - 15 '現在の多数と差があるばあい、差を５指数と補正
                Else
                    sisuu = U_sisuu(tarNo, rirekiNo)
                End If
                ' The first-checkpoint position selects a quarter of that race's field. With
                ' U_tousuu 12 the bounds are 3, 6 and 9, so position 4 earns 3/4 of the index: 60
                ' becomes 45, or 58.5 at a Ｊ venue. Math.Round halves to even, so a field of 10
                ' gives bounds 2, 5 and 8.
                Select Case Val(U_tuka(tarNo, 1, rirekiNo))
                    Case Is <= Math.Round(U_tousuu(tarNo, rirekiNo) / 4 * 1)
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + (sisuu / 4 * 4 * zurasi)
                    Case Is <= Math.Round(U_tousuu(tarNo, rirekiNo) / 4 * 2)
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + (sisuu / 4 * 3 * zurasi)
                    Case Is <= Math.Round(U_tousuu(tarNo, rirekiNo) / 4 * 3)
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + (sisuu / 4 * 2 * zurasi)
                    Case Else
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + (sisuu / 4 * 1 * zurasi)
                End Select
            End If
        Next rirekiNo
        ' With no usable record, senkoSisuu is 0 and the overall style is cleared even though it
        ' was set above.
        If a150 > 0 Then
            senkoSisuu(tarNo) = senkoSisuu(tarNo) / a150
        Else
            senkoSisuu(tarNo) = 0
            U_kyakusitu(tarNo, 0) = ""
        End If

        Exit Sub
err1:
        On Error GoTo 0
        MsgBox("Error-calKyakusitu")
        Exit Sub
    End Sub
    Private Sub calKyakusitu(tarNo As Integer)
        '廃止
    End Sub

    ''' <summary>
    ''' For each qualifying past record, U_sisuu02 is the mean of U_sisuu and U_sisuu3f when
    ''' U_sisuu3f is higher, so 50 and 60 give 55; otherwise it is U_sisuu. Records that fail the
    ''' checks keep whatever U_sisuu02 they already held.
    ''' </summary>
    Private Sub calSisuu02(tarNo As Integer)
        Dim rirekiNo As Integer
        For rirekiNo = 1 To lngMaxRireki
            If U_sisuu(tarNo, rirekiNo) <> 0 And U_sisuu3f(tarNo, rirekiNo) <> 0 And U_date(tarNo, rirekiNo) < R_date And U_babasaHan(tarNo, rirekiNo) = True Then
                If U_sisuu3f(tarNo, rirekiNo) > U_sisuu(tarNo, rirekiNo) Then
                    U_sisuu02(tarNo, rirekiNo) = (U_sisuu(tarNo, rirekiNo) * 0.5) + (U_sisuu3f(tarNo, rirekiNo) * 0.5)
                Else
                    U_sisuu02(tarNo, rirekiNo) = U_sisuu(tarNo, rirekiNo)
                End If
            End If
        Next
        Exit Sub
    End Sub
    ''' <summary>
    ''' Mean of nonzero U_sisuu over records 1..lngMaxRireki within tarKikan days before R_date with
    ''' U_babasaHan True, and spAve(,1) keeps the record count. With no such record spAve is
    ''' unchanged. pCalSirusiSougou and calSirusiNew give no symbol to an entry whose spAve is 0.
    ''' </summary>
    Private Sub calSpAve(tarNo As Integer)
        Dim rirekiNo As Integer
        Dim counter As Integer
        Dim goukei As Single

        For rirekiNo = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, rirekiNo), R_date) < tarKikan And U_sisuu(tarNo, rirekiNo) <> 0 And U_date(tarNo, rirekiNo) < R_date And U_babasaHan(tarNo, rirekiNo) = True Then
                counter += 1
                goukei += U_sisuu(tarNo, rirekiNo)
            End If
        Next rirekiNo
        If counter > 0 Then
            spAve(tarNo, 0) = goukei / counter
            spAve(tarNo, 1) = counter
        End If
    End Sub
    ''' <summary>
    ''' Highest qualifying U_sisuu under the same filter as calSpAve. spMax(,1) counts how often the
    ''' running maximum rose, not how many records qualified, so values 50, 45, 60 give 2.
    ''' </summary>
    Private Sub calSpMax(tarNo As Integer)
        Dim rirekiNo As Integer
        Dim counter As Integer
        Dim spTmpMax As Single
        spTmpMax = -100
        For rirekiNo = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, rirekiNo), R_date) < tarKikan And U_sisuu(tarNo, rirekiNo) <> 0 And U_date(tarNo, rirekiNo) < R_date And U_babasaHan(tarNo, rirekiNo) = True Then
                If U_sisuu(tarNo, rirekiNo) > spTmpMax Then
                    counter += 1
                    spTmpMax = U_sisuu(tarNo, rirekiNo)
                End If
            End If
        Next rirekiNo
        If counter > 0 Then
            spMax(tarNo, 0) = spTmpMax
            spMax(tarNo, 1) = counter

        End If

    End Sub

    ''' <summary>
    ''' Counts head-to-head results against every other entry. For each of tarNo's runs after R_date
    ''' minus tarKikan days, it looks in each other entry's history for the same U_zyo, U_date and
    ''' U_rno, with both U_cyaku above 0. A lower U_cyaku for tarNo adds to anaTaisen(tarNo, other,
    ''' 0), a higher one adds to index 1, and equal values add to neither.
    ''' </summary>
    Sub cal_anaTaisen(ByVal tarNo As Integer)

        If booKanri = False Then '正式使用
            On Error GoTo ERR_cal_anaTaisen
        End If
        Dim intC, intD, intD2 As Integer
        Dim kikan_from As Date
        kikan_from = R_date.AddDays(tarKikan * -1)
        For intC = 1 To lngMaxRireki
            If U_sisuu(tarNo, intC) <> 0 And U_date(tarNo, intC) > kikan_from Then
                For intD = 1 To R_tousuu
                    If tarNo <> intD Then
                        For intD2 = 1 To lngMaxRireki
                            ' Exit For stops at the first matching record of that other entry, so
                            ' a shared race is counted once per pair.
                            If U_zyo(tarNo, intC) = U_zyo(intD, intD2) And _
                                    U_date(tarNo, intC) = U_date(intD, intD2) And _
                                    U_rno(tarNo, intC) = U_rno(intD, intD2) And _
                                    U_cyaku(tarNo, intC) > 0 And U_cyaku(intD, intD2) > 0 Then
                                Select Case U_cyaku(tarNo, intC)
                                    Case Is < U_cyaku(intD, intD2) : anaTaisen(tarNo, intD, 0) += 1
                                    Case Is > U_cyaku(intD, intD2) : anaTaisen(tarNo, intD, 1) += 1
                                End Select
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
        Next
        ' Row 0 adds the totals over all opponents onto its current content, so
        ' anaTaisen(tarNo,0,*) holds the plain sum only if it started at 0.
        For intD = 1 To R_tousuu
            anaTaisen(tarNo, 0, 0) = anaTaisen(tarNo, intD, 0) + anaTaisen(tarNo, 0, 0)
            anaTaisen(tarNo, 0, 1) = anaTaisen(tarNo, intD, 1) + anaTaisen(tarNo, 0, 1)
        Next
        On Error GoTo 0
        Exit Sub
ERR_cal_anaTaisen:
        On Error GoTo 0
        MsgBox("指数の分析エラー(err-AC13)")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Ranks entries 1–16 by anaSisuuLast into Zyuni with the same top-seven insertion used
    ''' elsewhere and assigns symbols directly, without the ana merge of pCalSirusiSougou. It uses
    ''' the shared U_no as its loop variable and skips entries whose U_name is empty.
    ''' </summary>
    Sub calSirusiNew()
        Dim ii As Long

        ''初期化
        If booKanri = False Then '正式使用
            On Error GoTo ERR_calSirusiNew
        End If
        '通常の指数
        For ii = 0 To 7
            Zyuni(ii, 0) = 0
            Zyuni(ii, 1) = -100
        Next

        For U_no = 1 To 16
            If U_name(U_no) <> "" And anaSisuuLast(U_no) <> 0 Then
                If anaSisuuLast(U_no) > Zyuni(1, 1) Then
                    '順位　No.全決定
                    For ii = 6 To 1 Step -1
                        Zyuni(ii + 1, 0) = Zyuni(ii, 0) '前の順位　No.から後ろをつめる
                        Zyuni(ii + 1, 1) = Zyuni(ii, 1) '前の順位　No.から後ろをつめる
                    Next

                    Zyuni(1, 0) = U_no '現在指数　No.セット
                    Zyuni(1, 1) = anaSisuuLast(U_no) '現在指数　No.セット

                ElseIf anaSisuuLast(U_no) > Zyuni(2, 1) Then

                    For ii = 6 To 2 Step -1
                        Zyuni(ii + 1, 0) = Zyuni(ii, 0) '前の順位　No.から後ろをつめる
                        Zyuni(ii + 1, 1) = Zyuni(ii, 1) '前の順位　No.から後ろをつめる
                    Next

                    Zyuni(2, 0) = U_no '現在指数　No.セット
                    Zyuni(2, 1) = anaSisuuLast(U_no) '現在指数　No.セット
                ElseIf anaSisuuLast(U_no) > Zyuni(3, 1) Then

                    For ii = 6 To 3 Step -1
                        Zyuni(ii + 1, 0) = Zyuni(ii, 0) '前の順位　No.から後ろをつめる
                        Zyuni(ii + 1, 1) = Zyuni(ii, 1) '前の順位　No.から後ろをつめる
                    Next

                    Zyuni(3, 0) = U_no '現在指数　No.セット
                    Zyuni(3, 1) = anaSisuuLast(U_no) '現在指数　No.セット
                ElseIf anaSisuuLast(U_no) > Zyuni(4, 1) Then

                    For ii = 6 To 4 Step -1
                        Zyuni(ii + 1, 0) = Zyuni(ii, 0) '前の順位　No.から後ろをつめる
                        Zyuni(ii + 1, 1) = Zyuni(ii, 1) '前の順位　No.から後ろをつめる
                    Next

                    Zyuni(4, 0) = U_no '現在指数　No.セット
                    Zyuni(4, 1) = anaSisuuLast(U_no) '現在指数　No.セット

                ElseIf anaSisuuLast(U_no) > Zyuni(5, 1) Then

                    For ii = 6 To 5 Step -1
                        Zyuni(ii + 1, 0) = Zyuni(ii, 0) '前の順位　No.から後ろをつめる
                        Zyuni(ii + 1, 1) = Zyuni(ii, 1) '前の順位　No.から後ろをつめる
                    Next

                    Zyuni(5, 0) = U_no '現在指数　No.セット
                    Zyuni(5, 1) = anaSisuuLast(U_no) '現在指数　No.セット

                ElseIf anaSisuuLast(U_no) > Zyuni(6, 1) Then

                    For ii = 6 To 6 Step -1
                        Zyuni(ii + 1, 0) = Zyuni(ii, 0) '前の順位　No.から後ろをつめる
                        Zyuni(ii + 1, 1) = Zyuni(ii, 1) '前の順位　No.から後ろをつめる
                    Next

                    Zyuni(6, 0) = U_no '現在指数　No.セット
                    Zyuni(6, 1) = anaSisuuLast(U_no) '現在指数　No.セット

                ElseIf anaSisuuLast(U_no) > Zyuni(7, 1) Then

                    Zyuni(7, 0) = U_no '現在指数　No.セット
                    Zyuni(7, 1) = anaSisuuLast(U_no) '現在指数　No.セット
                End If
            End If
        Next
        For ii = 1 To 7
            ' The empty If branch skips entries whose spAve is 0. ii − 1 maps slot 1 to case 0, so
            ' symbols follow the same slot order as pCalSirusiSougou.
            If spAve(Zyuni(ii, 0), 0) = 0 Then
            ElseIf Zyuni(ii, 0) > 0 Then
                Select Case ii - 1
                    Case 0 '指数降順ご一行目
                        sirusi(Zyuni(ii, 0)) = "◎"
                    Case 1 '指数降順2行目
                        sirusi(Zyuni(ii, 0)) = "○"
                    Case 2 '指数降順3行目
                        sirusi(Zyuni(ii, 0)) = "▲"
                    Case 3 '指数降順4行目
                        sirusi(Zyuni(ii, 0)) = "△"
                    Case 4 '指数降順5行目
                        If R_tousuu >= 5 Then
                            sirusi(Zyuni(ii, 0)) = "×"
                        End If
                    Case 5 '指数降順6行目
                        If R_tousuu >= 10 Then
                            sirusi(Zyuni(ii, 0)) = "★"
                        End If
                    Case 6 '指数降順7行目
                        If R_tousuu >= 14 Then
                            sirusi(Zyuni(ii, 0)) = "☆"
                        End If
                End Select
            End If
        Next ii

        On Error GoTo 0
        Exit Sub
ERR_calSirusiNew:
        On Error GoTo 0
        MsgBox("指数の判定エラー(err-CB09)")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fills gridKensyou with one row per entry: column 0 holds the number, column 1 the symbol,
    ''' and later columns each intermediate value from spAve to anaSisuuLast under the header texts
    ''' of row 0. Indices show with one decimal ('##0.0'). Rates and factors use '###%', which
    ''' multiplies by 100, so a tekisei value of 1.05 shows as 105% and a KikanKakeritu of 0.05 as
    ''' 5%.
    ''' </summary>
    Private Sub writeGridKensyou()
        Dim txtNo, ii, colummNo As Integer

        With frm00Main.gridKensyou
            .DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.True
            .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .ColumnCount = 27
            .RowCount = R_tousuu + 1

            .Rows(0).DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            For ii = 0 To .ColumnCount - 1
                .Columns(ii).DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.True
            Next
            .Columns(10).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            .Columns(0).Width = 15
            .Columns(1).Width = 15
            .Columns(2).Width = 40
            For ii = 3 To .ColumnCount - 1
                .Columns(ii).Width = 40
            Next
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 8)
            .ReadOnly = True
        End With

        colummNo = 2
        frm00Main.gridKensyou(colummNo, 0).Value = "sp" & vbCrLf & "Ave"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "cor" & vbCrLf & "Sisuu"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "kikan"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "ana" & vbCrLf & "Sisuu01"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "sp" & vbCrLf & "Max"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "sp" & vbCrLf & "Max02"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "ana" & vbCrLf & "Sisuu02"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "負担"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "ana" & vbCrLf & "Sisuu03"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "脚質"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "先行指数"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "tekisei" & vbCrLf & "Tenkai"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "tekisei" & vbCrLf & "KyoriEnTan"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "tekisei" & vbCrLf & "waku"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "tekisei" & vbCrLf & "kisyu"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "tekisei" & vbCrLf & "Zyo"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "tekisei" & vbCrLf & "Baba"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "tekisei" & vbCrLf & "Taizyu"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "tekisei" & vbCrLf & "Kankaku"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "tekisei" & vbCrLf & "Sougou"
        colummNo = colummNo + 1
        frm00Main.gridKensyou(colummNo, 0).Value = "ana" & vbCrLf & "SisuuLast"

        For txtNo = 1 To R_tousuu
            colummNo = 0
            frm00Main.gridKensyou(colummNo, txtNo).Value = txtNo
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = sirusi(txtNo)
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(spAve(txtNo, 0), "##0.0")
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(corSisuu(txtNo, 0), "##0.0")
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(KikanKakeritu(txtNo), "###%")
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(anaSisuu01(txtNo), "##0.0")
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(spMax(txtNo, 0), "##0.0")
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(spMax02(txtNo, 0), "##0.0")
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(anaSisuu02(txtNo), "##0.0")
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(U_hutan(txtNo, 0), "##0.0")
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(anaSisuu03(txtNo), "##0.0")
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = U_kyakusitu(txtNo, 0)
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(senkoSisuu(txtNo), "##0.0")
            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(tekiseiTenkai(txtNo), "###%")

            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(tekiseiKyoriEnTan(txtNo), "###%")

            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(tekiseiWaku(txtNo), "###%")

            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(tekiseiKisyu(txtNo), "###%")

            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(tekiseiZyo(txtNo), "###%")

            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(tekiseiBaba(txtNo), "###%")

            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(tekiseiTaizyu(txtNo), "###%")

            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(tekiseiKankaku(txtNo), "###%")

            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(tekiseiSougou(txtNo), "###%")

            colummNo = colummNo + 1
            frm00Main.gridKensyou(colummNo, txtNo).Value = Format(anaSisuuLast(txtNo), "##0.0")

        Next

        ' Label14 shows anaTenkai converted to text.
        frm00Main.Label14.Text = (CStr(anaTenkai))

    End Sub

End Module
End Namespace
