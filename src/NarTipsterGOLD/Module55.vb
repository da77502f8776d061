' Calculates each runner's interval aptitude, a multiplier kept between 0.8 and 1.2 and stored in
' tekiseiKankaku, then writes it to the main form's grid. subTekiseiKankaku is the entry point and
' runs its steps in a fixed order. First it resizes and clears the module arrays. Then
' pChangeKankauName turns the day counts in U_kankaku into interval category names. Next it
' averages the index changes of past races run after the same category as today. Last,
' WriteTekiseiMotoGrid adds two columns starting at the shared tekiseiGridColum. pWriteDebugSheet
' shows the working values on frm09Debug.
Namespace NarTipsterGOLD
Module Module55
    'レース適性のうち間隔適性を計算する。


    Dim U_kankakuName(,) As String
    ''' <summary>
    ''' Per runner, this holds the running total of index differences, and after the division it
    ''' holds their average.
    ''' </summary>
    Dim sumSisuuSaKankaku() As Single
    Dim countKankaku() As Integer


    ''' <summary>
    ''' Must be called after U_kankaku, U_sisuu, U_babasaHan, R_tousuu and lngMaxRireki are filled,
    ''' because every array here is sized from those counts.
    ''' </summary>
    Public Sub subTekiseiKankaku()

        ReDim U_kankakuName(R_tousuu, lngMaxRireki)
        ReDim sumSisuuSaKankaku(R_tousuu)
        ReDim countKankaku(R_tousuu)



        For i = 0 To R_tousuu
            sumSisuuSaKankaku(i) = 0

            countKankaku(i) = 0

            For j = 0 To lngMaxRireki
                U_kankakuName(i, j) = ""
            Next
        Next

        ' Category names must exist before the loop below, since the match test compares names and
        ' not raw day counts.
        Call pChangeKankauName()


        'レース適性（間隔）
        For i = 1 To R_tousuu
            ' j starts at 1 so today's entry at column 0 is only the reference, and it stops one
            ' short because each step also reads race j+1.
            For j = 1 To lngMaxRireki - 1
                '同じ間隔を取得できた場合は、その指数の差を加算。
                'ブランクがある場合は適性対象外。
                '過去の履歴では、ともに場所反を出走している場合を対象とする。
                '今回出走か前走の場合は除外する。
                If U_sisuu(i, j) <> 0 And U_sisuu(i, j + 1) <> 0 And U_babasaHan(i, j) And U_babasaHan(i, j + 1) And _
                   U_kankakuName(i, 0) <> "" And U_kankakuName(i, 0) = U_kankakuName(i, j) Then

                    ' Each difference is race j's index minus the previous race's index, so a
                    ' positive total means the runner improved after this kind of interval.
                    sumSisuuSaKankaku(i) = sumSisuuSaKankaku(i) + U_sisuu(i, j) - U_sisuu(i, j + 1)

                    countKankaku(i) = countKankaku(i) + 1
                End If
            Next

            '最後に回数で割って、最終的な適正を計算。
            '回数は入力制限なし。
            '4回未満なら、回数で調整。
            If countKankaku(i) > 0 Then

                ' Worked example: differences +12 and +8 give count 2 and an average of 10, which
                ' becomes 10/50+1 = 1.2.
                sumSisuuSaKankaku(i) = sumSisuuSaKankaku(i) / countKankaku(i)

                tekiseiKankaku(i) = sumSisuuSaKankaku(i) / 50 + 1

                If countKankaku(i) < 4 Then
                    ' Fewer than four samples pull the value toward 1. In the example above,
                    ' (1.2-1)*2/4+1 gives 1.1.
                    tekiseiKankaku(i) = (tekiseiKankaku(i) - 1) * countKankaku(i) / 4 + 1
                End If
            Else
                tekiseiKankaku(i) = 1
            End If

            '最大最小の制限
            Select Case tekiseiKankaku(i)
                Case Is > 1.2F
                    tekiseiKankaku(i) = 1.2F
                Case Is < 0.8F
                    tekiseiKankaku(i) = 0.8F
            End Select

        Next

        If booKanri Then

        End If


        Call WriteTekiseiMotoGrid()

    End Sub

    ''' <summary>
    ''' Writes two adjacent columns to gridTekiseiMoto: today's interval name, then the aptitude as
    ''' a percentage. Row 0 is left as a blank aqua header cell.
    ''' </summary>
    Private Sub WriteTekiseiMotoGrid()

        'レース適性（間隔）

        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Value() = ""
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        For i = 1 To R_tousuu

            Dim textTekiseiHoseiSisuu As String

            textTekiseiHoseiSisuu = ""


            If U_zyo(i, 0) <> U_zyo(i, 1) Then
                textTekiseiHoseiSisuu = ""
            Else
                textTekiseiHoseiSisuu = ""
            End If

            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Value() = U_kankakuName(i, 0)
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40

        Next
        ' tekiseiGridColum is shared, so moving it forward leaves the next aptitude writer the
        ' following free column.
        tekiseiGridColum = tekiseiGridColum + 1

        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Value() = ""
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        For i = 1 To R_tousuu

            ' The percent format multiplies by 100, so 1.1 shows as "110%".
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Value() = Format(tekiseiKankaku(i), "##0%")
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm00Main.gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40

        Next
        tekiseiGridColum = tekiseiGridColum + 1

    End Sub


