' Rates each horse in the race from its past-run figures and writes the results into shared arrays
' indexed by horse number, from 1 to R_tousuu. subYosouNew03 sets the module settings and then
' runs the steps in a fixed order, because each step reads what an earlier one wrote. The adjusted
' figures U_sisuu02 feed the simple and CONDI yearly averages, and the CONDI step floors figures
' against the simple average. Those averages give the yearly ability, which is combined with the
' 180-day class-5 ability into allNouryoku and then adjusted for weight carried and for the
' layoff. Throughout, a value of 0 means "no data" and is skipped rather than averaged in.
Namespace NarTipsterGOLD
Module Mod_06_03Yosou_New03

    Dim sibaDaHosei As Single
    Dim miniSisuu As Single
    Dim tarMiniCount As Integer     '対象のミニデータの数
    Dim tarMiniCountKin5 As Integer     '対象のミニデータ数クラス5

    ''' <summary>
    ''' The four settings are assigned on every call, before any step reads them, so the step
    ''' routines depend on running through this method.
    ''' </summary>
    Public Sub subYosouNew03()

        ' sibaDaHosei is taken off figures from the other surface; miniSisuu is the drop below the
        ' simple average at which CONDI figures are floored; a CONDI band with fewer figures than
        ' tarMiniCount (tarMiniCountKin5 for the widest) falls back to the next.
        sibaDaHosei = 15
        miniSisuu = 15
        tarMiniCount = 1
        tarMiniCountKin5 = 1

        '上がり補正済指数算出
        pCalAgariHoseiSisuu()

        '年間打率算出（SIMPLE）
        pCalNenSimple()

        '年間打率算出（CONDI）
        pCalNenCondi()

        '年間能力算出[年間能力]
        pCalNenNouryoku()

        'クラス５能力算出[クラス5能力]
        pCalKin5Nouryoku()

        '総合能力[総合能力]
        pCalAllNouryoku()

        '金利補正能力[金利補正能力]
        pCalKinryoHoseiNouryoku()

        '各レースの間隔[U_kankaku]
        pCalKankaku()

        '休み補正能力[休み補正能力]
        pCalYasumiHoseiNouryoku()

    End Sub

    ''' <summary>
    ''' The NAR prediction: the abilities of subYosouNew03 first, since the fitness ratings of
    ''' subYosouNew02 read allNouryoku, then the figures, fitness, marks and fitness grid.
    ''' </summary>
    Public Sub subYosouNew04()
        subYosouNew03()
        subYosouNew02()
    End Sub

    ''' <summary>
    ''' Lowers the weight-adjusted ability according to the layoff U_kankaku(i, 0) in days. A gap of
    ''' 1–59 days costs nothing, and longer gaps cost up to 4, 8 or 12 points, scaled by kawari.
    ''' </summary>
    Private Sub pCalYasumiHoseiNouryoku()
        '休み補正能力

        Dim kawari As Single

        For i = 1 To R_tousuu

            ' A horse with no weight-adjusted ability gets 0 here as well.
            If kinryoHoseiNouryoku(i) <> 0 Then

                ' kawari is 1 up to 60, falls linearly to 0 at 100 and stays 0 above that. For
                ' example, ability 80 gives (100-80)/40 = 0.5, so a 150-day break costs 8*0.5 = 4
                ' points.
                If kinryoHoseiNouryoku(i) > 60 Then

                    If kinryoHoseiNouryoku(i) > 100 Then
                        kawari = 0
                    Else
                        kawari = (100 - kinryoHoseiNouryoku(i)) / 40
                    End If

                Else
                    kawari = 1
                End If

                Select Case U_kankaku(i, 0)

                    ' A gap of 0 is what pCalKankaku writes when a run lacks a figure, and it
                    ' costs a flat 4 that is not scaled by kawari.
                    Case 0
                        yasumiHoseiNouryoku(i) = kinryoHoseiNouryoku(i) - 4
                    Case Is < 60
                        yasumiHoseiNouryoku(i) = kinryoHoseiNouryoku(i)
                    Case Is < 120
                        yasumiHoseiNouryoku(i) = kinryoHoseiNouryoku(i) - 4 * kawari
                    Case Is < 180
                        yasumiHoseiNouryoku(i) = kinryoHoseiNouryoku(i) - 8 * kawari
                    Case Else
                        yasumiHoseiNouryoku(i) = kinryoHoseiNouryoku(i) - 12 * kawari
                End Select

            Else
                yasumiHoseiNouryoku(i) = 0

            End If

        Next

    End Sub

    ''' <summary>
    ''' Computes the days between consecutive history entries. U_kankaku(i, y) is the gap from entry
    ''' y+1 to the more recent entry y, and index 0 is the gap from entry 1 to entry 0.
    ''' </summary>
    Private Sub pCalKankaku()
        '各レースの間隔
        For i = 1 To R_tousuu

            ' The loop stops one short of lngMaxRireki because entry y+1 is read.
            For y = 1 To lngMaxRireki - 1

                ' A gap is only measured when both runs have a figure; otherwise 0 is stored.
                If U_sisuu(i, y) <> 0 And U_sisuu(i, y + 1) <> 0 Then
                    U_kankaku(i, y) = DateDiff(DateInterval.Day, U_date(i, y + 1), U_date(i, y))
                Else
                    U_kankaku(i, y) = 0
                End If
            Next

            ' For index 0 only entry 1's figure is checked.
            If U_sisuu(i, 1) <> 0 Then
                U_kankaku(i, 0) = DateDiff(DateInterval.Day, U_date(i, 1), U_date(i, 0))
            Else
                U_kankaku(i, 0) = 0
            End If

        Next

    End Sub

    ''' <summary>
    ''' Adds a weight allowance to allNouryoku: the gap between U_hutan(i, 0) and 55, scaled by
    ''' R_kyori/1500 and then by 0.7. For example, 53 at 1500 gives sa = 2 and adds 1.4, while 57
    ''' subtracts 1.4.
    ''' </summary>
    Private Sub pCalKinryoHoseiNouryoku()
        '金利補正能力

        Dim sa As Single

        For i = 1 To R_tousuu

            ' Horses with allNouryoku 0 are skipped, and their kinryoHoseiNouryoku entry is left
            ' as it was.
            If allNouryoku(i) <> 0 Then

                sa = 0
                ' A weight of 0 is treated as unknown and gives no allowance.
                If U_hutan(i, 0) = 0 Then
                    sa = 0
                Else
                    sa = (55 - U_hutan(i, 0)) * R_kyori / 1500  '2.2%
                End If
                kinryoHoseiNouryoku(i) = allNouryoku(i) + sa * 0.7  '15.560%

            End If
        Next

    End Sub

    ''' <summary>
    ''' Combines the yearly ability nenNouryoku with the class-5 ability kin5Nouryoku, using a zero
    ''' in either to mean it is missing.
    ''' </summary>
    Private Sub pCalAllNouryoku()
        '総合能力

        For i = 1 To R_tousuu

            If nenNouryoku(i, 0) <> 0 And kin5Nouryoku(i, 0) <> 0 Then

                ' A higher class-5 ability is used alone. Otherwise the two are blended 40/60, so
                ' yearly 50 and class-5 45 give 20 + 27 = 47.
                If kin5Nouryoku(i, 0) > nenNouryoku(i, 0) Then
                    allNouryoku(i) = kin5Nouryoku(i, 0)
                Else
                    allNouryoku(i) = nenNouryoku(i, 0) * 0.4 + kin5Nouryoku(i, 0) * 0.6 '9.894%
                End If

            Else

                ' When only one of the two is nonzero it is used as is. When both are zero,
                ' allNouryoku(i) is not written.
                If nenNouryoku(i, 0) <> 0 Then
                    allNouryoku(i) = nenNouryoku(i, 0)
                Else
                    If kin5Nouryoku(i, 0) <> 0 Then
                        allNouryoku(i) = kin5Nouryoku(i, 0) '11.368%
                    End If
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Looks at runs less than kikan (180) days before R_date and adjusts each figure for surface
    ''' and distance. It then takes a recency-weighted average and the best figure, and the ability
    ''' is 0.3 times the average plus 0.7 times the best.
    ''' </summary>
    Private Sub pCalKin5Nouryoku()
        'クラス５能力

        Dim kikan As Integer = 180
        Dim yuukouDataCount As Integer = 0
        Dim yuukouSisuuSum As Single = 0
        Dim yuukouKikanSum As Single = 0
        Dim yuukouSisuuMax As Single = -100

        For i = 1 To R_tousuu

            yuukouDataCount = 0
            yuukouSisuuSum = 0
            yuukouKikanSum = 0
            yuukouSisuuMax = -100
            Dim eCount As Integer = 0

            For e = 0 To lngMaxRireki

                ' Runs outside the window are passed over, and the sixth run inside it ends the
                ' scan.
                If U_date(i, e) < R_date And DateDiff(DateInterval.Day, U_date(i, e), R_date) < kikan Then
                    eCount = eCount + 1
                    If eCount > 5 Or DateDiff(DateInterval.Day, U_date(i, e), R_date) > kikan Then
                        Exit For
                    End If
                Else
                    Continue For
                End If

                ' eCount was already raised above, so an in-window run that fails this test still
                ' uses up one of the five slots.
                If U_babasaHan(i, e) And U_sisuu02(i, e) <> 0 Then  '有効データーの収集

                    Dim sisuuFix As Single
                    If U_siba(i, e) = R_siba Then
                        sisuuFix = U_sisuu02(i, e)
                    Else
                        sisuuFix = U_sisuu02(i, e) - sibaDaHosei
                    End If

                    Dim kyoriHosei As Single = 0
                    ' The distance penalty is 0 for the same distance, -1 within 199 m, -3 for
                    ' 200–299 m and -6 for 300 m or more, in either direction. For example, a 1700
                    ' m run against a 1400 m race gets -6.
                    Select Case U_kyori(i, e)

                        Case R_kyori
                            kyoriHosei = 0

                        Case Is < R_kyori

                            Select Case U_kyori(i, e)
                                Case Is > R_kyori - 200
                                    kyoriHosei = -1
                                Case Is > R_kyori - 300
                                    kyoriHosei = -3
                                Case Is <= R_kyori - 300
                                    kyoriHosei = -6
                            End Select

                    Case Is > R_kyori

                        Select Case U_kyori(i, e)
                            Case Is < R_kyori + 200
                                kyoriHosei = -1
                            Case Is < R_kyori + 300
                                kyoriHosei = -3
                            Case Is >= R_kyori + 300
                                kyoriHosei = -6
                            End Select
                    End Select

                    sisuuFix = sisuuFix + kyoriHosei

                    If sisuuFix > yuukouSisuuMax Then
                        yuukouSisuuMax = sisuuFix
                    End If

                    yuukouDataCount = yuukouDataCount + 1
                    ' Each run is weighted by the days left in the window. A run 30 days ago
                    ' weighs 150 and one 150 days ago weighs 30, and every weight is positive
                    ' because days ago is below kikan.
                    yuukouKikanSum = yuukouKikanSum + kikan - DateDiff(DateInterval.Day, U_date(i, e), R_date)
                    yuukouSisuuSum = yuukouSisuuSum + sisuuFix * (kikan - DateDiff(DateInterval.Day, U_date(i, e), R_date))

                End If

            Next

            If yuukouDataCount > 0 Then
                ' This is the weighted mean: the sum of figure times weight divided by the sum of
                ' weights.
                kin5Ave(i, 0) = yuukouSisuuSum / yuukouKikanSum
                kin5Ave(i, 1) = yuukouDataCount
                kin5Max(i, 0) = yuukouSisuuMax
                kin5Max(i, 1) = yuukouDataCount '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
            Else
                kin5Ave(i, 0) = 0
                kin5Ave(i, 1) = yuukouDataCount
                kin5Max(i, 0) = 0
                kin5Max(i, 1) = yuukouDataCount '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
            End If

            'クラス５能力
            If kin5Ave(i, 0) <> 0 And kin5Max(i, 0) <> 0 Then
                ' For example, an average of 40 and a best of 46 give 12 + 32.2 = 44.2. If either
                ' is 0, kin5Nouryoku(i, 0) is not written.
                kin5Nouryoku(i, 0) = kin5Ave(i, 0) * 0.3 + kin5Max(i, 0) * 0.7  '10.127%
            End If

        Next

    End Sub

    ''' <summary>
    ''' Builds the yearly ability as an equal blend of a CONDI level and the best penalised maximum
    ''' across the same bands.
    ''' </summary>
    Private Sub pCalNenNouryoku()

        Dim nenCondiLevel As Single
        Dim nenTaiseiTaka As Single

        For i = 1 To R_tousuu

            nenCondiLevel = 0
            nenTaiseiTaka = 0

            '年間能力
            ' 優先順位
            '①CONDI（AVE）＞＝適正ミニ数
            '②CONDI（AVE）＞＝５２週MAX(-2減点)
            '③MAX(-4減点)
            '④CONDI（AVE）＞MAX(-8減点)
            If nenCondiAve(i, 1, 0) >= tarMiniCount Then
                ' The same-distance band is used unpenalised, and the ±100 m and ±200 m bands cost
                ' 2 and 4 points. For example, no same-distance runs but ±100 m runs averaging 48
                ' give a level of 46.
                nenCondiLevel = nenCondiAve(i, 0, 0)
            Else
                If nenCondiAve(i, 1, 1) >= tarMiniCount Then
                    nenCondiLevel = nenCondiAve(i, 0, 1) - 2
                Else
                    If nenCondiAve(i, 1, 2) >= tarMiniCountKin5 Then
                        nenCondiLevel = nenCondiAve(i, 0, 2) - 4
                    Else
                        If nenSimpleAve(i, 0) <> 0 Then
                            nenCondiLevel = nenSimpleAve(i, 0) - 8
                        Else
                            nenCondiLevel = 0
                        End If
                    End If
                End If
            End If

            'MAXの設定
            Dim nenTaisei(4) As Single
            For a = 0 To 4
                nenTaisei(4) = -100
            Next

            ' Each band's maximum carries the same penalty as its average, and the simple maximum
            ' carries 8.
            If nenCondiMax(i, 0, 0) <> 0 Then
                nenTaisei(0) = nenCondiMax(i, 0, 0)
            End If
            If nenCondiMax(i, 0, 1) <> 0 Then
                nenTaisei(1) = nenCondiMax(i, 0, 1) - 2
            End If
            If nenCondiMax(i, 0, 2) <> 0 Then
                nenTaisei(2) = nenCondiMax(i, 0, 2) - 4
            End If
            If nenSimpleMax(i, 0) <> 0 Then
                nenTaisei(3) = nenSimpleMax(i, 0) - 8

            End If

            ' nenTaiseiTaka starts at 0, so it ends as the largest positive candidate or stays 0.
            For a = 0 To 3
                If nenTaiseiTaka < nenTaisei(a) Then
                    nenTaiseiTaka = nenTaisei(a)
                End If
            Next

            If nenTaiseiTaka = -100 Then
                nenTaiseiTaka = 0
            End If

            ' Both parts must be nonzero, so a level of 46 and a best of 52 give 49, and a missing
            ' part gives 0.
            If nenCondiLevel <> 0 And nenTaiseiTaka <> 0 Then
                nenNouryoku(i, 0) = nenCondiLevel * 0.5 + nenTaiseiTaka * 0.5   '11.069%
            Else
                nenNouryoku(i, 0) = 0
            End If

        Next

    End Sub

    ''' <summary>
    ''' For each band m = 0, 1 and 2 (same surface as the race, distance within ±m*100 m of
    ''' R_kyori), averages U_sisuu02 over tarKikan. Each figure is floored at nenSimpleAve -
    ''' miniSisuu, so pCalNenSimple must run first.
    ''' </summary>
    Private Sub pCalNenCondi()
        '年間打率算出（CONDI）

        Dim yuukouDataCount As Integer = 0
        Dim yuukouSisuuSum As Single = 0
        Dim tarMaxSisuu As Single = -100
        Dim yuukouSisuu As Single

        ' The band loop is outermost, so every horse is visited once per band and its counters are
        ' reset each time.
        For m = 0 To 2
            For i = 1 To R_tousuu

                yuukouDataCount = 0
                yuukouSisuuSum = 0
                tarMaxSisuu = -100

                For e = 0 To lngMaxRireki

                    ' Runs on or after R_date, or tarKikan days or more before it, are skipped.
                    If U_date(i, e) < R_date And DateDiff(DateInterval.Day, U_date(i, e), R_date) < tarKikan Then
                    Else
                        Continue For
                    End If

                    '距離はm*100とする
                    If U_babasaHan(i, e) And U_sisuu02(i, e) <> 0 _
                        And R_siba = U_siba(i, e) _
                        And U_kyori(i, e) >= R_kyori - m * 100 _
                        And U_kyori(i, e) <= R_kyori + m * 100 Then  '有効データーの収集

                        yuukouDataCount = yuukouDataCount + 1
                        ' With a simple average of 50 and miniSisuu 15, a figure of 30 counts as
                        ' 35.
                        If U_sisuu02(i, e) < nenSimpleAve(i, 0) - miniSisuu Then
                            yuukouSisuu = nenSimpleAve(i, 0) - miniSisuu

                        Else
                            yuukouSisuu = U_sisuu02(i, e)

                        End If

                        yuukouSisuuSum = yuukouSisuuSum + yuukouSisuu

                        ' The maximum uses the raw figure, not the floored one.
                        If U_sisuu02(i, e) > tarMaxSisuu Then
                            tarMaxSisuu = U_sisuu02(i, e)
                        End If

                    End If
                Next

                ' Index 0 of the second dimension holds the value and index 1 holds the run count.
                ' nenNouryoku compares that count against tarMiniCount.
                If yuukouDataCount > 0 Then
                    nenCondiAve(i, 0, m) = yuukouSisuuSum / yuukouDataCount
                    nenCondiAve(i, 1, m) = yuukouDataCount
                    nenCondiMax(i, 0, m) = tarMaxSisuu
                    nenCondiMax(i, 1, m) = yuukouDataCount '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
                Else
                    nenCondiAve(i, 0, m) = 0
                    nenCondiAve(i, 1, m) = yuukouDataCount
                    nenCondiMax(i, 0, m) = 0
                    nenCondiMax(i, 1, m) = yuukouDataCount '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
                End If

        Next
        Next

    End Sub

    ''' <summary>
    ''' Averages and takes the best of all in-window runs at any distance. Runs on the other surface
    ''' lose sibaDaHosei, so 60 there counts as 45.
    ''' </summary>
    Private Sub pCalNenSimple()

        Dim yuukouDataCount As Integer = 0
        Dim yuukouSisuuSum As Single = 0
        Dim tarMaxSisuu As Single = -100
        Dim yuukouSisuu As Single

        For i = 1 To R_tousuu

            yuukouDataCount = 0
            yuukouSisuuSum = 0.0
            tarMaxSisuu = -100

            For e = 0 To lngMaxRireki

                If U_date(i, e) < R_date And DateDiff(DateInterval.Day, U_date(i, e), R_date) < tarKikan Then
                Else
                    Continue For
                End If

                If U_babasaHan(i, e) And U_sisuu02(i, e) <> 0 Then  '有効データーの収集

                    If U_siba(i, e) = R_siba Then
                        yuukouSisuu = U_sisuu02(i, e)
                    Else
                        yuukouSisuu = U_sisuu02(i, e) - sibaDaHosei
                    End If

                    yuukouDataCount = yuukouDataCount + 1
                    yuukouSisuuSum = yuukouSisuuSum + yuukouSisuu

                    If yuukouSisuu > tarMaxSisuu Then
                        tarMaxSisuu = yuukouSisuu
                    End If

                End If
            Next

            ' With no usable runs, both value and count are stored as 0, which the later steps
            ' read as missing.
            If yuukouDataCount > 0 Then
                nenSimpleAve(i, 0) = yuukouSisuuSum / yuukouDataCount
                nenSimpleAve(i, 1) = yuukouDataCount
                nenSimpleMax(i, 0) = tarMaxSisuu
                nenSimpleMax(i, 1) = yuukouDataCount '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
            Else
                nenSimpleAve(i, 0) = 0
                nenSimpleAve(i, 1) = yuukouDataCount
                nenSimpleMax(i, 0) = 0
                nenSimpleMax(i, 1) = yuukouDataCount '＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
            End If

        Next

    End Sub

    ''' <summary>
    ''' Blends each in-window figure U_sisuu with U_sisuu3f only when U_sisuu3f is higher, so the
    ''' result can rise but not fall. The mix follows R_siba of the current race: dirt 50/60 gives
    ''' 40 + 12 = 52, and turf gives 30 + 24 = 54.
    ''' </summary>
    Private Sub pCalAgariHoseiSisuu()
        '上がり補正済指数算出
        For i = 1 To R_tousuu

            For e = 0 To lngMaxRireki

                If U_date(i, e) < R_date And DateDiff(DateInterval.Day, U_date(i, e), R_date) < tarKikan Then
                Else
                    Continue For
                End If

                If U_babasaHan(i, e) And U_sisuu(i, e) <> 0 Then  '有効データーの収集

                    If U_sisuu3f(i, e) <> 0 Then

                        If R_siba = 0 Then

                            '上がり補正済指数算出(ダート競走の場合 => 80-20)
                            If U_sisuu3f(i, e) > U_sisuu(i, e) Then
                                U_sisuu02(i, e) = U_sisuu(i, e) * 0.8 + U_sisuu3f(i, e) * 0.2
                            Else
                                U_sisuu02(i, e) = U_sisuu(i, e)
                            End If

                        Else

                            '上がり補正済指数算出(芝競走の場合 => 60-40)
                            If U_sisuu3f(i, e) > U_sisuu(i, e) Then
                                U_sisuu02(i, e) = U_sisuu(i, e) * 0.6 + U_sisuu3f(i, e) * 0.4
                            Else
                                U_sisuu02(i, e) = U_sisuu(i, e)
                            End If

                        End If

                    Else    '３Fの記録が無い場合

                        U_sisuu02(i, e) = U_sisuu(i, e)

                    End If

                Else

                    ' Failed runs get 0 so that later steps skip them. Runs outside the window are
                    ' not written here at all.
                    U_sisuu02(i, e) = 0

                End If
            Next
        Next

    End Sub

End Module
End Namespace
