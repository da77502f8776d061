' subSimpleGraph redraws frm09Debug.PictureBox1 from a blank template image, which is taller when
' R_tousuu is over 16, and draws one panel per horse, four panels to a row. Each panel shows a
' header line, dotted guide lines, a gold middle line, and up to five past results from U_sisuu.
' The points are joined by lines and drawn as squares holding U_cyaku, with U_zyo and U_kyori
' labels below and week gaps from U_date above. The Y position of a point comes from baseSisuu, so
' the axis numbers drawn at the end line up with the guide lines. The routine reads many shared
' arrays indexed by horse and past race, so those must be filled before it runs.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace NarTipsterGOLD
Module Module67
    Public Sub subSimpleGraph()

        Dim newBmp As System.Drawing.Bitmap = New System.Drawing.Bitmap("C:\VB\Shop\motoTxt\Bank\白紙.jpeg")

        '頭数で用紙を決定する
        If R_tousuu <= 16 Then
        Else
            ' A field of more than 16 horses needs a fifth row of panels, so the taller template
            ' replaces the default one.
            newBmp.Dispose()
            newBmp = New System.Drawing.Bitmap("C:\VB\Shop\motoTxt\Bank\白紙縦900.jpeg")
        End If

        Dim oldImage As System.Drawing.Image = frm09Debug.PictureBox1.Image
        ' The template is copied into a new Bitmap, and the file-backed bitmap is disposed so GDI+
        ' releases the image file. The old picture is disposed only after it has been replaced.
        frm09Debug.PictureBox1.Image = New System.Drawing.Bitmap(newBmp)
        newBmp.Dispose()
        If oldImage IsNot Nothing Then oldImage.Dispose()
        'ImageオブジェクトのGraphicsオブジェクトを作成する
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(frm09Debug.PictureBox1.Image)

        '座標
        Dim leftMergin As Single = 35 'シンプル指数グラフの座標
        Dim leftMergin02 As Single = 29 'シンプル指数グラフの座標
        Dim topMergin As Single = 15 'シンプル指数グラフの座標

        Dim sizeX As Single = 312 'グラフサイズＸ＝60×5(最終的に5を掛ける)
        ' sizeY is 160 - 15 = 145, the panel height.
        Dim sizeY As Single = 160 - topMergin 'グラフサイズＹ

        Dim font1 As Font = New Font("游ゴシック", 11)
        Dim drawString1 As String

        'タイトル
        drawString1 = "《シンプル指数グラフ》" & R_info
        g.DrawString(drawString1, font1, Brushes.Black, 5, 0)

        For j = 1 To R_tousuu

            'n行目は下記で決まる。
            Dim n As Integer
            Dim m As Integer
            ' Horse j gets row n and column m, four per row. For example, j=6 gives n=2 and m=2,
            ' and j=17 gives n=5 and m=1.
            Select Case j
                Case 1 To 4 '1行目
                    n = 1
                    m = j
                Case 5 To 8 '2行目
                    n = 2
                    m = j - 4
                Case 9 To 12  '3行目
                    n = 3
                    m = j - 8
                Case 13 To 16 '4行目
                    n = 4
                    m = j - 12
                Case 17 To 18 '5行目
                    n = 5
                    m = j - 16
            End Select

            'パラメータ
            Dim top As Single
            Dim left As Single
            ' In this routine, top holds the horizontal coordinate and left the vertical one. For
            ' example, j=6 gives top=29+312*1=341 and left=35+(145+15)*1=195.
            top = leftMergin02 + (sizeX * (m - 1))
            left = leftMergin + (sizeY + topMergin) * (n - 1)

            '指数グラフ
            Dim p As New System.Drawing.Pen(Drawing.Color.Black, 1)
            ' 四角を指定された枠色で描く右枠、下枠
            g.DrawRectangle(p, top, left, sizeX, sizeY)

            '枠＋番号＋馬名

            font1.Dispose()
            ' font1 is disposed and recreated at each size change, so only one Font is held at a
            ' time.
            font1 = New Font("游ゴシック", 9)
            drawString1 = sirusi(j) & U_waku(j, 0) & "枠" & j & "番" & U_name(j)
            drawString1 &= " " & U_kisyu(j, 0) & "(" & U_hutan(j, 0) & ")"
            If anaHensaChi(j) = 0 Then
                drawString1 &= " 偏差値 ー"
            Else
                drawString1 &= " 偏差値" & Format(anaHensaChi(j), "###.0")
            End If
            g.DrawString(drawString1, font1, Brushes.Black, top, left - topMergin + 1)



            '目印（横線）
            '色
            p.Color = Drawing.Color.Silver
            '幅
            p.Width = 1
            '破線
            p.DashStyle = _
                System.Drawing.Drawing2D.DashStyle.Dot
            '描く
            For i = 0 To 6
                ' Seven dotted lines are drawn sizeY/6 (about 24.2 px) apart, from the panel top
                ' to its bottom edge.
                g.DrawLine(p, top, left + sizeY / 6 * i, top + sizeX, left + sizeY / 6 * i)
            Next i

            '基準線
            p.Color = Drawing.Color.Gold
            p.Width = 3.5
            p.DashStyle = _
                    System.Drawing.Drawing2D.DashStyle.Solid
            ' The gold line lies at mid-height, where a U_sisuu equal to baseSisuu is plotted.
            g.DrawLine(p, top, left + (sizeY / 2), top + sizeX, left + (sizeY / 2))


            'Y座標を決定　名称
            Dim juniY(5) As Single
            For i = 1 To 5
                juniY(i) = i * 20
            Next i

            '目印（横軸）と指数を使って座標を算出する
            '指数と座標の関係は前日比２＝指数１なので
            Dim arrayX(5) As Single
            Dim arrayY(5) As Single
            Dim sisuuGap As Single    '座標移動距離を保管する
            For i = 1 To 5
                sisuuGap = 60    '１日前後２（座標移動距離保存変数を一時利用する）
                '座標寄せ
                '１Ｒ座標を設定する
                arrayX(i) = (sizeX - sisuuGap * 4) / 2 + sisuuGap * (5 - i) + top
                '座標寄せ
                arrayY(i) = left + (baseSisuu + 30 - U_sisuu(j, i)) * sizeY / 60 '力に応じて指数の上下に修正が入る、５０上限　５０下限とする
                If arrayY(i) > left + sizeY Then arrayY(i) = left + sizeY 'グラフ範囲での制限
                If arrayY(i) < left Then arrayY(i) = left
            Next i

            '点と点
            For i = 2 To 5
                ' A U_sisuu of 0 counts as no result, so a segment is drawn only when both
                ' neighbouring points have data.
                If U_sisuu(j, i) <> 0 And U_sisuu(j, i - 1) <> 0 Then
                    p.Color = Drawing.Color.Blue
                    p.Width = 3.5
                    p.DashStyle = _
                    System.Drawing.Drawing2D.DashStyle.Solid

                    g.DrawLine(p, arrayX(i), arrayY(i), arrayX(i - 1), arrayY(i - 1))
                End If
            Next i

            '点と点
            For i = 1 To 5
                If U_sisuu(j, i) <> 0 Then
                    '標準正方形
                    Dim sikaku As Single = 15
                    ' Blue squares are drawn when U_siba is 0 and green squares for any other
                    ' value. The labels below use the same colour rule.
                    If U_siba(j, i) = 0 Then
                        g.FillRectangle(Brushes.Blue, arrayX(i) - (sikaku / 2), arrayY(i) - (sikaku / 2), sikaku, sikaku)
                    Else
                        g.FillRectangle(Brushes.Green, arrayX(i) - (sikaku / 2), arrayY(i) - (sikaku / 2), sikaku, sikaku)
                    End If
                End If
            Next i


            '点に馬番号を表示
            For i = 1 To 5
                If U_sisuu(j, i) <> 0 Then
                    Dim diam As Single = 15
                    font1.Dispose()
                    font1 = New Font("Segoe UI", 9, FontStyle.Bold)
                    drawString1 = U_cyaku(j, i) 'DB着データを使う
                    ' The text moves 6 px left for a one-digit number and 9 px for two digits, so
                    ' it stays centred in the 15 px square.
                    If U_cyaku(j, i) < 10 Then
                        g.DrawString(drawString1, font1, Brushes.White, arrayX(i) - 6, arrayY(i) - 7)
                    Else
                        g.DrawString(drawString1, font1, Brushes.White, arrayX(i) - 9, arrayY(i) - 7)
                    End If

                End If
            Next i

            '前レースの条件
            Dim GyakuY As Single
            For i = 1 To 5
                If U_zyo(j, i) <> "" Then


                    font1.Dispose()
                    font1 = New Font("游ゴシック", 8)
                    drawString1 = Mid(U_zyo(j, i), 1, 1) '１文字目を抽出
                    'レース距離
                    Select Case U_kyori(j, i)
                        Case Is < 1000
                            drawString1 &= F_toKanjiSub(Mid(CStr(U_kyori(j, i)), 1, 1))
                        Case Is < 2000
                            drawString1 &= "千" & F_toKanjiSub(Mid(CStr(U_kyori(j, i)), 2, 1))
                        Case Is < 3000
                            drawString1 &= "二" & F_toKanjiSub(Mid(CStr(U_kyori(j, i)), 2, 1))
                    End Select
                    ' When the point lies within 23 px of the panel bottom, the label is raised 20
                    ' px so it does not sit on the square.
                    If arrayY(i) > left + sizeY - 17 - 6 Then
                        GyakuY = left + sizeY - 17 - 20
                    Else
                        GyakuY = left + sizeY - 17 '下だし（文字数ズレをなおす）
                    End If
                    ' Only U_siba values 0 and 1 draw a label; other values draw nothing.
                    Select Case U_siba(j, i)
                        Case 0
                            g.DrawString(drawString1, font1, Brushes.Blue, arrayX(i) - 20, GyakuY)
                        Case 1
                            g.DrawString(drawString1, font1, Brushes.Green, arrayX(i) - 20, GyakuY)
                    End Select

                End If
            Next i

            '間隔（週）
            For i = 1 To 5
                ' For i=1 this compares with index 0, so the arrays must have a zero slot filled
                ' or left empty.
                If U_zyo(j, i) <> "" And U_zyo(j, i - 1) <> "" Then
                    Dim splitspan As Long
                    splitspan = DateDiff("d", U_date(j, i), U_date(j, i - 1))

                    ' The day gap is turned into whole weeks, rounded away from zero. For example,
                    ' 17 days is 2.43 weeks and shows as "中2週".
                    drawString1 = "中" & CStr(System.Math.Round(splitspan / 7, MidpointRounding.AwayFromZero)) & "週"

                    Dim mojiHaichi As Integer

                    Select Case i
                        Case 1
                            mojiHaichi = CInt(arrayX(i) + 5)
                        Case Is < 6
                            mojiHaichi = CInt(arrayX(i) + 10)

                    End Select


                    Dim kankaku As Double
                    kankaku = System.Math.Round(splitspan / 7, MidpointRounding.AwayFromZero)
                    ' A gap of 12 weeks or more, such as 84 days, is drawn in red.
                    If kankaku < 12 Then
                        g.DrawString(drawString1, font1, Brushes.Black, mojiHaichi, left + 2)
                    Else
                        g.DrawString(drawString1, font1, Brushes.Red, mojiHaichi, left + 2)
                    End If

                End If
            Next i

            p.Dispose()
        Next j

        ' フォントを作成する
        font1.Dispose()
        font1 = New Font("游ゴシック", 8)

        '基準線
        drawString1 = "連対目安"
        ' The caption and axis numbers use leftMergin, so they line up only with the first row of
        ' panels.
        g.DrawString(drawString1, font1, Brushes.Gold, leftMergin02, leftMergin + (sizeY / 2) - 14)

        '指数数字
        For i = 1 To 5
            ' The labels run baseSisuu+20 down to baseSisuu-20 in steps of 10. Each sits on a
            ' guide line: 10 points is 145/6 px, matching the guide spacing.
            drawString1 = Format(baseSisuu + 20 - (i - 1) * 10, "#")
            g.DrawString(drawString1, font1, Brushes.Black, 8, leftMergin + (sizeY / 6 * i) - 7)
        Next i

        font1.Dispose()
        g.Dispose()

    End Sub

End Module
End Namespace
