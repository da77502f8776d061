' Fills the main form's gridSenko table with one row per runner and draws a companion chart in
' PicCorner that places each runner by running style and senkoSisuu. DrawSenko resets the grid and
' writes frame, number, mark, name, style and index for each runner. It then counts each runner's
' running styles over recent past races, and calls drawCorner once the grid has been sized.
' subDrawTenkai lays out the same grid in nine columns, showing ranks instead of style counts.
' Every routine reads shared module-level arrays indexed from 1 to R_tousuu, so those must be
' filled before either drawing routine runs.
Option Explicit On

Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing

Namespace NarTipsterGOLD
Module Module33

#Region "旧"

    ''' <summary>
    ''' Rebuilds gridSenko as a nine-column table. The first five columns match DrawSenko; the rest
    ''' show senkoSisuu, tenkaiAgariAve and their ranks, with the leading ranks shaded.
    ''' </summary>
    Public Sub subDrawTenkai()
        frm00Main.gridSenko.ColumnCount = 9
        ' Runner 行 is written to grid row 行 - 1, so the one extra row stays blank after the clear
        ' below.
        frm00Main.gridSenko.RowCount = R_tousuu + 1

        frm00Main.gridSenko.RowHeadersVisible = False

        'グリッドのセルをクリアする処理
        For i = 0 To frm00Main.gridSenko.Columns.Count - 1
            ' Every cell is reset to white, black and empty first, so colours and values from an
            ' earlier draw with a different layout do not linger.
            For j = 0 To frm00Main.gridSenko.Rows.Count - 1
                frm00Main.gridSenko(i, j).Style.BackColor = Color.White    'セルの背景色
                frm00Main.gridSenko(i, j).Style.ForeColor = Color.Black    'セルの文字色
                frm00Main.gridSenko(i, j).Value = ""    'セルの値
            Next
        Next

        frm00Main.gridSenko.ReadOnly = True    '編集不可ON(True)、編集不可OFF(False)

        frm00Main.gridSenko.Columns(4).HeaderText = "脚質"
        frm00Main.gridSenko.Columns(5).HeaderText = "先行力" & vbCrLf & "指数"
        frm00Main.gridSenko.Columns(6).HeaderText = "先行力" & vbCrLf & "順位"
        frm00Main.gridSenko.Columns(7).HeaderText = "上がり" & vbCrLf & "指数"
        frm00Main.gridSenko.Columns(8).HeaderText = "上がり" & vbCrLf & "順位"

        For 行 = 1 To R_tousuu
            '枠色
            frm00Main.gridSenko.Item(0, 行 - 1).Value = U_waku(行, 0)
            frm00Main.gridSenko.Item(0, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Color.Empty makes the cell inherit the grid's default colours, so frame value 1 and
            ' any value outside 1 to 8 show plain, while cases 2 to 8 override them.
            frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.Empty
            frm00Main.gridSenko.Item(0, 行 - 1).Style.ForeColor = Color.Empty
            Select Case U_waku(行, 0)
                Case 1  '枠なし
                Case 2  '黒
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.Black
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.ForeColor = Color.White
                Case 3  '赤
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.Red
                Case 4  '青
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.LightBlue
                Case 5  '黄
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.LightYellow
                Case 6  '緑
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.LightGreen
                Case 7  'オレンジ
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.Orange
                Case 8  'ピンク
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.Pink
            End Select

            frm00Main.gridSenko.Item(1, 行 - 1).Value = 行
            frm00Main.gridSenko.Item(1, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridSenko.Item(2, 行 - 1).Value = sirusi(行)
            frm00Main.gridSenko.Item(2, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridSenko.Item(3, 行 - 1).Value = U_name(行)
            frm00Main.gridSenko.Item(3, 行 - 1).Style.Font = New Font("MSゴシック", 10, System.Drawing.FontStyle.Bold)
            frm00Main.gridSenko.Item(3, 行 - 1).Style.WrapMode = DataGridViewTriState.False

            frm00Main.gridSenko.Item(4, 行 - 1).Value = U_kyakusitu(行, 0)

            frm00Main.gridSenko.Item(5, 行 - 1).Value = Format(senkoSisuu(行), "#0")
            frm00Main.gridSenko.Item(5, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridSenko.Item(6, 行 - 1).Value = tenkaiSenkouZyuni(行)
            frm00Main.gridSenko.Item(6, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            Select Case tenkaiSenkouZyuni(行)
                ' Only ranks within the first 30 percent of the field are shaded, rounded down:
                ' with 12 runners Floor(3.6) = 3 shades ranks 1 to 3, while with 3 runners
                ' Floor(0.9) = 0 shades no rank of 1 or more.
                Case Is <= Math.Floor(R_tousuu * 0.3)
                    frm00Main.gridSenko.Item(5, 行 - 1).Style.BackColor = Color.LightSkyBlue
                    frm00Main.gridSenko.Item(6, 行 - 1).Style.BackColor = Color.LightSkyBlue
            End Select

            frm00Main.gridSenko.Item(7, 行 - 1).Value = Format(tenkaiAgariAve(行), "#0")
            frm00Main.gridSenko.Item(7, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridSenko.Item(8, 行 - 1).Value = tenkaiAgariZyuni(行)
            frm00Main.gridSenko.Item(8, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            Select Case tenkaiAgariZyuni(行)
                Case Is <= Math.Floor(R_tousuu * 0.3)
                    frm00Main.gridSenko.Item(7, 行 - 1).Style.BackColor = Color.LightSkyBlue
                    frm00Main.gridSenko.Item(8, 行 - 1).Style.BackColor = Color.LightSkyBlue
            End Select
        Next

    End Sub

    '先行力一覧表画面
    Public Sub DrawSenko()
        ' The error trap is set only when booKanri is False; when it is True, errors propagate to
        ' the caller instead of ending in the message box below.
        If booKanri = False Then
            On Error GoTo Err_DrawSenko
        End If
        Dim 行 As Integer

        With frm00Main.gridSenko
            ' Fourteen columns: frame, number, mark, name, style, index, then four all-race style
            ' counts and four style counts for top-two finishes.
            .ColumnCount = 14
            .RowCount = R_tousuu + 1

            'セルの最長行によってROW幅を自動設定する
            For i = 0 To .ColumnCount - 1
                ' Column-level wrapping takes precedence over the grid-wide WrapMode False set
                ' below, so the two-line headers and tall cells still wrap; the name column turns
                ' wrapping off per cell.
                .Columns(i).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Next

            .RowHeadersVisible = False

            'グリッドのセルをクリアする処理
            For i = 0 To frm00Main.gridSenko.Columns.Count - 1
                For j = 0 To frm00Main.gridSenko.Rows.Count - 1
                    frm00Main.gridSenko(i, j).Style.BackColor = Color.White    'セルの背景色
                    frm00Main.gridSenko(i, j).Style.ForeColor = Color.Black    'セルの文字色
                    frm00Main.gridSenko(i, j).Value = ""    'セルの値
                Next
            Next

            'セルのヘッダー
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            'セル選択時の設定
            .DefaultCellStyle.SelectionBackColor = Color.LightBlue

            '選択した状態でのフォントを指定する
            .DefaultCellStyle.SelectionForeColor = Color.Blue

            'フォントを指定する
            .DefaultCellStyle.Font = New Font("MSゴシック", 9)

            'フォントの折り返しを行わない
            .DefaultCellStyle.WrapMode = DataGridViewTriState.False

            '編集不可
            .ReadOnly = True

            .Columns(4).HeaderText = "脚質"
            ' vbCrLf splits each header over two lines, which the header row shows after
            ' AutoResizeRows.
            .Columns(5).HeaderText = "先行力" & vbCrLf & "指標"
            .Columns(6).HeaderText = "逃" & vbCrLf & "回数"
            .Columns(7).HeaderText = "先" & vbCrLf & "回数"
            .Columns(8).HeaderText = "差" & vbCrLf & "回数"
            .Columns(9).HeaderText = "追" & vbCrLf & "回数"
            .Columns(10).HeaderText = "逃" & vbCrLf & "連対時"
            .Columns(11).HeaderText = "先" & vbCrLf & "連対時"
            .Columns(12).HeaderText = "差" & vbCrLf & "連対時"
            .Columns(13).HeaderText = "追" & vbCrLf & "連対時"

        End With

        For 行 = 1 To R_tousuu
            '枠色
            frm00Main.gridSenko.Item(0, 行 - 1).Value = U_waku(行, 0)
            frm00Main.gridSenko.Item(0, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.Empty
            frm00Main.gridSenko.Item(0, 行 - 1).Style.ForeColor = Color.Empty
            Select Case U_waku(行, 0)
                Case 1  '枠なし
                Case 2  '黒
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.Black
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.ForeColor = Color.White
                Case 3  '赤
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.Red
                Case 4  '青
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.LightBlue
                Case 5  '黄
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.LightYellow
                Case 6  '緑
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.LightGreen
                Case 7  'オレンジ
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.Orange
                Case 8  'ピンク
                    frm00Main.gridSenko.Item(0, 行 - 1).Style.BackColor = Color.Pink
            End Select

            frm00Main.gridSenko.Item(1, 行 - 1).Value = 行
            frm00Main.gridSenko.Item(1, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridSenko.Item(2, 行 - 1).Value = sirusi(行)
            frm00Main.gridSenko.Item(2, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            frm00Main.gridSenko.Item(3, 行 - 1).Value = U_name(行)
            frm00Main.gridSenko.Item(3, 行 - 1).Style.Font = New Font("MSゴシック", 10, System.Drawing.FontStyle.Bold)
            frm00Main.gridSenko.Item(3, 行 - 1).Style.WrapMode = DataGridViewTriState.False

            frm00Main.gridSenko.Item(4, 行 - 1).Value = U_kyakusitu(行, 0)

            frm00Main.gridSenko.Item(5, 行 - 1).Value = Format(senkoSisuu(行), "#0")
            frm00Main.gridSenko.Item(5, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            '脚質回数を取得
            Dim ZenkyakushituNigeCnt As Integer = 0
            Dim ZenkyakushituSakiCnt As Integer = 0
            Dim ZenkyakushituSasiCnt As Integer = 0
            Dim ZenkyakushituOikomiCnt As Integer = 0

            Dim KyakushituNigeCnt As Integer = 0
            Dim KyakushituSakiCnt As Integer = 0
            Dim KyakushituSasiCnt As Integer = 0
            Dim KyakushituOikomiCnt As Integer = 0

            ' Index 0 of the per-runner arrays holds the value displayed for the runner, while
            ' indices 1 to lngMaxRireki are the past runs scanned here.
            For 歴 = 1 To lngMaxRireki

                'そのレースの日付から13ヶ月以内のレースデータを対象とする
                If Not (U_zyo(行, 歴) = "") And R_date.AddMonths(-13) < U_date(行, 歴) Then

                    '脚質回数
                    Select Case U_kyakusitu(行, 歴)
                        Case "逃"
                            ZenkyakushituNigeCnt = ZenkyakushituNigeCnt + 1
                        Case "先"
                            ZenkyakushituSakiCnt = ZenkyakushituSakiCnt + 1
                        Case "差"
                            ZenkyakushituSasiCnt = ZenkyakushituSasiCnt + 1
                        Case "追"
                            ZenkyakushituOikomiCnt = ZenkyakushituOikomiCnt + 1
                    End Select

                    '連対時
                    If U_cyaku(行, 歴) < 3 Then
                        Select Case U_kyakusitu(行, 歴)
                            Case "逃"
                                KyakushituNigeCnt = KyakushituNigeCnt + 1
                            Case "先"
                                KyakushituSakiCnt = KyakushituSakiCnt + 1
                            Case "差"
                                KyakushituSasiCnt = KyakushituSasiCnt + 1
                            Case "追"
                                KyakushituOikomiCnt = KyakushituOikomiCnt + 1
                        End Select
                    End If
                End If
            Next

            frm00Main.gridSenko.Item(6, 行 - 1).Value = ZenkyakushituNigeCnt
            frm00Main.gridSenko.Item(6, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridSenko.Item(7, 行 - 1).Value = ZenkyakushituSakiCnt
            frm00Main.gridSenko.Item(7, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridSenko.Item(8, 行 - 1).Value = ZenkyakushituSasiCnt
            frm00Main.gridSenko.Item(8, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridSenko.Item(9, 行 - 1).Value = ZenkyakushituOikomiCnt
            frm00Main.gridSenko.Item(9, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridSenko.Item(10, 行 - 1).Value = KyakushituNigeCnt
            frm00Main.gridSenko.Item(10, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridSenko.Item(11, 行 - 1).Value = KyakushituSakiCnt
            frm00Main.gridSenko.Item(11, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridSenko.Item(12, 行 - 1).Value = KyakushituSasiCnt
            frm00Main.gridSenko.Item(12, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

            frm00Main.gridSenko.Item(13, 行 - 1).Value = KyakushituOikomiCnt
            frm00Main.gridSenko.Item(13, 行 - 1).Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Next

        'グリッドのセルサイズを自動設定
        frm00Main.gridSenko.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        ' Rows are resized after every value is written, so each row grows to fit its wrapped
        ' content.
        frm00Main.gridSenko.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)

        frm00Main.Refresh()
        ' drawCorner runs after the grid has been resized and refreshed, because it aligns the
        ' picture box with the grid's top edge.
        drawCorner()

        Exit Sub

' On Error GoTo 0 clears the trap before the message box, so an error while showing it is not
' caught again by this handler.
Err_DrawSenko:
        On Error GoTo 0        'On Error GoTo-ステートメントを無効にする
        MsgBox("Error-DrawSenko")
    End Sub

    ''' <summary>
    ''' Draws a circled horse number for each runner into a new bitmap. Runners are grouped into
    ''' four horizontal bands by running style and placed vertically within the band by senkoSisuu,
    ''' relative to the others in that band.
    ''' </summary>
    Private Sub drawCorner()

        If booKanri = False Then
            On Error GoTo Err_drawCorner
        End If

        ' The bitmap matches PicCorner's current size, so the scaled coordinates below map
        ' directly onto the visible picture.
        Dim bmp As New Bitmap(frm00Main.PicCorner.Width, frm00Main.PicCorner.Height)

        Dim g As Graphics = Graphics.FromImage(bmp)

        '・・項目別・・・・・

        '1コーナーを4分割
        Dim maruNo(20) As String

        ' Indexed by horse number 行. Only entries 1 to 18 are filled, so numbers above 18 have no
        ' label.
        maruNo(1) = "①"
        maruNo(2) = "②"
        maruNo(3) = "③"
        maruNo(4) = "④"
        maruNo(5) = "⑤"
        maruNo(6) = "⑥"
        maruNo(7) = "⑦"
        maruNo(8) = "⑧"
        maruNo(9) = "⑨"
        maruNo(10) = "⑩"
        maruNo(11) = "⑪"
        maruNo(12) = "⑫"
        maruNo(13) = "⑬"
        maruNo(14) = "⑭"
        maruNo(15) = "⑮"
        maruNo(16) = "⑯"
        maruNo(17) = "⑰"
        maruNo(18) = "⑱"

        ' The plotting area leaves a 10 percent margin on the left and top and 10 percent at the
        ' bottom; X positions beyond 80 percent of the width are clamped.
        Dim cornerLeft As Single = frm00Main.PicCorner.Width * 0.1
        Dim cornerRight As Single = frm00Main.PicCorner.Width * 0.8
        Dim cornerTop As Single = frm00Main.PicCorner.Height * 0.1
        Dim cornerBottom As Single = frm00Main.PicCorner.Height * 0.9

        ' The plotting height is split into four equal bands. With a 400-pixel-high box, top is
        ' 40, bottom 360, and each band is 80 pixels.
        Dim cornerHeight As Single = (cornerBottom - cornerTop) / 4

        Dim X_point As Single
        Dim Y_point As Single

        Dim font1 As New Font("MS UI Gothic", 16)

        ' Band order from top to bottom is 逃, 先, 差, 追, matching iCnt 0 to 3.
        For iCnt = 0 To 3
            '脚質の値設定
            Dim kyakushi As String

            Select Case iCnt
                Case 0
                    kyakushi = "逃"
                Case 1
                    kyakushi = "先"
                Case 2
                    kyakushi = "差"
                Case 3
                    kyakushi = "追"
            End Select

            'スケーリング用のmax,minを設定
            Dim senkoSisuuMax As Single = -1000
            Dim senkoSisuuMin As Single = 1000

            For 行 = 1 To R_tousuu
                If kyakushi = U_kyakusitu(行, 0) Then
                    If senkoSisuu(行) > senkoSisuuMax Then
                        senkoSisuuMax = senkoSisuu(行)
                    End If
                    If senkoSisuu(行) < senkoSisuuMin Then
                        senkoSisuuMin = senkoSisuu(行)
                    End If
                End If
            Next

            '先行力表示用   スケーリング処理
            Dim senkoJoukou(R_tousuu + 1) As Single
            For 行 = 1 To R_tousuu
                senkoJoukou(R_tousuu + 1) = 0
            Next

            For 行 = 1 To R_tousuu
                If kyakushi = U_kyakusitu(行, 0) Then
                    If senkoSisuuMax = senkoSisuuMin Then
                        senkoJoukou(行) = 0
                    Else
                        ' Inverted min-max scaling puts the highest index at 0 (top of the band)
                        ' and the lowest at 1. Example: max 80, min 50 gives 80 → 0, 65 → 0.5, 50
                        ' → 1. A lone runner in a band gives max = min, and is placed at the top
                        ' as 0.
                        senkoJoukou(行) = (senkoSisuuMax - senkoSisuu(行)) / (senkoSisuuMax - senkoSisuuMin)
                    End If
                End If
            Next

            '先行力順位
            Dim senkoZyuni As Integer = 0
            For 行 = 1 To R_tousuu
                If kyakushi = U_kyakusitu(行, 0) Then
                    senkoZyuni = senkoZyuni + 1

                    ' Each further runner of the same style moves 25 pixels right in horse-number
                    ' order. On a 300-pixel-wide box, left is 30 and right 240, so the tenth
                    ' runner would reach 255 and is clamped to 240.
                    X_point = cornerLeft + ((senkoZyuni - 1) * 25)
                    If X_point > cornerRight Then
                        X_point = cornerRight
                    End If

                    ' Vertical travel within a band is the band height minus 30 pixels, leaving
                    ' room for the 16-point glyph. Example: band height 80, iCnt 1, scaled 1.0
                    ' gives 50 + 40 + 80 = 170.
                    Y_point = (cornerHeight - 30) * senkoJoukou(行) + cornerTop + cornerHeight * iCnt

                    '枠色
                    Select Case U_waku(行, 0)
                        Case 1  '枠なし
                            g.DrawString(maruNo(行), font1, Brushes.Gray, X_point, Y_point)

                        Case 2  '黒
                            g.DrawString(maruNo(行), font1, Brushes.Black, X_point, Y_point)

                        Case 3  '赤
                            g.DrawString(maruNo(行), font1, Brushes.Red, X_point, Y_point)

                        Case 4  '青
                            g.DrawString(maruNo(行), font1, Brushes.Blue, X_point, Y_point)

                        Case 5  '黄
                            g.DrawString(maruNo(行), font1, Brushes.Gold, X_point, Y_point)

                        Case 6  '緑
                            g.DrawString(maruNo(行), font1, Brushes.DarkGreen, X_point, Y_point)

                        Case 7  'オレンジ
                            g.DrawString(maruNo(行), font1, Brushes.Orange, X_point, Y_point)

                        Case 8  'ピンク
                            g.DrawString(maruNo(行), font1, Brushes.DeepPink, X_point, Y_point)

                    End Select

                End If
            Next

        Next

        ' The Graphics object and the font are released once drawing is done, while the bitmap
        ' stays alive as the picture box image.
        g.Dispose()
        font1.Dispose()

        '表示位置修正
        Dim oldImage As Image = frm00Main.PicCorner.Image
        frm00Main.PicCorner.Image = bmp
        If oldImage IsNot Nothing Then
            oldImage.Dispose()
        End If
        ' Aligns the chart vertically with the grid so the two are shown side by side.
        frm00Main.PicCorner.Top = frm00Main.gridSenko.Top

        Exit Sub

Err_drawCorner:
        On Error GoTo 0        'On Error GoTo-ステートメントを無効にする
        MsgBox("Error-drawCorner")
    End Sub

#End Region

End Module
End Namespace
