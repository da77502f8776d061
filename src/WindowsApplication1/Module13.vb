' Fills the main form's DataGridView1 with a compact summary, one row per entry. Row 0 is painted
' gray and labels only the last two columns, since the real column headers are hidden. Each row i
' from 1 to R_tousuu shows U_waku(i, 0) as a colored badge, then the index i, sirusi(i), U_name(i)
' and the formatted spAve and spMax values for that index. These arrays must hold entries at
' indexes 1 to R_tousuu. The grid is resized to its content once every row is filled.
Option Compare Text

Namespace WindowsApplication1
Module Module13
    Public Sub writeGraphGrid()

        With frm00Main.DataGridView1

            '列数、行数設定
            .ColumnCount = 6
            ' One extra row is needed because row 0 is the label row and entries occupy rows 1 to
            ' R_tousuu.
            .RowCount = R_tousuu + 1

            ' Column-level wrap outranks the grid-wide False set below, so cells wrap unless their
            ' own style turns it off, as the mark and name columns do.
            For i As Integer = 0 To .ColumnCount - 1
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next

            'ヘッダーを表示しない
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False

            '塗りつぶしと文字色を変更
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 7)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            'セルを編集不可能にする
            .ReadOnly = True

        End With

        For j As Integer = 0 To frm00Main.DataGridView1.ColumnCount - 1
            frm00Main.DataGridView1.Item(j, 0).Style.BackColor = Color.LightGray
        Next
        frm00Main.DataGridView1.Item(4, 0).Value = "Ave"
        frm00Main.DataGridView1.Item(5, 0).Value = "Max"

        For i As Integer = 1 To R_tousuu
            frm00Main.DataGridView1.Item(0, i).Value = U_waku(i, 0)
            frm00Main.DataGridView1.Item(0, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Values 2 to 8 each pick a badge colour; 1 and any other value set no colour here.
            Select Case U_waku(i, 0)
                Case 1
                Case 2
                    frm00Main.DataGridView1.Item(0, i).Style.BackColor = Color.Black
                    frm00Main.DataGridView1.Item(0, i).Style.ForeColor = Color.White
                Case 3
                    frm00Main.DataGridView1.Item(0, i).Style.BackColor = Color.Red
                Case 4
                    frm00Main.DataGridView1.Item(0, i).Style.BackColor = Color.LightBlue
                Case 5
                    frm00Main.DataGridView1.Item(0, i).Style.BackColor = Color.LightYellow
                Case 6
                    frm00Main.DataGridView1.Item(0, i).Style.BackColor = Color.LightGreen
                Case 7
                    frm00Main.DataGridView1.Item(0, i).Style.BackColor = Color.Orange
                Case 8
                    frm00Main.DataGridView1.Item(0, i).Style.BackColor = Color.Pink
            End Select
            frm00Main.DataGridView1.Item(1, i).Value = i
            frm00Main.DataGridView1.Item(1, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.DataGridView1.Item(2, i).Value = sirusi(i)
            frm00Main.DataGridView1.Item(2, i).Style.Font = New Font("MSゴシック", 7)
            frm00Main.DataGridView1.Item(2, i).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.DataGridView1.Item(2, i).Style.WrapMode = DataGridViewTriState.False
            frm00Main.DataGridView1.Item(3, i).Value = U_name(i)
            frm00Main.DataGridView1.Item(3, i).Style.Font = New Font("MSゴシック", 7, FontStyle.Bold)
            frm00Main.DataGridView1.Item(3, i).Style.Font = New Font("MSゴシック", 7, FontStyle.Bold Or FontStyle.Underline)
            frm00Main.DataGridView1.Item(3, i).Style.ForeColor = Color.Blue
            frm00Main.DataGridView1.Item(3, i).Style.WrapMode = DataGridViewTriState.False
            ' The "###" pattern rounds to a whole number with no decimals, so 85.6 shows as "86"
            ' and a zero shows as a blank cell.
            frm00Main.DataGridView1.Item(4, i).Value = Format(spAve(i, 0), "###")
            frm00Main.DataGridView1.Item(5, i).Value = Format(spMax(i, 0), "###")

        Next
        ' Resizing runs after all values are set so widths and heights fit the final text.
        frm00Main.DataGridView1.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.DataGridView1.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)


    End Sub

End Module
End Namespace
