' Computes, for each runner in the current race, a venue-suitability factor tekiseiZyo from that
' runner's past U_sisuu values and shows it on the main form's grid. subTekiseiZyo keeps past
' races that pass a date window, the U_babasaHan flag and a distance band. It averages their index
' over all venues, over the current venue, and over venues with the same F_MawariZyo value as the
' current one. It turns these into ratios, blends them, and clamps the result to 0.8–1.2. The
' module arrays are sized and filled there and only read afterwards by WriteTekiseiMotoGrid and
' pWriteDebugSheet, so those must run after it.
Namespace NarTipsterGOLD
Module Module52

    ''' <summary>
    ''' Per-runner accumulators indexed 1..R_tousuu; after subTekiseiZyo runs, each sum array holds
    ''' an average wherever its matching count is above zero, which is what the debug sheet
    ''' displays.
    ''' </summary>
    Dim sumSisuuHonZyo() As Single
    Dim countHonZyo() As Integer
    Dim sumSisuuZenZyo() As Single
    Dim countZenZyo() As Integer
    Dim sumSisuuMawariZyo() As Single
    Dim countMawariZyo() As Integer
    Dim tekiseiHonZyo() As Single
    Dim tekiseiMawariZyo() As Single

    Public Sub subTekiseiZyo()

        '適性場所

        Dim tmpReturnGat As Single

        Dim kyoriDifference As Integer

        ' ReDim without Preserve discards the previous race's values, so each call starts from
        ' fresh arrays sized to the current field.
        ReDim sumSisuuHonZyo(R_tousuu)
        ReDim countHonZyo(R_tousuu)
        ReDim sumSisuuZenZyo(R_tousuu)
        ReDim countZenZyo(R_tousuu)
        ReDim sumSisuuMawariZyo(R_tousuu)
        ReDim countMawariZyo(R_tousuu)
        ReDim tekiseiHonZyo(R_tousuu)
        ReDim tekiseiMawariZyo(R_tousuu)

        For X = 0 To R_tousuu

            sumSisuuHonZyo(X) = 0
            countHonZyo(X) = 0
            sumSisuuZenZyo(X) = 0
            countZenZyo(X) = 0
            sumSisuuMawariZyo(X) = 0
            countMawariZyo(X) = 0

            tekiseiHonZyo(X) = 0
            tekiseiMawariZyo(X) = 0

        Next

        kyoriDifference = 200

        ' Runner index starts at 1 and history index at 1, so slot 0 of both dimensions never
        ' contributes to the sums.
        For R = 1 To R_tousuu

            For X = 1 To lngMaxRireki

                ' VB's And does not short-circuit, so every condition is evaluated for each slot.
                ' A race counts only when its index is nonzero, the flag is set, it lies fewer
                ' than tarKikan days before R_date, and its distance is within ±200 of R_kyori;
                ' for R_kyori 1600 that is 1400–1800 inclusive.
                If U_sisuu(R, X) <> 0 And _
                    U_babasaHan(R, X) = True And _
                    DateDiff(DateInterval.Day, U_date(R, X), R_date) < tarKikan And _
                    U_kyori(R, X) <= R_kyori + kyoriDifference And _
                    U_kyori(R, X) >= R_kyori - kyoriDifference Then

                    ' Every qualifying race feeds the all-venue total; the same race may also feed
                    ' the current-venue and same-F_MawariZyo totals below, so the three sets
                    ' overlap.
                    sumSisuuZenZyo(R) = sumSisuuZenZyo(R) + U_sisuu(R, X)

                    countZenZyo(R) = countZenZyo(R) + 1

                    '今回本場
                    If R_zyo = U_zyo(R, X) Then
                        sumSisuuHonZyo(R) = sumSisuuHonZyo(R) + U_sisuu(R, X)
                        countHonZyo(R) = countHonZyo(R) + 1
                    End If
                    '今回回り
                    If F_MawariZyo(R_zyo) = F_MawariZyo(U_zyo(R, X)) Then
                        sumSisuuMawariZyo(R) = sumSisuuMawariZyo(R) + U_sisuu(R, X)
                        countMawariZyo(R) = countMawariZyo(R) + 1
                    End If

                End If
            Next

            ' A runner with no qualifying races skips all ratio work and gets neutral factors of
            ' 1.
            If countZenZyo(R) > 0 Then

                tmpReturnGat = 0

                sumSisuuZenZyo(R) = sumSisuuZenZyo(R) / countZenZyo(R)

                '全場
                If sumSisuuZenZyo(R) < 0 Or sumSisuuHonZyo(R) < 0 Then
                    '全場
                    tmpReturnGat = sumSisuuZenZyo(R) * -1 + 5
                    '本場優先適性のためちょっとこの部分の論理には怪しい部分がある。
                    If sumSisuuZenZyo(R) > sumSisuuHonZyo(R) Then
                        tmpReturnGat = sumSisuuHonZyo(R) * -1 + 5
                    End If
                End If

                '本場
                If countHonZyo(R) > 0 Then
                    sumSisuuHonZyo(R) = sumSisuuHonZyo(R) / countHonZyo(R)
                    ' Ratio of current-venue average to all-venue average, both shifted by the
                    ' same offset. Example: averages 55 and 50 with no offset give 1.10.
                    tekiseiHonZyo(R) = (sumSisuuHonZyo(R) + tmpReturnGat) / (sumSisuuZenZyo(R) + tmpReturnGat)
                    '4回未満なら補正
                    If countHonZyo(R) < 4 Then
                        ' Fewer than four races pulls the ratio toward 1 in proportion to the
                        ' count. With 2 races, 1.10 becomes (0.10)*2/4+1 = 1.05.
                        tekiseiHonZyo(R) = (tekiseiHonZyo(R) - 1) * countHonZyo(R) / 4 + 1
                    End If
                Else
                    tekiseiHonZyo(R) = 1
                End If

                ' The offset is recomputed only when this condition holds; otherwise the value
                ' chosen for the current-venue ratio carries over into the F_MawariZyo ratio.
                If sumSisuuMawariZyo(R) < 0 Or sumSisuuHonZyo(R) < 0 Then
                    '回り
                    tmpReturnGat = sumSisuuMawariZyo(R) * -1 + 5
                    '本場優先適性のためちょっとこの部分の論理には怪しい部分がある。
                    If sumSisuuMawariZyo(R) > sumSisuuHonZyo(R) _
                        Or sumSisuuMawariZyo(R) < 0 Then
                        tmpReturnGat = sumSisuuHonZyo(R) * -1 + 5
                    End If
                End If

                If countMawariZyo(R) > 0 Then

                    sumSisuuMawariZyo(R) = sumSisuuMawariZyo(R) / countMawariZyo(R)
                    ' Same construction as the current-venue ratio, still divided by the shifted
                    ' all-venue average. Example: an average of 52 over 3 races gives 1.04, shrunk
                    ' to 0.04*3/4+1 = 1.03.
                    tekiseiMawariZyo(R) = (sumSisuuMawariZyo(R) + tmpReturnGat) / (sumSisuuZenZyo(R) + tmpReturnGat)
                    '4回未満なら補正
                    If countMawariZyo(R) < 4 Then
                        tekiseiMawariZyo(R) = (tekiseiMawariZyo(R) - 1) * countMawariZyo(R) / 4 + 1
                    End If
                Else
                    tekiseiMawariZyo(R) = 1
                End If
            Else
                tekiseiHonZyo(R) = 1
                tekiseiMawariZyo(R) = 1
            End If

            ' Weights the current-venue factor twice as heavily as the F_MawariZyo factor. With
            ' 1.05 and 1.03 the blend is 3.13/3 ≈ 1.043, which stays unclamped.
            tekiseiZyo(R) = (tekiseiHonZyo(R) * 2 + tekiseiMawariZyo(R)) / 3

            '8割から12割に押さえ込む
            If tekiseiZyo(R) > 1.2 Then
                tekiseiZyo(R) = 1.2
            ElseIf tekiseiZyo(R) < 0.8 Then
                tekiseiZyo(R) = 0.8
            End If

        Next

        ' The grid write happens only after every runner's tekiseiZyo is final.
        Call WriteTekiseiMotoGrid()

    End Sub

    ''' <summary>
    ''' Appends two columns at tekiseiGridColum and leaves the counter pointing past them, so
    ''' successive writers to gridTekiseiMoto do not overwrite one another.
    ''' </summary>
    Private Sub WriteTekiseiMotoGrid()

        With frm00Main

            ' Row 0 is the header row; the first column's header carries the current venue R_zyo.
            .gridTekiseiMoto(tekiseiGridColum, 0).Value = R_zyo
            .gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
            .gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
            .gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            Dim tmpHonzen As String

            For R = 1 To R_tousuu

                tmpHonzen = ""

                ' Flags runners whose history slots 0 and 1 have different venues with the label
                ' meaning "last run at another venue"; equal venues leave the cell blank.
                If U_zyo(R, 0) <> U_zyo(R, 1) Then
                    tmpHonzen = "前走他場"
                Else
                    tmpHonzen = ""
                End If

                .gridTekiseiMoto(tekiseiGridColum, R).Value = tmpHonzen
                .gridTekiseiMoto(tekiseiGridColum, R).Style.ForeColor = Color.Black
                .gridTekiseiMoto(tekiseiGridColum, R).Style.BackColor = Color.White
                .gridTekiseiMoto(tekiseiGridColum, R).Style.Alignment = _
                    DataGridViewContentAlignment.MiddleCenter
                .gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40

            Next

            '************************************************************

            tekiseiGridColum = tekiseiGridColum + 1

            .gridTekiseiMoto(tekiseiGridColum, 0).Value = ""
            .gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
            .gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
            .gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            For R = 1 To R_tousuu
                ' The "##0%" format multiplies by 100, so 1.043 shows as 104% and the clamp bounds
                ' appear as 80% and 120%.
                .gridTekiseiMoto(tekiseiGridColum, R).Value = Format(tekiseiZyo(R), "##0%")
                .gridTekiseiMoto(tekiseiGridColum, R).Style.ForeColor = Color.Black
                .gridTekiseiMoto(tekiseiGridColum, R).Style.BackColor = Color.White
                .gridTekiseiMoto(tekiseiGridColum, R).Style.Alignment = _
                    DataGridViewContentAlignment.MiddleRight
                .gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40
            Next
        End With

        tekiseiGridColum = tekiseiGridColum + 1

    End Sub

    ''' <summary>
    ''' Lays out one debug column per stored array, with labels in row 0 and runners in rows
    ''' 1..R_tousuu. It reads the module arrays, so it needs subTekiseiZyo to have run for the same
    ''' race.
    ''' </summary>
    Private Sub pWriteDebugSheet()

        With frm09Debug
            .DataGridView1.RowCount = R_tousuu + 1
            ' Fifty columns are allocated, but only the first ten are filled below.
            .DataGridView1.ColumnCount = 50
            .DataGridView1.RowHeadersVisible = False
            .DataGridView1.ColumnHeadersVisible = False
            ' Wrapping combined with AllCells row sizing lets the long Japanese headers grow their
            ' row height instead of being cut off at the fixed 35-pixel widths.
            .DataGridView1.DefaultCellStyle.Font = New System.Drawing.Font("MSゴシック", 8)

            'データグリッドビューのAutoSizeRowsModeプロパティをAllCellsに設定し、
            'すべてのセルの高さを自動的に調節します。
            .DataGridView1.Rows(0).DefaultCellStyle.Alignment = _
                DataGridViewContentAlignment.MiddleCenter
            .DataGridView1.AutoSizeRowsMode = _
                DataGridViewAutoSizeRowsMode.AllCells
            .DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            'データグリッドビューのColumns[].Width（幅）を指定することで、
            'セルの幅を調節します。
            'データグリッドビューのColumns[xxx].DefaultCellStyle.WrapModeを
            'Trueに設定し、セル内での折り返し表示を有効にします。
            For c = 0 To .DataGridView1.ColumnCount - 1
                .DataGridView1.Columns(c).DefaultCellStyle.WrapMode = _
                DataGridViewTriState.True
            Next

            With .DataGridView1

                ' c is advanced after each block, so moving or inserting a block shifts every
                ' later column.
                Dim c As Integer = 0

                .Columns(c).DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.MiddleCenter
                .Columns(c).Width = 20
                .Item(c, 0).Value = "馬番"
                For r = 1 To R_tousuu
                    .Item(c, r).Value = r
                Next

                c = c + 1

                .Columns(c).DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.MiddleRight
                .Columns(c).Width = 35
                .Item(c, 0).Value = "最終適性"
                For r = 1 To R_tousuu
                    .Item(c, r).Value = Format(tekiseiZyo(r), "#0%")
                Next

                c = c + 1

                .Columns(c).DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.MiddleRight
                .Columns(c).Width = 35
                .Item(c, 0).Value = "本場適性"
                For r = 1 To R_tousuu
                    .Item(c, r).Value = Format(tekiseiHonZyo(r), "#0%")
                Next

                c = c + 1

                .Columns(c).DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.MiddleRight
                .Columns(c).Width = 35
                .Item(c, 0).Value = "本場指数"
                For r = 1 To R_tousuu
                    ' Shows the averaged value whenever the count is above zero; with a count of
                    ' zero it shows 0.0.
                    .Item(c, r).Value = Format(sumSisuuHonZyo(r), "#0.0")
                Next

                c = c + 1

                .Columns(c).DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.MiddleRight
                .Columns(c).Width = 35
                .Item(c, 0).Value = "本場回数"
                For r = 1 To R_tousuu
                    .Item(c, r).Value = Format(countHonZyo(r), "#0")
                Next

                c = c + 1

                .Columns(c).DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.MiddleRight
                .Columns(c).Width = 35
                .Item(c, 0).Value = "本回り適性"
                For r = 1 To R_tousuu
                    .Item(c, r).Value = Format(tekiseiMawariZyo(r), "#0%")
                Next

                c = c + 1

                .Columns(c).DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.MiddleRight
                .Columns(c).Width = 35
                .Item(c, 0).Value = "本回り指数"
                For r = 1 To R_tousuu
                    .Item(c, r).Value = Format(sumSisuuMawariZyo(r), "#0.0")
                Next

                c = c + 1

                .Columns(c).DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.MiddleRight
                .Columns(c).Width = 35
                .Item(c, 0).Value = "本回り回数"
                For r = 1 To R_tousuu
                    .Item(c, r).Value = Format(countMawariZyo(r), "#0")
                Next

                c = c + 1

                .Columns(c).DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.MiddleRight
                .Columns(c).Width = 35
                .Item(c, 0).Value = "全場指数"
                For r = 1 To R_tousuu
                    .Item(c, r).Value = Format(sumSisuuZenZyo(r), "#0.0")
                Next

                c = c + 1

                .Columns(c).DefaultCellStyle.Alignment = _
                        DataGridViewContentAlignment.MiddleRight
                .Columns(c).Width = 35
                .Item(c, 0).Value = "全場回数"
                For r = 1 To R_tousuu
                    .Item(c, r).Value = Format(countZenZyo(r), "#0")
                Next

            End With
        End With

        ' Show is not modal, so the debug window stays open alongside the main form.
        frm09Debug.Show()

    End Sub

End Module
End Namespace
