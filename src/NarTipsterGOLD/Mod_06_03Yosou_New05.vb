' Scores every runner of one race, index 1 to Module2.R_tousuu, from the past-run records in
' Module2's U_ arrays. It turns the result into a standardized score, win and place estimates, a
' rank letter and a mark. subYosouNew05 drives a fixed chain: it derives run gaps and adjusted
' figures into Module2, then builds plain, trimmed and blended averages over a dated window and
' over the last five runs. It merges those averages, applies weight and layoff adjustments, then
' ranks. Each step reads shared ana arrays written by earlier steps, and kin5Kikan and sibaDaHosei
' are tuning values set by pIniParameter.
Namespace NarTipsterGOLD
Module Mod_06_03Yosou_New05

#Region "変数定義"
    ''' <summary>
    ''' Amount subtracted in pCalNenCor from a figure earned on the other surface; pIniParameter
    ''' sets it to 15 before any step reads it.
    ''' </summary>
    Private sibaDaHosei As Single
    ''' <summary>
    ''' Gap threshold in days, derived by pIniParameter from the field's anaNenSimpleAve. The kin5
    ''' steps stop reading older runs once a gap exceeds it, pCalAllYasumiCor bands its layoff
    ''' penalty by multiples of it, and the grid shows it.
    ''' </summary>
    Private kin5Kikan As Integer


#End Region


#Region "New05処理の順序"
    ''' <summary>
    ''' Runs the chain in dependency order. pCalKankaku must precede the kin5 steps that read
    ''' U_kankaku, pCalAgariHoseiSisuu fills the U_sisuu02 figures every average reads, each Sum
    ''' step blends its Cor results, and pCalAll needs the kin5, All5 and Nen results. The first
    ''' pIniParameter call sees anaNenSimpleAve before pCalNenSimple refills it; the kin5 steps call
    ''' it again afterwards. Marks are rebuilt only when R_syougai is empty, otherwise sirusiNew
    ''' keeps its earlier contents. The grid is drawn only when booKanri is True.
    ''' </summary>
    Public Sub subYosouNew05()

        'パラメータ－初期設定
        Call pIniParameter()
        '間隔(Kankaku)の計算
        Call pCalKankaku()
        '上がり補正指数
        Call pCalAgariHoseiSisuu()
        '総平均(Nen)="Simple"
        Call pCalNenSimple()
        '総平均(Nen)="Cor"
        Call pCalNenCor()
        '総平均(Nen)="Sum"
        Call pCalNenSum()
        'kin5Kikan(5か月)以内の平均="Simple"
        Call pCalKin5Simple()
        'kin5Kikan(5か月)以内の平均="Cor"
        Call pCalKin5Cor()
        'kin5Kikan(5か月)以内の平均="Sum"
        Call pCalKin5Sum()

        'All5Kin5Kikan(5か月)以内の平均="Simple"
        Call pCalAllKin5Simple()
        'All5Kin5Kikan(5か月)以内の平均="Cor"
        Call pCalAllKin5Cor()
        'All5Kin5Kikan(5か月)以内の平均="Sum"
        Call pCalAllkin5Sum()

        '全平均"Ave"
        Call pCalAll()
        '全平均"Ave"の斤量補正
        Call pCalAllKinryoCor()

        '全平均"Ave"の間隔補正
        Call pCalAllYasumiCor()

        ' TopShareの計算
        Call pCalTopShare()

        '並び変え
        If Module2.R_syougai = "" Then
            '対戦成績  並び変え　入れ替え
            Call pSirusiVerTaiseiSeiseki()
        End If
        '偏差値計算
        Call pCalHensaChi()
        '勝率・連対率・3着内率の計算
        Call pCalWinRituHensaChi()
        '並び済の変数を処理中変数に移送
        Call pCPnvertHensuu()

        '検討Windowのグリッド書き込み
        If Module2.booKanri = True Then Call pWriteGridKensyou()

    End Sub
#End Region
#Region "TopShare "
    'TopShare
    Private Sub pCalTopShare()

        'anaWork
        Dim anaWork(Module2.R_tousuu, 5) As Single

        ' Per window size, counts the pairings this horse's figure wins (strictly higher) and the
        ' pairings it does not; ties count on the losing side.
        Dim intTopCount_Iti As Integer
        Dim intTopCount_Bi As Integer
        Dim sngWork As Single
        Dim sngCount As Single
        Dim intCount As Integer

        ' Every slot starts at -100, the marker for a missing run; column 0 is not written later,
        ' so only columns 1 to 5 can carry figures.
        For intI = 1 To Module2.R_tousuu
            For intJ = 0 To 5
                anaWork(intI, intJ) = -100
            Next
        Next

        '過去成績データ読込み
        For intI = 1 To Module2.R_tousuu
            ' Column for the next qualifying run, counted from 1 for each horse.
            intCount = 0
            ' Scans records 0 to 10 and keeps runs that meet all of these: dated before R_date,
            ' flag set, nonzero adjusted figure, same surface value as the race, and distance
            ' within 300 of R_kyori. For R_kyori 1600 that range is 1300 to 1900 inclusive.
            ' Figures land in columns 1 to 5 in scan order.
            For intK = 0 To 10
                If Module2.U_date(intI, intK) < Module2.R_date Then
                    '馬場データありフラグ　シ数0以外　コース種別同じ
                    If Module2.U_babasaHan(intI, intK) = True And Module2.U_sisuu02(intI, intK) <> 0 And Module2.U_siba(intI, intK) = Module2.R_siba Then
                        '開催と距離が近い
                        If Module2.U_kyori(intI, intK) <= Module2.R_kyori + 300 And Module2.U_kyori(intI, intK) >= Module2.R_kyori - 300 Then
                            intCount = intCount + 1
                            '５走までのデータ読込み
                            If intCount <= 5 Then
                                '該当馬の成績
                                anaWork(intI, intCount) = Module2.U_sisuu02(intI, intK)
                            Else
                                ' Slots 1 to 5 are filled, and the sixth matching run ends the
                                ' scan.
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        Next
        intTopCount_Iti = 0
        intTopCount_Bi = 0


        ' For each horse and each window size K from 1 to 5, every one of its first K figures is
        ' compared with every one of the first K figures of each other horse; pairs with a -100 on
        ' either side are skipped.
        For intI = 1 To Module2.R_tousuu
            For intK = 1 To 5
                ' Counts restart for each window, so share K is recomputed from scratch rather
                ' than built on share K - 1.
                intTopCount_Iti = 0
                intTopCount_Bi = 0
                For intL = 1 To intK
                    For intN = 1 To Module2.R_tousuu
                        If intI <> intN Then
                            For intM = 1 To intK
                                If anaWork(intI, intL) <> -100 And anaWork(intN, intM) <> -100 Then
                                    ' Example with K 1: this horse at 50 against rivals at 45 and
                                    ' 55 gives one win and one non-win.
                                    If anaWork(intI, intL) > anaWork(intN, intM) Then
                                        intTopCount_Iti = intTopCount_Iti + 1
                                    Else
                                        intTopCount_Bi = intTopCount_Bi + 1
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next

                '印
                If intTopCount_Iti + intTopCount_Bi > 0 Then
                    ' In VB, / on two Integers yields a Double, so the share is fractional: the
                    ' example above gives 1 / (1 + 1) = 0.5.
                    anaTopShare(intI, intK) = intTopCount_Iti / (intTopCount_Iti + intTopCount_Bi)
                Else
                    ' -1 when no pair could be compared, such as for a horse with no qualifying
                    ' run; the grid then shows it as -100%.
                    anaTopShare(intI, intK) = -1
                End If
            Next

        Next

        ' Second pass: anaTopAve(i, K) is the mean of the real figures among the first K columns.
        sngWork = 0
        sngCount = 0
        For intI = 1 To Module2.R_tousuu
            For intK = 1 To 5
                sngWork = 0
                sngCount = 0
                ' Example: columns 50, 60, -100 give 55 for both K 2 and K 3, because the -100 is
                ' skipped rather than counted.
                For intL = 1 To intK
                    If anaWork(intI, intL) <> -100 Then
                        sngWork = sngWork + anaWork(intI, intL)
                        sngCount = sngCount + 1
                    End If
                Next
                If sngCount > 0 Then
                    anaTopAve(intI, intK) = sngWork / sngCount
                Else
                    ' -100 when none of the first K columns holds a figure.
                    anaTopAve(intI, intK) = -100
                End If
            Next
        Next

    End Sub
#End Region

#Region "間隔(Kankaku)の計算 """
    ''' <summary>
    ''' Stores in U_kankaku(i, k) the days from record k + 1 to record k, so a record 30 days older
    ''' than record k gives 30. Only records dated after 1900/1/1 are updated; other cells keep
    ''' their earlier values. k stops at lngMaxRireki - 1 so that k + 1 stays inside the record
    ''' range. U_kankaku(i, 0) is the gap the layoff and kin5 steps check first.
    ''' </summary>
    Private Sub pCalKankaku()
        For intI = 1 To Module2.R_tousuu
            For intK = 0 To lngMaxRireki - 1
                If Module2.U_date(intI, intK) > "1900/1/1" Then
                    Module2.U_kankaku(intI, intK) = DateDiff(DateInterval.Day, Module2.U_date(intI, intK + 1), Module2.U_date(intI, intK))
                End If
            Next
        Next
    End Sub

#End Region

#Region "    "
    '全平均"Ave"
    Private Sub pCalAll()
        Dim sngWork As Single '平均用
        Dim sngKin5Ave As Single '平均用

        ' Weight of the recent figure in the blends below; the other 0.3 goes to anaNenSum.
        ' Example: a recent 60 with Nen 50 gives 60 * 0.7 + 50 * 0.3 = 57.
        sngKin5Ave = 0.7

        '５走内整合がとれていれば全体に加える
        For intI = 0 To Module2.R_tousuu
            ' The loop starts at index 0, so slot 0 is also filled from whatever the source arrays
            ' hold there. The fallback figure is 80% of the five-run trimmed average plus 20% of
            ' the All5 trimmed average.
            sngWork = anaKin5CorAve(intI, 0) * 0.8 + anaAllKin5CorAve(intI, 0) * 0.2
            ' Branches on the count in column 1, which pCalKin5Cor overwrites with the trimmed
            ' count when two or more runs qualified. Two runs give floor(1.6) = 1 and land in Case
            ' 1; three give 2, four give 3, and five give 4, capped to 3. So Case Is >= 2 needs
            ' three or more recent runs.
            Select Case anaKin5CorAve(intI, 1)
                Case Is >= 2
                    ' A recent average above the long-window Cor average takes the recent sum as
                    ' is; otherwise the 0.7/0.3 blend pulls it toward anaNenSum.
                    If anaKin5CorAve(intI, 0) > anaNenCorAve(intI, 0) Then
                        anaAll(intI) = anaKin5Sum(intI)
                    Else
                        anaAll(intI) = anaKin5Sum(intI) * sngKin5Ave + anaNenSum(intI) * (1 - sngKin5Ave)
                    End If

                Case 1
                    ' With one counted run, the 80/20 blend stands in for the recent sum, tested
                    ' against anaNenCorAve the same way.
                    If sngWork > anaNenCorAve(intI, 0) Then
                        anaAll(intI) = sngWork
                    Else
                        anaAll(intI) = sngWork * sngKin5Ave + anaNenSum(intI) * (1 - sngKin5Ave)
                    End If
                Case 0
                    ' With no recent run, the All5 sum replaces the recent figure in the blend;
                    ' that sum ignores gaps.
                    anaAll(intI) = anaAllKin5Sum(intI) * sngKin5Ave + anaNenSum(intI) * (1 - sngKin5Ave)
            End Select
        Next
    End Sub

#End Region

#Region "All5 Kin5Kikan(5か月)以内の平均=""Sum""　計算"
    '全平均"Ave"
    Private Sub pCalAllkin5Sum()
        Dim sngHosei As Single

        ' The result is 90% of the trimmed average plus 10% of the best figure, so an average of
        ' 50 and a best of 60 give 51. A horse with no qualifying run gets 0 because both inputs
        ' are 0.
        sngHosei = 0.9

        ' Index 0 is included, matching pCalKin5Sum and pCalAll.
        For intI = 0 To Module2.R_tousuu

            anaAllKin5Sum(intI) = anaAllKin5CorAve(intI, 0) * sngHosei + anaAllKin5CorMax(intI, 0) * (1 - sngHosei)

        Next

    End Sub

#End Region

#Region "All5 Kin5Kikan(5か月)以内の平均=""Cor""　計算"

    ''' <summary>
    ''' Works from same-surface figures in records 1 to 5, regardless of distance or gap. It first
    ''' takes the plain mean, best and count; with two or more runs, it then replaces the mean with
    ''' a trimmed mean of the best runs. pCalAllkin5Sum and pCalAll read the results.
    ''' </summary>
    Private Sub pCalAllKin5Cor()
        ' Recomputes kin5Kikan and sibaDaHosei from the current anaNenSimpleAve; nothing in this
        ' routine reads either value.
        Call pIniParameter()

        ' Zero means no usable run. Rows run to 18 horses and columns to lngMaxRireki, and only
        ' columns 1 to 5 are written.
        Dim sngWork(18, Module2.lngMaxRireki) As Single
        Dim sngCor() As Single
        Dim intCorCount As Integer

        '成績データ読込み
        For intI = 1 To Module2.R_tousuu
            ' Record 0 is not read here, unlike in pCalNenCor and pCalTopShare.
            For intK = 1 To 5
                If Module2.U_date(intI, intK) < Module2.R_date Then
                    If Module2.U_babasaHan(intI, intK) = True And Module2.U_sisuu02(intI, intK) <> 0 And Module2.U_siba(intI, intK) = Module2.R_siba Then
                        sngWork(intI, intK) = Module2.U_sisuu02(intI, intK)
                    End If
                End If
            Next
        Next

        Dim intCount As Integer
        Dim sngTotal As Single
        Dim sngMao As Single

        ' Mean, best and count over the cells kept above; re-checking sngWork <> 0 relies on the
        ' first pass leaving rejected cells at zero.
        For intI = 1 To Module2.R_tousuu
            intCount = 0
            sngTotal = 0
            sngMao = -100
            For intK = 1 To 5
                If Module2.U_date(intI, intK) < Module2.R_date Then
                    If Module2.U_babasaHan(intI, intK) = True And sngWork(intI, intK) <> 0 And Module2.U_siba(intI, intK) = Module2.R_siba Then
                        intCount = intCount + 1
                        sngTotal = sngTotal + sngWork(intI, intK)
                        If sngWork(intI, intK) > sngMao Then
                            sngMao = sngWork(intI, intK)
                        End If
                    End If
                End If
            Next
            ' Column 1 holds the count. With no qualifying run, the average and best are both 0,
            ' which later steps treat as no figure.
            If intCount > 0 Then
                anaAllKin5CorAve(intI, 0) = sngTotal / intCount
                anaAllKin5CorAve(intI, 1) = intCount
                anaAllKin5CorMax(intI, 0) = sngMao
                anaAllKin5CorMax(intI, 1) = intCount
            Else
                anaAllKin5CorAve(intI, 0) = 0
                anaAllKin5CorAve(intI, 1) = intCount
                anaAllKin5CorMax(intI, 0) = 0
                anaAllKin5CorMax(intI, 1) = intCount

            End If
        Next

        ' Six slots, reset to -100 for each horse; figures go into slots 1 to 5 by record number,
        ' so at most five are real.
        ReDim sngCor(5)
        For intI = 1 To Module2.R_tousuu

            For intK = 0 To 5
                sngCor(intK) = -100
            Next
            intCorCount = 0

            For intK = 1 To 5
                If Module2.U_date(intI, intK) < Module2.R_date Then
                    If Module2.U_babasaHan(intI, intK) = True And sngWork(intI, intK) <> 0 And Module2.U_siba(intI, intK) = Module2.R_siba Then
                        intCorCount = intCorCount + 1
                        sngCor(intK) = sngWork(intI, intK)
                    End If
                End If
            Next

            ' Trimmed mean: sorting ascending moves the -100 fillers to the low end, and the best
            ' floor(count * 0.8) figures are averaged, with 4 cut to 3. Example: 40, 45, 50, 55,
            ' 60 keeps 60, 55, 50 for 55; 40, 50, 60 keeps 60, 50 for 55; two runs keep only the
            ' better one.
            If intCorCount >= 2 Then
                Dim sngWork2 As Single
                ' The fillers stay below the real figures as long as every real figure exceeds
                ' -100.
                Array.Sort(sngCor)
                Dim intwork1 As Integer
                ' Math.Floor returns a Double; assigning it to an Integer keeps the value because
                ' it is already whole.
                intwork1 = Math.Floor(intCorCount * 0.8)
                If intwork1 = 4 Then
                    intwork1 = 3
                End If

                sngWork2 = 0
                ' Walks down from slot 5, summing intwork1 slots; for example, intwork1 3 reads
                ' slots 5, 4 and 3.
                For intK = 5 To 5 - intwork1 + 1 Step -1
                    sngWork2 = sngWork2 + sngCor(intK)

                Next
                ' Only the average and its count are replaced; anaAllKin5CorMax keeps the best
                ' figure and full count from the pass above.
                anaAllKin5CorAve(intI, 0) = sngWork2 / intwork1
                anaAllKin5CorAve(intI, 1) = intwork1
            End If
        Next
    End Sub
