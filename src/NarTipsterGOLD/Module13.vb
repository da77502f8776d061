' Builds the summary grid on frm00Main.DataGridView1 for the current race: a grey top row labelled
' Ave and Max, then one row per horse from 1 to R_tousuu showing frame number, horse number, mark,
' name and the spAve and spMax values. Row index equals horse number, so the shared arrays U_waku,
' sirusi, U_name, spAve and spMax are read with 1-based indexes and must hold at least R_tousuu
' entries. The font size follows the form width. After filling, the first horse row is highlighted
' and made the current cell.
Namespace NarTipsterGOLD
Module Module13
    Public Sub writeGraphGrid()
        '上段に固定データ
        Dim i, j As Integer
        Dim szFont As Single
        ' Font scales with form width at 7 points per 1000 pixels, so a width of 1400 gives 9.8;
        ' anything under 7, such as 5.6 from a width of 800, is raised to 7.
        szFont = 7 * frm00Main.Width / 1000 * (100 / 100)
        If szFont < 7 Then szFont = 7

        With frm00Main.DataGridView1
            '列数
            .ColumnCount = 6
            '行数
            .RowCount = R_tousuu + 1
            'セル折り返し
            For i = 0 To .ColumnCount - 1
                ' The column-level wrap setting outranks the grid-wide False set below, so cells
                ' wrap unless a cell style turns it off, as columns 2 and 3 do.
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next
            '行ヘッダー見出し
            .RowHeadersVisible = False
            '列ヘッダー見出し
            .ColumnHeadersVisible = False
            '選択時の色
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue

            .DefaultCellStyle.Font = New Font("MSゴシック", szFont)
            'セル内容を折り返さない
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
            '読み取り専用にする
            .ReadOnly = True
        End With
        For i = 0 To frm00Main.DataGridView1.ColumnCount - 1
            frm00Main.DataGridView1(i, 0).Style.BackColor = Color.LightGray
        Next
        frm00Main.DataGridView1(4, 0).Value = "Ave"
        frm00Main.DataGridView1(5, 0).Value = "Max"
        For i = 1 To R_tousuu
            '枠番・馬番
            frm00Main.DataGridView1(0, i).Value = U_waku(i, 0)
            frm00Main.DataGridView1(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Clears colours left from an earlier call, so frame 1 and any value outside 2 to 8
            ' show the grid default.
            frm00Main.DataGridView1(0, i).Style.BackColor = Color.Empty
            frm00Main.DataGridView1(0, i).Style.ForeColor = Color.Empty
            Select Case U_waku(i, 0)
                Case 1
                Case 2 '黒
                    frm00Main.DataGridView1(0, i).Style.BackColor = Color.Black
                    frm00Main.DataGridView1(0, i).Style.ForeColor = Color.White
                Case 3 '赤
                    frm00Main.DataGridView1(0, i).Style.BackColor = Color.Red
                Case 4 '青
                    frm00Main.DataGridView1(0, i).Style.BackColor = Color.LightBlue
                Case 5 '黄
                    frm00Main.DataGridView1(0, i).Style.BackColor = Color.LightYellow
                Case 6 '緑
                    frm00Main.DataGridView1(0, i).Style.BackColor = Color.LightGreen
                Case 7 '橙
                    frm00Main.DataGridView1(0, i).Style.BackColor = Color.Orange
                Case 8 'ピンク
                    frm00Main.DataGridView1(0, i).Style.BackColor = Color.Pink
            End Select
            frm00Main.DataGridView1(1, i).Value = i
            frm00Main.DataGridView1(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            'シルシ
            frm00Main.DataGridView1(2, i).Value = sirusi(i)
            frm00Main.DataGridView1(2, i).Style.Font = New Font("MSゴシック", szFont)
            frm00Main.DataGridView1(2, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.DataGridView1(2, i).Style.WrapMode = DataGridViewTriState.[False]
            frm00Main.DataGridView1(3, i).Value = U_name(i)
            frm00Main.DataGridView1(3, i).Style.Font = New Font("MSゴシック", szFont, FontStyle.Bold)
            frm00Main.DataGridView1(3, i).Style.Font = New Font("MSゴシック", szFont, FontStyle.Bold Or FontStyle.Underline)
            frm00Main.DataGridView1(3, i).Style.ForeColor = Color.Blue
            frm00Main.DataGridView1(3, i).Style.WrapMode = DataGridViewTriState.False

            ' The "###" pattern rounds to a whole number and prints nothing for zero, so 123.6
            ' shows as 124.
            frm00Main.DataGridView1(4, i).Value = Format(spAve(i, 0), "###")
            frm00Main.DataGridView1(5, i).Value = Format(spMax(i, 0), "###")
        Next
        'リスト幅オートサイズ
        frm00Main.DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.DataGridView1.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        '一覧色付け
        For i = 1 To frm00Main.DataGridView1.RowCount - 1
            For j = 1 To frm00Main.DataGridView1.ColumnCount - 1
                frm00Main.DataGridView1(j, i).Style.BackColor = Color.White
            Next
        Next

        For j = 1 To 5
            frm00Main.DataGridView1(j, 1).Style.BackColor = Color.LightBlue
            frm00Main.DataGridView1(j, 1).Style.ForeColor = Color.Blue
        Next
        ' Puts the selection on the first horse's name, inside the highlighted row.
        frm00Main.DataGridView1.CurrentCell = frm00Main.DataGridView1(3, 1)

    End Sub
End Module
End Namespace
