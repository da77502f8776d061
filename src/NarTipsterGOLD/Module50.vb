' Computes a frame (枠) suitability factor for each horse in the current race, clamps it to
' 0.8–1.2, and appends it to the main form's grid. subTekiseiWaku resets the module arrays, then
' fills tekiseiDB from table T_waku via pReadWakuKakeritu and tekiseiKako from the horse's own
' past runs via pKakoWakuTekisei. It then blends the two 2:1 into tekiseiWaku and writes two
' columns through WriteTekiseiMotoGrid, which advances the shared tekiseiGridColum.
' pWriteDebugSheet copies every intermediate array to a debug form and is only meaningful after
' subTekiseiWaku has run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Namespace NarTipsterGOLD
Module Module50
    ''' <summary>
    ''' Table-derived factor per horse, indexed 1..R_tousuu; it stays 1 when T_waku has no matching
    ''' row.
    ''' </summary>
    Dim tekiseiDB() As Single
    ''' <summary>
    ''' Per horse, slot 0 covers all qualifying past runs and slots 1–3 cover each frame class
    ''' (F_wakuHenkan result + 1); holds sums until pKakoWakuTekisei turns them into averages.
    ''' </summary>
    Dim sumSisuuWaku(,) As Single
    ''' <summary>
    ''' Run counts laid out in the same slots as sumSisuuWaku.
    ''' </summary>
    Dim countWaku(,) As Integer
    ''' <summary>
    ''' Past-record factor per horse and frame class, default 1; slot 0 is never recomputed.
    ''' </summary>
    Dim tekiseiKako(,) As Single

    ''' <summary>
    ''' Every array is re-dimensioned and reset on each call, so values from a previous race cannot
    ''' carry over; index 0 of each horse dimension is left unused.
    ''' </summary>
    Public Sub subTekiseiWaku()

        ' 枠適性を計算します

        '初期値設定
        ReDim tekiseiDB(R_tousuu)
        ReDim sumSisuuWaku(R_tousuu, 3)
        ReDim countWaku(R_tousuu, 3)
        ReDim tekiseiKako(R_tousuu, 3)

        For i = 1 To R_tousuu
            tekiseiDB(i) = 1
            For k = 0 To 3
                sumSisuuWaku(i, k) = 0
                countWaku(i, k) = 0
                tekiseiKako(i, k) = 1
            Next
        Next

        ' Both readers fill separate arrays, but both must finish before the blend loop below
        ' reads them.
        Call pReadWakuKakeritu()        'DB枠適性取得
        Call pKakoWakuTekisei()         '過去枠適性取得

        For i = 1 To R_tousuu
            ' Column 0 of U_waku is the current race; the +1 maps the frame class onto slots 1–3
            ' of tekiseiKako.
            Dim intIndex As Integer = F_wakuHenkan(U_waku(i, 0)) + 1
            ' The table factor weighs twice the past factor, e.g. tekiseiDB 1.2 and tekiseiKako
            ' 0.9 give (2.4 + 0.9) / 3 = 1.1.
            tekiseiWaku(i) = (tekiseiDB(i) * 2 + tekiseiKako(i, intIndex)) / 3
            Select Case tekiseiWaku(i)
                Case Is > 1.2F
                    tekiseiWaku(i) = 1.2
                Case Is < 0.8F
                    tekiseiWaku(i) = 0.8
            End Select
        Next

        '元データ表へ書き込む
        Call WriteTekiseiMotoGrid()

    End Sub

    ''' <summary>
    ''' Writes two columns starting at tekiseiGridColum: the first holds an "N頭立" header and each
    ''' horse's current frame, the second the final factor; it leaves tekiseiGridColum at the next
    ''' free column for later writers.
    ''' </summary>
    Private Sub WriteTekiseiMotoGrid()

        'ヘッダ文字列書き込み
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Value = R_tousuu & "頭立"
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        For i = 1 To R_tousuu
            Dim strSisuu As String = ""
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Value = U_waku(i, 0) & "枠"
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40
        Next

        tekiseiGridColum = tekiseiGridColum + 1
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Value = ""
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        For i = 1 To R_tousuu
            ' The % format multiplies by 100, so 1.1 shows as "110%".
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Value = Format(tekiseiWaku(i), "##0%")
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto(tekiseiGridColum, i).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm00Main.gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40
        Next

        tekiseiGridColum = tekiseiGridColum + 1

    End Sub

    ''' <summary>
    ''' Scans history slots 1..lngMaxRireki-1 per horse and keeps runs with a nonzero index,
    ''' U_babasaHan set, fewer than tarKikan days before R_date, and the same course and distance as
    ''' the current race.
    ''' </summary>
    Private Sub pKakoWakuTekisei()

        For i = 1 To R_tousuu

            For j As Integer = 1 To lngMaxRireki - 1
                ' VB's And does not short-circuit, so every condition, including DateDiff, is
                ' evaluated for each history slot.
                If U_sisuu(i, j) <> 0 And U_babasaHan(i, j) = True _
                    And DateDiff(DateInterval.Day, U_date(i, j), R_date) < tarKikan _
                    And U_zyo(i, j) = R_zyo And U_kyori(i, j) = R_kyori _
                    Then
                    Dim wakuIndex As Integer = F_wakuHenkan(U_waku(i, j)) + 1
                    ' Each qualifying run is counted both in the overall slot 0 and in its
                    ' frame-class slot.
                    countWaku(i, 0) = countWaku(i, 0) + 1
                    countWaku(i, wakuIndex) = countWaku(i, wakuIndex) + 1
                    sumSisuuWaku(i, 0) = sumSisuuWaku(i, 0) + U_sisuu(i, j)
                    sumSisuuWaku(i, wakuIndex) = sumSisuuWaku(i, wakuIndex) + U_sisuu(i, j)
                End If
            Next

            ' Converts sums to averages; slots with no runs keep 0.
            For k As Integer = 0 To 3
                If countWaku(i, k) > 0 Then
                    sumSisuuWaku(i, k) = sumSisuuWaku(i, k) / countWaku(i, k)
                End If
            Next

            '全レコードレコードが存在する場合に実行
            If countWaku(i, 1) > 0 And countWaku(i, 2) > 0 And countWaku(i, 3) > 0 Then

                ' constMin becomes the negated most-negative average across slots 0–3, so shifted
                ' averages are never below 0; e.g. averages -2, -5, 3, 0 give constMin 5, and
                ' class 1's shifted 0 over the overall's shifted 3 yields ratio 0.
                Dim constMin As Single = 0

                For k As Integer = 0 To 3
                    If sumSisuuWaku(i, k) < 0 Then
                        If constMin > sumSisuuWaku(i, k) Then constMin = sumSisuuWaku(i, k)
                    End If
                Next
                constMin = constMin * -1

                For j As Integer = 1 To 3
                    ' With more than 5 runs the ratio is used whole; otherwise its distance from 1
                    ' is scaled by count/5, e.g. ratio 1.3 from 2 runs gives 0.3 × 2 / 5 + 1 =
                    ' 1.12, which the clamp below cuts to 1.1.
                    If countWaku(i, j) > 5 Then
                        tekiseiKako(i, j) = (sumSisuuWaku(i, j) + constMin) / (sumSisuuWaku(i, 0) + constMin)
                    Else
                        tekiseiKako(i, j) = ((sumSisuuWaku(i, j) + constMin) / (sumSisuuWaku(i, 0) + constMin) - 1) * countWaku(i, j) / 5 + 1
                    End If
                    ' Past factors are held within 0.9–1.1.
                    Select Case tekiseiKako(i, j)
                        Case Is > 1.1F
                            tekiseiKako(i, j) = 1.1
                        Case Is < 0.9F
                            tekiseiKako(i, j) = 0.9
                    End Select

                Next
            End If

        Next

    End Sub

    ''' <summary>
    ''' Opens the base database, runs one T_waku query per horse keyed on course, distance, surface
    ''' and raw frame class (without the +1), and closes dbCon01 after the loop.
    ''' </summary>
    Private Sub pReadWakuKakeritu()

        '枠適性を読み込み
        Call ADO_dbOpen(1, strNarBaseFileName, "DB_PASSWORD")

        For i = 1 To R_tousuu

            Dim wakuKubun As Integer = F_wakuHenkan(U_waku(i, 0))

            'DB枠適正読み込み
            Dim rs As New ADODB.Recordset
            Dim rs2 As New ADODB.Recordset
            ' Only R_zyo is quoted, with single quotes doubled; the numeric fields are
            ' concatenated as they are.
            Dim sqlStr As String = "SELECT * FROM T_waku WHERE W_zyo = '" & Replace(R_zyo, "'", "''") & "' " _
                                 & "And W_kyori = " & R_kyori _
                                 & " AND W_sibaD = " & R_siba _
                                 & " AND W_waku = " & wakuKubun
            rs.Open(sqlStr, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' Only the first matching row's W_kakeritu is read; with no row tekiseiDB keeps 1.
            If rs.RecordCount > 0 Then
                tekiseiDB(i) = rs.Fields("W_kakeritu").Value
                ' Triples the deviation from 1, e.g. 1.05 becomes 1.15 and 0.9 becomes 0.7, which
                ' the next lines raise to 0.8.
                tekiseiDB(i) = (tekiseiDB(i) - 1) * 3 + 1 ' 3倍
                If tekiseiDB(i) > 1.2 Then tekiseiDB(i) = 1.2
                If tekiseiDB(i) < 0.8 Then tekiseiDB(i) = 0.8
            End If
            rs.Close()
        Next

        dbCon01.Close()


    End Sub

    ''' <summary>
    ''' Fills a debug grid with headers in row 0 and one row per horse: horse number, final, table
    ''' and three past factors, four run counts, four averages, and horse number again, i.e. 15 of
    ''' the 50 columns.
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
            For k As Integer = 0 To .DataGridView1.ColumnCount - 1
                .DataGridView1.Columns(k).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next
            Dim col As Integer
            '馬番
            col = 0
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DataGridView1.Columns(col).Width = 20
            .DataGridView1.Item(col, 0).Value = "馬番"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = i
            Next
            '総合適正
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 35
            .DataGridView1.Item(col, 0).Value = "最終適性"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = Format(tekiseiWaku(i), "#0%")
            Next
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 35
            .DataGridView1.Item(col, 0).Value = "DB適性"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = Format(tekiseiDB(i), "#0%")
            Next
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 35
            .DataGridView1.Item(col, 0).Value = "    過去適性内枠"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = Format(tekiseiKako(i, 1), "#0%")
            Next
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 35
            .DataGridView1.Item(col, 0).Value = "    過去適性中枠"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = Format(tekiseiKako(i, 2), "#0%")
            Next
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 35
            .DataGridView1.Item(col, 0).Value = "    過去適性外枠"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = Format(tekiseiKako(i, 3), "#0%")
            Next

            '全回数
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 20
            .DataGridView1.Item(col, 0).Value = "全回数"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = countWaku(i, 0)
            Next
            '内枠回数
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 20
            .DataGridView1.Item(col, 0).Value = "内枠回数"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = countWaku(i, 1)
            Next
            '中枠回数
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 20
            .DataGridView1.Item(col, 0).Value = "中枠回数"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = countWaku(i, 2)
            Next
            '外枠回数
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 20
            .DataGridView1.Item(col, 0).Value = "外枠回数"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = countWaku(i, 3)
            Next

            '全指数
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 35
            .DataGridView1.Item(col, 0).Value = "全指数"
            For i = 1 To R_tousuu
                ' After pKakoWakuTekisei these cells hold averages rather than sums, shown with
                ' one decimal.
                .DataGridView1.Item(col, i).Value = Format(sumSisuuWaku(i, 0), "#0.0")
            Next
            '内枠指数
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 35
            .DataGridView1.Item(col, 0).Value = "内枠指数"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = Format(sumSisuuWaku(i, 1), "#0.0")
            Next
            '中枠指数
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 35
            .DataGridView1.Item(col, 0).Value = "中枠指数"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = Format(sumSisuuWaku(i, 2), "#0.0")
            Next
            '外枠指数
            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DataGridView1.Columns(col).Width = 35
            .DataGridView1.Item(col, 0).Value = "外枠指数"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = Format(sumSisuuWaku(i, 3), "#0.0")
            Next

            col = col + 1
            .DataGridView1.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DataGridView1.Columns(col).Width = 20
            .DataGridView1.Item(col, 0).Value = "馬番"
            For i = 1 To R_tousuu
                .DataGridView1.Item(col, i).Value = i
            Next


        End With

        ' The grid is fully populated before the form is displayed.
        frm09Debug.Show()

    End Sub

End Module
End Namespace