#End Region

#Region " All5 Kin5Kikan(5か月)以内の平均=""Simple""　計算"
    ''' <summary>
    ''' Plain mean, best and count of the nonzero adjusted figures in records 1 to 5 dated before
    ''' the race, on any surface and with no gap limit. Results go to anaAllKin5SimpleAve and
    ''' anaAllKin5SimpleMax, which the grid shows.
    ''' </summary>
    Private Sub pCalAllKin5Simple()
        Call pIniParameter()

        Dim intCount As Integer
        Dim sngTotal As Single
        Dim sngMao As Single

        ' These starting values are reset again for each horse inside the loop.
        intCount = 0
        sngTotal = 0
        sngMao = -100

        For intI = 1 To Module2.R_tousuu
            intCount = 0
            sngTotal = 0
            sngMao = -100
            For intK = 1 To 5
                If Module2.U_date(intI, intK) < Module2.R_date Then
                    If Module2.U_babasaHan(intI, intK) = True And Module2.U_sisuu02(intI, intK) <> 0 Then
                        intCount = intCount + 1
                        sngTotal = sngTotal + Module2.U_sisuu02(intI, intK)
                        ' sngMao starts at -100, so the first qualifying figure becomes the best
                        ' unless it is lower than -100.
                        If Module2.U_sisuu02(intI, intK) > sngMao Then
                            sngMao = Module2.U_sisuu02(intI, intK)
                        End If
                    End If
                End If
            Next
            If intCount > 0 Then
                anaAllKin5SimpleAve(intI, 0) = sngTotal / intCount
                anaAllKin5SimpleAve(intI, 1) = intCount
                anaAllKin5SimpleMax(intI, 0) = sngMao
                anaAllKin5SimpleMax(intI, 1) = intCount
            Else
                anaAllKin5SimpleAve(intI, 0) = 0
                anaAllKin5SimpleAve(intI, 1) = intCount
                anaAllKin5SimpleMax(intI, 0) = 0
                anaAllKin5SimpleMax(intI, 1) = intCount

            End If
        Next

    End Sub
#End Region

#Region "検討Windowのグリッド書き込み """
    ''' <summary>
    ''' Fills the review grid on frm00Main with one row per horse (row i - 1 for horse i) and one
    ''' column per value, advancing intCellI after each column. Headers are reassigned on every row
    ''' with the same text. Values are written as formatted strings, not numbers.
    ''' </summary>
    Private Sub pWriteGridKensyou()
        Dim intCellI As Integer

        With frm00Main.gridKensyou02
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' 80 columns are created, but the row loop fills only columns 0 to 43; the rest stay
            ' empty.
            .ColumnCount = 80
            .RowCount = Module2.R_tousuu + 1
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

            For intI = 0 To .ColumnCount - 1
                .Columns(intI).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next

            .Columns(10).DefaultCellStyle.WrapMode = DataGridViewTriState.True

            ' Every column gets width 35 first; columns 0, 1 and 42 are narrowed to 15 inside the
            ' row loop.
            For intI = 0 To .ColumnCount - 1
                .Columns(intI).Width = 35
            Next
            .RowHeadersVisible = False
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 8)
            .ReadOnly = True

        End With

        For intI = 1 To Module2.R_tousuu
            intCellI = 0


            ' Column 0 is the horse index, the same index used in every ana array.
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = intI
            frm00Main.gridKensyou02.Columns(intCellI).Width = 15
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "New" & vbNewLine & "印"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = sirusiNew(intI)
            frm00Main.gridKensyou02.Columns(intCellI).Width = 15
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "偏差" & vbNewLine & "値"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaHensaChi(intI), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "偏差" & vbNewLine & "Rank"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = hensaChiRank(intI)
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "Win" & vbNewLine & "Ritu"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaWinRitu(intI), "0.0%")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "TopSha" & vbNewLine & "1"
            ' A TopShare of -1 (no comparable pair) shows as -100%, and a TopAve of -100 shows as
            ' -100.0. The "#.0" format drops the leading zero, so 0.5 shows as .5.
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaTopShare(intI, 1), "0%")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "1"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaTopAve(intI, 1), "#.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "TopSha" & vbNewLine & "2"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaTopShare(intI, 2), "0%")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "2"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaTopAve(intI, 2), "#.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "TopSha" & vbNewLine & "3"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaTopShare(intI, 3), "0%")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "3"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaTopAve(intI, 3), "#.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "TopSha" & vbNewLine & "4"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaTopShare(intI, 4), "0%")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "4"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaTopAve(intI, 4), "#.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "TopSha" & vbNewLine & "5"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaTopShare(intI, 5), "0%")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "5"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaTopAve(intI, 5), "#.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "nen" & vbNewLine & "Simple"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaNenSimpleAve(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "nenSimple" & vbNewLine & "Max"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaNenSimpleMax(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "Count"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaNenSimpleAve(intI, 1), "0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "nen" & vbNewLine & "Cor"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaNenCorAve(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "nenCor" & vbNewLine & "Max"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaNenCorMax(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "Count"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaNenCorAve(intI, 1), "0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "Nen" & vbNewLine & "Sum"
            ' Light blue marks the blended results that feed later steps: Nen Sum, All5 Sum, kin5
            ' Sum, all Ave and the layoff-adjusted figure.
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaNenSum(intI), "0.0")
            frm00Main.gridKensyou02(intCellI, intI - 1).Style.BackColor = Color.LightBlue
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "All5" & vbNewLine & "Simple"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaAllKin5SimpleAve(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "All5Simple" & vbNewLine & "Max"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaAllKin5SimpleMax(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "Count"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaAllKin5SimpleAve(intI, 1), "0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "All5" & vbNewLine & "Cor"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaAllKin5CorAve(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "All5Cor" & vbNewLine & "Max"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaAllKin5CorMax(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "Count"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaAllKin5CorAve(intI, 1), "0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "All5" & vbNewLine & "Sum"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaAllKin5Sum(intI), "0.0")
            frm00Main.gridKensyou02(intCellI, intI - 1).Style.BackColor = Color.LightBlue
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "kin5" & vbNewLine & "Sikii"
            ' Every row shows the same value, since kin5Kikan is one value for the whole race.
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(kin5Kikan, "##0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "kin5" & vbNewLine & "Simple"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaKin5SimpleAve(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "kin5Simple" & vbNewLine & "Max"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaKin5SimpleMax(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "Count"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaKin5SimpleAve(intI, 1), "0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "kin5" & vbNewLine & "Cor"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaKin5CorAve(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "kin5Cor" & vbNewLine & "Max"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaKin5CorMax(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "Count"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaKin5CorAve(intI, 1), "0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "kin5" & vbNewLine & "Sum"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaKin5Sum(intI), "0.0")
            frm00Main.gridKensyou02(intCellI, intI - 1).Style.BackColor = Color.LightBlue
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "all" & vbNewLine & "Ave"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaAll(intI), "0.0")
            frm00Main.gridKensyou02(intCellI, intI - 1).Style.BackColor = Color.LightBlue
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "斤量"
            ' Weight from record 0, which is the input to the weight adjustment.
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(U_hutan(intI, 0), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "all" & vbNewLine & "Kinryo"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaAllKinryoCor(intI), "0.0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "間隔"
            ' Gap in record 0, which selects the layoff band.
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(U_kankaku(intI, 0), "0")
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "all" & vbNewLine & "Yasumi"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaAllYasmiCor(intI), "0.0")
            frm00Main.gridKensyou02(intCellI, intI - 1).Style.BackColor = Color.LightBlue
            intCellI += 1

            ' The mark and win estimate are repeated at the right end of the row.
            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "New" & vbNewLine & "印"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = sirusiNew(intI)
            frm00Main.gridKensyou02.Columns(intCellI).Width = 15
            intCellI += 1

            frm00Main.gridKensyou02.Columns(intCellI).HeaderText = "Win" & vbNewLine & "Ritu"
            frm00Main.gridKensyou02(intCellI, intI - 1).Value = Format(anaWinRitu(intI), "0.0%")
            intCellI += 1

        Next

    End Sub

#End Region

#Region "All5の""間隔(Kankaku)の補正"
    ''' <summary>
    ''' Subtracts a layoff penalty from the weight-adjusted figure, chosen by U_kankaku(i, 0)
    ''' measured in multiples of kin5Kikan. pCalHensaChi and the mark ranking order horses by this
    ''' result.
    ''' </summary>
    Private Sub pCalAllYasumiCor()

        Dim sngkinryoCor As Single

        ' Penalties for the three bands: -4, -8 and -12 points.
        yasumiHosei(1) = -4
        yasumiHosei(2) = -8
        yasumiHosei(3) = -12

        For intI = 1 To Module2.R_tousuu
            ' Horses whose weight-adjusted figure is 0 have no figure and stay at 0, which the
            ' ranking steps skip.
            If anaAllKinryoCor(intI) <> 0 Then
                If kinryoHoseiNouryoku(intI) > 60 Then
                    sngkinryoCor = 0
                Else
                    sngkinryoCor = 1
                End If
                ' Cases are tried in order, so a gap of 0 takes the largest penalty before the <
                ' kin5Kikan test. Example with kin5Kikan 70: a gap of 50 has no penalty, 100 gives
                ' -4, 200 gives -8 and 300 gives -12.
                Select Case Module2.U_kankaku(intI, 0)
                    Case 0
                        anaAllYasmiCor(intI) = anaAllKinryoCor(intI) + yasumiHosei(3)
                    Case Is < kin5Kikan
                        anaAllYasmiCor(intI) = anaAllKinryoCor(intI)
                    Case Is < kin5Kikan * 2
                        anaAllYasmiCor(intI) = anaAllKinryoCor(intI) + yasumiHosei(1)
                    Case Is < kin5Kikan * 4
                        anaAllYasmiCor(intI) = anaAllKinryoCor(intI) + yasumiHosei(2)
                    Case Else
                        anaAllYasmiCor(intI) = anaAllKinryoCor(intI) + yasumiHosei(3)
                End Select
            Else
                anaAllYasmiCor(intI) = 0

            End If
        Next

    End Sub

#End Region

#Region "All5""の斤量補正を計算 """

    ''' <summary>
    ''' Adds half a point for each unit the weight in record 0 is below 55, and removes half a point
    ''' for each unit above it: 57 gives -1, 52 gives +1.5. A weight of 0 leaves the figure
    ''' unchanged.
    ''' </summary>
    Private Sub pCalAllKinryoCor()

        Dim sngHosei As Single

        For intI = 1 To Module2.R_tousuu
            ' Horses without a figure get 0 here.
            If anaAll(intI) <> 0 Then
                sngHosei = 0
                If Module2.U_hutan(intI, 0) = 0 Then
                    sngHosei = 0
                Else
                    sngHosei = (55 - Module2.U_hutan(intI, 0)) * 0.5
                End If
                anaAllKinryoCor(intI) = anaAll(intI) + sngHosei
            Else
                anaAllKinryoCor(intI) = 0
            End If
        Next

    End Sub
#End Region

#Region " アレンジ変更"

#Region " 対戦成績並び順入れ替え  並び変え　入れ替え """
    ''' <summary>
    ''' Copies this run's results into shared arrays, all in column 0: marks into sirusi, the
    ''' long-window plain average and best into spAve and spMax, and the layoff-adjusted figure into
    ''' spMax02. It runs after marks and scores are final, so readers of those arrays see the new
    ''' values.
    ''' </summary>
    Private Sub pCPnvertHensuu()
        Dim intI As Integer

        For intI = 1 To Module2.R_tousuu
            sirusi(intI) = sirusiNew(intI)
            spAve(intI, 0) = anaNenSimpleAve(intI, 0)
            spMax(intI, 0) = anaNenSimpleMax(intI, 0)
            spMax02(intI, 0) = anaAllYasmiCor(intI)
        Next

    End Sub

#End Region

#Region "勝率・連対率・3着内率の計算 """
    ''' <summary>
    ''' Turns each nonzero standardized score into win, top-two and top-three estimates with a
    ''' polynomial in the score. There is one coefficient set per field size: up to 6, each size
    ''' from 7 to 14, and 15 or more, where the last set is scaled by 0.9. Results are divided by
    ''' 100000 to give fractions, win and top-two are clamped, and the top-two estimate picks a rank
    ''' letter.
    ''' </summary>
    Private Sub pCalWinRituHensaChi()
        Dim intI As Integer

        For intI = 1 To Module2.R_tousuu

            ' Reset first, so a horse with a score of 0 keeps zero estimates and an empty rank.
            anaWinRitu(intI) = 0
            anaRentaiRitu(intI) = 0
            ana3cyakuRitu(intI) = 0

            If anaHensaChi(intI) <> 0 Then
                ' The coefficient set is chosen by the number of horses R_tousuu, not by the
                ' horse's own data.
                Select Case Module2.R_tousuu

                    Case Is <= 6
                        '勝率
                        anaWinRitu(intI) = 1.3671 * (anaHensaChi(intI) ^ 3) - 151.59 * (anaHensaChi(intI) ^ 2) + 5745 * (anaHensaChi(intI) ^ 1) - 69132
                        '連対率
                        anaRentaiRitu(intI) = -0.1313 * (anaHensaChi(intI) ^ 4) + 25.714 * (anaHensaChi(intI) ^ 3) - 1787.3 * (anaHensaChi(intI) ^ 2) + 53494 * (anaHensaChi(intI) ^ 1) - 576778
                        '3着内率
                        ana3cyakuRitu(intI) = -0.1153 * (anaHensaChi(intI) ^ 4) + 21.047 * (anaHensaChi(intI) ^ 3) - 1368.4 * (anaHensaChi(intI) ^ 2) + 39100 * (anaHensaChi(intI) ^ 1) - 402618

                    Case 7
                        '勝率
                        anaWinRitu(intI) = 1.1447 * (anaHensaChi(intI) ^ 3) - 118.24 * (anaHensaChi(intI) ^ 2) + 4095 * (anaHensaChi(intI) ^ 1) - 44258
                        '連対率
                        anaRentaiRitu(intI) = -0.1046 * (anaHensaChi(intI) ^ 4) + 20.119 * (anaHensaChi(intI) ^ 3) - 1355.2 * (anaHensaChi(intI) ^ 2) + 38848 * (anaHensaChi(intI) ^ 1) - 396243
                        '3着内率
                        ana3cyakuRitu(intI) = -0.1035 * (anaHensaChi(intI) ^ 4) + 18.674 * (anaHensaChi(intI) ^ 3) - 1176.8 * (anaHensaChi(intI) ^ 2) + 31909 * (anaHensaChi(intI) ^ 1) - 306559

                    Case 8
                        '勝率
                        anaWinRitu(intI) = 1.1207 * (anaHensaChi(intI) ^ 3) - 115.5 * (anaHensaChi(intI) ^ 2) + 3981.9 * (anaHensaChi(intI) ^ 1) - 42884
                        '連対率
                        anaRentaiRitu(intI) = -0.0885 * (anaHensaChi(intI) ^ 4) + 16.913 * (anaHensaChi(intI) ^ 3) - 1123 * (anaHensaChi(intI) ^ 2) + 31569 * (anaHensaChi(intI) ^ 1) - 313362
                        '3着内率
                        ana3cyakuRitu(intI) = -0.0874 * (anaHensaChi(intI) ^ 4) + 15.527 * (anaHensaChi(intI) ^ 3) - 949.78 * (anaHensaChi(intI) ^ 2) + 24783 * (anaHensaChi(intI) ^ 1) - 226099

                    Case 9
                        '勝率
                        anaWinRitu(intI) = 1.1442 * (anaHensaChi(intI) ^ 3) - 117.83 * (anaHensaChi(intI) ^ 2) + 3997.5 * (anaHensaChi(intI) ^ 1) - 42248
                        '連対率
                        anaRentaiRitu(intI) = -0.0785 * (anaHensaChi(intI) ^ 4) + 15.394 * (anaHensaChi(intI) ^ 3) - 1043.2 * (anaHensaChi(intI) ^ 2) + 29895 * (anaHensaChi(intI) ^ 1) - 304513
                        '3着内率
                        ana3cyakuRitu(intI) = -0.0874 * (anaHensaChi(intI) ^ 4) + 15.655 * (anaHensaChi(intI) ^ 3) - 961.21 * (anaHensaChi(intI) ^ 2) + 24951 * (anaHensaChi(intI) ^ 1) - 226835

                    Case 10
                        '勝率
                        anaWinRitu(intI) = 1.063 * (anaHensaChi(intI) ^ 3) - 111 * (anaHensaChi(intI) ^ 2) + 3862.7 * (anaHensaChi(intI) ^ 1) - 43021
                        '連対率
                        anaRentaiRitu(intI) = -0.0479 * (anaHensaChi(intI) ^ 4) + 9.558 * (anaHensaChi(intI) ^ 3) - 639.49 * (anaHensaChi(intI) ^ 2) + 17831 * (anaHensaChi(intI) ^ 1) - 174448
                        '3着内率
                        ana3cyakuRitu(intI) = -0.0598 * (anaHensaChi(intI) ^ 4) + 10.78 * (anaHensaChi(intI) ^ 3) - 649.57 * (anaHensaChi(intI) ^ 2) + 16329 * (anaHensaChi(intI) ^ 1) - 141303

                    Case 11
                        '勝率
                        anaWinRitu(intI) = 1.258 * (anaHensaChi(intI) ^ 3) - 138.16 * (anaHensaChi(intI) ^ 2) + 5010.9 * (anaHensaChi(intI) ^ 1) - 57969
                        '連対率
                        anaRentaiRitu(intI) = -0.0594 * (anaHensaChi(intI) ^ 4) + 12.038 * (anaHensaChi(intI) ^ 3) - 831.01 * (anaHensaChi(intI) ^ 2) + 24017 * (anaHensaChi(intI) ^ 1) - 245163
                        '3着内率
                        ana3cyakuRitu(intI) = -0.0749 * (anaHensaChi(intI) ^ 4) + 14.082 * (anaHensaChi(intI) ^ 3) - 907.85 * (anaHensaChi(intI) ^ 2) + 24737 * (anaHensaChi(intI) ^ 1) - 238199

                    Case 12
                        '勝率
                        anaWinRitu(intI) = 0.861 * (anaHensaChi(intI) ^ 3) - 89.133 * (anaHensaChi(intI) ^ 2) + 3070.4 * (anaHensaChi(intI) ^ 1) - 33555
                        '連対率
                        anaRentaiRitu(intI) = -0.0505 * (anaHensaChi(intI) ^ 4) + 10.398 * (anaHensaChi(intI) ^ 3) - 726.51 * (anaHensaChi(intI) ^ 2) + 21225 * (anaHensaChi(intI) ^ 1) - 218185
                        '3着内率
                        ana3cyakuRitu(intI) = -0.0662 * (anaHensaChi(intI) ^ 4) + 12.654 * (anaHensaChi(intI) ^ 3) - 825.23 * (anaHensaChi(intI) ^ 2) + 22657 * (anaHensaChi(intI) ^ 1) - 218592

                    Case 13
                        '勝率
                        anaWinRitu(intI) = 0.9195 * (anaHensaChi(intI) ^ 3) - 103.05 * (anaHensaChi(intI) ^ 2) + 3861 * (anaHensaChi(intI) ^ 1) - 45995
                        '連対率
                        anaRentaiRitu(intI) = -0.0407 * (anaHensaChi(intI) ^ 4) + 8.2698 * (anaHensaChi(intI) ^ 3) - 572.94 * (anaHensaChi(intI) ^ 2) + 16728 * (anaHensaChi(intI) ^ 1) - 172858
                        '3着内率
                        ana3cyakuRitu(intI) = -0.0708 * (anaHensaChi(intI) ^ 4) + 13.311 * (anaHensaChi(intI) ^ 3) - 868.4 * (anaHensaChi(intI) ^ 2) + 24032 * (anaHensaChi(intI) ^ 1) - 234684

                    Case 14
                        '勝率
                        anaWinRitu(intI) = 1.0195 * (anaHensaChi(intI) ^ 3) - 116.24 * (anaHensaChi(intI) ^ 2) + 4402.9 * (anaHensaChi(intI) ^ 1) - 52920
                        '連対率
                        anaRentaiRitu(intI) = -0.0178 * (anaHensaChi(intI) ^ 4) + 3.9944 * (anaHensaChi(intI) ^ 3) - 285.36 * (anaHensaChi(intI) ^ 2) + 8431.5 * (anaHensaChi(intI) ^ 1) - 86000
                        '3着内率
                        ana3cyakuRitu(intI) = -0.0429 * (anaHensaChi(intI) ^ 4) + 8.1859 * (anaHensaChi(intI) ^ 3) - 527.27 * (anaHensaChi(intI) ^ 2) + 14247 * (anaHensaChi(intI) ^ 1) - 132507

                    Case Is >= 15
                        '勝率
                        anaWinRitu(intI) = 1.1694 * (anaHensaChi(intI) ^ 3) - 136.51 * (anaHensaChi(intI) ^ 2) + 5282.4 * (anaHensaChi(intI) ^ 1) - 65408
                        '連対率
                        anaRentaiRitu(intI) = -0.0222 * (anaHensaChi(intI) ^ 4) + 5.2019 * (anaHensaChi(intI) ^ 3) - 390.62 * (anaHensaChi(intI) ^ 2) + 12099 * (anaHensaChi(intI) ^ 1) - 130372
                        '3着内率
                        ana3cyakuRitu(intI) = -0.0392 * (anaHensaChi(intI) ^ 4) + 7.7689 * (anaHensaChi(intI) ^ 3) - 515.48 * (anaHensaChi(intI) ^ 2) + 14291 * (anaHensaChi(intI) ^ 1) - 136572
                        '値の補正
                        anaWinRitu(intI) = anaWinRitu(intI) * 0.9
                        anaRentaiRitu(intI) = anaRentaiRitu(intI) * 0.9
                        ana3cyakuRitu(intI) = ana3cyakuRitu(intI) * 0.9

                End Select

                ' Polynomial output is on a scale 100000 times the fraction; for example, 25000
                ' becomes 0.25.
                anaWinRitu(intI) = anaWinRitu(intI) / 100000
                anaRentaiRitu(intI) = anaRentaiRitu(intI) / 100000
                ana3cyakuRitu(intI) = ana3cyakuRitu(intI) / 100000

                ' Win is held between 0.01 and 0.8 and top-two between 0.03 and 0.9; the top-three
                ' estimate is not clamped.
                If anaWinRitu(intI) < 0.01 Then
                    anaWinRitu(intI) = 0.01
                End If
                If anaWinRitu(intI) > 0.8 Then
                    anaWinRitu(intI) = 0.8
                End If
                If anaRentaiRitu(intI) < 0.03 Then
                    anaRentaiRitu(intI) = 0.03
                End If
                If anaRentaiRitu(intI) > 0.9 Then
                    anaRentaiRitu(intI) = 0.9
                End If

            End If
        Next

        '連対率を基に偏差値Rankを決める
        If Module2.R_zyoJRA = False Then
            '地方のRank
            For intI = 1 To Module2.R_tousuu
                ' Rank letters for non-JRA races, from the top-two estimate: below 0.15 is D,
                ' below 0.3 C, below 0.5 B, below 0.7 A, otherwise S. For example, 0.45 gives B.
                hensaChiRank(intI) = ""
                If anaHensaChi(intI) <> 0 Then
                    Select Case anaRentaiRitu(intI)
                        Case 0
                            hensaChiRank(intI) = ""
                        Case Is < 0.15
                            hensaChiRank(intI) = "D"
                        Case Is < 0.3
                            hensaChiRank(intI) = "C"
                        Case Is < 0.5
                            hensaChiRank(intI) = "B"
                        Case Is < 0.7
                            hensaChiRank(intI) = "A"
                        Case Is >= 0.7
                            hensaChiRank(intI) = "S"
                    End Select
                End If
            Next

        Else
            'JRAのRank
            For intI = 1 To Module2.R_tousuu
                ' JRA thresholds are lower: below 0.1 is D, below 0.25 C, below 0.4 B, below 0.55
                ' A, otherwise S. Here 0.45 gives A.
                hensaChiRank(intI) = ""
                If anaHensaChi(intI) <> 0 Then
                    Select Case anaRentaiRitu(intI)
                        Case 0
                            hensaChiRank(intI) = ""
                        Case Is < 0.1
                            hensaChiRank(intI) = "D"
                        Case Is < 0.25
                            hensaChiRank(intI) = "C"
                        Case Is < 0.4
                            hensaChiRank(intI) = "B"
                        Case Is < 0.55
                            hensaChiRank(intI) = "A"
                        Case Is >= 0.55
                            hensaChiRank(intI) = "S"
                    End Select
                End If
            Next
        End If

    End Sub

#End Region

#Region "偏差値計算 """

    ''' <summary>
    ''' Converts the layoff-adjusted figures into standardized scores with mean 50 and 10 points per
    ''' standard deviation, using only nonzero figures. It then fills zyuniHensaChi(rank) with the
    ''' horse index, in descending score order.
    ''' </summary>
    Private Sub pCalHensaChi()
        Dim intVar As Integer

        Dim anaWork01(Module2.R_tousuu) As Single
        Dim sngSum As Single
        Dim sngIave As Single
        Dim anaWork02() As Single
        Dim anaWork03() As Single
        Dim sngTotal As Single

        Dim anaWork04() As Single
        Dim anaWork05() As Single
        Dim intTai() As Integer

        '偏差値計算準備
        For intI = 1 To Module2.R_tousuu
            ' Zero in anaAllYasmiCor means no figure; such horses are left out of the mean, spread
            ' and ranking.
            anaWork01(intI) = anaAllYasmiCor(intI) 'アレンジ変更
        Next
        '平均取得
        intVar = 0
        For intI = 1 To Module2.R_tousuu
            If anaWork01(intI) <> 0 Then
                intVar = intVar + 1
                sngSum = sngSum + anaWork01(intI)
            End If
        Next
        ' With no figure at all, scores and order are cleared and nothing below runs.
        If intVar = 0 Then
            For intI = 1 To Module2.R_tousuu
                anaHensaChi(intI) = 0
                zyuniHensaChi(intI) = 0
            Next
            Exit Sub
        End If
        ' Example: figures 60, 50 and 40 give a mean of 50.
        sngIave = sngSum / intVar

        '偏差値Work01計算
        ReDim anaWork02(Module2.R_tousuu)
        For intI = 1 To Module2.R_tousuu
            If anaWork01(intI) <> 0 Then
                anaWork02(intI) = anaWork01(intI) - sngIave
            End If
        Next

        'Work02の二乗
        ReDim anaWork03(Module2.R_tousuu)
        For intI = 1 To Module2.R_tousuu
            If anaWork01(intI) <> 0 Then
                anaWork03(intI) = anaWork02(intI) ^ 2
            End If
        Next

        '分散と標準偏差取得
        intVar = 0
        For intI = 1 To Module2.R_tousuu
            If anaWork01(intI) <> 0 Then
                intVar = intVar + 1
                sngTotal = sngTotal + anaWork03(intI)
            End If
        Next
        ' Population variance, divided by the number of figures: for 60, 50, 40 it is (100 + 0 +
        ' 100) / 3 = 66.7, and the deviation is 8.16.
        sngTotal = sngTotal / intVar '分散取得
        sngTotal = Math.Sqrt(sngTotal) '標準偏差取得

        '分散を偏差値に変換 ・　ﾎﾞｰﾀﾞｰ処理済
        For intI = 1 To Module2.R_tousuu
            anaHensaChi(intI) = 0
        Next
        For intI = 1 To Module2.R_tousuu
            If anaWork01(intI) <> 0 Then
                If sngTotal > 0 Then
                    ' Example: 60 scores 10 * 10 / 8.16 + 50 = 62.2 and 40 scores 37.8. The figure
                    ' 50 scores exactly 50 and still counts as scored because the figure itself is
                    ' nonzero.
                    anaHensaChi(intI) = anaWork02(intI) * 10 / sngTotal + 50
                Else
                    ' When all figures are equal the spread is zero, so each scored horse gets 50
                    ' instead of a division by zero.
                    anaHensaChi(intI) = 50
                End If
            End If
        Next

        '並び変え
        For intI = 1 To Module2.R_tousuu
            zyuniHensaChi(intI) = 0
        Next
        ' anaWork04 is 0-based, with one slot per horse. anaWork05 is indexed by horse, with slot
        ' 0 and unscored horses left at 0, so IndexOf on it returns a horse index.
        ReDim anaWork04(R_tousuu - 1)
        ReDim anaWork05(R_tousuu)

        ReDim intTai(18)

        For intI = 1 To Module2.R_tousuu
            If anaHensaChi(intI) <> 0 Then
                anaWork04(intI - 1) = anaHensaChi(intI)
                anaWork05(intI) = anaHensaChi(intI)
            Else
                ' Unscored horses get -100, so they sort below scored ones as long as scores
                ' exceed -100.
                anaWork04(intI - 1) = -100
            End If
        Next
        Array.Sort(anaWork04)
        For intI = 1 To Module2.R_tousuu
            If intI > R_tousuu Then
                Exit Sub
            End If
            ' After the ascending sort, the rank-i score sits at R_tousuu - i, so rank 1 reads the
            ' last slot. IndexOf returns the first horse holding that exact score, so tied horses
            ' yield the same index.
            If anaWork04(Module2.R_tousuu - intI) > -100 Then
                intTai(intI) = Array.IndexOf(anaWork05, anaWork04(Module2.R_tousuu - intI))
                zyuniHensaChi(intI) = intTai(intI)
            End If
        Next
    End Sub

#End Region

#Region "ver1140並び変え・入れ替え 関連"

#Region "対戦成績  並び変え　入れ替え """
    ''' <summary>
    ''' Ranks horses by the layoff-adjusted figure and marks the top seven. Ranks 1 to 4 get ◎ ○ ▲
    ''' △; rank 5 gets × only with 6 or more horses, rank 6 gets ★ with 8 or more, and rank 7 gets ☆
    ''' with 11 or more. Example: a 7-horse field marks ranks 1 to 5 and leaves ranks 6 and 7 blank.
    ''' </summary>
    Private Sub pSirusiVerTaiseiSeiseki()
        Dim anaTaisei01() As Single
        Dim anaTaisei02() As Single
        Dim intTaiseiZyuni() As Integer

        Dim intI As Integer

        '前回値クリア
        For intI = 0 To 7
            ' Clears ranks 0 to 7 in both columns, so a smaller field or fewer figures leaves no
            ' stale horse numbers.
            ZyuniNew(intI, 0) = 0
            ZyuniNew(intI, 1) = 0
        Next

        '順位並び変え
        ReDim anaTaisei01(Module2.R_tousuu - 1)
        ReDim anaTaisei02(Module2.R_tousuu)
        ReDim intTaiseiZyuni(7)

        For intI = 1 To Module2.R_tousuu
            If anaAllYasmiCor(intI) <> 0 Then
                ' Same sort-and-lookup as in pCalHensaChi: figures are copied to a 0-based array
                ' for sorting and to a horse-indexed array for IndexOf, with missing figures set
                ' to -100 in the first.
                anaTaisei01(intI - 1) = anaAllYasmiCor(intI)
                anaTaisei02(intI) = anaAllYasmiCor(intI)
            Else
                anaTaisei01(intI - 1) = -100
            End If
        Next

        Array.Sort(anaTaisei01)
        For intI = 1 To 7
            ' Stops when the field has fewer than seven horses, so reads stay inside anaTaisei01.
            If intI > Module2.R_tousuu Then
                Exit For
            End If
            If anaTaisei01(Module2.R_tousuu - intI) > -100 Then
                intTaiseiZyuni(intI) = Array.IndexOf(anaTaisei02, anaTaisei01(Module2.R_tousuu - intI))
                ZyuniNew(intI, 0) = intTaiseiZyuni(intI)
            End If
        Next

        '印クリア
        For intI = 1 To Module2.R_tousuu
            ' All marks are cleared first. A horse outside the ranks, or in a rank whose mark the
            ' field size suppresses, ends with an empty mark.
            sirusiNew(intI) = ""
        Next

        For intI = 1 To 7
            If intI > Module2.R_tousuu Then
                Exit Sub
            End If
            ' 0 means the rank was not filled, such as when fewer horses have a figure.
            If ZyuniNew(intI, 0) > 0 Then '順位　馬番
                If anaAllYasmiCor(CInt(ZyuniNew(intI, 0))) <> 0 Then
                    Select Case intI
                        Case 1
                            sirusiNew(CInt(ZyuniNew(intI, 0))) = "◎"
                        Case 2
                            sirusiNew(CInt(ZyuniNew(intI, 0))) = "○"
                        Case 3
                            sirusiNew(CInt(ZyuniNew(intI, 0))) = "▲"
                        Case 4
                            sirusiNew(CInt(ZyuniNew(intI, 0))) = "△"
                        Case 5
                            If Module2.R_tousuu >= 6 Then
                                sirusiNew(CInt(ZyuniNew(intI, 0))) = "×"
                            End If
                        Case 6
                            If Module2.R_tousuu >= 8 Then
                                sirusiNew(CInt(ZyuniNew(intI, 0))) = "★"
                            End If
                        Case 7
                            If Module2.R_tousuu >= 11 Then
                                sirusiNew(CInt(ZyuniNew(intI, 0))) = "☆"
                            End If
                    End Select
                End If
            End If

        Next
    End Sub

#End Region


#End Region

#End Region


#Region "kin5Kikan(5か月)以内の平均=""Sum""　計算"

    Private Sub pCalKin5Sum()
        Dim sngHosei As Single

        ' Same 0.9/0.1 blend as pCalAllkin5Sum, applied to the gap-limited results; a horse with
        ' no recent run gets 0.
        sngHosei = 0.9

        For intI = 0 To Module2.R_tousuu

            anaKin5Sum(intI) = anaKin5CorAve(intI, 0) * sngHosei + anaKin5CorMax(intI, 0) * (1 - sngHosei)

        Next

    End Sub

#End Region

#Region "kin5Kikan(5か月)以内の平均=""Cor""　計算"

    ''' <summary>
    ''' Like pCalAllKin5Cor, but it uses only the runs reached before a gap in the chain exceeds
    ''' kin5Kikan. pCalAll reads the averages and the trimmed count in column 1.
    ''' </summary>
    Private Sub pCalKin5Cor()
        ' Recomputed here after pCalNenSimple has run, so kin5Kikan reflects this race's averages.
        Call pIniParameter()

        Dim sngWork(18, Module2.lngMaxRireki) As Single
        Dim sngCor() As Single
        Dim intCorCount As Integer

        '成績データ読込み
        For intI = 1 To Module2.R_tousuu
            For intK = 1 To 5
                ' A horse whose gap in record 0 exceeds kin5Kikan contributes no run at all and
                ' ends with a count of 0.
                If Module2.U_kankaku(intI, 0) > kin5Kikan Then '間隔が5カ月以上は無視
                    Exit For
                End If
                If Module2.U_date(intI, intK) < Module2.R_date Then
                    If Module2.U_babasaHan(intI, intK) = True And Module2.U_sisuu02(intI, intK) <> 0 And Module2.U_siba(intI, intK) = Module2.R_siba Then
                        sngWork(intI, intK) = Module2.U_sisuu02(intI, intK)
                    End If
                End If
                ' U_kankaku(i, k) is the gap from record k + 1 up to record k, so record k is kept
                ' and older records are cut off. Example with kin5Kikan 70 and gaps 30, 40, 90 at
                ' 0, 1, 2: records 1 and 2 are read, and records from 3 on are not.
                If Module2.U_kankaku(intI, intK) > kin5Kikan Then '間隔が5カ月以上は無視
                    Exit For
                End If
            Next
        Next

        Dim intCount As Integer
        Dim sngTotal As Single
        Dim sngMao As Single

        For intI = 1 To Module2.R_tousuu
            intCount = 0
            sngTotal = 0
            sngMao = -100
            For intK = 1 To 5
                ' The same two exits repeat in every pass, so all three passes see the same set of
                ' runs.
                If Module2.U_kankaku(intI, 0) > kin5Kikan Then '間隔が5カ月以上は無視
                    Exit For
                End If
                If Module2.U_date(intI, intK) < Module2.R_date Then
                    If Module2.U_babasaHan(intI, intK) = True And sngWork(intI, intK) <> 0 And Module2.U_siba(intI, intK) = Module2.R_siba Then
                        intCount = intCount + 1
                        sngTotal = sngTotal + sngWork(intI, intK)
                        If sngWork(intI, intK) > sngMao Then
                            sngMao = sngWork(intI, intK)
                        End If
                    End If
                End If
                If Module2.U_kankaku(intI, intK) > kin5Kikan Then '間隔が5カ月以上は無視
                    Exit For
                End If
            Next
            If intCount > 0 Then
                anaKin5CorAve(intI, 0) = sngTotal / intCount
                anaKin5CorAve(intI, 1) = intCount
                anaKin5CorMax(intI, 0) = sngMao
                anaKin5CorMax(intI, 1) = intCount
            Else
                anaKin5CorAve(intI, 0) = 0
                anaKin5CorAve(intI, 1) = intCount
                anaKin5CorMax(intI, 0) = 0
                anaKin5CorMax(intI, 1) = intCount

            End If
        Next

        ReDim sngCor(5)
        For intI = 1 To Module2.R_tousuu

            For intK = 0 To 5
                sngCor(intK) = -100
            Next
            intCorCount = 0

            For intK = 1 To 5
                If Module2.U_kankaku(intI, 0) > kin5Kikan Then '間隔が5カ月以上は無視
                    Exit For
                End If
                If Module2.U_date(intI, intK) < Module2.R_date Then
                    If Module2.U_babasaHan(intI, intK) = True And sngWork(intI, intK) <> 0 And Module2.U_siba(intI, intK) = Module2.R_siba Then
                        intCorCount = intCorCount + 1
                        sngCor(intK) = sngWork(intI, intK)
                    End If
                End If
                If Module2.U_kankaku(intI, intK) > kin5Kikan Then '間隔が5カ月以上は無視
                    Exit For
                End If
            Next

            ' Same trimming as in pCalAllKin5Cor: 2 runs keep the best one, 3 runs keep two, and 4
            ' or 5 runs keep three.
            If intCorCount >= 2 Then
                Dim sngWork2 As Single
                Array.Sort(sngCor)
                Dim intwork1 As Integer
                intwork1 = Math.Floor(intCorCount * 0.8)
                If intwork1 = 4 Then
                    intwork1 = 3
                End If

                sngWork2 = 0
                For intK = 5 To 5 - intwork1 + 1 Step -1
                    sngWork2 = sngWork2 + sngCor(intK)

                Next
                anaKin5CorAve(intI, 0) = sngWork2 / intwork1
                anaKin5CorAve(intI, 1) = intwork1
            End If
        Next

    End Sub

#End Region

#Region "kin5Kikan(5か月)以内の平均=""Simple""　計算"

    ''' <summary>
    ''' Plain mean, best and count over records 1 to 5 within the kin5Kikan gap chain, on any
    ''' surface; the grid shows the results.
    ''' </summary>
    Private Sub pCalKin5Simple()
        Call pIniParameter()

        Dim intCount As Integer
        Dim sngTotal As Single
        Dim sngMao As Single


        intCount = 0
        sngTotal = 0
        sngMao = -100

        For intI = 1 To Module2.R_tousuu
            intCount = 0
            sngTotal = 0
            sngMao = -100
            For intK = 1 To 5
                If Module2.U_kankaku(intI, 0) > kin5Kikan Then '間隔が5カ月以上は無視
                    Exit For
                End If

                If Module2.U_date(intI, intK) < Module2.R_date Then
                    If Module2.U_babasaHan(intI, intK) = True And Module2.U_sisuu02(intI, intK) <> 0 Then
                        intCount = intCount + 1
                        sngTotal = sngTotal + Module2.U_sisuu02(intI, intK)
                        If Module2.U_sisuu02(intI, intK) > sngMao Then
                            sngMao = Module2.U_sisuu02(intI, intK)
                        End If
                    End If
                End If
                If Module2.U_kankaku(intI, intK) > kin5Kikan Then '間隔が5カ月以上は無視
                    Exit For
                End If
            Next
            If intCount > 0 Then
                anaKin5SimpleAve(intI, 0) = sngTotal / intCount
                anaKin5SimpleAve(intI, 1) = intCount
                anaKin5SimpleMax(intI, 0) = sngMao
                anaKin5SimpleMax(intI, 1) = intCount
            Else
                anaKin5SimpleAve(intI, 0) = 0
                anaKin5SimpleAve(intI, 1) = intCount
                anaKin5SimpleMax(intI, 0) = 0
                anaKin5SimpleMax(intI, 1) = intCount

            End If
        Next

    End Sub

#End Region

#Region "総平均(Nen)=""Sum""　計算"

    Private Sub pCalNenSum()
        Dim intI As Integer
        Dim sngHosei As Single

        ' Long-window result: 0.9 of the trimmed average plus 0.1 of the best, so 50 and 60 give
        ' 51. Unlike the other Sum steps, the loop starts at 1.
        sngHosei = 0.9

        For intI = 1 To Module2.R_tousuu
            anaNenSum(intI) = anaNenCorAve(intI, 0) * sngHosei + anaNenCorMax(intI, 0) * (1 - sngHosei)
        Next

    End Sub

#End Region

#Region "総平均(Nen)=""Cor""　計算"

    ''' <summary>
    ''' Long-window figures: takes every record from 0 to lngMaxRireki that is dated before the race
    ''' and fewer than tarKikan days before it. Runs on the other surface are reduced by
    ''' sibaDaHosei. It yields mean, best and count, then a trimmed mean of the best 80% when two or
    ''' more runs qualify; pCalNenSum and pCalAll read the results.
    ''' </summary>
    Private Sub pCalNenCor()

        ' Rows are sized for 18 horses; zero marks a rejected record.
        Dim sngWork(18, Module2.lngMaxRireki) As Single
        Dim sngCor() As Single
        Dim intCorCount As Integer

        '成績データ読込み
        For intI = 1 To Module2.R_tousuu
            For intK = 0 To Module2.lngMaxRireki
                ' The window is measured in days from each run to R_date; a run exactly tarKikan
                ' days back is excluded by the strict <.
                If Module2.U_date(intI, intK) < Module2.R_date And DateDiff(DateInterval.Day, Module2.U_date(intI, intK), Module2.R_date) < tarKikan Then
                    '馬場データありフラグ　シ数　コース種別同じ
                    If Module2.U_babasaHan(intI, intK) = True And Module2.U_sisuu02(intI, intK) <> 0 Then
                        If Module2.U_siba(intI, intK) <> Module2.R_siba Then
                            ' With sibaDaHosei at 15, a 60 on the other surface counts as 45; runs
                            ' on the race's surface are not reduced.
                            sngWork(intI, intK) = Module2.U_sisuu02(intI, intK) - sibaDaHosei
                        Else
                            sngWork(intI, intK) = Module2.U_sisuu02(intI, intK)
                        End If
                    End If
                End If
            Next
        Next

        Dim intCount As Integer
        Dim sngTotal As Single
        Dim sngMao As Single

        For intI = 1 To Module2.R_tousuu
            intCount = 0
            sngTotal = 0
            sngMao = -100
            For intK = 0 To Module2.lngMaxRireki
                If Module2.U_date(intI, intK) < Module2.R_date And DateDiff(DateInterval.Day, Module2.U_date(intI, intK), Module2.R_date) < tarKikan Then
                    If Module2.U_babasaHan(intI, intK) = True And sngWork(intI, intK) <> 0 Then
                        intCount = intCount + 1
                        sngTotal = sngTotal + sngWork(intI, intK)
                        If sngWork(intI, intK) > sngMao Then
                            sngMao = sngWork(intI, intK)
                        End If
                    End If
                End If
            Next
            If intCount > 0 Then
                anaNenCorAve(intI, 0) = sngTotal / intCount
                anaNenCorAve(intI, 1) = intCount
                anaNenCorMax(intI, 0) = sngMao
                anaNenCorMax(intI, 1) = intCount
            Else
                anaNenCorAve(intI, 0) = 0
                anaNenCorAve(intI, 1) = intCount
                anaNenCorMax(intI, 0) = 0
                anaNenCorMax(intI, 1) = intCount

            End If
        Next

        ' One slot per record, 0 to lngMaxRireki, reset to -100 for each horse.
        ReDim sngCor(Module2.lngMaxRireki)
        For intI = 1 To Module2.R_tousuu
            For intK = 0 To Module2.lngMaxRireki
                sngCor(intK) = -100
            Next
            intCorCount = 0
            For intK = 0 To Module2.lngMaxRireki
                If Module2.U_date(intI, intK) < Module2.R_date And DateDiff(DateInterval.Day, Module2.U_date(intI, intK), Module2.R_date) < tarKikan Then
                    If Module2.U_babasaHan(intI, intK) = True And sngWork(intI, intK) <> 0 Then
                        intCorCount = intCorCount + 1
                        sngCor(intK) = sngWork(intI, intK)
                    End If
                End If
            Next
            If intCorCount >= 2 Then
                Dim sngWork2 As Single
                Array.Sort(sngCor)
                Dim intwork1 As Integer
                ' Unlike the five-run versions, there is no cap here: 10 runs keep the best 8, and
                ' 5 runs keep 4.
                intwork1 = Math.Floor(intCorCount * 0.8)

                sngWork2 = 0
                ' Sums the top intwork1 slots, reading down from the high end after the ascending
                ' sort.
                For intK = Module2.lngMaxRireki To Module2.lngMaxRireki - intwork1 + 1 Step -1
                    sngWork2 = sngWork2 + sngCor(intK)

                Next
                anaNenCorAve(intI, 0) = sngWork2 / intwork1
                anaNenCorAve(intI, 1) = intwork1
            End If
        Next
    End Sub

#End Region

#Region "総平均(Nen)=""Simple""　計算"

    ''' <summary>
    ''' Plain mean, best and count of the nonzero adjusted figures in the same tarKikan window as
    ''' pCalNenCor, on any surface and without reduction. pIniParameter averages anaNenSimpleAve to
    ''' set kin5Kikan, and pCPnvertHensuu copies the results out.
    ''' </summary>
    Private Sub pCalNenSimple()

        Dim intCount As Integer
        Dim sngTotal As Single
        Dim sngMao As Single


        intCount = 0
        sngTotal = 0
        sngMao = -100

        For intI = 1 To Module2.R_tousuu
            intCount = 0
            sngTotal = 0
            sngMao = -100
            For intK = 0 To Module2.lngMaxRireki
                If Module2.U_date(intI, intK) < Module2.R_date And DateDiff(DateInterval.Day, Module2.U_date(intI, intK), Module2.R_date) < tarKikan Then
                    '馬場データありフラグ　シ数　コース種別同じ
                    If Module2.U_babasaHan(intI, intK) = True And Module2.U_sisuu02(intI, intK) <> 0 Then
                        intCount = intCount + 1
                        sngTotal = sngTotal + Module2.U_sisuu02(intI, intK)
                        If Module2.U_sisuu02(intI, intK) > sngMao Then
                            sngMao = Module2.U_sisuu02(intI, intK)
                        End If
                    End If
                End If
            Next
            If intCount > 0 Then
                anaNenSimpleAve(intI, 0) = sngTotal / intCount
                anaNenSimpleAve(intI, 1) = intCount
                anaNenSimpleMax(intI, 0) = sngMao
                anaNenSimpleMax(intI, 1) = intCount
            Else
                anaNenSimpleAve(intI, 0) = 0
                anaNenSimpleAve(intI, 1) = intCount
                anaNenSimpleMax(intI, 0) = 0
                anaNenSimpleMax(intI, 1) = intCount

            End If
        Next

    End Sub
#End Region

#Region "上がり補正指数 ok"

    ''' <summary>
    ''' Writes U_sisuu02 for each record in the tarKikan window from the base figure U_sisuu and the
    ''' closing figure U_sisuu3f; every later average reads U_sisuu02. Records outside the window
    ''' are not written and keep their earlier values.
    ''' </summary>
    Private Sub pCalAgariHoseiSisuu()
        'シ数計算に使われる上がり補正指数を算出して、シ数02に保存

        For intI = 1 To Module2.R_tousuu
            For intK = 0 To Module2.lngMaxRireki
                'キーデータ・馬場データ読込み
                If Module2.U_date(intI, intK) < Module2.R_date And DateDiff(DateInterval.Day, Module2.U_date(intI, intK), Module2.R_date) < tarKikan Then
                    '馬場データありフラグ　シ数　コース種別同じ
                    If Module2.U_babasaHan(intI, intK) = True And Module2.U_sisuu(intI, intK) <> 0 Then
                        '上がり3f時計<>0の処理
                        If Module2.U_sisuu3f(intI, intK) <> 0 Then
                            '短縮なし(R_siba=0)・ダートの場合
                            If Module2.R_siba = 0 Then
                                ' On dirt (R_siba 0), a closing figure above the base lifts the
                                ' result with a 20% share: base 50 and closing 60 give 52. A lower
                                ' closing figure leaves the base unchanged.
                                If Module2.U_sisuu3f(intI, intK) > Module2.U_sisuu(intI, intK) Then
                                    Module2.U_sisuu02(intI, intK) = Module2.U_sisuu(intI, intK) * 0.8 + Module2.U_sisuu3f(intI, intK) * 0.2
                                Else
                                    Module2.U_sisuu02(intI, intK) = Module2.U_sisuu(intI, intK)
                                End If
                            Else
                                '芝の場合
                                If Module2.U_sisuu3f(intI, intK) > Module2.U_sisuu(intI, intK) Then
                                    ' On turf the closing share is 40%, so 50 and 60 give 54. The
                                    ' surface tested is the race's R_siba, not the record's.
                                    Module2.U_sisuu02(intI, intK) = Module2.U_sisuu(intI, intK) * 0.6 + Module2.U_sisuu3f(intI, intK) * 0.4
                                Else
                                    Module2.U_sisuu02(intI, intK) = Module2.U_sisuu(intI, intK)
                                End If
                            End If
                        Else
                            ' With no closing figure, the base is used as is.
                            Module2.U_sisuu02(intI, intK) = Module2.U_sisuu(intI, intK)
                        End If
                    Else
                        ' Unflagged or zero-base records get 0, which every later filter treats as
                        ' no run.
                        Module2.U_sisuu02(intI, intK) = 0
                    End If

                End If
            Next
        Next
    End Sub

#End Region

#Region "パラメータ－初期設定"
    ''' <summary>
    ''' Sets sibaDaHosei to 15 and derives kin5Kikan from the mean of the nonzero anaNenSimpleAve
    ''' values. The base is 70 days when R_zyo starts with the full-width Ｊ and 60 otherwise, plus
    ''' one day for each point the mean exceeds 40.
    ''' </summary>
    Private Sub pIniParameter()

        sibaDaHosei = 15

        Dim sngNenSimpleTotal As Single
        Dim sngNenSimpleAve As Single
        Dim intCount As Integer = 0

        '参考馬のシ数適性を判断するパラメーター

        '全馬の総平均タイムを求める
        For intI = 1 To Module2.R_tousuu
            If anaNenSimpleAve(intI, 0) <> 0 Then
                intCount = intCount + 1
                sngNenSimpleTotal = sngNenSimpleTotal + anaNenSimpleAve(intI, 0)
            End If
        Next
        ' With no horse averaged, the mean stays 0 and the base value is used.
        If intCount > 0 Then
            sngNenSimpleAve = sngNenSimpleTotal / intCount
        End If

        '5か月間隔の計算
        If Mid(R_zyo, 1, 1) = "Ｊ" Then
            'JRAの場合
            '基準をMaxの時計で決める
            If sngNenSimpleAve < 40 Then
                kin5Kikan = 70
            Else
                ' Example: a mean of 52 gives 70 + 12 = 82. The Single result is rounded on
                ' assignment to the Integer field, to even on halves, so 82.5 becomes 82.
                kin5Kikan = 70 + (sngNenSimpleAve - 40) * 1
            End If
        Else
            '地方の場合
            '基準をMaxの時計で決める
            If sngNenSimpleAve < 40 Then
                kin5Kikan = 60
            Else
                kin5Kikan = 60 + (sngNenSimpleAve - 40) * 1
            End If
        End If

    End Sub

#End Region

End Module
End Namespace
