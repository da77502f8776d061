' Computes a jockey-suitability ratio for each runner and writes it to the main form's grid. The
' current jockey's point from T_kisyu is compared with the average point of the jockeys in the
' last five, three and one prior runs. subTekiseiKisyu sizes and zeroes the module arrays to
' R_tousuu, reads the points, averages each window, clamps each ratio to 0.8–1.2, averages the
' three into tekiseiKisyu and then calls WriteTekiseiMotoGrid. That call appends two columns at
' the shared tekiseiGridColum counter and advances it. pWriteDebugSheet reads the same arrays, so
' it shows meaningful values only after subTekiseiKisyu has run.
Option Strict Off
Option Explicit On

Namespace NarTipsterGOLD
Module Module51
    ''' <summary>
    ''' Clamped ratio per runner and window, indexed (runner, window); only windows 1, 3 and 5 are
    ''' written, and columns 2 and 4 stay zero.
    ''' </summary>
    Private tekiseiKisyuKin(,) As Single    '適性騎手金額
    ''' <summary>
    ''' Holds the sum of nonzero prior points per window, then is overwritten in place with the
    ''' average once the count is known.
    ''' </summary>
    Private sumKisyuSisuuKin(,) As Single
    Private kobetuKisyuSisuuKin(,) As Single     '個別適性指数金額
    ''' <summary>
    ''' Number of prior runs in the window whose jockey point was nonzero; runs with no point do not
    ''' count.
    ''' </summary>
    Private countKisyuSisuuKin(,) As Integer     '騎手使用回数
    ''' <summary>
    ''' Point of the runner's current jockey; stays 0 when the jockey is not found or the point is
    ''' null or zero.
    ''' </summary>
    Private konkaiKisyuSisuu() As Single        '今回騎手成績
    '-------------------------------------------------------------------------------
    '   備考   :「NAR(地方競馬用）騎手適性」
    '-------------------------------------------------------------------------------
    Public Sub subTekiseiKisyu()
        Dim rsWk_k1 As New ADODB.Recordset
        Dim rsWk_ke As New ADODB.Recordset
        Dim strSQL As String
        Dim i As Integer
        Dim j As Integer
        '配列宣言
        ReDim tekiseiKisyuKin(R_tousuu, 5)
        ReDim konkaiKisyuSisuu(R_tousuu)
        ReDim sumKisyuSisuuKin(R_tousuu, 5)
        ReDim countKisyuSisuuKin(R_tousuu, 5)
        ReDim kobetuKisyuSisuuKin(R_tousuu, 5)
        '配列初期化
        For i = 1 To R_tousuu
            konkaiKisyuSisuu(i) = 0
            For j = 1 To 5
                kobetuKisyuSisuuKin(i, j) = 0
                sumKisyuSisuuKin(i, j) = 0
                countKisyuSisuuKin(i, j) = 0
                tekiseiKisyuKin(i, j) = 0
            Next
        Next

        ' The connection opens before the Try, so the Finally only has to close it once the open
        ' has succeeded.
        ADO_dbOpen(1, strNarBaseFileName, "YOUR_DB_PASSWORD")
        Try
        '--騎手--------------
        For i = 1 To R_tousuu
            '前走からの指数
            For j = 1 To 5
                ' A prior run whose U_sisuu is zero is skipped entirely, and its point stays 0,
                ' meaning no data.
                If U_sisuu(i, j) <> 0 Then
                    ' Single quotes in the name are doubled so the name stays inside the SQL
                    ' string literal.
                    strSQL = "SELECT * FROM T_kisyu WHERE name = '" & Replace(U_kisyu(i, j), "'", "''") & "'"
                    rsWk_k1.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, -1) 'レコードセットを開く
                    ' A missing jockey row, a null point or a zero point all leave 0, which the
                    ' window averages below treat as absent.
                    If Not rsWk_k1.EOF AndAlso Not IsDBNull(rsWk_k1.Fields("point").Value) Then
                        If rsWk_k1.Fields("point").Value <> 0 Then
                            kobetuKisyuSisuuKin(i, j) = rsWk_k1.Fields("point").Value
                        End If
                    End If
                    rsWk_k1.Close()
                End If
            Next
            '前5走の指数の総数
            For j = 1 To 5
                ' Zeros are left out of the count and the sum. Example: points 50, 0, 40, 0, 60
                ' give count 3, sum 150 and average 50.
                If kobetuKisyuSisuuKin(i, j) <> 0 Then
                    countKisyuSisuuKin(i, 5) = countKisyuSisuuKin(i, 5) + 1
                    sumKisyuSisuuKin(i, 5) = sumKisyuSisuuKin(i, 5) + kobetuKisyuSisuuKin(i, j)
                End If
            Next
            '前5走の指数平均
            If countKisyuSisuuKin(i, 5) >= 1 Then
                ' The sum becomes the average in the same cell; with count 0 the cell stays 0 and
                ' no division by zero happens.
                sumKisyuSisuuKin(i, 5) = sumKisyuSisuuKin(i, 5) / countKisyuSisuuKin(i, 5)
            End If
            '前3走の指数の総数
            For j = 1 To 3
                If kobetuKisyuSisuuKin(i, j) <> 0 Then
                    countKisyuSisuuKin(i, 3) = countKisyuSisuuKin(i, 3) + 1
                    sumKisyuSisuuKin(i, 3) = sumKisyuSisuuKin(i, 3) + kobetuKisyuSisuuKin(i, j)
                End If
            Next
            '前3走の指数平均
            If countKisyuSisuuKin(i, 3) >= 1 Then
                sumKisyuSisuuKin(i, 3) = sumKisyuSisuuKin(i, 3) / countKisyuSisuuKin(i, 3)
            End If
            '前1走の指数
            For j = 1 To 1
                If kobetuKisyuSisuuKin(i, j) <> 0 Then
                    countKisyuSisuuKin(i, 1) = countKisyuSisuuKin(i, 1) + 1
                    sumKisyuSisuuKin(i, 1) = sumKisyuSisuuKin(i, 1) + kobetuKisyuSisuuKin(i, j)
                End If
            Next

            '前1走の指数平均
            If countKisyuSisuuKin(i, 1) >= 1 Then
                sumKisyuSisuuKin(i, 1) = sumKisyuSisuuKin(i, 1) / countKisyuSisuuKin(i, 1)
            End If
            '今回の騎手指数 -----
            strSQL = "SELECT * FROM T_kisyu WHERE name = '" & Replace(U_kisyu(i, 0), "'", "''") & "'"
            rsWk_k1.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, -1) 'レコードセットを開く
            If Not rsWk_k1.EOF AndAlso Not IsDBNull(rsWk_k1.Fields("point").Value) Then
                If rsWk_k1.Fields("point").Value <> 0 Then
                    konkaiKisyuSisuu(i) = rsWk_k1.Fields("point").Value
                End If
            End If
            rsWk_k1.Close()
            '今回の適性騎手 5走
            If konkaiKisyuSisuu(i) <> 0 And sumKisyuSisuuKin(i, 5) <> 0 Then
                tekiseiKisyuKin(i, 5) = konkaiKisyuSisuu(i) / sumKisyuSisuuKin(i, 5)
            Else
                tekiseiKisyuKin(i, 5) = 1
            End If
            '今回の適性騎手 5走　最高最低
            Select Case tekiseiKisyuKin(i, 5)
                Case Is > 1.2
                    tekiseiKisyuKin(i, 5) = 1.2
                Case Is < 0.8
                    tekiseiKisyuKin(i, 5) = 0.8
            End Select

            '今回の適性騎手 3走
            If konkaiKisyuSisuu(i) <> 0 And sumKisyuSisuuKin(i, 3) <> 0 Then
                tekiseiKisyuKin(i, 3) = konkaiKisyuSisuu(i) / sumKisyuSisuuKin(i, 3)
            Else
                tekiseiKisyuKin(i, 3) = 1
            End If
            '今回の適性騎手 3走　最高最低
            Select Case tekiseiKisyuKin(i, 3)
                Case Is > 1.2
                    tekiseiKisyuKin(i, 3) = 1.2
                Case Is < 0.8
                    tekiseiKisyuKin(i, 3) = 0.8
            End Select
            '今回の適性騎手 1走
            If konkaiKisyuSisuu(i) <> 0 And sumKisyuSisuuKin(i, 1) <> 0 Then
                tekiseiKisyuKin(i, 1) = konkaiKisyuSisuu(i) / sumKisyuSisuuKin(i, 1)
            Else
                tekiseiKisyuKin(i, 1) = 1
            End If
            '今回の適性騎手 1走　最高最低
            Select Case tekiseiKisyuKin(i, 1)
                Case Is > 1.2
                    tekiseiKisyuKin(i, 1) = 1.2
                Case Is < 0.8
                    tekiseiKisyuKin(i, 1) = 0.8
            End Select

            '最終適性騎手
            tekiseiKisyu(i) = (tekiseiKisyuKin(i, 5) + tekiseiKisyuKin(i, 3) + tekiseiKisyuKin(i, 1)) / 3
        Next
        '-------------------------------------
        Finally
            ' If an exception left a recordset open, it is closed before the connection itself is
            ' closed.
            If rsWk_k1.State <> ADODB.ObjectStateEnum.adStateClosed Then rsWk_k1.Close()
            dbCon01.Close()
        End Try
        If booKanri = True Then
        End If
        ' Runs only when the loop finished without an exception; otherwise the Finally runs and
        ' the exception propagates before the grid is written.
        Call WriteTekiseiMotoGrid()
    End Sub

    '-------------------------------------------------------------------------------
    '       : グリッド書き込み　騎手適性
    '-------------------------------------------------------------------------------
    Private Sub WriteTekiseiMotoGrid()
        ' Writes two columns starting at tekiseiGridColum: a marker column, then the final ratio.
        ' Row 0 is a blank aqua header, and rows 1..R_tousuu match the runner indices.
        Dim j As Integer
        '#見出し
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Value = ""
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        For j = 1 To R_tousuu
            Dim sName As String
            sName = ""
            ' The marker is set when the current jockey (index 0) differs from the jockey of the
            ' last prior run (index 1).
            If U_kisyu(j, 0) <> U_kisyu(j, 1) Then
                sName = "乗替り"
            Else
                sName = ""
            End If
            frm00Main.gridTekiseiMoto(tekiseiGridColum, j).Value = sName
            frm00Main.gridTekiseiMoto(tekiseiGridColum, j).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto(tekiseiGridColum, j).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto(tekiseiGridColum, j).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40
        Next
        ' The shared column counter moves on so the ratio column lands next to the marker column.
        tekiseiGridColum = tekiseiGridColum + 1
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Value = ""
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto(tekiseiGridColum, 0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        For j = 1 To R_tousuu
            ' The % format multiplies by 100, so 1.133 shows as "113%" and the neutral 1 shows as
            ' "100%".
            frm00Main.gridTekiseiMoto(tekiseiGridColum, j).Value = Format(tekiseiKisyu(j), "##0%")
            frm00Main.gridTekiseiMoto(tekiseiGridColum, j).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto(tekiseiGridColum, j).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto(tekiseiGridColum, j).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            frm00Main.gridTekiseiMoto.Columns(tekiseiGridColum).Width = 40
        Next
        ' Leaves the counter pointing just past both columns, ready for whatever writes the next
        ' column.
        tekiseiGridColum = tekiseiGridColum + 1
    End Sub

    ''' <summary>
    ''' Fills the debug form's grid with every intermediate value: runner number, final ratio, the
    ''' three window ratios, the current point, the five-run count and the five prior points.
    ''' </summary>
    Private Sub pWriteDebugSheet()
        Dim oFrm = frm09Debug
        With oFrm.DataGridView1
            ' -行と列の数を設定する
            .RowCount = R_tousuu + 1
            ' Fifty columns are created, but only the first twelve are filled below.
            .ColumnCount = 50
            '行列見出しを表示する
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            ' -フォントを変更する
            .DefaultCellStyle.Font = New Font("MSゴシック", 8)
            'ヘッダーのテキスト配置の設定
            .Rows(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            '行の高さ（自動）
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            '列の幅（自動）
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            '文字列の折り返しの設定
            For col As Integer = 0 To .ColumnCount - 1
                .Columns(col).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next
            '#馬番
            Dim c As Integer
            c = 0
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(c).Width = 20
            .Item(c, 0).Value = "馬番"
            For i As Integer = 1 To R_tousuu
                .Item(c, i).Value = i
            Next
            '# 最終適性
            c = c + 1
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(c).Width = 35
            .Item(c, 0).Value = "最終適性"
            For i As Integer = 1 To R_tousuu
                ' For example, a final ratio of 0.8 shows as "80%".
                .Item(c, i).Value = Format(tekiseiKisyu(i), "#0%")
            Next
            '# 5走適性
            c = c + 1
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(c).Width = 35
            .Item(c, 0).Value = "5走適性"
            For i As Integer = 1 To R_tousuu
                .Item(c, i).Value = Format(tekiseiKisyuKin(i, 5), "#0%")
            Next

            '# 3走適性
            c = c + 1
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(c).Width = 35
            .Item(c, 0).Value = "3走適性"
            For i As Integer = 1 To R_tousuu
                .Item(c, i).Value = Format(tekiseiKisyuKin(i, 3), "#0%")
            Next

            '# 1走適性
            c = c + 1
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(c).Width = 35
            .Item(c, 0).Value = "1走適性"
            For i As Integer = 1 To R_tousuu
                .Item(c, i).Value = Format(tekiseiKisyuKin(i, 1), "#0%")
            Next

            '# 今回騎手指数
            c = c + 1
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(c).Width = 35
            .Item(c, 0).Value = "今回騎手指数"
            For i As Integer = 1 To R_tousuu
                ' Shows 0.0 when the current jockey had no usable point, which is why the ratios
                ' show 100% for that runner.
                .Item(c, i).Value = Format(konkaiKisyuSisuu(i), "#0.0")
            Next

            '# 近5回数
            c = c + 1
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(c).Width = 35
            .Item(c, 0).Value = "近5回数"
            For i As Integer = 1 To R_tousuu
                ' Ranges 0 to 5; 0 means every window average stayed 0 and all three ratios fell
                ' back to 1.
                .Item(c, i).Value = Format(countKisyuSisuuKin(i, 5), "#0")
            Next

            '# 1前手指数
            c = c + 1
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(c).Width = 35
            .Item(c, 0).Value = "1前手指数"
            For i As Integer = 1 To R_tousuu
                ' A 0.0 here means the run was skipped because U_sisuu was zero or the jockey had
                ' no point.
                .Item(c, i).Value = Format(kobetuKisyuSisuuKin(i, 1), "#0.0")
            Next
            '# 2前手指数
            c = c + 1
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(c).Width = 35
            .Item(c, 0).Value = "2前手指数"
            For i As Integer = 1 To R_tousuu
                .Item(c, i).Value = Format(kobetuKisyuSisuuKin(i, 2), "#0.0")
            Next
            '# 3前手指数
            c = c + 1
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(c).Width = 35
            .Item(c, 0).Value = "3前手指数"
            For i As Integer = 1 To R_tousuu
                .Item(c, i).Value = Format(kobetuKisyuSisuuKin(i, 3), "#0.0")
            Next
            '# 4前手指数
            c = c + 1
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(c).Width = 35
            .Item(c, 0).Value = "4前手指数"
            For i As Integer = 1 To R_tousuu
                .Item(c, i).Value = Format(kobetuKisyuSisuuKin(i, 4), "#0.0")
            Next
            '# 5前手指数
            c = c + 1
            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(c).Width = 35
            .Item(c, 0).Value = "5前手指数"
            For i As Integer = 1 To R_tousuu
                .Item(c, i).Value = Format(kobetuKisyuSisuuKin(i, 5), "#0.0")
            Next
        End With
        ' Only the local reference is cleared; the default form instance below is the one shown.
        oFrm = Nothing
        frm09Debug.Show()
    End Sub
End Module
End Namespace
