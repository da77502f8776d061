' Computes each runner's going-suitability factor from past runs and shows it on the main form's
' grid. Both computing routines filter a runner's history by course, a distance band, recency, the
' U_babasaHan flag and a nonzero index. They compare the average index on one going, and on the
' heavy/bad goings 3 and 4, with the average over all goings, shrink each ratio toward 1 below
' four samples, average the two ratios and clamp the result to 0.8–1.2. subTekiseiBaba does this
' for today's going R_baba, while subTekiseiBabaAll does it for each of goings 1–4 and copies
' today's column into tekiseiBaba. Both then call WriteTekiseiMotoGrid, which appends columns at
' the shared counter tekiseiGridColum, and the module arrays are scratch space that
' pWriteDebugSheet reads afterwards.
Option Strict Off
Option Explicit On

Namespace NarTipsterGOLD
Module Module53
    ''' <summary>
    ''' Per-runner scratch arrays indexed by horse number 1..R_tousuu. The sums are turned into
    ''' means in place once divided, the counts are tallies of qualifying runs, and the tekisei
    ''' arrays hold the factor for the selected going and for goings 3–4.
    ''' </summary>
    Private sumSisuuHonBaba() As Single
    Private countHonBaba() As Integer '本馬場の初出走も含む総出走回数
    Private sumSisuuZenBaba() As Single
    Private countZenBaba() As Integer
    Private sumSisuuOmoHuryouBaba() As Single
    Private countOmoHuryouBaba() As Integer
    Private tekiseiHonBaba() As Single
    Private tekiseiOmoHuryouBaba() As Single

    '馬場適性を読み込み
    Sub subTekiseiBabaAll()
        Dim i As Integer
        Dim ii As Integer
        Dim jj As Integer
        Dim k As Integer
        Dim heikin As Single

        ' The outer loop runs over runners and the inner loop over going codes 1–4, so each runner
        ' gets four results in tekiseiBabaAll(i, 1..4).
        For i = 1 To R_tousuu
            For k = 1 To 4
                ' The ReDim sits inside both loops, so every runner and going pass starts from
                ' zeroed arrays and fills only slot i. After the call the arrays hold just the
                ' last runner's going-4 values.
                ReDim sumSisuuHonBaba(R_tousuu) 'この馬場指数の合計
                ReDim countHonBaba(R_tousuu) '本馬場の初出走も含む総出走回数
                ReDim sumSisuuZenBaba(R_tousuu)
                ReDim countZenBaba(R_tousuu)
                ReDim sumSisuuOmoHuryouBaba(R_tousuu)
                ReDim countOmoHuryouBaba(R_tousuu)
                ReDim tekiseiHonBaba(R_tousuu)
                ReDim tekiseiOmoHuryouBaba(R_tousuu)

                For ii = 0 To R_tousuu
                    sumSisuuHonBaba(ii) = 0
                    countHonBaba(ii) = 0 '本馬場の初出走も含む総出走回数
                    sumSisuuZenBaba(ii) = 0
                    countZenBaba(ii) = 0
                    sumSisuuOmoHuryouBaba(ii) = 0
                    countOmoHuryouBaba(ii) = 0
                    tekiseiHonBaba(ii) = 0
                    tekiseiOmoHuryouBaba(ii) = 0
                Next

                ' Distance tolerance in the same unit as U_kyori: with R_kyori 1600, runs from
                ' 1400 to 1800 inclusive qualify.
                Const tyousei As Integer = 200
                For jj = 1 To lngMaxRireki
                    ' A past run counts only if its index is nonzero, U_babasaHan is set, it was
                    ' fewer than tarKikan days before R_date, it falls in the distance band, it
                    ' was at course R_zyo and its going code is above 0. VB's And evaluates every
                    ' operand, so all the history arrays are read even when an early test fails.
                    If U_sisuu(i, jj) <> 0 And U_babasaHan(i, jj) = True And DateDiff(DateInterval.Day, U_date(i, jj), R_date) < tarKikan And U_kyori(i, jj) <= R_kyori + tyousei And U_kyori(i, jj) >= R_kyori - tyousei And U_zyo(i, jj) = R_zyo And U_baba(i, jj) > 0 Then
                        sumSisuuZenBaba(i) = sumSisuuZenBaba(i) + U_sisuu(i, jj)
                        countZenBaba(i) = countZenBaba(i) + 1
                        ' Only runs on the going under evaluation feed the per-going sums. Runs on
                        ' codes 3 and 4 feed the heavy/bad sums whatever k is.
                        If k = U_baba(i, jj) Then
                            sumSisuuHonBaba(i) = sumSisuuHonBaba(i) + U_sisuu(i, jj)
                            countHonBaba(i) = countHonBaba(i) + 1
                        End If
                        If U_baba(i, jj) = 3 Or U_baba(i, jj) = 4 Then
                            sumSisuuOmoHuryouBaba(i) = sumSisuuOmoHuryouBaba(i) + U_sisuu(i, jj)
                            countOmoHuryouBaba(i) = countOmoHuryouBaba(i) + 1
                        End If
                    End If
                Next

                If countZenBaba(i) > 0 Then
                    ' From here sumSisuuZenBaba holds the all-going mean rather than a sum.
                    sumSisuuZenBaba(i) = sumSisuuZenBaba(i) / countZenBaba(i)
                    heikin = 0
                    ' A negative mean would flip the sign of the ratio, so heikin shifts both
                    ' sides until the all-going denominator is 5. For example, a mean of -10 gives
                    ' heikin 15. The inner test compares the mean with the per-going value while
                    ' that value is still a raw sum.
                    If sumSisuuZenBaba(i) < 0 Then
                        heikin = sumSisuuZenBaba(i) * -1 + 5
                        If sumSisuuZenBaba(i) > sumSisuuHonBaba(i) Then
                            heikin = sumSisuuHonBaba(i) * -1 + 5
                        End If
                    End If
                    ' heikin is reset to 0 for each runner and pass, so when no negative branch
                    ' runs it stays 0.
                    If countHonBaba(i) > 0 Then
                        sumSisuuHonBaba(i) = sumSisuuHonBaba(i) / countHonBaba(i)
                        ' Worked case: per-going mean 60, all-going mean 50 and heikin 0 give 1.2.
                        tekiseiHonBaba(i) = (sumSisuuHonBaba(i) + heikin) / (sumSisuuZenBaba(i) + heikin)
                        If countHonBaba(i) < 4 Then '4よりサンプル数が少ない場合に信頼度補正
                            ' Shrinks the ratio toward 1 in proportion to the sample count. A
                            ' ratio of 1.2 from 2 runs becomes 0.2*2/4+1 = 1.1, and with 4 or more
                            ' runs the ratio is kept.
                            tekiseiHonBaba(i) = (tekiseiHonBaba(i) - 1) * countHonBaba(i) / 4 + 1
                        End If
                    Else
                        ' With no run on this going the per-going factor is neutral.
                        tekiseiHonBaba(i) = 1
                    End If
                    ' At this point the heavy/bad value is still a raw sum, while the per-going
                    ' value is already a mean if it had runs. When neither is negative, heikin
                    ' keeps its value from the first offset.
                    If sumSisuuOmoHuryouBaba(i) < 0 Or sumSisuuHonBaba(i) < 0 Then '重不良の種牡馬適性重不良時に計算の辻褄を合わせる
                        heikin = sumSisuuOmoHuryouBaba(i) * -1 + 5
                        If sumSisuuOmoHuryouBaba(i) > sumSisuuHonBaba(i) Then
                            heikin = sumSisuuHonBaba(i) * -1 + 5
                        End If
                    End If
                    If countOmoHuryouBaba(i) > 0 Then
                        sumSisuuOmoHuryouBaba(i) = sumSisuuOmoHuryouBaba(i) / countOmoHuryouBaba(i)
                        tekiseiOmoHuryouBaba(i) = (sumSisuuOmoHuryouBaba(i) + heikin) / (sumSisuuZenBaba(i) + heikin)
                        If countOmoHuryouBaba(i) < 4 Then '4よりサンプル数が少ない場合に信頼度補正
                            tekiseiOmoHuryouBaba(i) = (tekiseiOmoHuryouBaba(i) - 1) * countOmoHuryouBaba(i) / 4 + 1
                        End If
                        ' k only takes 1–4 here, so Case 0 is not reached. On goings 1 and 2 the
                        ' heavy ratio is inverted, so a runner better on heavy going scores lower
                        ' on lighter going: 1.25 becomes 0.8. On goings 3 and 4 it is used as is.
                        Select Case k '馬場状態を比較して計算
                            Case 0
                                tekiseiOmoHuryouBaba(i) = 1
                            Case 1, 2
                                tekiseiOmoHuryouBaba(i) = 1 / tekiseiOmoHuryouBaba(i)
                            Case Else
                                tekiseiOmoHuryouBaba(i) = tekiseiOmoHuryouBaba(i)
                        End Select
                    Else
                        tekiseiOmoHuryouBaba(i) = 1
                    End If
                Else
                    ' With no qualifying run at all, both factors are neutral and the result is 1.
                    tekiseiHonBaba(i) = 1
                    tekiseiOmoHuryouBaba(i) = 1
                End If

                ' The result is the mean of the two factors, kept within 0.8–1.2. For example, 1.3
                ' and 1.0 give 1.15, while 1.5 and 1.3 give 1.4, which is clamped to 1.2.
                tekiseiBabaAll(i, k) = (tekiseiHonBaba(i) * 1 + tekiseiOmoHuryouBaba(i)) / 2
                Select Case tekiseiBabaAll(i, k)
                    Case Is > 1.2 '事故処理
                        tekiseiBabaAll(i, k) = 1.2
                    Case Is < 0.8
                        tekiseiBabaAll(i, k) = 0.8
                End Select
            Next
            ' R_baba 0 means there is no going to pick, and tekiseiBaba(i) keeps whatever it held
            ' before.
            If R_baba > 0 Then
                tekiseiBaba(i) = tekiseiBabaAll(i, R_baba)
            End If
        Next
        WriteTekiseiMotoGrid()
    End Sub

    '馬場適性を読み込み
    Sub subTekiseiBaba()
        Dim i As Integer
        Dim ii As Integer
        Dim jj As Integer
        Dim heikin As Single

        ' Here the arrays are allocated once for all runners, so after the call every runner's
        ' slot is filled for pWriteDebugSheet to show.
        ReDim sumSisuuHonBaba(R_tousuu) 'この馬場指数の合計
        ReDim countHonBaba(R_tousuu) '本馬場の初出走も含む総出走回数
        ReDim sumSisuuZenBaba(R_tousuu)
        ReDim countZenBaba(R_tousuu)
        ReDim sumSisuuOmoHuryouBaba(R_tousuu)
        ReDim countOmoHuryouBaba(R_tousuu)
        ReDim tekiseiHonBaba(R_tousuu)
        ReDim tekiseiOmoHuryouBaba(R_tousuu)

        For ii = 0 To R_tousuu
            sumSisuuHonBaba(ii) = 0
            countHonBaba(ii) = 0 '本馬場の初出走も含む総出走回数
            sumSisuuZenBaba(ii) = 0
            countZenBaba(ii) = 0
            sumSisuuOmoHuryouBaba(ii) = 0
            countOmoHuryouBaba(ii) = 0
            tekiseiHonBaba(ii) = 0
            tekiseiOmoHuryouBaba(ii) = 0
        Next

        '------------------------------
        '適正版
        Const tyousei As Integer = 200
        For i = 1 To R_tousuu
            For jj = 1 To lngMaxRireki
                If U_sisuu(i, jj) <> 0 And U_babasaHan(i, jj) = True And DateDiff(DateInterval.Day, U_date(i, jj), R_date) < tarKikan And U_kyori(i, jj) <= R_kyori + tyousei And U_kyori(i, jj) >= R_kyori - tyousei And U_zyo(i, jj) = R_zyo And U_baba(i, jj) > 0 Then
                    sumSisuuZenBaba(i) = sumSisuuZenBaba(i) + U_sisuu(i, jj)
                    countZenBaba(i) = countZenBaba(i) + 1
                    ' Matches today's going directly. Because qualifying runs need U_baba > 0, an
                    ' R_baba of 0 matches nothing and leaves the per-going factor at 1.
                    If R_baba = U_baba(i, jj) Then
                        sumSisuuHonBaba(i) = sumSisuuHonBaba(i) + U_sisuu(i, jj)
                        countHonBaba(i) = countHonBaba(i) + 1
                    End If
                    If U_baba(i, jj) = 3 Or U_baba(i, jj) = 4 Then
                        sumSisuuOmoHuryouBaba(i) = sumSisuuOmoHuryouBaba(i) + U_sisuu(i, jj)
                        countOmoHuryouBaba(i) = countOmoHuryouBaba(i) + 1
                    End If
                End If
            Next

            If countZenBaba(i) > 0 Then
                sumSisuuZenBaba(i) = sumSisuuZenBaba(i) / countZenBaba(i)
                heikin = 0
                If sumSisuuZenBaba(i) < 0 Then
                    heikin = sumSisuuZenBaba(i) * -1 + 5
                    If sumSisuuZenBaba(i) > sumSisuuHonBaba(i) Then
                        heikin = sumSisuuHonBaba(i) * -1 + 5
                    End If
                End If
                If countHonBaba(i) > 0 Then
                    sumSisuuHonBaba(i) = sumSisuuHonBaba(i) / countHonBaba(i)
                    tekiseiHonBaba(i) = (sumSisuuHonBaba(i) + heikin) / (sumSisuuZenBaba(i) + heikin)
                    If countHonBaba(i) < 4 Then '4よりサンプル数が少ない場合に信頼度補正
                        tekiseiHonBaba(i) = (tekiseiHonBaba(i) - 1) * countHonBaba(i) / 4 + 1
                    End If
                Else
                    tekiseiHonBaba(i) = 1
                End If
                If sumSisuuOmoHuryouBaba(i) < 0 Or sumSisuuHonBaba(i) < 0 Then '重不良の種牡馬適性重不良時に計算の辻褄を合わせる
                    heikin = sumSisuuOmoHuryouBaba(i) * -1 + 5
                    If sumSisuuOmoHuryouBaba(i) > sumSisuuHonBaba(i) Then
                        heikin = sumSisuuHonBaba(i) * -1 + 5
                    End If
                End If
                If countOmoHuryouBaba(i) > 0 Then
                    sumSisuuOmoHuryouBaba(i) = sumSisuuOmoHuryouBaba(i) / countOmoHuryouBaba(i)
                    tekiseiOmoHuryouBaba(i) = (sumSisuuOmoHuryouBaba(i) + heikin) / (sumSisuuZenBaba(i) + heikin)
                    If countOmoHuryouBaba(i) < 4 Then '4よりサンプル数が少ない場合に信頼度補正
                        tekiseiOmoHuryouBaba(i) = (tekiseiOmoHuryouBaba(i) - 1) * countOmoHuryouBaba(i) / 4 + 1
                    End If
                    ' Unlike the per-going loop version, R_baba can be 0 here, which forces the
                    ' heavy factor to neutral. Goings 1 and 2 invert it just as before.
                    Select Case R_baba '馬場状態を比較して計算
                        Case 0
                            tekiseiOmoHuryouBaba(i) = 1
                        Case 1, 2
                            tekiseiOmoHuryouBaba(i) = 1 / tekiseiOmoHuryouBaba(i)
                        Case Else
                            tekiseiOmoHuryouBaba(i) = tekiseiOmoHuryouBaba(i)
                    End Select
                Else
                    tekiseiOmoHuryouBaba(i) = 1
                End If
            Else
                tekiseiHonBaba(i) = 1
                tekiseiOmoHuryouBaba(i) = 1
            End If

            ' Same averaging and 0.8–1.2 clamp as the per-going version, written straight into
            ' tekiseiBaba.
            tekiseiBaba(i) = (tekiseiHonBaba(i) * 1 + tekiseiOmoHuryouBaba(i)) / 2
            Select Case tekiseiBaba(i)
                Case Is > 1.2 '事故処理
                    tekiseiBaba(i) = 1.2
                Case Is < 0.8
                    tekiseiBaba(i) = 0.8
            End Select


        Next

        If booKanri = True Then
        End If
        ' Each call appends two grid columns, so every run of either routine moves
        ' tekiseiGridColum on by two.
        WriteTekiseiMotoGrid()

    End Sub

    ''' <summary>
    ''' Writes two columns at tekiseiGridColum in frm00Main.gridTekiseiMoto. The first has today's
    ''' going label from F_Convert_baba02 in an aqua header and string cells for each runner. The
    ''' second has a blank header and each runner's tekiseiBaba. The grid must already have these
    ''' columns and R_tousuu+1 rows, and the counter is advanced after each column so later writers
    ''' start to the right.
    ''' </summary>
    Private Sub WriteTekiseiMotoGrid()
        Dim ii As Integer
        Dim pp As String

        '適性前に適性元データ表示
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Value = F_Convert_baba02(R_baba)
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        For ii = 1 To R_tousuu
            pp = ""
            If U_zyo(ii, 0) <> U_zyo(ii, 1) Then
                pp = ""
            Else
                pp = ""
            End If
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, ii).Value = pp
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, ii).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, ii).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, ii).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' The width is set on every row pass and ends at 40.
            frm00Main.gridTekiseiMoto.Columns.Item(tekiseiGridColum).Width = 40
        Next
        tekiseiGridColum = tekiseiGridColum + 1


        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Value = ""
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        For ii = 1 To R_tousuu
            ' The percent format multiplies by 100: 1.15 shows as "115%" and 0.8 as "80%".
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, ii).Value = Format(tekiseiBaba(ii), "##0%")
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, ii).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, ii).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, ii).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm00Main.gridTekiseiMoto.Columns.Item(tekiseiGridColum).Width = 40
        Next
        tekiseiGridColum = tekiseiGridColum + 1
    End Sub

    ''' <summary>
    ''' Fills frm09Debug's grid with a label in row 0 and one row per runner. Its columns are horse
    ''' number, final factor, per-going factor, mean and count, heavy/bad factor, mean and count,
    ''' and all-going mean and count. It reads the module arrays as the last computation left them:
    ''' index columns show means, or 0 where there were no runs.
    ''' </summary>
    Private Sub pWriteDebugSheet()
        Dim ii As Integer
        With frm09Debug
            .DataGridView1.RowCount = R_tousuu + 1
            ' 50 columns are allocated, and the nine quantities fill columns 0–8.
            .DataGridView1.ColumnCount = 50
            .DataGridView1.RowHeadersVisible = False
            .DataGridView1.ColumnHeadersVisible = False

            .DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 8)
            .DataGridView1.Rows(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            Dim ll As Integer
            For ll = 0 To .DataGridView1.ColumnCount - 1
                .DataGridView1.Columns(ll).DefaultCellStyle.WrapMode = DataGridViewTriState.True '改行するには
            Next

            Dim jj As Integer
            jj = 0
            .DataGridView1.Columns(jj).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DataGridView1.Columns.Item(jj).Width = 20
            .DataGridView1.Item(jj, 0).Value = "馬番"
            For ii = 1 To R_tousuu
                .DataGridView1.Item(jj, ii).Value = ii
            Next
            '          (tekiseiHonBaba(i) * 1 + tekiseiOmoHuryouBaba(i)) / 2
            jj = jj + 1
            .DataGridView1.Columns(jj).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(jj).Width = 35
            .DataGridView1.Item(jj, 0).Value = "最終適性"
            For ii = 1 To R_tousuu
                ' For example, 1.2 shows as "120%".
                .DataGridView1.Item(jj, ii).Value = Format(tekiseiBaba(ii), "#0%")
            Next

            ' tekiseiHonBaba(i)
            jj = jj + 1
            .DataGridView1.Columns(jj).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(jj).Width = 35
            .DataGridView1.Item(jj, 0).Value = "本馬場適性"
            For ii = 1 To R_tousuu
                .DataGridView1.Item(jj, ii).Value = Format(tekiseiHonBaba(ii), "#0%")
            Next
            '  sumSisuuHonBaba(i) / countHonBaba(i)
            jj = jj + 1
            .DataGridView1.Columns(jj).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(jj).Width = 35
            .DataGridView1.Item(jj, 0).Value = "本馬場指数"
            For ii = 1 To R_tousuu
                ' When there are runs this holds the per-going mean, because the sum was divided
                ' in place.
                .DataGridView1.Item(jj, ii).Value = Format(sumSisuuHonBaba(ii), "#0.0")
            Next
            '           countHonBaba(i)
            jj = jj + 1
            .DataGridView1.Columns(jj).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(jj).Width = 35
            .DataGridView1.Item(jj, 0).Value = "本馬場回数"
            For ii = 1 To R_tousuu
                .DataGridView1.Item(jj, ii).Value = Format(countHonBaba(ii), "#0")
            Next
            ' tekiseiOmoHuryouBaba(i)
            jj = jj + 1
            .DataGridView1.Columns(jj).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(jj).Width = 35
            .DataGridView1.Item(jj, 0).Value = "重不良適性"
            For ii = 1 To R_tousuu
                .DataGridView1.Item(jj, ii).Value = Format(tekiseiOmoHuryouBaba(ii), "#0%")
            Next
            ' sumSisuuOmoHuryouBaba(i)
            jj = jj + 1
            .DataGridView1.Columns(jj).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(jj).Width = 35
            .DataGridView1.Item(jj, 0).Value = "重不良指数"
            For ii = 1 To R_tousuu
                .DataGridView1.Item(jj, ii).Value = Format(sumSisuuOmoHuryouBaba(ii), "#0.0")
            Next
            '  countOmoHuryouBaba(i)
            jj = jj + 1
            .DataGridView1.Columns(jj).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(jj).Width = 35
            .DataGridView1.Item(jj, 0).Value = "重不良回数"
            For ii = 1 To R_tousuu
                .DataGridView1.Item(jj, ii).Value = Format(countOmoHuryouBaba(ii), "#0")
            Next
            ' sumSisuuZenBaba(i)
            jj = jj + 1
            .DataGridView1.Columns(jj).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(jj).Width = 35
            .DataGridView1.Item(jj, 0).Value = "全馬場指数"
            For ii = 1 To R_tousuu
                .DataGridView1.Item(jj, ii).Value = Format(sumSisuuZenBaba(ii), "#0.0")
            Next
            ' countZenBaba(i)
            jj = jj + 1
            .DataGridView1.Columns(jj).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(jj).Width = 35
            .DataGridView1.Item(jj, 0).Value = "全馬場回数"
            For ii = 1 To R_tousuu
                .DataGridView1.Item(jj, ii).Value = Format(countZenBaba(ii), "#0")
            Next
        End With
        frm09Debug.Show()
    End Sub

End Module
End Namespace