#Region "internal sub"

    ''' <summary>
    ''' Day counts of 9 or less become "Rentou", 10 to 18 "1Kaisai", 19 to 38 "2Kaisai", and
    ''' anything larger "Yasumi". A count of zero or less gives an empty name, which the aptitude
    ''' loop skips. For example, 14 days gives "1Kaisai".
    ''' </summary>
    Private Sub pChangeKankauName()
        '間隔名の短縮。
        '表示が、"休み","連闘","1回/週"、"2回/週"と長いため。

        Dim kankaku_Rentou As Integer = 9
        Dim kankaku_1kai As Integer = 18
        Dim kankaku_2kai As Integer = 38

        For i = 1 To R_tousuu
            For j = 0 To lngMaxRireki
                If U_kankaku(i, j) > 0 Then
                    Select Case U_kankaku(i, j)
                        Case Is <= kankaku_Rentou
                            U_kankakuName(i, j) = "Rentou"
                        Case Is <= kankaku_1kai
                            U_kankakuName(i, j) = "1Kaisai"
                        Case Is <= kankaku_2kai
                            U_kankakuName(i, j) = "2Kaisai"
                        Case Else
                            U_kankakuName(i, j) = "Yasumi"
                    End Select
                Else
                    U_kankakuName(i, j) = ""
                End If
            Next
        Next

        ' A non-empty interval whose older neighbour is "Yasumi" becomes "Tataki2". Because j
        ' rises and only column j is rewritten, the j+1 value tested is still the name set in the
        ' loop above.
        For i = 1 To R_tousuu
            For j = 0 To lngMaxRireki - 1
                If U_kankakuName(i, j + 1) = "Yasumi" And _
                   U_kankakuName(i, j) <> "" And U_kankakuName(i, j) <> "Yasumi" Then
                    U_kankakuName(i, j) = "Tataki2"
                End If
            Next
        Next


    End Sub

    ''' <summary>
    ''' Fills frm09Debug's grid with a header row and one row per runner. The columns are horse
    ''' number, final aptitude, today's interval, index difference and sample count.
    ''' </summary>
    Private Sub pWriteDebugSheet()


        With frm09Debug

            .DataGridView1.RowCount = R_tousuu + 1
            .DataGridView1.ColumnCount = 50

            .DataGridView1.RowHeadersVisible = False
            .DataGridView1.ColumnHeadersVisible = False

            .DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 8)


            .DataGridView1.Rows(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            .DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

            For j = 0 To .DataGridView1.ColumnCount - 1
                .DataGridView1.Columns.Item(j).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next

            Dim i As Integer

            '馬番
            i = 0

            .DataGridView1.Columns.Item(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DataGridView1.Columns.Item(i).Width = 20
            .DataGridView1.Item(i, 0).Value() = "馬番"

            For j = 1 To R_tousuu
                .DataGridView1.Item(i, j).Value() = j
            Next

            '最終適性
            i = i + 1
            .DataGridView1.Columns.Item(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(i).Width = 35
            .DataGridView1.Item(i, 0).Value() = "最終適性"

            For j = 1 To R_tousuu
                .DataGridView1.Item(i, j).Value() = Format(tekiseiKankaku(j), "#0%")
            Next

            '今回間隔
            i = i + 1
            .DataGridView1.Columns.Item(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(i).Width = 45
            .DataGridView1.Item(i, 0).Value() = "今回間隔"

            For j = 1 To R_tousuu
                .DataGridView1.Item(i, j).Value() = U_kankakuName(j, 0)
            Next

            '指数差
            i = i + 1
            .DataGridView1.Columns.Item(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(i).Width = 35
            .DataGridView1.Item(i, 0).Value() = "指数差"

            For j = 1 To R_tousuu
                ' By this point the value is the per-race average rather than the raw sum, unless
                ' the count was zero.
                .DataGridView1.Item(i, j).Value() = Format(sumSisuuSaKankaku(j), "#0.0")
            Next

            '回数
            i = i + 1
            .DataGridView1.Columns.Item(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns.Item(i).Width = 35
            .DataGridView1.Item(i, 0).Value() = "回数"

            For j = 1 To R_tousuu
                .DataGridView1.Item(i, j).Value() = Format(countKankaku(j), "#0")
            Next


        End With

        frm09Debug.Show()
    End Sub


#End Region


End Module
End Namespace
