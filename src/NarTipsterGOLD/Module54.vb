' Computes a per-entry multiplier from each entry's filtered history and writes it to the main
' form's grid. Either entry point fills module arrays of sums, counts and partial factors, then
' leaves the final value in tekiseiTaizyu and calls WriteTekiseiMotoGrid. subtekiseiTaizyuAll
' first builds three variants per entry in tekiseiTaizyuAll, one per assumed direction of change.
' It then copies the variant that matches the entry's actual change. pWriteDebugSheet reads the
' same module arrays, so it only has meaningful data after one of the compute subs has sized and
' filled them.
Namespace NarTipsterGOLD
Module Module54


    ''' <summary>
    ''' Per-entry working arrays, indexed by entry number from 1 to R_tousuu; slot 0 is allocated
    ''' but not filled by the loops. The sum arrays hold running totals during the history scan and
    ''' are then overwritten in place with averages. Until one of the compute subs runs ReDim they
    ''' are Nothing.
    ''' </summary>
    Private sumSisuuHonTaizyuRange() As Single
    Private countHonTaizyuRange() As Integer
    Private sumSisuuZenTaizyu() As Single
    Private countZenTaizyu() As Integer
    Private sumSisuuTaizyuZougen() As Single
    Private countTaizyuZougen() As Integer
    Private tekiseiHonTaizyuRange() As Single
    Private tekiseiTaizyuZougen() As Single
    ''' <summary>
    ''' Holds "+", "-" or "" for each entry: the direction of change that history pairs must match
    ''' before they feed the change factor.
    ''' </summary>
    Private konkaiZougen() As String

    ''' <summary>
    ''' For each entry, runs the whole calculation three times with a synthetic current value so
    ''' tekiseiTaizyuAll(i, 1..3) holds the factor for an assumed increase, no change and decrease.
    ''' It then picks one column by the real change between U_taizyu(i, 0) and U_taizyu(i, 1).
    ''' </summary>
    Sub subtekiseiTaizyuAll()

        ' The distance window is R_kyori ±200, the band around the current value is ±3, and a
        ' difference of 2 or more in either direction counts as a change.
        Dim intRangeKyori As Integer = 200
        Dim intRangeTaizyu As Integer = 3
        Dim intZougen As Integer = 2

        Dim i, j, k As Integer
        Dim iZougen As Integer
        Dim konkaiTaizyu As Integer
        Dim iR As Integer
        Dim konkaiZougen2 As String
        Dim sa As Single

        For i = 1 To R_tousuu

            ' The synthetic values force the direction. With U_taizyu(i, 1) = 480, k = 1 gives
            ' 1000 − 480 = 520, so "+". k = 2 gives 0, so "". k = 3 gives 10 − 480 = −470, so "-".
            ' This holds as long as the previous value lies between 12 and 998.
            For k = 1 To 3
                Select Case k
                    Case 1
                        konkaiTaizyu = 1000
                    Case 2
                        konkaiTaizyu = U_taizyu(i, 1)
                    Case 3
                        konkaiTaizyu = 10
                End Select

                ' The arrays are reallocated and cleared on every k pass of every entry, so each
                ' pass starts from zero totals.
                ReDim sumSisuuHonTaizyuRange(R_tousuu)
                ReDim countHonTaizyuRange(R_tousuu)
                ReDim sumSisuuZenTaizyu(R_tousuu)
                ReDim countZenTaizyu(R_tousuu)
                ReDim sumSisuuTaizyuZougen(R_tousuu)
                ReDim countTaizyuZougen(R_tousuu)
                ReDim tekiseiHonTaizyuRange(R_tousuu)
                ReDim tekiseiTaizyuZougen(R_tousuu)
                ReDim konkaiZougen(R_tousuu)

                For j = 0 To R_tousuu
                    sumSisuuHonTaizyuRange(j) = 0
                    countHonTaizyuRange(j) = 0
                    sumSisuuZenTaizyu(j) = 0
                    countZenTaizyu(j) = 0
                    sumSisuuTaizyuZougen(j) = 0
                    countTaizyuZougen(j) = 0
                    tekiseiHonTaizyuRange(j) = 0
                    tekiseiTaizyuZougen(j) = 0
                    konkaiZougen(j) = ""
                Next

                ' Without a positive previous value there is no direction, and the change factor
                ' below stays at its neutral value of 1.
                If U_taizyu(i, 1) > 0 Then
                    iZougen = konkaiTaizyu - U_taizyu(i, 1)
                    If iZougen >= intZougen Then
                        konkaiZougen(i) = "+"
                    ElseIf iZougen <= intZougen * -1 Then
                        konkaiZougen(i) = "-"
                    Else
                        konkaiZougen(i) = ""
                    End If
                Else
                    konkaiZougen(i) = ""
                End If


                ' Only history rows that pass every test are used. The index must be nonzero,
                ' U_babasaHan must be True, the record must be less than tarKikan days before
                ' R_date, the distance must lie within the window, and the stored value must be
                ' positive. VB's And does not short-circuit, so DateDiff runs for every j.
                For j = 1 To lngMaxRireki
                    If U_sisuu(i, j) <> 0 And _
                                            U_babasaHan(i, j) = True And _
                                            DateDiff(DateInterval.Day, U_date(i, j), R_date) < tarKikan And _
                                            U_kyori(i, j) <= R_kyori + intRangeKyori And _
                                            U_kyori(i, j) >= R_kyori - intRangeKyori And _
                                            U_taizyu(i, j) > 0 Then

                        sumSisuuZenTaizyu(i) = sumSisuuZenTaizyu(i) + U_sisuu(i, j)
                        countZenTaizyu(i) = countZenTaizyu(i) + 1

                        ' The band is centred on U_taizyu(i, 0) in every k pass; only the
                        ' direction used for the change factor varies by pass. For example, 480
                        ' accepts rows from 477 to 483.
                        If U_taizyu(i, j) <= U_taizyu(i, 0) + intRangeTaizyu And _
                        U_taizyu(i, j) >= U_taizyu(i, 0) - intRangeTaizyu Then
                            sumSisuuHonTaizyuRange(i) = sumSisuuHonTaizyuRange(i) + U_sisuu(i, j)
                            countHonTaizyuRange(i) = countHonTaizyuRange(i) + 1
                        End If

                        ' Compares slot j with slot j + 1 using the same ±2 rule. When that pair
                        ' moved in the same direction as konkaiZougen, it adds the index
                        ' difference between the two slots to the change total.
                        If U_taizyu(i, j) > 0 And U_taizyu(i, j + 1) > 0 And konkaiZougen(i) <> "" Then
                            iR = U_taizyu(i, j) - U_taizyu(i, j + 1)
                            If iR >= intZougen Then
                                konkaiZougen2 = "+"
                            ElseIf iR <= intZougen * -1 Then
                                konkaiZougen2 = "-"
                            Else
                                konkaiZougen2 = ""
                            End If
                            If konkaiZougen(i) = konkaiZougen2 Then
                                sumSisuuTaizyuZougen(i) = sumSisuuTaizyuZougen(i) + _
                                    U_sisuu(i, j) - U_sisuu(i, j + 1)
                                countTaizyuZougen(i) = countTaizyuZougen(i) + 1
                            End If
                        End If

                    End If
                Next j

                ' The overall sum becomes an average here. sa is an offset applied only when a
                ' value is negative. It lifts the smaller of the overall average and the band
                ' total, which is still an unaveraged sum at this point, up to 5.
                If countZenTaizyu(i) > 0 Then
                    sumSisuuZenTaizyu(i) = sumSisuuZenTaizyu(i) / countZenTaizyu(i)
                    If sumSisuuZenTaizyu(i) < 0 Or sumSisuuHonTaizyuRange(i) < 0 Then
                        sa = sumSisuuZenTaizyu(i) * -1 + 5
                        ' For example, overall average −10 and band total −4: sa starts at 15.
                        ' Since −10 is not greater than −4, it stays 15, and the denominator below
                        ' becomes −10 + 15 = 5.
                        If sumSisuuZenTaizyu(i) > sumSisuuHonTaizyuRange(i) Then
                            sa = sumSisuuHonTaizyuRange(i) * -1 + 5
                        End If
                    Else
                        sa = 0
                    End If


                    If countHonTaizyuRange(i) > 0 Then
                        sumSisuuHonTaizyuRange(i) = sumSisuuHonTaizyuRange(i) / countHonTaizyuRange(i)
                        ' Ratio of the band average to the overall average, both shifted by sa.
                        ' For example, band 30 over overall 20 with sa = 0 gives 1.5.
                        tekiseiHonTaizyuRange(i) = (sumSisuuHonTaizyuRange(i) + sa) / (sumSisuuZenTaizyu(i) + sa)
                        ' With fewer than four band rows, the distance from 1 is scaled by
                        ' count/4. For example, 1.5 with two rows becomes 0.5 × 2/4 + 1 = 1.25;
                        ' with four or more rows it is left unchanged.
                        If countHonTaizyuRange(i) < 4 Then
                            tekiseiHonTaizyuRange(i) = (tekiseiHonTaizyuRange(i) - 1) * countHonTaizyuRange(i) / 4 + 1
                        End If
                    Else
                        tekiseiHonTaizyuRange(i) = 1
                    End If

                    If countTaizyuZougen(i) > 0 Then
                        sumSisuuTaizyuZougen(i) = sumSisuuTaizyuZougen(i) / countTaizyuZougen(i)
                        ' The average index difference is scaled so that 50 points equals +100%.
                        ' For example, an average of 10 gives 1.2, and with a single pair the
                        ' count/4 pull toward 1 makes it 1.05.
                        tekiseiTaizyuZougen(i) = sumSisuuTaizyuZougen(i) / 50 + 1
                        If countTaizyuZougen(i) < 4 Then
                            tekiseiTaizyuZougen(i) = (tekiseiTaizyuZougen(i) - 1) * countTaizyuZougen(i) / 4 + 1
                        End If
                    Else
                        tekiseiTaizyuZougen(i) = 1
                    End If
                Else
                    tekiseiHonTaizyuRange(i) = 1
                    tekiseiTaizyuZougen(i) = 1
                End If

                ' The final factor is the plain mean of the band factor and the change factor. For
                ' example, (1.25 + 1.05) / 2 = 1.15. It is then clamped to the range 0.8 to 1.2.
                tekiseiTaizyuAll(i, k) = _
                        (tekiseiHonTaizyuRange(i) * 1 + tekiseiTaizyuZougen(i)) / 2


                If tekiseiTaizyuAll(i, k) > 1.2 Then
                    tekiseiTaizyuAll(i, k) = 1.2
                ElseIf tekiseiTaizyuAll(i, k) < 0.8 Then
                    tekiseiTaizyuAll(i, k) = 0.8
                End If

            Next k

            ' Maps the real change to a column of tekiseiTaizyuAll: a rise of 2 or more picks 1, a
            ' fall of 2 or more picks 3, and anything else picks 2. When U_taizyu(i, 0) is not
            ' positive, tekiseiTaizyu(i) is not assigned here.
            If U_taizyu(i, 0) > 0 Then
                Dim intA As Integer
                iZougen = U_taizyu(i, 0) - U_taizyu(i, 1)
                If iZougen >= intZougen Then
                    intA = 1
                ElseIf iZougen <= intZougen * -1 Then
                    intA = 3
                Else
                    intA = 2
                End If

                tekiseiTaizyu(i) = tekiseiTaizyuAll(i, intA)

            End If


        Next i



        ' Runs once after every entry is done, so the grid gets the final tekiseiTaizyu values.
        WriteTekiseiMotoGrid()

    End Sub

    ''' <summary>
    ''' Single-pass version: the direction comes from the real current and previous values rather
    ''' than from synthetic ones. The result is written straight to tekiseiTaizyu. The arrays are
    ''' sized and cleared once before the loop, so pWriteDebugSheet can show every entry's figures
    ''' afterwards.
    ''' </summary>
    Sub subtekiseiTaizyu()

        ReDim sumSisuuHonTaizyuRange(R_tousuu)
        ReDim countHonTaizyuRange(R_tousuu)
        ReDim sumSisuuZenTaizyu(R_tousuu)
        ReDim countZenTaizyu(R_tousuu)
        ReDim sumSisuuTaizyuZougen(R_tousuu)
        ReDim countTaizyuZougen(R_tousuu)
        ReDim tekiseiHonTaizyuRange(R_tousuu)
        ReDim tekiseiTaizyuZougen(R_tousuu)
        ReDim konkaiZougen(R_tousuu)

        Dim i As Integer
        For i = 0 To R_tousuu
            sumSisuuHonTaizyuRange(i) = 0
            countHonTaizyuRange(i) = 0
            sumSisuuZenTaizyu(i) = 0
            countZenTaizyu(i) = 0
            sumSisuuTaizyuZougen(i) = 0
            countTaizyuZougen(i) = 0
            tekiseiHonTaizyuRange(i) = 0
            tekiseiTaizyuZougen(i) = 0
            konkaiZougen(i) = ""
        Next

        Dim intRangeKyori As Integer = 200
        Dim intRangeTaizyu As Integer = 3
        Dim intZougen As Integer = 2

        Dim j As Integer
        Dim iZougen As Integer
        Dim iR As Integer
        Dim konkaiZougen2 As String
        Dim sa As Single

        For i = 1 To R_tousuu

            ' An entry with a current value of 0 gets the neutral factor 1 for both parts and for
            ' the result, and skips the history scan entirely.
            If U_taizyu(i, 0) = 0 Then
                tekiseiHonTaizyuRange(i) = 1
                tekiseiTaizyuZougen(i) = 1
                tekiseiTaizyu(i) = 1
                GoTo Continue1
            End If

            ' For example, a current value of 484 and a previous value of 480 give +4, so only
            ' history pairs that also rose by 2 or more count toward the change factor. Both
            ' values must be positive, or no direction is set.
            If U_taizyu(i, 0) > 0 And U_taizyu(i, 1) > 0 Then
                iZougen = U_taizyu(i, 0) - U_taizyu(i, 1)
                If iZougen >= intZougen Then
                    konkaiZougen(i) = "+"
                ElseIf iZougen <= intZougen * -1 Then
                    konkaiZougen(i) = "-"
                Else
                    konkaiZougen(i) = ""
                End If
            Else
                konkaiZougen(i) = ""

            End If


            ' Uses the same row filter, band test and pair test as subtekiseiTaizyuAll, but
            ' centred on the entry's actual current value.
            For j = 1 To lngMaxRireki
                If U_sisuu(i, j) <> 0 And _
                                        U_babasaHan(i, j) = True And _
                                        DateDiff(DateInterval.Day, U_date(i, j), R_date) < tarKikan And _
                                        U_kyori(i, j) <= R_kyori + intRangeKyori And _
                                        U_kyori(i, j) >= R_kyori - intRangeKyori And _
                                        U_taizyu(i, j) > 0 Then

                    sumSisuuZenTaizyu(i) = sumSisuuZenTaizyu(i) + U_sisuu(i, j)
                    countZenTaizyu(i) = countZenTaizyu(i) + 1

                    If U_taizyu(i, j) <= U_taizyu(i, 0) + intRangeTaizyu And _
                    U_taizyu(i, j) >= U_taizyu(i, 0) - intRangeTaizyu Then
                        sumSisuuHonTaizyuRange(i) = sumSisuuHonTaizyuRange(i) + U_sisuu(i, j)
                        countHonTaizyuRange(i) = countHonTaizyuRange(i) + 1
                    End If

                    If U_taizyu(i, j) > 0 And U_taizyu(i, j + 1) > 0 And konkaiZougen(i) <> "" Then
                        iR = U_taizyu(i, j) - U_taizyu(i, j + 1)
                        If iR >= intZougen Then
                            konkaiZougen2 = "+"
                        ElseIf iR <= intZougen * -1 Then
                            konkaiZougen2 = "-"
                        Else
                            konkaiZougen2 = ""
                        End If
                        If konkaiZougen(i) = konkaiZougen2 Then
                            sumSisuuTaizyuZougen(i) = sumSisuuTaizyuZougen(i) + _
                                U_sisuu(i, j) - U_sisuu(i, j + 1)
                            countTaizyuZougen(i) = countTaizyuZougen(i) + 1
                        End If
                    End If

                End If
            Next j

            ' An entry with no qualifying rows gets 1 for both parts, so its final value is
            ' exactly 1.
            If countZenTaizyu(i) > 0 Then
                sumSisuuZenTaizyu(i) = sumSisuuZenTaizyu(i) / countZenTaizyu(i)
                If sumSisuuZenTaizyu(i) < 0 Or sumSisuuHonTaizyuRange(i) < 0 Then
                    sa = sumSisuuZenTaizyu(i) * -1 + 5
                    If sumSisuuZenTaizyu(i) > sumSisuuHonTaizyuRange(i) Then
                        sa = sumSisuuHonTaizyuRange(i) * -1 + 5
                    End If
                Else
                    sa = 0
                End If


                If countHonTaizyuRange(i) > 0 Then
                    sumSisuuHonTaizyuRange(i) = sumSisuuHonTaizyuRange(i) / countHonTaizyuRange(i)
                    tekiseiHonTaizyuRange(i) = (sumSisuuHonTaizyuRange(i) + sa) / (sumSisuuZenTaizyu(i) + sa)
                    If countHonTaizyuRange(i) < 4 Then
                        tekiseiHonTaizyuRange(i) = (tekiseiHonTaizyuRange(i) - 1) * countHonTaizyuRange(i) / 4 + 1
                    End If
                Else
                    tekiseiHonTaizyuRange(i) = 1
                End If

                If countTaizyuZougen(i) > 0 Then
                    sumSisuuTaizyuZougen(i) = sumSisuuTaizyuZougen(i) / countTaizyuZougen(i)
                    tekiseiTaizyuZougen(i) = sumSisuuTaizyuZougen(i) / 50 + 1
                    If countTaizyuZougen(i) < 4 Then
                        tekiseiTaizyuZougen(i) = (tekiseiTaizyuZougen(i) - 1) * countTaizyuZougen(i) / 4 + 1
                    End If

                Else
                    tekiseiTaizyuZougen(i) = 1
                End If

            Else
                tekiseiHonTaizyuRange(i) = 1
                tekiseiTaizyuZougen(i) = 1
            End If

            ' The mean and clamp match subtekiseiTaizyuAll, which keeps results from the two entry
            ' points on the same 0.8 to 1.2 scale.
            tekiseiTaizyu(i) = _
                    (tekiseiHonTaizyuRange(i) * 1 + tekiseiTaizyuZougen(i)) / 2


            If tekiseiTaizyu(i) > 1.2 Then
                tekiseiTaizyu(i) = 1.2
            ElseIf tekiseiTaizyu(i) < 0.8 Then
                tekiseiTaizyu(i) = 0.8
            End If
Continue1:

        Next i

        If booKanri = True Then
        End If

        WriteTekiseiMotoGrid()

    End Sub

    ''' <summary>
    ''' Appends two columns to gridTekiseiMoto starting at tekiseiGridColum. Row 0 of each is a
    ''' blank aqua header cell, and rows 1 to R_tousuu hold one value per entry. tekiseiGridColum
    ''' ends two past its starting value, so later writers continue to the right.
    ''' </summary>
    Private Sub WriteTekiseiMotoGrid()

        With frm00Main.gridTekiseiMoto

            .Item(tekiseiGridColum, 0).Value = ""
            .Item(tekiseiGridColum, 0).Style.ForeColor = Color.Black
            .Item(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
            .Item(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            Dim konkaiZougen As String
            Dim i As Integer
            For i = 1 To R_tousuu
                konkaiZougen = ""
                If U_zyo(i, 0) <> U_zyo(i, 1) Then
                    konkaiZougen = ""
                Else
                    konkaiZougen = ""
                End If
                ' Shows the current value with its change from the previous value. For example,
                ' 480 then 476 displays as "480(4)", and a drop displays with a minus sign inside
                ' the brackets.
                .Item(tekiseiGridColum, i).Value = U_taizyu(i, 0) & "(" & U_taizyu(i, 0) - U_taizyu(i, 1) & ")"
                .Item(tekiseiGridColum, i).Style.ForeColor = Color.Black
                .Item(tekiseiGridColum, i).Style.BackColor = Color.White
                .Item(tekiseiGridColum, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(tekiseiGridColum).Width = 40
            Next i

            ' Moves to the next column before writing the factor column.
            tekiseiGridColum = tekiseiGridColum + 1

            .Item(tekiseiGridColum, 0).Value = ""
            .Item(tekiseiGridColum, 0).Style.ForeColor = Color.Black
            .Item(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
            .Item(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            For i = 1 To R_tousuu
                ' The factor is shown as a rounded percentage. For example, 1.15 displays as
                ' "115%", and the clamp limits give "80%" and "120%".
                .Item(tekiseiGridColum, i).Value = Format(tekiseiTaizyu(i), "##0%")
                .Item(tekiseiGridColum, i).Style.ForeColor = Color.Black
                .Item(tekiseiGridColum, i).Style.BackColor = Color.White
                .Item(tekiseiGridColum, i).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(tekiseiGridColum).Width = 40
            Next i

            ' Leaves tekiseiGridColum pointing at the first free column for whatever writes to
            ' this grid next.
            tekiseiGridColum = tekiseiGridColum + 1

        End With

    End Sub

    ''' <summary>
    ''' Fills DataGridView1 on frm09Debug with one row per entry, plus header row 0. Its columns are
    ''' the entry number, then the final factor and the band and change factors with their averages
    ''' and counts, then the overall average and count. It then shows the form.
    ''' </summary>
    Private Sub pWriteDebugSheet()
        With frm09Debug
            ' The grid is sized to 50 columns with wrapping cells, though only the first nine are
            ' written below.
            .DataGridView1.RowCount = R_tousuu + 1
            .DataGridView1.ColumnCount = 50

            .DataGridView1.RowHeadersVisible = False
            .DataGridView1.ColumnHeadersVisible = False
            .DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 8)
            .DataGridView1.Rows(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            Dim intCol As Integer
            For intCol = 0 To .DataGridView1.ColumnCount - 1
                .DataGridView1.Columns(intCol).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next

            intCol = 0
            .DataGridView1.Columns(intCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DataGridView1.Columns(intCol).Width = 20
            ' Row 0 carries the column labels. Values start at row 1, matching the entry indices
            ' used by the arrays.
            .DataGridView1(intCol, 0).Value = "馬番"
            Dim intRow As Integer
            For intRow = 1 To R_tousuu
                .DataGridView1(intCol, intRow).Value = intRow
            Next

            intCol = intCol + 1
            .DataGridView1.Columns(intCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intCol).Width = 35
            .DataGridView1(intCol, 0).Value = "最終適性"
            For intRow = 1 To R_tousuu
                .DataGridView1(intCol, intRow).Value = _
                Format(tekiseiTaizyu(intRow), "#0%")
            Next

            intCol = intCol + 1
            .DataGridView1.Columns(intCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intCol).Width = 35
            .DataGridView1(intCol, 0).Value = "今回馬体重範囲適性"
            For intRow = 1 To R_tousuu
                .DataGridView1(intCol, intRow).Value = _
                Format(tekiseiHonTaizyuRange(intRow), "#0%")
            Next

            intCol = intCol + 1
            .DataGridView1.Columns(intCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intCol).Width = 35
            .DataGridView1(intCol, 0).Value = "今回馬体重範囲指数"
            For intRow = 1 To R_tousuu
                ' At this point the value is the average when the band count was positive, and
                ' otherwise the raw total, which is 0 after the reset.
                .DataGridView1(intCol, intRow).Value = _
                Format(sumSisuuHonTaizyuRange(intRow), "#0.0")
            Next

            intCol = intCol + 1
            .DataGridView1.Columns(intCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intCol).Width = 35
            .DataGridView1(intCol, 0).Value = "今回馬体重範囲回数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intCol, intRow).Value = _
                Format(countHonTaizyuRange(intRow), "#0")
            Next

            intCol = intCol + 1
            .DataGridView1.Columns(intCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intCol).Width = 35
            .DataGridView1(intCol, 0).Value = "今回の体重増減適性"
            For intRow = 1 To R_tousuu
                .DataGridView1(intCol, intRow).Value = _
                Format(tekiseiTaizyuZougen(intRow), "#0%")
            Next

            intCol = intCol + 1
            .DataGridView1.Columns(intCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intCol).Width = 35
            .DataGridView1(intCol, 0).Value = "今回の体重増減指数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intCol, intRow).Value = _
                Format(sumSisuuTaizyuZougen(intRow), "#0.0")
            Next

            intCol = intCol + 1
            .DataGridView1.Columns(intCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intCol).Width = 35
            .DataGridView1(intCol, 0).Value = "今回の体重増減回数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intCol, intRow).Value = _
                Format(countTaizyuZougen(intRow), "#0")
            Next

            intCol = intCol + 1
            .DataGridView1.Columns(intCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intCol).Width = 35
            .DataGridView1(intCol, 0).Value = "全馬場指数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intCol, intRow).Value = _
                Format(sumSisuuZenTaizyu(intRow), "#0.0")
            Next

            intCol = intCol + 1
            .DataGridView1.Columns(intCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(intCol).Width = 35
            .DataGridView1(intCol, 0).Value = "全馬場回数"
            For intRow = 1 To R_tousuu
                .DataGridView1(intCol, intRow).Value = _
                Format(countZenTaizyu(intRow), "#0")
            Next

        End With
        ' The form is shown only after every column is filled.
        frm09Debug.Show()
    End Sub

End Module
End Namespace
