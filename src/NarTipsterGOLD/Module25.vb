' Fills the grid gridTaisenUma on frm00Main with a square table of pairwise counts for R_tousuu
' entries. It reads the shared arrays U_waku, sirusi, U_name and anaTaisen, which must already be
' filled before either routine runs. Both routines size and style the grid, write seven fixed
' columns per entry, then add one column per opponent, and finally auto-size rows and columns.
' They differ only in the opponent header text and in whether each pairwise cell also shows a
' percentage.
Namespace NarTipsterGOLD
Module Module25


    ''' <summary>
    ''' Pairwise cells here show only the two counts, with no percentage.
    ''' </summary>
    Public Sub drawTaisenUma()
        With frm00Main.gridTaisenUma

            ' Columns 0 to 6 are fixed and opponent k lands in column k+6, so R_tousuu = 10 gives
            ' 17 columns with opponent 3 in column 9.
            .ColumnCount = 7 + R_tousuu

            ' Entry x0 is written to row x0-1, so the loops fill rows 0 to R_tousuu-1 and leave
            ' the last row blank.
            .RowCount = R_tousuu + 1


            For xx = 0 To .ColumnCount - 1
                ' A column's DefaultCellStyle outranks the grid-wide WrapMode False set below, so
                ' cells wrap unless a cell style overrides it, as column 3 does.
                .Columns.Item(xx).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next


            .RowHeadersVisible = False

            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 9)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False


            .ReadOnly = True

            .Columns(4).HeaderText = "勝"
            .Columns(5).HeaderText = "負"
            .Columns(6).HeaderText = "率"

        End With

        Dim x0 As Integer
        Dim y0 As Single

        For x0 = 1 To R_tousuu
            frm00Main.gridTaisenUma.Item(0, x0 - 1).Value = U_waku(x0, 0)
            frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' The grid is reused on every redraw, so colours are cleared first; otherwise a row
            ' that was colour 2 would keep black and white after its value changes.
            frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.Empty
            frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.ForeColor = Color.Empty

            ' A value of 1, or any value outside 1 to 8, keeps the default colours left by the
            ' reset above.
            Select Case U_waku(x0, 0)
                Case Is = 1

                Case Is = 2
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.Black
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.ForeColor = Color.White

                Case Is = 3
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.Red

                Case Is = 4
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.LightBlue

                Case Is = 5
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.LightYellow

                Case Is = 6
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.LightGreen

                Case Is = 7
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.Orange

                Case Is = 8
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.Pink

            End Select

            ' Column 1 shows the 1-based entry number that the opponent headers also use.
            frm00Main.gridTaisenUma.Item(1, x0 - 1).Value = x0

            frm00Main.gridTaisenUma.Item(1, x0 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridTaisenUma.Item(2, x0 - 1).Value = sirusi(x0)

            frm00Main.gridTaisenUma.Item(2, x0 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridTaisenUma.Item(3, x0 - 1).Value = U_name(x0)

            frm00Main.gridTaisenUma.Item(3, x0 - 1).Style.Font = New Font("MSゴシック", 10, FontStyle.Bold)

            frm00Main.gridTaisenUma.Item(3, x0 - 1).Style.WrapMode = DataGridViewTriState.False

            ' Second index 0 holds the entry's own totals, with third index 0 feeding column 4 and
            ' index 1 feeding column 5.
            frm00Main.gridTaisenUma.Item(4, x0 - 1).Value = anaTaisen(x0, 0, 0)

            frm00Main.gridTaisenUma.Item(5, x0 - 1).Value = anaTaisen(x0, 0, 1)

            ' The guard keeps a zero total from being divided. For example, 3 and 1 give 3/4 =
            ' 0.75, and "#0%" scales this by 100 to show "75%". A zero total shows "0%".
            If anaTaisen(x0, 0, 0) + anaTaisen(x0, 0, 1) > 0 Then
                y0 = anaTaisen(x0, 0, 0) / (anaTaisen(x0, 0, 0) + anaTaisen(x0, 0, 1))
                frm00Main.gridTaisenUma.Item(6, x0 - 1).Value = Format(y0, "#0%")
            Else
                frm00Main.gridTaisenUma.Item(6, x0 - 1).Value = Format(0, "#0%")
            End If
        Next

        'タイトル欄の追加
        For x0 = 1 To R_tousuu
            ' The header for opponent x0 goes over column x0+6, and vbCrLf splits it into two
            ' lines so that "勝-負" sits under the opponent's number and sirusi.
            frm00Main.gridTaisenUma.Columns(x0 + 6).HeaderText = "VS" & x0 & sirusi(x0) & vbCrLf & "勝-負"
        Next

        '対戦の部分
        For rowno = 1 To R_tousuu
            For colm = 1 To R_tousuu

                ' Skipping rowno = colm leaves the diagonal cell empty, because an entry is never
                ' paired with itself.
                If rowno <> colm Then
                    Dim win As Single

                    If anaTaisen(rowno, colm, 0) + anaTaisen(rowno, colm, 1) > 0 Then
                        win = anaTaisen(rowno, colm, 0) / (anaTaisen(rowno, colm, 0) + anaTaisen(rowno, colm, 1))
                    Else
                        win = 0
                    End If

                    ' The cell text joins anaTaisen(rowno, colm, 0) and anaTaisen(rowno, colm, 1),
                    ' so 3 and 1 show as "3 - 1". The row is the entry, and the column is the
                    ' opponent.
                    frm00Main.gridTaisenUma.Item(colm + 6, rowno - 1).Value = anaTaisen(rowno, colm, 0) & " - " & anaTaisen(rowno, colm, 1)
                End If
            Next
        Next

        ' Sizing runs after every value and header is written, so widths and heights fit the
        ' two-line headers and the longest cell text.
        frm00Main.gridTaisenUma.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

        frm00Main.gridTaisenUma.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
    End Sub


    ''' <summary>
    ''' This uses the same layout, but each pairwise cell also carries the computed percentage, and
    ''' the header label reads "勝/負-率".
    ''' </summary>
    Public Sub kyudrawTaisenUma()
        With frm00Main.gridTaisenUma

            .ColumnCount = 7 + R_tousuu

            .RowCount = R_tousuu + 1


            For xx = 0 To .ColumnCount - 1
                .Columns.Item(xx).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next


            .RowHeadersVisible = False

            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            .DefaultCellStyle.SelectionBackColor = Color.LightBlue
            .DefaultCellStyle.SelectionForeColor = Color.Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 9)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False


            .ReadOnly = True

            .Columns(4).HeaderText = "勝"
            .Columns(5).HeaderText = "負"
            .Columns(6).HeaderText = "率"

        End With

        Dim x0 As Integer
        Dim y0 As Single

        For x0 = 1 To R_tousuu
            ' Column 0 gets the same value and colour rules as in drawTaisenUma, including the
            ' reset before the Select.
            frm00Main.gridTaisenUma.Item(0, x0 - 1).Value = U_waku(x0, 0)
            frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.Empty
            frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.ForeColor = Color.Empty
            Select Case U_waku(x0, 0)
                Case Is = 1

                Case Is = 2
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.Black
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.ForeColor = Color.White

                Case Is = 3
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.Red

                Case Is = 4
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.LightBlue

                Case Is = 5
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.LightYellow

                Case Is = 6
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.LightGreen

                Case Is = 7
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.Orange

                Case Is = 8
                    frm00Main.gridTaisenUma.Item(0, x0 - 1).Style.BackColor = Color.Pink

            End Select

            frm00Main.gridTaisenUma.Item(1, x0 - 1).Value = x0

            frm00Main.gridTaisenUma.Item(1, x0 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridTaisenUma.Item(2, x0 - 1).Value = sirusi(x0)

            frm00Main.gridTaisenUma.Item(2, x0 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridTaisenUma.Item(3, x0 - 1).Value = U_name(x0)

            frm00Main.gridTaisenUma.Item(3, x0 - 1).Style.Font = New Font("MSゴシック", 10, FontStyle.Bold)

            frm00Main.gridTaisenUma.Item(3, x0 - 1).Style.WrapMode = DataGridViewTriState.False

            frm00Main.gridTaisenUma.Item(4, x0 - 1).Value = anaTaisen(x0, 0, 0)

            frm00Main.gridTaisenUma.Item(5, x0 - 1).Value = anaTaisen(x0, 0, 1)

            ' The same zero guard applies here, so an entry with no counts shows "0%" in column 6.
            If anaTaisen(x0, 0, 0) + anaTaisen(x0, 0, 1) > 0 Then
                y0 = anaTaisen(x0, 0, 0) / (anaTaisen(x0, 0, 0) + anaTaisen(x0, 0, 1))
                frm00Main.gridTaisenUma.Item(6, x0 - 1).Value = Format(y0, "#0%")
            Else
                frm00Main.gridTaisenUma.Item(6, x0 - 1).Value = Format(0, "#0%")
            End If
        Next

        'タイトル欄の追加
        For x0 = 1 To R_tousuu
            ' The header text matches the cell format written below: two counts, then a
            ' percentage.
            frm00Main.gridTaisenUma.Columns(x0 + 6).HeaderText = "VS " & x0 & sirusi(x0) & vbCrLf & "勝/負-率"
        Next

        '対戦の部分
        For rowno = 1 To R_tousuu
            For colm = 1 To R_tousuu

                If rowno <> colm Then
                    Dim win As Single

                    ' When both counts for the pair are zero, win stays 0 and the cell shows "0 /
                    ' 0 - 0%".
                    If anaTaisen(rowno, colm, 0) + anaTaisen(rowno, colm, 1) > 0 Then
                        win = anaTaisen(rowno, colm, 0) / (anaTaisen(rowno, colm, 0) + anaTaisen(rowno, colm, 1))
                    Else
                        win = 0
                    End If

                    ' For example, counts 3 and 1 give win = 0.75, and the cell reads "3 / 1 -
                    ' 75%".
                    frm00Main.gridTaisenUma.Item(colm + 6, rowno - 1).Value = anaTaisen(rowno, colm, 0) & " / " & anaTaisen(rowno, colm, 1) & " - " & Format(win, "#0%")
                End If
            Next
        Next

        ' Cells here are longer than in drawTaisenUma, so auto-sizing after all writes matters
        ' even more for the opponent columns.
        frm00Main.gridTaisenUma.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

        frm00Main.gridTaisenUma.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
    End Sub

End Module
End Namespace
