' Fills the form's head-to-head grid for the current race from shared arrays. R_tousuu gives the
' horse count; U_waku, sirusi and U_name give each horse's frame, mark and name; anaTaisen gives
' win and loss counts. In anaTaisen, second index 0 feeds the 勝 and 負 columns, and indices
' 1..R_tousuu hold a horse's record against each other horse. Both routines lay out seven fixed
' columns plus one column per opponent, write one row per horse, then auto-size the grid. They
' differ only in how opponent cells and headers are worded.
Namespace WindowsApplication1

Module Module25

    '　出走表対戦表の作成
    Public Sub drawTaisenUma()

        ' Columns are 0 frame, 1 number, 2 mark, 3 name, 4 wins, 5 losses, 6 rate, then column 6+D
        ' for opponent D, so 12 horses give 19 columns. The row count leaves one row after the
        ' last horse that the loops never fill.
        With frm00Main.gridTaisenUma
            '列数（馬の数＋７カラム）の設定
            .ColumnCount = 7 + R_tousuu
            .RowCount = R_tousuu + 1
            Dim i As Integer
            For i = 0 To .ColumnCount - 1
                ' Column-level styles take precedence over the grid's DefaultCellStyle, so these
                ' cells still wrap despite the False set below. The name cell is later switched to
                ' no-wrap on its own.
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next
            ' 行ヘッダーを表示しない
            .RowHeadersVisible = False
            ' ヘッダーの表示位置を設定
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' 選択時の色の設定
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            ' 選択された行の文字列の色
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            ' フォントとサイズの設定
            .DefaultCellStyle.Font = New Font("MSゴシック", 9)
            '文字列の折り返し
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            ' ユーザーの入力を無効にする
            .ReadOnly = True
            '列名の設定
            .Columns(4).HeaderText = "勝"
            .Columns(5).HeaderText = "負"
            .Columns(6).HeaderText = "率"
        End With


        '単勝表データの描画
        For U As Integer = 1 To R_tousuu
            Dim cRate As Single
            '枠
            frm00Main.gridTaisenUma(0, U - 1).Value = U_waku(U, 0)
            frm00Main.gridTaisenUma(0, U - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Colours are reset first so a row reused from an earlier call loses the previous
            ' frame colour. Frame 1, and any value outside 1..8, then keeps the default look.
            frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.Empty
            frm00Main.gridTaisenUma(0, U - 1).Style.ForeColor = Color.Empty
            Select Case (U_waku(U, 0))
                Case 1
                Case 2
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.Black
                    frm00Main.gridTaisenUma(0, U - 1).Style.ForeColor = Color.White
                Case 3
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.Red
                Case 4
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.LightBlue
                Case 5
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.LightYellow
                Case 6
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.LightGreen
                Case 7
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.Orange
                Case 8
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.Pink
            End Select
            '馬番
            frm00Main.gridTaisenUma(1, U - 1).Value = U
            frm00Main.gridTaisenUma(1, U - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            '印
            frm00Main.gridTaisenUma(2, U - 1).Value = sirusi(U)
            frm00Main.gridTaisenUma(2, U - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            '馬名
            frm00Main.gridTaisenUma(3, U - 1).Value = U_name(U)
            ' The bold name does not wrap, so long names widen column 3 when the grid auto-sizes.
            frm00Main.gridTaisenUma(3, U - 1).Style.Font = New Font("MSゴシック", 10, FontStyle.Bold)
            frm00Main.gridTaisenUma(3, U - 1).Style.WrapMode = DataGridViewTriState.False
            '1着回数、2着回数、率
            frm00Main.gridTaisenUma(4, U - 1).Value = anaTaisen(U, 0, 0)
            frm00Main.gridTaisenUma(5, U - 1).Value = anaTaisen(U, 0, 1)
            ' For example, 3 wins and 1 loss give 3 / 4 = 0.75, shown as "75%". With no results
            ' the division is skipped, avoiding a zero divisor, and "0%" is shown.
            If (anaTaisen(U, 0, 0) + anaTaisen(U, 0, 1)) > 0 Then
                cRate = anaTaisen(U, 0, 0) / (anaTaisen(U, 0, 0) + anaTaisen(U, 0, 1))
                frm00Main.gridTaisenUma(6, U - 1).Value = Format(cRate, "#0%")
            Else
                frm00Main.gridTaisenUma(6, U - 1).Value = Format(0, "#0%")
            End If
        Next
        '列名の設定
        For U As Integer = 1 To R_tousuu
            ' 見出しの名前を設定する
            frm00Main.gridTaisenUma.Columns.Item(6 + U).HeaderText = "VS" & U & sirusi(U) & vbCrLf & "勝-負"
        Next

        '対戦表データの描画
        Dim turer As Single
        ' DUMMY is the row horse and D the opponent. The diagonal, where a horse would face
        ' itself, stays empty. Each cell gives the row horse's wins and losses against D, e.g. "2
        ' - 1".
        For DUMMY As Integer = 1 To R_tousuu
            For D As Integer = 1 To R_tousuu
                If DUMMY <> D Then
                    If (anaTaisen(DUMMY, D, 0) + anaTaisen(DUMMY, D, 1)) > 0 Then
                        turer = anaTaisen(DUMMY, D, 0) / (anaTaisen(DUMMY, D, 0) + anaTaisen(DUMMY, D, 1))
                    Else
                        turer = 0
                    End If
                    frm00Main.gridTaisenUma(6 + D, DUMMY - 1).Value = anaTaisen(DUMMY, D, 0) & " - " & anaTaisen(DUMMY, D, 1)
                End If
            Next
        Next

        '列幅・行高の自動調整
        frm00Main.gridTaisenUma.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        ' Sizing runs only after every value is written, so widths and heights fit the final text,
        ' including the two-line headers.
        frm00Main.gridTaisenUma.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
    End Sub

    '　出走表対戦表の作成
    Public Sub kyudrawTaisenUma()

        ' Same layout and per-horse rows as drawTaisenUma. Frame colours here are applied without
        ' first being reset to Color.Empty.
        With frm00Main.gridTaisenUma
            '列数（馬の数＋７カラム）の設定
            .ColumnCount = 7 + R_tousuu
            .RowCount = R_tousuu + 1
            Dim i As Integer
            For i = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next
            ' 行ヘッダーを表示しない
            .RowHeadersVisible = False
            ' ヘッダーの表示位置を設定
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' 選択時の色の設定
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            ' 選択された行の文字列の色
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            ' フォントとサイズの設定
            .DefaultCellStyle.Font = New Font("MSゴシック", 9)
            '文字列の折り返し
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            ' ユーザーの入力を無効にする
            .ReadOnly = True
            '列名の設定
            .Columns(4).HeaderText = "勝"
            .Columns(5).HeaderText = "負"
            .Columns(6).HeaderText = "率"
        End With


        '単勝表データの描画
        For U As Integer = 1 To R_tousuu
            Dim cRate As Single
            '枠
            frm00Main.gridTaisenUma(0, U - 1).Value = U_waku(U, 0)
            frm00Main.gridTaisenUma(0, U - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Select Case (U_waku(U, 0))
                Case 1
                Case 2
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.Black
                    frm00Main.gridTaisenUma(0, U - 1).Style.ForeColor = Color.White
                Case 3
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.Red
                Case 4
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.LightBlue
                Case 5
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.LightYellow
                Case 6
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.LightGreen
                Case 7
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.Orange
                Case 8
                    frm00Main.gridTaisenUma(0, U - 1).Style.BackColor = Color.Pink
            End Select
            '馬番
            frm00Main.gridTaisenUma(1, U - 1).Value = U
            frm00Main.gridTaisenUma(1, U - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            '印
            frm00Main.gridTaisenUma(2, U - 1).Value = sirusi(U)
            frm00Main.gridTaisenUma(2, U - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            '馬名
            frm00Main.gridTaisenUma(3, U - 1).Value = U_name(U)
            frm00Main.gridTaisenUma(3, U - 1).Style.Font = New Font("MSゴシック", 10, FontStyle.Bold)
            frm00Main.gridTaisenUma(3, U - 1).Style.WrapMode = DataGridViewTriState.False
            '1着回数、2着回数、率
            frm00Main.gridTaisenUma(4, U - 1).Value = anaTaisen(U, 0, 0)
            frm00Main.gridTaisenUma(5, U - 1).Value = anaTaisen(U, 0, 1)
            If (anaTaisen(U, 0, 0) + anaTaisen(U, 0, 1)) > 0 Then
                cRate = anaTaisen(U, 0, 0) / (anaTaisen(U, 0, 0) + anaTaisen(U, 0, 1))
                frm00Main.gridTaisenUma(6, U - 1).Value = Format(cRate, "#0%")
            Else
                frm00Main.gridTaisenUma(6, U - 1).Value = Format(0, "#0%")
            End If
        Next
        '列名の設定
        For U As Integer = 1 To R_tousuu
            ' 見出しの名前を設定する
            frm00Main.gridTaisenUma.Columns.Item(6 + U).HeaderText = "VS " & U & sirusi(U) & vbCrLf & "勝/負-率"
        Next

        '対戦表データの描画
        Dim turer As Single
        For DUMMY As Integer = 1 To R_tousuu
            For D As Integer = 1 To R_tousuu
                If DUMMY <> D Then
                    If (anaTaisen(DUMMY, D, 0) + anaTaisen(DUMMY, D, 1)) > 0 Then
                        ' Uses the same zero guard as the rate column. For example, 2 wins and 1
                        ' loss give 2 / 3 ≈ 0.667, which "#0%" rounds to "67%", so the cell reads
                        ' "2 / 1 - 67%". With no meetings the rate part shows "0%".
                        turer = anaTaisen(DUMMY, D, 0) / (anaTaisen(DUMMY, D, 0) + anaTaisen(DUMMY, D, 1))
                    Else
                        turer = 0
                    End If
                    frm00Main.gridTaisenUma(6 + D, DUMMY - 1).Value = anaTaisen(DUMMY, D, 0) & " / " & anaTaisen(DUMMY, D, 1) & " - " & Format(turer, "#0%")
                End If
            Next
        Next

        '列幅・行高の自動調整
        frm00Main.gridTaisenUma.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridTaisenUma.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
    End Sub

End Module
End Namespace
