' Builds a race forecast from each runner's past-race history, which is held in shared arrays, and
' then ranks the field and assigns marks. subYosouOld reads the draw-group rates once. For each
' runner it then derives adjusted indices, window averages and maxima, running style, five
' aptitude ratios and head-to-head counts, and merges them into anaSisuuLast. calSirusi ranks the
' field from that result. Order matters: the aptitude routines filter on spAve and divide by
' spAve02, and calanaSisuuLast reads spMax and spMax03. Among the public helpers, cal_renRitu
' reads winRitu, so it must follow cal_winRitu, and both read the ranking that calSirusi writes.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Namespace NarTipsterGOLD
Module Module11
    ''' <summary>
    ''' Loop variable of subYosouOld. Every per-runner routine takes its own ByVal tarNo parameter,
    ''' which hides this field inside it.
    ''' </summary>
    Dim tarNo As Integer
    ''' <summary>
    ''' Look-back window in days for the main averages, maxima, aptitudes, head-to-head counts and
    ''' the origin calculations. A race counts only when fewer than 390 days lie between it and
    ''' R_date.
    ''' </summary>
    Dim tarKikan As Integer = 390
    ''' <summary>
    ''' Shorter window in days for the recent averages in kinSpAve and kinSpAve02.
    ''' </summary>
    Dim tarSortKikan As Integer = 90
    ''' <summary>
    ''' Window in days used by calSpMax03 for all three of its candidate peaks.
    ''' </summary>
    Dim tarMidleKikan As Integer = 120
    ''' <summary>
    ''' Races whose raw index is not above the average minus this value are left out of spAve02,
    ''' kinSpAve02 and the aptitude ratios. For example, with spAve at 70 only raw indices above 40
    ''' count.
    ''' </summary>
    Dim miniSisuu As Single = 30
    Dim miniSisuuRitu As Single = 0.2
    ''' <summary>
    ''' Weights for aptitude slots 1 to 5, assigned on every call to calanaSisuuLast.
    ''' </summary>
    Dim tekiseiOmomi(5) As Single
    ''' <summary>
    ''' Place rates for draw groups 0 to 2 (draws 1-3, 4-6 and 7-8), filled by readWakuRitu and held
    ''' between 0.9 and 1.1.
    ''' </summary>
    Dim wakuRitu(3) As Single



    ''' <summary>
    ''' Runs the full forecast: per-runner metrics in dependency order for runners 1 to R_tousuu,
    ''' then a single ranking pass over the whole field.
    ''' </summary>
    Public Sub subYosouOld()

        ' The draw rates depend only on the current venue and distance, so they are read once
        ' before the runner loop.
        Call readWakuRitu()

        For tarNo = 1 To R_tousuu

            frm00Main.StatusLabel1.Text = "予想中・・・" & tarNo
            ' Refresh repaints the label during this long loop, which otherwise holds the UI
            ' thread until the end.
            frm00Main.Refresh()

            ' Must run first, because every average and maximum below sums U_sisuu02.
            Call calSisuu02(tarNo)
            ' spAve has to exist before calSpAve02 and the Tekisei routines, which filter races
            ' against spAve(tarNo, 0) - miniSisuu.
            Call calSpAve(tarNo)
            Call calSpAve02(tarNo)
            Call calSpMax(tarNo)
            Call calSpMax02(tarNo)
            Call calSpMax03(tarNo)
            ' kinSpAve is computed before calKinSpAve02, which filters against it.
            Call calKinSpAve(tarNo)
            Call calKinSpAve02(tarNo)
            ' Running style and senkoSisuu are computed only when booKako is True.
            If booKako = True Then
                Call calKyakusitu(tarNo)

            End If

            ' Each Tekisei routine writes one ratio slot, 1 to 5, where 1 means neutral.
            ' calanaSisuuLast multiplies these slots together afterwards.
            Call TekiseiKyori(tarNo)
            Call TekiseiZyo(tarNo)
            Call TekiseiWaku(tarNo)
            Call TekiseiBaba(tarNo)
            Call TekiseiKinsou(tarNo)
            Call TekiseiWaku2(tarNo)
            Call calanaSisuuLast(tarNo)

            ' Head-to-head counts are added onto whatever anaTaisen already holds for this runner.
            Call cal_anaTaisen(tarNo)
            Call calTaizyuZougen(tarNo)
            Call calKankaku(tarNo)
        Next

        ' Runs after the loop, because ranking needs anaSisuuLast for every runner.
        Call calSirusi()

    End Sub

    ''' <summary>
    ''' Stores the gap in days between history entries lngCount and lngCount + 1. The gap is
    ''' positive when entry lngCount + 1 is the earlier race. The loop ends at lngMaxRireki - 1
    ''' because it reads the next entry.
    ''' </summary>
    Private Sub calKankaku(ByVal tarNo As Integer)

        Dim lngCount As Integer

        For lngCount = 1 To lngMaxRireki - 1

            If U_sisuu(tarNo, lngCount) <> 0 And U_sisuu(tarNo, lngCount + 1) <> 0 Then
                U_kankaku(tarNo, lngCount) = DateDiff(DateInterval.Day, U_date(tarNo, lngCount + 1), U_date(tarNo, lngCount))
            Else
                ' 1000 is the marker used when either race has no index, so no gap can be taken.
                U_kankaku(tarNo, lngCount) = 1000
            End If

        Next
    End Sub
    ''' <summary>
    ''' Weight change between a race and the next history entry. For example, 480 and 472 give 8. If
    ''' either weight is 0 the marker 1000 is stored instead.
    ''' </summary>
    Private Sub calTaizyuZougen(ByVal tarNo As Integer)

        Dim lngCount As Integer
        For lngCount = 1 To lngMaxRireki - 1

            If U_taizyu(tarNo, lngCount) <> 0 And U_taizyu(tarNo, lngCount + 1) <> 0 Then
                U_zougen(tarNo, lngCount) = U_taizyu(tarNo, lngCount) - U_taizyu(tarNo, lngCount + 1)
            Else
                U_zougen(tarNo, lngCount) = 1000
            End If

        Next


    End Sub


    ''' <summary>
    ''' Labels each past race with one of four running styles from its average passing position. It
    ''' then picks the dominant style into slot 0, preferring top-two finishes, and builds
    ''' senkoSisuu as a style-weighted average index over the last 13 months.
    ''' </summary>
    Private Sub calKyakusitu(ByVal tarNo As Integer)

        On Error GoTo ErrorHandler

        ' With booKanri set, error trapping is turned off so that faults surface instead of
        ' showing the message box.
        If booKanri = True Then On Error GoTo 0


        Dim Nige As Integer
        Dim Sen As Integer
        Dim Sasi As Integer
        Dim Oi As Integer
        Dim Nige2 As Integer
        Dim Sen2 As Integer
        Dim Sasi2 As Integer
        Dim Oi2 As Integer
        Dim cnt As Integer
        Dim tuka As Integer
        Dim tukaAve As Single
        Dim hasuu As Integer  '決定用の数
        Dim Count As Integer



        For Count = 1 To lngMaxRireki

            ' Only entries with a venue are labelled. Entries without one keep whatever label they
            ' had before.
            If U_zyo(tarNo, Count) <> "" Then
                cnt = 0
                tuka = 0
                Dim Count2 As Integer
                Count2 = 1
                ' Runs for passing points 1 and 2. Zero or negative positions are skipped, and
                ' after the last pass the label reflects the mean of the recorded positions.
                Do

                    If U_tuka(tarNo, Count2, Count) > 0 Then '通過の記録があれば
                        tuka = tuka + U_tuka(tarNo, Count2, Count)
                        cnt = cnt + 1
                    End If

                    If cnt > 0 Then
                        tukaAve = tuka / cnt

                        ' Thresholds scale with the current field size. For R_tousuu = 14, (14 -
                        ' 2) / 4 = 3, so the cut-offs are 6.6 and 11.1: a mean below 2 gets the
                        ' first label, below 6.6 the second, below 11.1 the third, and anything
                        ' else the fourth.
                        Select Case tukaAve
                            Case Is < 2
                                U_kyakusitu(tarNo, Count) = "逃"
                            Case Is < (R_tousuu - 2) / 4 * 2.2
                                U_kyakusitu(tarNo, Count) = "先"
                            Case Is < (R_tousuu - 2) / 4 * 3.7
                                U_kyakusitu(tarNo, Count) = "差"
                            Case Else
                                U_kyakusitu(tarNo, Count) = "追"
                        End Select

                    End If
                    Count2 = Count2 + 1
                Loop Until Count2 > 2

            End If
        Next

        For Count = 1 To lngMaxRireki
            ' Counts styles only for races later than 13 months before R_date. The second set of
            ' counters takes only finishes below 3, that is first or second.
            If U_zyo(tarNo, Count) <> "" And R_date.AddMonths(-13) < U_date(tarNo, Count) Then
                '指定月以降の競走のみ
                Select Case U_kyakusitu(tarNo, Count)
                    Case "逃"
                        Nige = Nige + 1
                    Case "先"
                        Sen = Sen + 1
                    Case "差"
                        Sasi = Sasi + 1
                    Case "追"
                        Oi = Oi + 1
                    Case Else
                        'なにもしない
                End Select

                If U_cyaku(tarNo, Count) < 3 Then
                    Select Case U_kyakusitu(tarNo, Count)
                        Case "逃"
                            Nige2 = Nige2 + 1
                        Case "先"
                            Sen2 = Sen2 + 1
                        Case "差"
                            Sasi2 = Sasi2 + 1
                        Case "追"
                            Oi2 = Oi2 + 1
                        Case Else
                            'なにもしない
                    End Select
                End If

            End If
        Next


        ' The top-two counts decide only when there are at least three of them; otherwise all
        ' counts decide. Every test uses >=, so ties go to the earlier label in the order listed.
        If Nige2 + Sen2 + Sasi2 + Oi2 > 2 Then
            If Nige2 >= Sen2 And Nige2 >= Sasi2 And Nige2 >= Oi2 Then
                U_kyakusitu(tarNo, 0) = "逃"
            ElseIf Sen2 >= Nige2 And Sen2 >= Sasi2 And Sen2 >= Oi2 Then
                U_kyakusitu(tarNo, 0) = "先"
            ElseIf Sasi2 >= Nige2 And Sasi2 >= Sen2 And Sasi2 >= Oi2 Then
                U_kyakusitu(tarNo, 0) = "差"
            ElseIf Oi2 >= Nige2 And Oi2 >= Sen2 And Oi2 >= Sasi2 Then
                U_kyakusitu(tarNo, 0) = "追"
            End If
        Else
            If Nige >= Sen And Nige >= Sasi And Nige >= Oi Then
                U_kyakusitu(tarNo, 0) = "逃"
            ElseIf Sen >= Nige And Sen >= Sasi And Sen >= Oi Then
                U_kyakusitu(tarNo, 0) = "先"
            ElseIf Sasi >= Nige And Sasi >= Sen And Sasi >= Oi Then
                U_kyakusitu(tarNo, 0) = "差"
            ElseIf Oi >= Nige And Oi >= Sen And Oi >= Sasi Then
                U_kyakusitu(tarNo, 0) = "追"
            End If
        End If

        '選考指数の選択理由を入れる
        cnt = 0
        For Count = 1 To lngMaxRireki
            ' Each race adds its index scaled by style: the full index for the first label, 3/4,
            ' 1/2 and 1/4 for the others. For example, 80 with the first label and 60 with the
            ' third give (80 + 30) / 2 = 55. The sum starts from the existing senkoSisuu value.
            If U_kyakusitu(tarNo, Count) <> "" And R_date.AddMonths(-13) < U_date(tarNo, Count) Then
                '指定月以降の競走のみ
                cnt = cnt + 1
                Select Case U_kyakusitu(tarNo, Count)
                    Case "逃"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, Count) / 4 * 4
                    Case "先"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, Count) / 4 * 3
                    Case "差"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, Count) / 4 * 2
                    Case "追"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, Count) / 4 * 1
                    Case Else
                        'なにもしない
                End Select
            End If

        Next

        ' With no labelled race in the window, both senkoSisuu and the slot-0 style are cleared.
        ' This also undoes the default label that an all-zero tie gives above.
        If cnt > 0 Then
            senkoSisuu(tarNo) = senkoSisuu(tarNo) / cnt
        Else
            senkoSisuu(tarNo) = 0
            U_kyakusitu(tarNo, 0) = ""
        End If
        Exit Sub

ErrorHandler:

        ' After the message the routine exits, so results written before the fault remain.
        On Error GoTo 0
        MsgBox("Error-calKyakusitu")

    End Sub

    ''' <summary>
    ''' Loads T_Waku once. Then, for each of the three draw groups, it filters the rows for the
    ''' current venue, distance and group with W_sibaD = 0, takes the rate, and clamps it to 0.9 to
    ''' 1.1.
    ''' </summary>
    Private Sub readWakuRitu()

        '枠の連対率
        Dim cnDB As OleDbConnection
        Dim daDB As OleDbDataAdapter
        Dim dsDB As DataSet
        Dim dvDB As DataView
        Dim SQL As String

        Dim drCur As DataRow

        'DBオープン--------------------------------------------------
        cnDB = New OleDbConnection _
        ("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & F_appPath() & "\narbase.dat;" _
      & "Persist Security Info=True;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

        'ReadOnlyである必要あり
        SQL = "SELECT * FROM T_Waku"
        daDB = New OleDbDataAdapter(SQL, cnDB)

        dsDB = New DataSet("dsAve")
        ' Fill opens the connection itself and closes it again when it was closed on entry.
        daDB.Fill(dsDB, "dsAve")

        Dim cnt As Integer


        For cnt = 0 To 2

            ' A DataView row filter uses quoted string literals, so single quotes in the venue
            ' name are doubled. Distance and group are inserted as plain numbers.
            SQL = "W_zyo = '" & Replace(R_zyo, "'", "''") & "' AND W_kyori = " & R_kyori & _
                  " AND W_waku = " & cnt & " AND W_sibaD = 0"

            dvDB = New DataView(dsDB.Tables("dsAve"), SQL, _
                                "", DataViewRowState.CurrentRows)
            If dvDB.Count > 0 Then
                ' The rate is read by column position, the fourth column, so it depends on the
                ' column order of T_Waku. Only the first matching row is used.
                wakuRitu(cnt) = dvDB.Item(0).Item(3)

            Else
                ' 1 is the neutral rate when no row matches.
                wakuRitu(cnt) = 1
            End If

            ' Clamps the rate: 1.15 becomes 1.1, 0.85 becomes 0.9, and values in between are kept.
            Select Case wakuRitu(cnt)


                Case Is > 1.1
                    wakuRitu(cnt) = 1.1

                Case Is < 0.9
                    wakuRitu(cnt) = 0.9
                Case Else
                    wakuRitu(cnt) = wakuRitu(cnt)
            End Select

        Next


        cnDB.Close()


    End Sub

    ''' <summary>
    ''' Builds U_sisuu02 for races before R_date that have both indices. When the second index is
    ''' higher, the result is 30/70 weighted toward it: 60 and 80 give 18 + 56 = 74. Otherwise the
    ''' raw index is kept. Entries that fail the test keep their previous U_sisuu02.
    ''' </summary>
    Private Sub calSisuu02(ByVal tarNo As Integer)

        '指数の補正

        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数

        For Count = 1 To lngMaxRireki
            If U_sisuu(tarNo, Count) <> 0 And U_sisuu3f(tarNo, Count) <> 0 And U_date(tarNo, Count) < R_date Then
                If U_sisuu3f(tarNo, Count) > U_sisuu(tarNo, Count) Then
                    U_sisuu02(tarNo, Count) = U_sisuu(tarNo, Count) * 0.3 + U_sisuu3f(tarNo, Count) * 0.7
                Else
                    U_sisuu02(tarNo, Count) = U_sisuu(tarNo, Count)
                End If

            End If
        Next

        If cnt > 0 Then
            spAve(tarNo, 0) = total / cnt
            spAve(tarNo, 1) = cnt
        End If

    End Sub

    ''' <summary>
    ''' Mean U_sisuu02 over races within tarKikan days before R_date that have a nonzero raw index.
    ''' Slot 0 holds the mean and slot 1 the count. With no such race, spAve keeps its previous
    ''' values.
    ''' </summary>
    Private Sub calSpAve(ByVal tarNo As Integer)

        '前走平均スピード指数の算定
        '単純平均の指針　（当面）

        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数

        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarKikan _
                And U_sisuu(tarNo, Count) <> 0 And U_date(tarNo, Count) < R_date Then
                cnt = cnt + 1
                total = total + U_sisuu02(tarNo, Count)


            End If
        Next

        If cnt > 0 Then
            spAve(tarNo, 0) = total / cnt
            spAve(tarNo, 1) = cnt
        End If

    End Sub

    ''' <summary>
    ''' Same as calSpAve but over the 90-day window, storing into kinSpAve.
    ''' </summary>
    Private Sub calKinSpAve(ByVal tarNo As Integer)

        '前走平均スピード指数の算定
        '単純平均の指針　（当面）

        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数

        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarSortKikan _
                And U_sisuu(tarNo, Count) <> 0 And U_date(tarNo, Count) < R_date Then
                cnt = cnt + 1
                total = total + U_sisuu02(tarNo, Count)

            End If
        Next

        If cnt > 0 Then
            kinSpAve(tarNo, 0) = total / cnt
            kinSpAve(tarNo, 1) = cnt
        End If

    End Sub


    ''' <summary>
    ''' Like calSpAve, but drops weak runs whose raw index is not above spAve - miniSisuu. For
    ''' example, with spAve at 70, a raw 35 is left out. This keeps single bad races from pulling
    ''' the average down.
    ''' </summary>
    Private Sub calSpAve02(ByVal tarNo As Integer)

        '前走平均スピード指数の算定
        '単純平均の指針　（当面）

        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数

        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarKikan _
                And U_sisuu(tarNo, Count) <> 0 And U_date(tarNo, Count) < R_date _
                And U_sisuu(tarNo, Count) > spAve(tarNo, 0) - miniSisuu Then
                cnt = cnt + 1
                total = total + U_sisuu02(tarNo, Count)

            End If
        Next

        If cnt > 0 Then
            spAve02(tarNo, 0) = total / cnt
            spAve02(tarNo, 1) = cnt
        End If

    End Sub

    ''' <summary>
    ''' Recent counterpart of calSpAve02, filtered against kinSpAve.
    ''' </summary>
    Private Sub calKinSpAve02(ByVal tarNo As Integer)

        '前走平均スピード指数の算定
        '単純平均の指針　（当面）

        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数

        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarSortKikan _
                And U_sisuu(tarNo, Count) <> 0 And U_date(tarNo, Count) < R_date _
                And U_sisuu(tarNo, Count) > kinSpAve(tarNo, 0) - miniSisuu Then
                cnt = cnt + 1
                total = total + U_sisuu02(tarNo, Count)

            End If
        Next

        If cnt > 0 Then
            kinSpAve02(tarNo, 0) = total / cnt
            kinSpAve02(tarNo, 1) = cnt
        End If

    End Sub

    ''' <summary>
    ''' Best adjusted index within tarKikan. spMax is written only when some race raised the peak;
    ''' otherwise the earlier values remain.
    ''' </summary>
    Private Sub calSpMax(ByVal tarNo As Integer)

        'ただの最高

        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数

        ' The comparison and the stored maximum both use U_sisuu02. cnt counts how often
        ' the maximum rose, not how many races matched. Since total starts at 0, only positive
        ' indices count.
        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarKikan _
                And U_sisuu(tarNo, Count) <> 0 And U_date(tarNo, Count) < R_date Then
                '最高記録を検索する
                If U_sisuu02(tarNo, Count) > total Then
                    'いつもの今日の指数よりも高ければ
                    cnt = cnt + 1
                    total = U_sisuu02(tarNo, Count)
                End If
            End If
        Next

        If cnt > 0 Then
            spMax(tarNo, 0) = total
            spMax(tarNo, 1) = cnt
        End If

    End Sub


    ''' <summary>
    ''' Peak limited to races at the same distance and on the same surface as today, where slot 0
    ''' holds the current race. The test compares the raw U_sisuu with total, while total is given
    ''' the U_sisuu02 value.
    ''' </summary>
    Private Sub calSpMax02(ByVal tarNo As Integer)

        '条件はある平均に合わせている・・・それを評価

        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数

        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarKikan _
                And U_sisuu(tarNo, Count) <> 0 And U_kyori(tarNo, 0) = U_kyori(tarNo, Count) _
                And U_siba(tarNo, 0) = U_siba(tarNo, Count) And U_date(tarNo, Count) < R_date Then
                '最高記録を検索する
                If U_sisuu(tarNo, Count) > total Then
                    'いつもの今日の指数よりも高ければ
                    cnt = cnt + 1
                    total = U_sisuu02(tarNo, Count)
                End If
            End If
        Next

        If cnt > 0 Then
            spMax02(tarNo, 0) = total
            spMax02(tarNo, 1) = cnt
        End If

    End Sub

    ''' <summary>
    ''' Picks the strongest of three peaks within tarMidleKikan. The first is same venue, distance
    ''' and surface at full value. The second is distance within 200 m on the same surface, times
    ''' 0.93. The third is any distance on the same surface, times 0.85. For example, peaks of 80,
    ''' 90 and 95 give 80, 83.7 and 80.75, so 83.7 is kept.
    ''' </summary>
    Private Sub calSpMax03(ByVal tarNo As Integer)

        '驚愕実績・・・今回は場×距離 マイナー要素はほとんど無視　
        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数

        Dim zyoKyori(1) As Single
        Dim Kyori(1) As Single
        Dim Ame(1) As Single


        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarMidleKikan _
                And U_sisuu(tarNo, Count) <> 0 And U_zyo(tarNo, 0) = U_zyo(tarNo, Count) _
                And U_kyori(tarNo, 0) = U_kyori(tarNo, Count) _
                And U_siba(tarNo, 0) = U_siba(tarNo, Count) And U_date(tarNo, Count) < R_date Then
                '最高記録を検索する
                If U_sisuu(tarNo, Count) > total Then
                    'いつもの今日の指数よりも高ければ
                    cnt = cnt + 1
                    total = U_sisuu02(tarNo, Count)
                End If
            End If
        Next

        If cnt > 0 Then
            zyoKyori(0) = total
            zyoKyori(1) = cnt
        End If

        ' The totals are reset so that each candidate search starts from zero.
        cnt = 0
        total = 0

        For Count = 1 To lngMaxRireki
            ' The distance test accepts past races within 200 m either way. For a 1600 m race
            ' today, races from 1400 to 1800 m qualify.
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarMidleKikan _
                And U_sisuu(tarNo, Count) <> 0 _
                And U_kyori(tarNo, 0) >= U_kyori(tarNo, Count) - 200 And U_kyori(tarNo, 0) <= U_kyori(tarNo, Count) + 200 _
                And U_siba(tarNo, 0) = U_siba(tarNo, Count) And U_date(tarNo, Count) < R_date Then
                '最高記録を検索する
                If U_sisuu(tarNo, Count) > total Then
                    'いつもの今日の指数よりも高ければ
                    cnt = cnt + 1
                    total = U_sisuu02(tarNo, Count)
                End If
            End If
        Next

        If cnt > 0 Then
            Kyori(0) = total * 0.93 '少し控えめに
            Kyori(1) = cnt
        End If

        cnt = 0
        total = 0
        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarMidleKikan _
                And U_sisuu(tarNo, Count) <> 0 _
                And U_siba(tarNo, 0) = U_siba(tarNo, Count) And U_date(tarNo, Count) < R_date Then
                '最高記録を検索する
                If U_sisuu(tarNo, Count) > total Then
                    'いつもの今日の指数よりも高ければ
                    cnt = cnt + 1
                    total = U_sisuu02(tarNo, Count)
                End If
            End If
        Next

        If cnt > 0 Then
            Ame(0) = total * 0.85
            Ame(1) = cnt
        End If

        'どの指数かを決める
        spMax03(tarNo, 0) = 0
        ' On a tie the distance candidate wins. If every candidate stayed 0, spMax03 ends at 0,
        ' which calanaSisuuLast treats as absent.
        If zyoKyori(0) > Kyori(0) Then
            spMax03(tarNo, 0) = zyoKyori(0)
            spMax03(tarNo, 1) = zyoKyori(1)
        Else
            spMax03(tarNo, 0) = Kyori(0)
            spMax03(tarNo, 1) = Kyori(1)
        End If

        If Ame(0) > spMax03(tarNo, 0) Then
            spMax03(tarNo, 0) = Ame(0)
            spMax03(tarNo, 1) = Ame(1)
        End If

    End Sub

    ''' <summary>
    ''' Distance aptitude in slot 1: the mean U_sisuu02 at the same distance and surface, divided by
    ''' spAve02. With fewer than 5 races the deviation shrinks toward 1, so a ratio of 1.1 over 2
    ''' races becomes 0.1 * 2 / 5 + 1 = 1.04. With no race the ratio is 1.
    ''' </summary>
    Private Sub TekiseiKyori(ByVal tarNo As Integer)

        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数

        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarKikan _
                And U_sisuu(tarNo, Count) <> 0 _
                And U_sisuu(tarNo, Count) > spAve(tarNo, 0) - miniSisuu _
                And U_kyori(tarNo, 0) = U_kyori(tarNo, Count) _
                And U_siba(tarNo, 0) = U_siba(tarNo, Count) And U_date(tarNo, Count) < R_date Then
                '同距離のもの
                cnt = cnt + 1
                total = total + U_sisuu02(tarNo, Count)
            End If
        Next

        If cnt > 0 Then
            Tekisei(tarNo, 1) = total / cnt / spAve02(tarNo, 0)

            If cnt < 5 Then
                '５以下の場合には迷い
                Tekisei(tarNo, 1) = (Tekisei(tarNo, 1) - 1) * cnt / 5 + 1
            End If
        Else
            Tekisei(tarNo, 1) = 1
        End If

    End Sub

    ''' <summary>
    ''' Venue aptitude in slot 2, built the same way as TekiseiKyori but matching U_zyo instead of
    ''' distance.
    ''' </summary>
    Private Sub TekiseiZyo(ByVal tarNo As Integer)

        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数

        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarKikan _
                And U_sisuu(tarNo, Count) <> 0 _
                And U_sisuu(tarNo, Count) > spAve(tarNo, 0) - miniSisuu _
                And U_zyo(tarNo, 0) = U_zyo(tarNo, Count) _
                And U_siba(tarNo, 0) = U_siba(tarNo, Count) And U_date(tarNo, Count) < R_date Then
                '同場のもの
                cnt = cnt + 1
                total = total + U_sisuu02(tarNo, Count)
            End If
        Next

        If cnt > 0 Then
            Tekisei(tarNo, 2) = total / cnt / spAve02(tarNo, 0)
            If cnt < 5 Then
                '５以下の場合には迷い
                Tekisei(tarNo, 2) = (Tekisei(tarNo, 2) - 1) * cnt / 5 + 1
            End If

        Else
            Tekisei(tarNo, 2) = 1
        End If

    End Sub

    ''' <summary>
    ''' Draw aptitude in slot 3, taken from the group rate that readWakuRitu loaded. A draw outside
    ''' 1 to 8 leaves cnt1 at 0 and so gets the group-0 rate.
    ''' </summary>
    Private Sub TekiseiWaku(ByVal tarNo As Integer)

        Dim cnt As Integer
        Dim cnt1 As Integer
        Dim tim As Single

        Select Case U_waku(tarNo, 0)
            Case 1, 2, 3
                cnt1 = 0
            Case 4, 5, 6
                cnt1 = 1
            Case 7, 8
                cnt1 = 2
        End Select

        '確立されたものを使用する
        Tekisei(tarNo, 3) = wakuRitu(cnt1)
        Exit Sub


    End Sub

    ''' <summary>
    ''' History-based draw aptitude: the same-draw mean over spAve02, shrunk toward 1 below 5 races,
    ''' and written to slot 3.
    ''' </summary>
    Private Sub kyuuTekiseiWaku(ByVal tarNo As Integer)

        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数

        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarKikan _
                And U_sisuu(tarNo, Count) <> 0 _
                And U_sisuu(tarNo, Count) > spAve(tarNo, 0) - miniSisuu _
                And U_waku(tarNo, 0) = U_waku(tarNo, Count) _
                And U_siba(tarNo, 0) = U_siba(tarNo, Count) And U_date(tarNo, Count) < R_date Then
                '同枠のもの
                cnt = cnt + 1
                total = total + U_sisuu02(tarNo, Count)
            End If
        Next

        If cnt > 0 Then
            Tekisei(tarNo, 3) = total / cnt / spAve02(tarNo, 0)
            If cnt < 5 Then
                '５以下の場合には迷い
                Tekisei(tarNo, 3) = (Tekisei(tarNo, 3) - 1) * cnt / 5 + 1
            End If
        Else

            Tekisei(tarNo, 3) = 1
        End If

    End Sub

    ''' <summary>
    ''' Track-condition aptitude in slot 4, matching U_baba on the same surface. It uses the same
    ''' shrink toward 1 below 5 races.
    ''' </summary>
    Private Sub TekiseiBaba(ByVal tarNo As Integer)

        Dim Count As Integer
        Dim cnt As Integer
        Dim total As Single  '決定用の数


        For Count = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, Count), R_date) < tarKikan _
                And U_sisuu(tarNo, Count) <> 0 _
                And U_sisuu(tarNo, Count) > spAve(tarNo, 0) - miniSisuu _
                And U_baba(tarNo, 0) = U_baba(tarNo, Count) _
                And U_siba(tarNo, 0) = U_siba(tarNo, Count) And U_date(tarNo, Count) < R_date Then
                '同馬場のもの
                cnt = cnt + 1
                total = total + U_sisuu02(tarNo, Count)
            End If
        Next

        If cnt > 0 Then
            Tekisei(tarNo, 4) = total / cnt / spAve02(tarNo, 0)
            If cnt < 5 Then
                '５以下の場合には迷い
                Tekisei(tarNo, 4) = (Tekisei(tarNo, 4) - 1) * cnt / 5 + 1
            End If

        Else
            Tekisei(tarNo, 4) = 1
        End If

    End Sub


    ''' <summary>
    ''' Recent-form ratio in slot 5: kinSpAve02 over spAve02, shrunk toward 1 by the recent race
    ''' count stored in kinSpAve02(tarNo, 1).
    ''' </summary>
    Private Sub TekiseiKinsou(ByVal tarNo As Integer)


        '近走は特殊には算定せず簡易

        If kinSpAve02(tarNo, 1) > 0 Then
            Tekisei(tarNo, 5) = kinSpAve02(tarNo, 0) / spAve02(tarNo, 0)

            If kinSpAve02(tarNo, 1) < 5 Then
                '５以下の場合には迷い
                Tekisei(tarNo, 5) = (Tekisei(tarNo, 5) - 1) * kinSpAve02(tarNo, 1) / 5 + 1
            End If

        Else
            Tekisei(tarNo, 5) = 1
        End If

    End Sub

    Private Sub TekiseiWaku2(ByVal tarNo As Integer)


    End Sub

    ''' <summary>
    ''' Starts from spAve02 and multiplies by each aptitude, scaled by its weight. The result is
    ''' capped at spMax, adjusted by rest time, and blended with spMax03.
    ''' </summary>
    Private Sub calanaSisuuLast(ByVal tarNo As Integer)
        'ここはすべて成績による
        'とにかく最後は平均を出すためのもの

        Dim total As Single = 0
        Dim Count As Integer

        '重み　固定のため変更すること　琴五色旧数式
        tekiseiOmomi(1) = 1
        tekiseiOmomi(2) = 0.4
        tekiseiOmomi(3) = 1
        tekiseiOmomi(4) = 0.4
        tekiseiOmomi(5) = 0.9

        anaSisuuLast(tarNo) = spAve02(tarNo, 0)


        For Count = 1 To 5
            ' Each factor is (ratio - 1) * weight + 1. For example, a venue ratio of 1.1 at weight
            ' 0.4 gives 1.04. A weight of 1 applies the ratio in full, and a ratio of 1 has no
            ' effect.
            anaSisuuLast(tarNo) = anaSisuuLast(tarNo) * ((Tekisei(tarNo, Count) - 1) * tekiseiOmomi(Count) + 1)
        Next

        ' The estimate may not exceed the runner's best recent adjusted index.
        If anaSisuuLast(tarNo) > spMax(tarNo, 0) Then
            anaSisuuLast(tarNo) = spMax(tarNo, 0)
        End If

        Dim zougenRitu As Single

        ' Uses the days since history entry 1. The cases are tested in order, so above 180 days
        ' gives 0.75, 91-180 gives 0.8, 51-90 gives 0.9, under 9 days gives 0.9, and anything else
        ' gives 1.
        Select Case DateDiff(DateInterval.Day, U_date(tarNo, 1), R_date)

            Case Is > 180
                zougenRitu = 0.75
            Case Is > 90
                zougenRitu = 0.8
            Case Is > 50
                zougenRitu = 0.9
            Case Is < 9
                zougenRitu = 0.9
            Case Else
                zougenRitu = 1
        End Select

        anaSisuuLast(tarNo) = anaSisuuLast(tarNo) * zougenRitu

        '驚愕実績・・こちらは甘め
        If spMax03(tarNo, 0) <> 0 Then
            If R_zyo02 = "南関" Then
                anaSisuuLast(tarNo) = anaSisuuLast(tarNo) * 0.8 + spMax03(tarNo, 0) * 0.2
            Else
                anaSisuuLast(tarNo) = anaSisuuLast(tarNo) * 0.6 + spMax03(tarNo, 0) * 0.4
            End If
        End If

    End Sub

    ''' <summary>
    ''' Ranks runners by anaSisuuLast into Zyuni rows 1 to 7. It then swaps close pairs where the
    ''' lower runner has the better head-to-head record, and writes marks for rows 1 to 5 into
    ''' sirusi.
    ''' </summary>
    Public Sub calSirusi()

        '◎、○、▲、△を決定する

        '前提条件としてzuniは決定されている
        On Error GoTo ErrorHandler

        If booKanri = True Then On Error GoTo 0

        Dim Count As Long
        Dim shinKengaiRitu As Single

        'まず一旦クリア
        For Count = 0 To 7
            Zyuni(Count, 0) = 0 '決定した馬の馬番（窪地の場合には0）
            Zyuni(Count, 1) = -100 '決定した馬の指数（窪地の場合にはマイナス）
        Next

        For U_no = 1 To 16
            ' Only named runners with a nonzero estimate are placed. Every comparison is strict,
            ' so on equal scores the lower runner number stays ahead.
            If U_name(U_no) <> "" And anaSisuuLast(U_no) <> 0 Then

                '平均指数であればそれを利用する
                '各番号の指数をとらえて何位と比較すればよいか決定する
                'Zyuni(h)を上から比較していく

                Select Case anaSisuuLast(U_no)

                    Case Is > Zyuni(1, 1)

                        ' Shifts rows down from 6 to make room; whatever was in row 7 drops out.
                        For Count = 6 To 1 Step -1
                            Zyuni(Count + 1, 0) = Zyuni(Count, 0)
                            Zyuni(Count + 1, 1) = Zyuni(Count, 1)
                        Next
                        Zyuni(1, 0) = U_no
                        Zyuni(1, 1) = anaSisuuLast(U_no)

                    Case Is > Zyuni(2, 1)

                        For Count = 6 To 2 Step -1
                            Zyuni(Count + 1, 0) = Zyuni(Count, 0)
                            Zyuni(Count + 1, 1) = Zyuni(Count, 1)
                        Next
                        Zyuni(2, 0) = U_no
                        Zyuni(2, 1) = anaSisuuLast(U_no)

                    Case Is > Zyuni(3, 1)

                        For Count = 6 To 3 Step -1
                            Zyuni(Count + 1, 0) = Zyuni(Count, 0)
                            Zyuni(Count + 1, 1) = Zyuni(Count, 1)
                        Next
                        Zyuni(3, 0) = U_no
                        Zyuni(3, 1) = anaSisuuLast(U_no)

                    Case Is > Zyuni(4, 1)

                        For Count = 6 To 4 Step -1
                            Zyuni(Count + 1, 0) = Zyuni(Count, 0)
                            Zyuni(Count + 1, 1) = Zyuni(Count, 1)
                        Next
                        Zyuni(4, 0) = U_no
                        Zyuni(4, 1) = anaSisuuLast(U_no)

                    Case Is > Zyuni(5, 1)

                        For Count = 6 To 5 Step -1
                            Zyuni(Count + 1, 0) = Zyuni(Count, 0)
                            Zyuni(Count + 1, 1) = Zyuni(Count, 1)
                        Next
                        Zyuni(5, 0) = U_no
                        Zyuni(5, 1) = anaSisuuLast(U_no)


                    Case Is > Zyuni(6, 1)

                        For Count = 6 To 6 Step -1
                            Zyuni(Count + 1, 0) = Zyuni(Count, 0)
                            Zyuni(Count + 1, 1) = Zyuni(Count, 1)
                        Next
                        Zyuni(6, 0) = U_no
                        Zyuni(6, 1) = anaSisuuLast(U_no)

                    Case Is > Zyuni(7, 1)

                        Zyuni(7, 0) = U_no
                        Zyuni(7, 1) = anaSisuuLast(U_no)

                    Case Else
                End Select
            End If
        Next

        '新しい順位を決定する　Zyuni(n)を再設定する
        ' 既に決定している順位において、逆転するペアがある場合の処理

        'まず確定した部分のうち連では抜けられない集合を調べる


        Dim NewZyuni(18) As Integer


        ' NewZyuni is a snapshot of the row order, so that each pair check and swap reads
        ' positions from before the swap.
        For Count = 1 To 7
            NewZyuni(Count) = Zyuni(Count, 0)
        Next


        Dim shinKengai As Single
        Dim covi As Integer = 0

        '連では抜けられない集合を調べる
        Count = 1
        Do

            ' anaTaisen slot 1 counts races where the first runner finished behind, and slot 0
            ' races where it finished ahead. shinKengai is therefore losses minus wins for the
            ' higher-ranked runner against the next one.
            shinKengai = anaTaisen(NewZyuni(Count), NewZyuni(Count + 1), 1) - anaTaisen(NewZyuni(Count), NewZyuni(Count + 1), 0)
            Select Case shinKengai
                Case Is < 1
                    shinKengaiRitu = 0
                Case 1
                    shinKengaiRitu = 1.05
                Case 2
                    shinKengaiRitu = 1.09
                Case Is > 2
                    shinKengaiRitu = 1.13
            End Select

            Dim hosei As Integer = 0
            If shinKengaiRitu > 0 Then
                ' The pair is swapped when the higher score is below the lower score times the
                ' ratio. For example, 3 losses and 1 win give a ratio of 1.09, and 75 * 1.09 =
                ' 81.75 exceeds 80, so a runner on 80 drops below the runner on 75.
                If anaSisuuLast(NewZyuni(Count)) < anaSisuuLast(NewZyuni(Count + 1)) * shinKengaiRitu Then
                    hosei = 1
                End If
            End If

            ' The runner two rows down is tested with smaller ratios. If it qualifies, hosei
            ' becomes 2 and replaces any swap with the next row.
            shinKengai = anaTaisen(NewZyuni(Count), NewZyuni(Count + 2), 1) - anaTaisen(NewZyuni(Count), NewZyuni(Count + 2), 0)
            Select Case shinKengai
                Case Is < 1
                    shinKengaiRitu = 0
                Case 1
                    shinKengaiRitu = 1.03
                Case 2
                    shinKengaiRitu = 1.05
                Case Is > 2
                    shinKengaiRitu = 1.09
            End Select


            If shinKengaiRitu > 0 Then
                If anaSisuuLast(NewZyuni(Count)) < anaSisuuLast(NewZyuni(Count + 2)) * shinKengaiRitu Then
                    hosei = 2
                End If
            End If

            If hosei > 0 Then
                '処理
                '　入れ替え
                Zyuni(Count, 0) = NewZyuni(Count + hosei)
                Zyuni(Count + hosei, 0) = NewZyuni(Count)

                '　Newに再び移す
                For Count2 As Integer = 1 To 7
                    NewZyuni(Count2) = Zyuni(Count2, 0)
                Next

                '　countは元の値に
                If Count > 1 Then
                    ' Subtracting 2 and then adding 1 at the end of the loop re-checks the row
                    ' above, because a swap can create a new reversed pair there. Row 1 simply
                    ' moves on.
                    Count = Count - 2
                Else
                End If

            End If

            ' Swaps can undo each other, so the loop is capped at 51 passes.
            covi = covi + 1
            If covi > 50 Then Exit Do
            Count = Count + 1
        Loop Until Count > 5

        ' Rows with no runner get no mark. Marks from earlier runs are not cleared here.
        For Count = 1 To 5
            If Zyuni(Count, 0) > 0 Then
                'Zyuni(Count, 0)の記号を決定する

                Select Case Count
                    Case 1
                        sirusi(Zyuni(Count, 0)) = "◎"
                    Case 2
                        sirusi(Zyuni(Count, 0)) = "○"
                    Case 3
                        sirusi(Zyuni(Count, 0)) = "▲"
                    Case 4
                        sirusi(Zyuni(Count, 0)) = "△"
                    Case Else

                        ' The fifth mark is given only when runner slot 11 has a name.
                        If U_name(11) <> "" Then
                            sirusi(Zyuni(Count, 0)) = "×"
                        End If

                End Select


            End If
        Next

        On Error GoTo 0
        Exit Sub

ErrorHandler:

        On Error GoTo 0
        MsgBox("指数の判定エラー(err-CB09)")

    End Sub

    ''' <summary>
    ''' Sets lngOrigin from how many recent indices across the whole field are very high or very
    ''' low, and shows 50 + lngOrigin in ComboBox4. The counters add up over all runners, not per
    ''' runner.
    ''' </summary>
    Public Sub cal_lngOriginNew()

        'lngMaxRirekiは既に決定されている

        On Error GoTo ErrorHandler

        If booKanri = True Then On Error GoTo 0

        Dim plus As Long
        Dim minus As Long
        Dim plusMidle As Long
        Dim minusMidle As Long
        Dim cnt As Long
        Dim Count As Integer

        lngOrigin = 0
        '個別に状況を判断する
        For U_no = 1 To R_tousuu

            For Count = 1 To lngMaxRireki
                ' A race counts when it has an index and falls within the last tarKikan days.
                If U_sisuu(U_no, Count) <> 0 And U_date(U_no, Count) > R_date.AddDays(tarKikan * -1) Then
                    cnt = cnt + 1

                    Select Case U_sisuu(U_no, Count)
                        Case Is > 100
                            plus = plus + 1
                        Case Is < 0
                            minus = minus + 1
                    End Select

                    Select Case U_sisuu(U_no, Count)
                        Case Is > 70
                            plusMidle = plusMidle + 1
                        Case Is < -30
                            minusMidle = minusMidle + 1
                    End Select

                End If
            Next
        Next

        If cnt > 0 Then
            ' Tested in order. More than four indices above 100 gives 30. Otherwise, more than
            ' four below 0 gives 0 if more than one is above 70, -50 if more than two are below
            ' -30, and -30 in any other case.
            If plus > 4 Then
                lngOrigin = 30
                frm00Main.ComboBox4.Text = Format((50 + lngOrigin), "#0")
                Exit Sub
            ElseIf minus > 4 Then

                If plusMidle > 1 Then
                    lngOrigin = 0
                    frm00Main.ComboBox4.Text = Format((50 + lngOrigin), "#0")
                    Exit Sub
                ElseIf minusMidle > 2 Then
                    lngOrigin = -50
                    frm00Main.ComboBox4.Text = Format((50 + lngOrigin), "#0")
                    Exit Sub
                Else
                    lngOrigin = -30
                    frm00Main.ComboBox4.Text = Format((50 + lngOrigin), "#0")
                    Exit Sub
                End If

            End If
        Else
            lngOrigin = 0
            frm00Main.ComboBox4.Text = Format((50 + lngOrigin), "#0")
        End If
        ' Covers the case where races exist but neither threshold is reached, so lngOrigin keeps
        ' the 0 set at the start.
        frm00Main.ComboBox4.Text = Format((50 + lngOrigin), "#0")


        On Error GoTo 0
        Exit Sub

ErrorHandler:

        On Error GoTo 0
        MsgBox("Error-modAC-2")
    End Sub

    ''' <summary>
    ''' Centres the distance graph: lngOriginKyori is the mean distance of the field's races within
    ''' tarKikan days, to the nearest 100 m, less 1500. With no such race it stays 0.
    ''' </summary>
    Public Sub cal_lngOriginKyori()
        Dim sum As Long
        Dim cnt As Long

        lngOriginKyori = 0
        For U_no = 1 To R_tousuu
            For Count As Integer = 1 To lngMaxRireki
                If U_kyori(U_no, Count) > 0 And U_date(U_no, Count) > R_date.AddDays(tarKikan * -1) Then
                    sum = sum + U_kyori(U_no, Count)
                    cnt = cnt + 1
                End If
            Next
        Next
        ' Example: a mean of 1740 m gives Round(17.4) = 17, so 1700 - 1500 = 200.
        If cnt > 0 Then lngOriginKyori = CLng(Math.Round(sum / cnt / 100)) * 100 - 1500
    End Sub


    ''' <summary>
    ''' Sets baseSisuu to the value at the 18% mark of the recent same-surface indices, sorted from
    ''' highest, so it stands near the top of the field's form.
    ''' </summary>
    Public Sub calBaseSisuu()


        Dim tekiseiArray(200) As Single
        Dim tim As Long
        Dim idx As Long
        Dim Count As Long
        Dim cnt As Integer
        ' The window is the last 360 days, up to but not including R_date.
        Dim baseday As Date = R_date.AddDays(-360)

        On Error GoTo ErrorHandler

        For cnt = 0 To 200
            ' Unused slots hold -100, so after the descending sort they sit behind every real
            ' index.
            tekiseiArray(cnt) = -100

        Next

        tim = 0

        For U_no = 1 To R_tousuu

            Dim U_Cnt As Integer = 0

            ' This loop starts at history slot 0, unlike the per-runner routines.
            For Count = 0 To lngMaxRireki

                If U_sisuu(U_no, Count) <> 0 And U_date(U_no, Count) > baseday And U_date(U_no, Count) < R_date And R_siba = U_siba(U_no, Count) Then
                    U_Cnt = U_Cnt + 1
                    ' Takes at most the first ten matches in history order for each runner, so one
                    ' runner cannot dominate the sample. More than 201 matches in total raise an
                    ' error and end in the message box.
                    If U_Cnt > 10 Then
                        Exit For
                    End If
                    tekiseiArray(tim) = U_sisuu(U_no, Count)
                    tim = tim + 1
                End If
            Next
        Next

        Array.Sort(tekiseiArray)
        Array.Reverse(tekiseiArray)

        ' The product is rounded to the nearest whole number on assignment to Long, with halves
        ' going to the even number. For tim = 50, idx is 9, which selects the tenth highest index.
        idx = 0.18 * tim

        baseSisuu = tekiseiArray(idx)
        On Error GoTo 0
        Exit Sub

ErrorHandler:
        On Error GoTo 0
        MsgBox("平均指数の分析エラー(err-AC16)")

    End Sub

    ''' <summary>
    ''' Older variant with a 180-day window, any surface and no per-runner limit. It sizes the array
    ''' in a first counting pass, fills it in a second pass, sorts, and takes the 18% mark.
    ''' </summary>
    Public Sub calBaseSisuuOld()


        Dim tekiseiArray() As Single
        Dim idx As Long
        Dim Count As Long
        Dim cnt As Long
        Dim max As Single
        Dim maxPos As Long

        Dim baseday As Date = R_date.AddDays(-180)

        On Error GoTo ErrorHandler


        cnt = 0
        For U_no = 1 To R_tousuu
            For Count = 0 To lngMaxRireki
                If U_sisuu(U_no, Count) <> 0 And U_date(U_no, Count) > baseday Then
                    cnt = cnt + 1
                End If
            Next
        Next


        ' ReDim with an upper bound of cnt gives cnt + 1 slots, so one slot past the filled values
        ' stays 0 and is included in the sort.
        ReDim tekiseiArray(cnt)


        cnt = 0
        For U_no = 1 To R_tousuu
            For Count = 0 To lngMaxRireki
                If U_sisuu(U_no, Count) <> 0 And U_date(U_no, Count) > baseday Then

                    tekiseiArray(cnt) = U_sisuu(U_no, Count)
                    cnt = cnt + 1
                End If
            Next
        Next

        '琴五色旧数式

        For j As Integer = 0 To cnt

            max = -200

            For k As Integer = j To cnt
                If tekiseiArray(k) > max Then

                    max = tekiseiArray(k)
                    maxPos = k
                End If

            Next
            tekiseiArray(maxPos) = tekiseiArray(j)
            tekiseiArray(j) = max

        Next


        idx = 0.18 * cnt


        baseSisuu = tekiseiArray(idx)
        On Error GoTo 0
        Exit Sub

ErrorHandler:
        On Error GoTo 0
        MsgBox("平均指数の分析エラー(err-AC16)")

    End Sub


    ''' <summary>
    ''' Win rate relative to the top-ranked runner: 0.5 minus half of the index gap divided by 18,
    ''' floored at 0. A gap of 9 gives 0.25, and a gap of 18 or more gives 0. calSirusi must have
    ''' filled Zyuni first.
    ''' </summary>
    Public Sub cal_winRitu()


        On Error GoTo ErrorHandler

        If booKanri = True Then On Error GoTo 0

        For U_no = 1 To 16
            If U_name(U_no) <> "" And U_no <> Zyuni(1, 0) Then

                '１位との関係で
                winRitu(U_no) = 0.5 - (anaSisuuLast(Zyuni(1, 0)) - anaSisuuLast(U_no)) / 18 * 0.5
                If winRitu(U_no) < 0 Then
                    winRitu(U_no) = 0
                End If

            End If

        Next
        ' The top runner gets the complement of the second-ranked runner's rate, so those two
        ' rates sum to 1.
        winRitu(Zyuni(1, 0)) = 1 - winRitu(Zyuni(2, 0))

        On Error GoTo 0
        Exit Sub

ErrorHandler:

        On Error GoTo 0
        MsgBox("指数の判定エラー(err-CB10)")

    End Sub

    ''' <summary>
    ''' Place rate measured against the second-ranked runner with the same formula. The top two then
    ''' take complements of the third-ranked runner's rates, so cal_winRitu must run first.
    ''' </summary>
    Public Sub cal_renRitu()


        On Error GoTo ErrorHandler

        If booKanri = True Then On Error GoTo 0

        For U_no = 1 To 16
            If U_name(U_no) <> "" And U_no <> Zyuni(1, 0) And U_no <> Zyuni(2, 0) Then

                '２位との関係で
                renRitu(U_no) = 0.5 - (anaSisuuLast(Zyuni(2, 0)) - anaSisuuLast(U_no)) / 18 * 0.5
                If renRitu(U_no) < 0 Then
                    renRitu(U_no) = 0
                End If

            End If

        Next
        renRitu(Zyuni(2, 0)) = 1 - renRitu(Zyuni(3, 0))
        'winRitu(Zyuni(2, 0))相当が既に決定している
        renRitu(Zyuni(1, 0)) = 1 - winRitu(Zyuni(3, 0))

        On Error GoTo 0
        Exit Sub

ErrorHandler:

        On Error GoTo 0
        MsgBox("指数の判定エラー(err-CB11)")

    End Sub

    ''' <summary>
    ''' Counts, for each other runner, the shared past races within tarKikan in which tarNo finished
    ''' ahead (slot 0) or behind (slot 1). The totals go into other-runner index 0.
    ''' </summary>
    Public Sub cal_anaTaisen(ByVal tarNo As Integer)
        'tarNoの対戦成績をもとに記録する

        On Error GoTo ErrorHandler

        If booKanri = True Then On Error GoTo 0

        Dim anaDate As Date
        Dim ctA As Integer
        Dim ctB As Integer
        Dim ctC As Integer

        anaDate = R_date.AddDays(tarKikan * -1)

        For ctA = 1 To lngMaxRireki
            If U_sisuu(tarNo, ctA) <> 0 And U_date(tarNo, ctA) > anaDate Then
                For ctB = 1 To R_tousuu 'すべての出走と対戦を調べる、当たり前

                    If tarNo <> ctB Then
                        For ctC = 1 To lngMaxRireki
                            ' A shared race is found by matching venue, date and race number. Both
                            ' finishes must be positive, and equal finishes add to neither count.
                            If U_zyo(tarNo, ctA) = U_zyo(ctB, ctC) And U_date(tarNo, ctA) = U_date(ctB, ctC) _
                                And U_rno(tarNo, ctA) = U_rno(ctB, ctC) And U_cyaku(tarNo, ctA) > 0 And U_cyaku(ctB, ctC) > 0 Then
                                '同じレースを見つけた!!
                                Select Case U_cyaku(tarNo, ctA)
                                    Case Is < U_cyaku(ctB, ctC)
                                        anaTaisen(tarNo, ctB, 0) = anaTaisen(tarNo, ctB, 0) + 1
                                    Case Is > U_cyaku(ctB, ctC)
                                        anaTaisen(tarNo, ctB, 1) = anaTaisen(tarNo, ctB, 1) + 1
                                End Select
                                ' Stops after the first match in the other runner's history, so
                                ' each race is counted once per opponent.
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
        Next


        For ctB = 1 To R_tousuu
            ' The totals are added on top of any earlier totals in slot 0. Calling the routine
            ' again for the same runner counts everything twice.
            anaTaisen(tarNo, 0, 0) = anaTaisen(tarNo, ctB, 0) + anaTaisen(tarNo, 0, 0)
            anaTaisen(tarNo, 0, 1) = anaTaisen(tarNo, ctB, 1) + anaTaisen(tarNo, 0, 1)
        Next

        On Error GoTo 0
        Exit Sub
ErrorHandler:
        On Error GoTo 0
        MsgBox("指数の分析エラー(err-AC13)")
    End Sub

End Module
End Namespace
