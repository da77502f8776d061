' Rates each runner's record when the race distance changes, then shows the rating on the main
' form's grid and, optionally, on a debug sheet. subTekiseiKyoriEnTan walks each horse's pairs of
' consecutive past races. It sorts each pair by whether the distance was shortened, kept or
' lengthened, and by whether the index got worse, stayed flat or improved. It turns those counts
' and sums into a multiplier from 0.8 to 1.2 in tekiseiKyoriEnTan, then calls
' WriteTekiseiMotoGrid. The module-level arrays carry the state between the calculation and both
' writers, so the writers must run after the calculation for the same race.
Namespace NarTipsterGOLD
Module Module49

    ''' <summary>
    ''' Second index is the distance-change category 1..3. Each entry holds the running sum of
    ''' newer-minus-older index differences for that category, so gains and losses cancel. Index 0
    ''' is only ever reset.
    ''' </summary>
    Dim sumSisuuSa(18, 3) As Single                         '各馬　前走指数差
    ''' <summary>
    ''' First index is the horse number 1..18. Second is 0 for all pairs, or else the distance
    ''' category. Third is 0 for all pairs in that category, 1 for worse, 2 for flat and 3 for
    ''' improved. countSisuuSa(uma,0,0) is the overall total; (uma,0,1..3) is never incremented.
    ''' </summary>
    Dim countSisuuSa(18, 3, 3) As Integer                   '各馬　前走指数差
    ''' <summary>
    ''' Share of the category's pairs that fell into each outcome, from 0 to 1. It stays 0 when the
    ''' category had no qualifying pairs.
    ''' </summary>
    Dim hanteiCountOmomi(18, 3, 3) As Single                '各馬　前走指数差の割合
    ''' <summary>
    ''' Mean signed index difference per category, from sumSisuuSa divided by the category count.
    ''' </summary>
    Dim hanteiSisuuOmomi(18, 3) As Single                   '各馬　前走指数差の割合
    Dim konkaiZouGen(18) As Integer                         '各馬　今回増減 1.短縮 2.同一 3.延長
    Dim tekiseiSisuu(18) As Single                          '各馬　適性指数
    ''' <summary>
    ''' Single because it holds a difference of two shares, in the range -1..1.
    ''' </summary>
    Dim tekiseiCount(18) As Single                          '各馬　適性回数　

    ''' <summary>
    ''' Computes tekiseiKyoriEnTan(1..R_tousuu) from each horse's history, then writes the grid.
    ''' Horse numbers above R_tousuu keep the zeros left by the reset.
    ''' </summary>
    Public Sub subTekiseiKyoriEnTan()
        Dim intUma As Integer
        Dim intKaiIro As Integer        '回色（1.「短縮」　2. 「同一」　3.「延長」）
        Dim intSaAkuka As Integer       '指数差色（0.すべて 1.悪化 2.同型 3.好転）
        Dim intMax As Integer
        Dim intCnt As Integer
        Dim intWork As Integer          '増減 1.短縮 2.同一 3.延長

        Dim sngWork As Single

        '変数の初期化
        For intUma = 0 To 18
        ' The arrays live at module level and keep the previous race's values, so everything is
        ' cleared first. The one-dimensional arrays are simply cleared many times over inside the
        ' nested loops.
        For intKaiIro = 0 To 3
        For intSaAkuka = 0 To 3
            sumSisuuSa(intUma, intKaiIro) = 0
            countSisuuSa(intUma, intKaiIro, intSaAkuka) = 0
            hanteiCountOmomi(intUma, intKaiIro, intSaAkuka) = 0
            hanteiSisuuOmomi(intUma, intKaiIro) = 0
            konkaiZouGen(intUma) = 0
            tekiseiSisuu(intUma) = 0
            tekiseiCount(intUma) = 0
        Next: Next: Next
        ' Each horse is handled independently. Past race 1 is the most recent, and higher numbers
        ' are older.
        For intUma = 1 To R_tousuu
            ' Stops one short of the history length because each step also reads race intCnt+1.
            intMax = lngMaxRireki - 1
            For intCnt = 1 To intMax
                ' A pair counts only if both races have a nonzero index and a positive distance,
                ' and both pass U_babasaHan. The newer race must also be fewer than tarKikan days
                ' before R_date; the older race's date is not checked.
                If U_sisuu(intUma, intCnt) <> 0 And U_sisuu(intUma, intCnt + 1) <> 0 And
                    DateDiff(DateInterval.Day, U_date(intUma, intCnt), R_date) < tarKikan And
                    U_kyori(intUma, intCnt) > 0 And U_kyori(intUma, intCnt + 1) > 0 And
                    U_babasaHan(intUma, intCnt) = True And U_babasaHan(intUma, intCnt + 1) = True Then
                    countSisuuSa(intUma, 0, 0) = countSisuuSa(intUma, 0, 0) + 1
                    '今回距離増減（1.短縮 2.同一 3.延長）
                    intWork = U_kyori(intUma, intCnt) - U_kyori(intUma, intCnt + 1)
                    ' Newer minus older distance. For example, 1400 after 1600 gives -200, which
                    ' is category 1 (shortened). Equal distances give 2, and a longer newer race
                    ' gives 3.
                    If intWork < 0 Then
                        intKaiIro = 1
                    ElseIf intWork = 0 Then
                        intKaiIro = 2
                    ElseIf intWork > 0 Then
                        intKaiIro = 3
                    End If
                    countSisuuSa(intUma, intKaiIro, 0) = countSisuuSa(intUma, intKaiIro, 0) + 1
                    '指数差 1.悪化 2.同型 3.改善
                    sngWork = U_sisuu(intUma, intCnt) - U_sisuu(intUma, intCnt + 1)
                    ' A change of up to 2 points either way, including exactly ±2, counts as flat.
                    ' For example, 55 after 50 gives +5, which is 3 (improved); 47 after 50 gives
                    ' -3, which is 1 (worse).
                    If sngWork > 2 Then
                        intSaAkuka = 3
                    ElseIf sngWork < -2 Then
                        intSaAkuka = 1
                    Else
                        intSaAkuka = 2
                    End If
                    countSisuuSa(intUma, intKaiIro, intSaAkuka) = countSisuuSa(intUma, intKaiIro, intSaAkuka) + 1

                    sumSisuuSa(intUma, intKaiIro) = sumSisuuSa(intUma, intKaiIro) +
                                                        U_sisuu(intUma, intCnt) - U_sisuu(intUma, intCnt + 1)


                End If
            Next
            '計算　悪化、同型、好転の回数/件数
            For intKaiIro = 1 To 3
                ' Skipping empty categories avoids dividing by zero and leaves their shares at 0.
                If countSisuuSa(intUma, intKaiIro, 0) > 0 Then
                    For intSaAkuka = 1 To 3
                        hanteiCountOmomi(intUma, intKaiIro, intSaAkuka) =
                            countSisuuSa(intUma, intKaiIro, intSaAkuka) / countSisuuSa(intUma, intKaiIro, 0)
                    Next
                End If
            Next
            '計算指数の合計/件数
            For intKaiIro = 1 To 3
                ' The mean is only taken when the category has at least one pair; otherwise it
                ' stays 0.
                If countSisuuSa(intUma, intKaiIro, 0) > 0 Then
                    For intSaAkuka = 1 To 3
                        hanteiSisuuOmomi(intUma, intKaiIro) = sumSisuuSa(intUma, intKaiIro) /
                                                                countSisuuSa(intUma, intKaiIro, 0)
                    Next
                End If
            Next
            ' Compares today's race (index 0) with the last race (index 1) to choose which
            ' category's statistics apply to this race.
            If U_kyori(intUma, 0) - U_kyori(intUma, 1) < 0 Then
                konkaiZouGen(intUma) = 1
            ElseIf U_kyori(intUma, 0) - U_kyori(intUma, 1) = 0 Then
                konkaiZouGen(intUma) = 2
            ElseIf U_kyori(intUma, 0) - U_kyori(intUma, 1) > 0 Then
                konkaiZouGen(intUma) = 3
            End If
            ' Share of improved minus share of worse pairs in the current category, so it ranges
            ' from -1 to 1.
            tekiseiCount(intUma) = hanteiCountOmomi(intUma, konkaiZouGen(intUma), 3) - hanteiCountOmomi(intUma, konkaiZouGen(intUma), 1)
            '適性指数
            sngWork = hanteiSisuuOmomi(intUma, konkaiZouGen(intUma))
            ' Clamps the mean difference to ±20 so that dividing by 20 maps it onto -1..1. For
            ' example, a mean of 30 is cut to 20 and becomes 1.
            Select Case sngWork
                Case Is > 20
                    sngWork = 20
                Case Is < -20
                    sngWork = -20
                Case Else
                    sngWork = sngWork
            End Select
            tekiseiSisuu(intUma) = sngWork / 20
            ' Averages the count-based and index-based scores, so the result is still within
            ' -1..1. For example, with 4 pairs of +6, +4, +3 and -1, the shares give 0.75 - 0 =
            ' 0.75. The mean of 3 gives 0.15, and the average is 0.45.
            tekiseiKyoriEnTan(intUma) = (tekiseiCount(intUma) + tekiseiSisuu(intUma)) / 2

            '回数の補正
            If countSisuuSa(intUma, konkaiZouGen(intUma), 0) < 4 Then
                ' With fewer than 4 pairs, the score is scaled by count/4. Two pairs halve it, and
                ' zero pairs force it to 0, which ends as a neutral 1.0.
                tekiseiKyoriEnTan(intUma) = tekiseiKyoriEnTan(intUma) * countSisuuSa(intUma, konkaiZouGen(intUma), 0) / 4
            End If
            '同一については
            If konkaiZouGen(intUma) = 2 Then
                ' When today's distance equals the last one, the score is cut to a tenth, so it
                ' has little effect.
                tekiseiKyoriEnTan(intUma) = tekiseiKyoriEnTan(intUma) / 10
            End If

            '適性の補正
            Select Case tekiseiKyoriEnTan(intUma)
                Case Is > 0.5
                    tekiseiKyoriEnTan(intUma) = 0.2
                Case Is < -0.5
                    tekiseiKyoriEnTan(intUma) = -0.2
                Case Else
                    tekiseiKyoriEnTan(intUma) = tekiseiKyoriEnTan(intUma) / 0.5 * 0.2
            End Select
            'プラスにするための補正
            tekiseiKyoriEnTan(intUma) = tekiseiKyoriEnTan(intUma) + 1
        Next

        If booKanri = True Then
            '今回適性については、デバッグシートで
        End If

        '前走X馬身差に書き込み
        WriteTekiseiMotoGrid()

    End Sub

    ''' <summary>
    ''' Writes two adjacent columns starting at tekiseiGridColum: first the distance-change label,
    ''' then the multiplier. It advances tekiseiGridColum by two, so later writers append after
    ''' them. It reads konkaiZouGen and tekiseiKyoriEnTan, so it must follow the calculation.
    ''' </summary>
    Private Sub WriteTekiseiMotoGrid()
        Dim intUma As Integer, strZouSa As String

        '距離
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Value = R_kyori & "m"
        ' Row 0 is the header row, showing today's distance; rows 1..R_tousuu are the horses.
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        '今回増減
        For intUma = 1 To R_tousuu
            ' Reset for each horse so that a category other than 1..3 leaves the cell blank
            ' instead of carrying over the previous label.
            strZouSa = ""
            Select Case konkaiZouGen(intUma)
                Case 1
                    strZouSa = "短縮"
                Case 2
                    strZouSa = "同一"
                Case 3
                    strZouSa = "延長"
            End Select
            frm00Main.gridTekiseiMoto(tekiseiGridColum, intUma).Value = strZouSa
            frm00Main.gridTekiseiMoto(tekiseiGridColum, intUma).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto(tekiseiGridColum, intUma).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto(tekiseiGridColum, intUma).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40
        Next
        '列の移動
        tekiseiGridColum = tekiseiGridColum + 1
        '適正2
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Value = ""
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        '今回増減
        For intUma = 1 To R_tousuu
            ' The percent format multiplies by 100, so a multiplier of 1.18 shows as 118% and a
            ' neutral 1.0 shows as 100%.
            frm00Main.gridTekiseiMoto(tekiseiGridColum, intUma).Value = Format(tekiseiKyoriEnTan(intUma), "##0%")
            frm00Main.gridTekiseiMoto(tekiseiGridColum, intUma).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto(tekiseiGridColum, intUma).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto(tekiseiGridColum, intUma).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm00Main.gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40
        Next
        '列の移動
        tekiseiGridColum = tekiseiGridColum + 1


    End Sub

    ''' <summary>
    ''' Fills frm09Debug's grid with the intermediate values from the last calculation, one row per
    ''' horse and one column per statistic, then shows the form. It reads only the module arrays, so
    ''' it reflects whichever race was computed last.
    ''' </summary>
    Private Sub pWriteDebugSheet()
        Dim intColum As Integer, intRow As Integer, strZouSa As String
        With frm09Debug
            ' One extra row, because row 0 holds the column captions.
            .DataGridView1.RowCount = R_tousuu + 1
            .DataGridView1.ColumnCount = 50
            .DataGridView1.RowHeadersVisible = False
            .DataGridView1.ColumnHeadersVisible = False
            .DataGridView1.DefaultCellStyle.Font =
                                New Font("MSゴシック", 8)
            .DataGridView1.Rows(0).DefaultCellStyle.Alignment =
                        DataGridViewContentAlignment.MiddleCenter
            .DataGridView1.AutoSizeRowsMode =
                                        DataGridViewAutoSizeRowsMode.AllCells
            .DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

            ' Wrapping is set on every column so that long captions in row 0 can wrap, with
            ' AllCells row sizing adjusting the row heights.
            For intColum = 0 To .DataGridView1.ColumnCount - 1
                .DataGridView1.Columns(intColum).DefaultCellStyle.WrapMode =
                                            DataGridViewTriState.True
            Next
            intColum = 0
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleCenter
            .DataGridView1.Columns(intColum).Width = 20
            .DataGridView1(intColum, 0).Value = "馬番"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = intRow
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 40
            .DataGridView1(intColum, 0).Value = "今回増減"
            For intRow = 1 To R_tousuu
                ' strZouSa is only assigned for categories 1..3. Any other value reuses the
                ' previous row's label.
                Select Case konkaiZouGen(intRow)
                    Case 1
                        strZouSa = "短縮"
                    Case 2
                        strZouSa = "同一"
                    Case 3
                        strZouSa = "延長"
                End Select
                .DataGridView1(intColum, intRow).Value = strZouSa
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "最終適性"
            For intRow = 1 To R_tousuu
                ' Shows the final multiplier, for example 118% for 1.18.
                .DataGridView1(intColum, intRow).Value = Format(tekiseiKyoriEnTan(intRow), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 25
            .DataGridView1(intColum, 0).Value = "今回回数"
            For intRow = 1 To R_tousuu
                ' Number of qualifying pairs in today's category. This is the count that drives
                ' the scaling below four.
                .DataGridView1(intColum, intRow).Value = countSisuuSa(intRow, konkaiZouGen(intRow), 0)
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "適性回数"
            For intRow = 1 To R_tousuu
                ' Count-based score as a percent; it can be negative, for example -50% when worse
                ' pairs outnumber improved ones by half the category.
                .DataGridView1(intColum, intRow).Value = Format(tekiseiCount(intRow), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "適性指数"
            For intRow = 1 To R_tousuu
                ' Index-based score after clamping to ±20 and dividing by 20, as a percent.
                .DataGridView1(intColum, intRow).Value = Format(tekiseiSisuu(intRow), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 25
            .DataGridView1(intColum, 0).Value = "全回数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = countSisuuSa(intRow, 0, 0)
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 25
            .DataGridView1(intColum, 0).Value = "短縮回数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = countSisuuSa(intRow, 1, 0)
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "短縮悪化"
            For intRow = 1 To R_tousuu
                ' Raw count of worse results after shortening; the next column, with the same
                ' caption, shows the same figure as a share.
                .DataGridView1(intColum, intRow).Value = countSisuuSa(intRow, 1, 1)
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "短縮悪化"
            For intRow = 1 To R_tousuu
                ' Share of shortening pairs that got worse, as a percent.
                .DataGridView1(intColum, intRow).Value = Format(hanteiCountOmomi(intRow, 1, 1), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "短縮横這"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(hanteiCountOmomi(intRow, 1, 2), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "短縮良化"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(hanteiCountOmomi(intRow, 1, 3), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 25
            .DataGridView1(intColum, 0).Value = "同一回数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = countSisuuSa(intRow, 2, 0)
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "同一悪化"
            For intRow = 1 To R_tousuu
                ' Raw count of worse results at the same distance; the next column, with the same
                ' caption, is the share.
                .DataGridView1(intColum, intRow).Value = countSisuuSa(intRow, 2, 1)
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "同一悪化"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(hanteiCountOmomi(intRow, 2, 1), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "同一横這"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(hanteiCountOmomi(intRow, 2, 2), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "同一良化"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(hanteiCountOmomi(intRow, 2, 3), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 25
            .DataGridView1(intColum, 0).Value = "延長回数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = countSisuuSa(intRow, 3, 0)
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "延長悪化"
            For intRow = 1 To R_tousuu
                ' Raw count of worse results after lengthening; the next column, with the same
                ' caption, is the share.
                .DataGridView1(intColum, intRow).Value = countSisuuSa(intRow, 3, 1)
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "延長悪化"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(hanteiCountOmomi(intRow, 3, 1), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "延長横這"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(hanteiCountOmomi(intRow, 3, 2), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "延長良化"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(hanteiCountOmomi(intRow, 3, 3), "#0%")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 25
            ' Repeats each category's count beside its summed index change, so the mean can be
            ' checked by hand as sum/count.
            .DataGridView1(intColum, 0).Value = "短縮回数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(countSisuuSa(intRow, 1, 0), "#0")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "短縮指数変化"
            For intRow = 1 To R_tousuu
                ' Summed signed index difference for shortening pairs; the format rounds it to a
                ' whole number.
                .DataGridView1(intColum, intRow).Value = Format(sumSisuuSa(intRow, 1), "#0")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 25
            .DataGridView1(intColum, 0).Value = "同一回数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(countSisuuSa(intRow, 2, 0), "#0")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "同一指数変化"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(sumSisuuSa(intRow, 2), "#0")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 25
            .DataGridView1(intColum, 0).Value = "延長回数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(countSisuuSa(intRow, 3, 0), "#0")
            Next
            intColum = intColum + 1
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intColum).Width = 35
            .DataGridView1(intColum, 0).Value = "延長指数変化"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = Format(sumSisuuSa(intRow, 3), "#0")
            Next

            ' Rewrites column 0 with the same horse numbers and settings written at the start.
            intColum = 0
            .DataGridView1.Columns(intColum).DefaultCellStyle.Alignment =
                                                DataGridViewContentAlignment.MiddleCenter
            .DataGridView1.Columns(intColum).Width = 20
            .DataGridView1(intColum, 0).Value = "馬番"
            For intRow = 1 To R_tousuu
                .DataGridView1(intColum, intRow).Value = intRow
            Next

        End With
        ' Shows the form without blocking; the grid keeps these values until the next fill.
        frm09Debug.Show()


    End Sub


End Module
End Namespace
