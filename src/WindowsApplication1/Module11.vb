' Scores each entry of the current race from its past-race history, then ranks the entries and
' assigns marks. subYosou runs a fixed chain for every entry over shared arrays held outside this
' module: U_* history arrays indexed by entry and history slot, where slot 0 holds the current
' race's conditions and slots 1 and up hold past races, plus result arrays such as spAve, Tekisei
' and anaSisuu. Each step reads what earlier steps wrote, so the call order in subYosou must be
' kept. After all entries are scored, calSirusi fixes the top order from anaSisuu and head-to-head
' counts. cal_winRitu and cal_renRitu read that order, and cal_winRitu must run first.
' cal_lngOrigin and calBaseSisuu summarise the whole field's recent indexes separately.
Option Compare Text
Option Strict Off
Option Explicit On
Namespace WindowsApplication1
Module Module11
    ''' <summary>
    ''' Module-level loop counter for subYosou; every helper it calls takes the value ByVal, so they
    ''' never change this field.
    ''' </summary>
    Dim tarNo As Integer
    ''' <summary>
    ''' Window in days for the main averages, maxima, aptitude ratios, cal_lngOrigin and
    ''' head-to-head counting; only races strictly fewer days than this before R_date count.
    ''' </summary>
    Dim tarKikan As Integer = 390
    ''' <summary>
    ''' Shorter day window used only by the calKinSpAve pair.
    ''' </summary>
    Dim tarSortKikan As Integer = 90
    ''' <summary>
    ''' Day window used by all three tiers in calSpMax03.
    ''' </summary>
    Dim tarMidleKikan As Integer = 120  '120に＊修正24/12/03
    ''' <summary>
    ''' Margin below an average: a past index must be strictly greater than the average minus this
    ''' value to count in the "02" averages and aptitude ratios, e.g. with spAve 62 only indexes
    ''' above 32 count.
    ''' </summary>
    Dim miniSisuu As Single = 30   '35から30に修正24/12/28
    Dim miniSisuuRitu As Single = 0.2     '0.25から0.2へ修正
    ''' <summary>
    ''' Weights for Tekisei columns 1 to 5, refilled on every calAnaSisuu call; slot 0 is never
    ''' read.
    ''' </summary>
    Dim tekiseiOmomi(5) As Single
    ''' <summary>
    ''' Draw-group factors for groups 0 to 2, loaded once per run by readWakuRitu and read by
    ''' TekiseiWaku.
    ''' </summary>
    Dim wakuRitu(3) As Single

    ''' <summary>
    ''' Entry point for scoring a race; readWakuRitu must run before the loop because TekiseiWaku
    ''' only reads the cached wakuRitu values.
    ''' </summary>
    Public Sub subYosou()
        Dim i As Integer
        Call readWakuRitu()
        ' Order per entry: calSisuu02 fills U_sisuu02 for all later averages; calSpAve must
        ' precede calSpAve02 and the Tekisei steps, calKinSpAve must precede calKinSpAve02, and
        ' calAnaSisuu needs every Tekisei column plus spMax and spMax03.
        For tarNo = 1 To R_tousuu
            frm00Main.StatusLabel1.Text = "予想中・・・" & tarNo
            ' Repaints the main form so the entry counter shows while the loop runs on the UI
            ' thread.
            frm00Main.Refresh()
            Call calSisuu02(tarNo) 'sisuu02[tarNo, 0]は、地方で時間の経過による指数低下が大きいため
            Call calSpAve(tarNo)
            Call calSpAve02(tarNo)
            Call calSpMax(tarNo)
            Call calSpMax02(tarNo)
            Call calSpMax03(tarNo)
            Call calKinSpAve(tarNo)
            Call calKinSpAve02(tarNo)
            If booKako Then Call calKyakusitu(tarNo)  'ver1.3.1からの追加
            Call TekiseiKyori(tarNo)
            Call TekiseiZyo(tarNo)
            Call TekiseiWaku(tarNo)
            Call TekiseiBaba(tarNo)
            Call TekiseiKinsou(tarNo)
            Call TekiseiWaku2(tarNo)
            Call calAnaSisuu(tarNo) '分析指数を求める

            'ここより下は結果記録用
            Call cal_anaTaisen(tarNo)
            Call calTaizyuZougen(tarNo) '休み明けは入れない　19/04/01
            Call calKankaku(tarNo)
        Next tarNo
        ' Runs once after all entries have an anaSisuu, because its ranking compares every entry.
        Call calSirusi()

    End Sub

    ''' <summary>
    ''' Stores in U_kankaku(tarNo, i) the days from history slot i+1 to slot i, e.g. slot 2 on the
    ''' 1st and slot 1 on the 29th of the same month gives 28. When either slot has a zero index,
    ''' 1000 is stored so the gap stays out of any small-gap test.
    ''' </summary>
    Private Sub calKankaku(ByVal tarNo As Integer)
        Dim i As Integer

        For i = 1 To lngMaxRireki - 1
            If U_sisuu(tarNo, i) <> 0 And U_sisuu(tarNo, i + 1) <> 0 Then
                U_kankaku(tarNo, i) = DateDiff(DateInterval.Day, U_date(tarNo, i + 1), U_date(tarNo, i))
            Else
                U_kankaku(tarNo, i) = 1000
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores weight change as slot i minus slot i+1, e.g. 480 then 474 gives 6; the last slot
    ''' lngMaxRireki is never written.
    ''' </summary>
    Private Sub calTaizyuZougen(ByVal tarNo As Integer)
        Dim i As Integer

        For i = 1 To lngMaxRireki - 1
            If U_taizyu(tarNo, i) <> 0 And U_taizyu(tarNo, i + 1) <> 0 Then
                U_zougen(tarNo, i) = U_taizyu(tarNo, i) - U_taizyu(tarNo, i + 1)
            Else
                U_zougen(tarNo, i) = 1000   '判定に使用する数値であるため大きな値としておく事
            End If
        Next
    End Sub

    '馬のその直近の脚質と戦略脚質を求める
    Private Sub calKyakusitu(ByVal tarNo As Integer)
        Dim i As Integer, j As Integer, k As Single
        Dim lngTuka0 As Integer, lngTuka1 As Integer, lngTuka2 As Integer    'lngTuka1は逃げ回数、lngTuka2は先行回数
        Dim lngTuka3 As Integer, lngTuka4 As Integer                         'lngTuka3は差し回数、lngTuka4は追込み回数
        Dim lngTuka10 As Integer, lngTuka11 As Integer, lngTuka12 As Integer '１３章以内 12/11/02追加
        Dim lngTuka13 As Integer, lngTuka14 As Integer                       '１３章以内 12/11/02追加
        Dim c1 As Integer, c2 As Integer, c3 As Integer, c4 As Integer
        Dim c10 As Integer, c11 As Integer, c12 As Integer, c13 As Integer, c14 As Integer

        ' The error trap is only set when booKanri is False; otherwise a runtime error goes to the
        ' caller.
        If Not booKanri Then
            On Error GoTo err_Renamed   '   114の後に追加
        End If

        For i = 1 To lngMaxRireki
            If U_zyo(tarNo, i) <> "" Then
                j = 0
                lngTuka0 = 0
                ' Averages only the positive U_tuka values among positions 1 and 2, so a missing
                ' one does not pull the mean toward zero; if both are zero the run gets no label.
                For c1 = 1 To 2
                    If U_tuka(tarNo, c1, i) > 0 Then
                        lngTuka0 = lngTuka0 + U_tuka(tarNo, c1, i)
                        j = j + 1
                    End If
                Next c1
                If j > 0 Then
                    k = lngTuka0 / j

                    '脚質名を求める
                    Select Case k
                        Case Is < 2
                            U_kyakusitu(tarNo, i) = "逃"
                        Case Is < (R_tousuu - 2) / 4 * 2.2
                            U_kyakusitu(tarNo, i) = "先"
                        Case Is < (R_tousuu - 2) / 4 * 3.7
                            U_kyakusitu(tarNo, i) = "差"
                        Case Else
                            U_kyakusitu(tarNo, i) = "追"
                    End Select
                End If
            End If
        Next i


        '脚質の戦略脚質を求める
        For i = 1 To lngMaxRireki
            ' Counts style labels only for runs newer than 13 months before R_date.
            If U_zyo(tarNo, i) <> "" And R_date.AddMonths(-13) < U_date(tarNo, i) Then
                Select Case U_kyakusitu(tarNo, i)
                    Case "逃"
                        lngTuka1 = lngTuka1 + 1
                    Case "先"
                        lngTuka2 = lngTuka2 + 1
                    Case "差"
                        lngTuka3 = lngTuka3 + 1
                    Case "追"
                        lngTuka4 = lngTuka4 + 1
                End Select

                '１３章以内の積算 12/11/02追加
                If U_cyaku(tarNo, i) < 3 Then
                    Select Case U_kyakusitu(tarNo, i)
                        Case "逃"
                            lngTuka10 = lngTuka10 + 1
                        Case "先"
                            lngTuka11 = lngTuka11 + 1
                        Case "差"
                            lngTuka12 = lngTuka12 + 1
                        Case "追"
                            lngTuka13 = lngTuka13 + 1
                    End Select
                End If
            End If
        Next i
        ' The second count decides only when it exceeds 2 runs; otherwise all recent runs decide.
        ' On a tie the earlier label in the order 逃, 先, 差, 追 wins, because its test is checked
        ' first.
        If lngTuka10 + lngTuka11 + lngTuka12 + lngTuka13 > 2 Then '1.3.1から(>0→>2)
            If lngTuka10 >= lngTuka11 And lngTuka10 >= lngTuka12 And lngTuka10 >= lngTuka13 Then
                U_kyakusitu(tarNo, 0) = "逃"
            ElseIf lngTuka11 >= lngTuka10 And lngTuka11 >= lngTuka12 And lngTuka11 >= lngTuka13 Then
                U_kyakusitu(tarNo, 0) = "先"
            ElseIf lngTuka12 >= lngTuka10 And lngTuka12 >= lngTuka11 And lngTuka12 >= lngTuka13 Then
                U_kyakusitu(tarNo, 0) = "差"
            ElseIf lngTuka13 >= lngTuka10 And lngTuka13 >= lngTuka11 And lngTuka13 >= lngTuka12 Then
                U_kyakusitu(tarNo, 0) = "追"
            End If
        Else
            If lngTuka1 >= lngTuka2 And lngTuka1 >= lngTuka3 And lngTuka1 >= lngTuka4 Then
                U_kyakusitu(tarNo, 0) = "逃"
            ElseIf lngTuka2 >= lngTuka1 And lngTuka2 >= lngTuka3 And lngTuka2 >= lngTuka4 Then
                U_kyakusitu(tarNo, 0) = "先"
            ElseIf lngTuka3 >= lngTuka1 And lngTuka3 >= lngTuka2 And lngTuka3 >= lngTuka4 Then
                U_kyakusitu(tarNo, 0) = "差"
            ElseIf lngTuka4 >= lngTuka1 And lngTuka4 >= lngTuka2 And lngTuka4 >= lngTuka3 Then
                U_kyakusitu(tarNo, 0) = "追"
            End If
        End If

        'その脚質の平均指数を求める
        lngTuka0 = 0
        ' Counts every labelled run in the window and adds its U_sisuu times 4/4, 3/4, 2/4 or 1/4
        ' by label, then divides by the run count, so front-running runs weigh more.
        For i = 1 To lngMaxRireki
            If U_kyakusitu(tarNo, i) <> "" And R_date.AddMonths(-13) < U_date(tarNo, i) Then
                lngTuka0 = lngTuka0 + 1
                Select Case U_kyakusitu(tarNo, i)
                    Case "逃"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, i) / 4 * 4
                    Case "先"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, i) / 4 * 3
                    Case "差"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, i) / 4 * 2
                    Case "追"
                        senkoSisuu(tarNo) = senkoSisuu(tarNo) + U_sisuu(tarNo, i) / 4 * 1
                End Select
            End If
        Next i
        ' With no labelled recent run, both senkoSisuu and the slot-0 label are cleared so later
        ' readers see no style.
        If lngTuka0 > 0 Then
            senkoSisuu(tarNo) = senkoSisuu(tarNo) / lngTuka0
        Else
            senkoSisuu(tarNo) = 0
            U_kyakusitu(tarNo, 0) = ""
            Exit Sub
        End If


        Exit Sub
err_Renamed:
        On Error GoTo 0
        MsgBox("Error-calKyakusitu")

    End Sub

    ''' <summary>
    ''' Loads the whole T_Waku table and filters it in memory for each draw group; rows must match
    ''' R_zyo, R_kyori, the group number and W_sibaD 0.
    ''' </summary>
    Private Sub readWakuRitu()
        Dim cn As System.Data.OleDb.OleDbConnection
        Dim cmd As String
        Dim dsAve As DataSet
        Dim adp As System.Data.OleDb.OleDbDataAdapter
        Dim dvTable As DataView
        Dim i As Integer

        cn = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & F_appPath() & "\narbase.dat;Persist Security Info=True;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
        cmd = "SELECT * FROM T_Waku"
        adp = New System.Data.OleDb.OleDbDataAdapter(cmd, cn)
        dsAve = New System.Data.DataSet("dsAve")

        adp.Fill(dsAve, "dsAve")

        For i = 0 To 2
            ' Quotes in R_zyo are doubled so the name stays a valid DataView filter literal.
            cmd = "W_zyo = '" & Replace(R_zyo, "'", "''") & "' AND W_kyori = " & R_kyori & " AND W_waku = " & i & " AND W_sibaD = 0"
            dvTable = New DataView(dsAve.Tables("dsAve"), cmd, "", DataViewRowState.CurrentRows)
            If dvTable.Count > 0 Then
                ' Takes the fourth column of the first matching row; with no match the group
                ' factor is 1.
                wakuRitu(i) = dvTable.Item(0).Item(3)
            Else
                wakuRitu(i) = 1
            End If

            ' Clamps each factor to 0.9 to 1.1, e.g. a stored 1.15 becomes 1.1 and 0.85 becomes
            ' 0.9.
            Select Case wakuRitu(i)
                Case Is > 1.1
                    wakuRitu(i) = 1.1
                Case Is < 0.9
                    wakuRitu(i) = 0.9
                Case Else
                    wakuRitu(i) = wakuRitu(i)
            End Select
        Next i

        cn.Close()

    End Sub

    '3f指数を含めた指数U_sisuu02を生成
    Private Sub calSisuu02(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spTotal As Single, spNum As Integer


        For i = 1 To lngMaxRireki
            If U_sisuu(tarNo, i) <> 0 And U_date(tarNo, i) < R_date Then
                ' The 3f value is blended in only when it is nonzero and higher than the base
                ' index, e.g. base 50 and 3f 60 give 15 + 42 = 57; otherwise the base index is
                ' copied.
                If U_sisuu3f(tarNo, i) <> 0 And U_sisuu3f(tarNo, i) > U_sisuu(tarNo, i) Then
                    U_sisuu02(tarNo, i) = U_sisuu(tarNo, i) * 0.3 + U_sisuu3f(tarNo, i) * 0.7
                Else
                    U_sisuu02(tarNo, i) = U_sisuu(tarNo, i)
                End If
            End If
        Next

        If spNum > 0 Then
            spAve(tarNo, 0) = spTotal / spNum
            spAve(tarNo, 1) = spNum
        End If

    End Sub

    ''' <summary>
    ''' spAve(tarNo, 0) is the mean U_sisuu02 over past runs in the tarKikan window and column 1 is
    ''' their count; with no qualifying run neither column is written.
    ''' </summary>
    Private Sub calSpAve(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spTotal As Single, spNum As Integer

        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarKikan And U_sisuu(tarNo, i) <> 0 And U_date(tarNo, i) < R_date Then
                spNum = spNum + 1
                spTotal = spTotal + U_sisuu02(tarNo, i)
            End If
        Next

        If spNum > 0 Then
            spAve(tarNo, 0) = spTotal / spNum
            spAve(tarNo, 1) = spNum
        End If
    End Sub

    ''' <summary>
    ''' Same mean as calSpAve but over the tarSortKikan window, written to kinSpAve; nothing is
    ''' written when no run qualifies.
    ''' </summary>
    Private Sub calKinSpAve(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spTotal As Single, spNum As Integer

        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarSortKikan And U_sisuu(tarNo, i) <> 0 And U_date(tarNo, i) < R_date Then
                spNum = spNum + 1
                spTotal = spTotal + U_sisuu02(tarNo, i)
            End If
        Next


        If spNum > 0 Then
            kinSpAve(tarNo, 0) = spTotal / spNum
            kinSpAve(tarNo, 1) = spNum
        End If


    End Sub

    ''' <summary>
    ''' Recomputes the tarKikan mean after dropping runs whose U_sisuu is not above spAve -
    ''' miniSisuu, so calSpAve must already have run for this entry.
    ''' </summary>
    Private Sub calSpAve02(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spTotal As Single, spNum As Integer

        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarKikan And U_sisuu(tarNo, i) <> 0 And U_date(tarNo, i) < R_date And U_sisuu(tarNo, i) > spAve(tarNo, 0) - miniSisuu Then
                spNum = spNum + 1
                spTotal = spTotal + U_sisuu02(tarNo, i)
            End If
        Next

        If spNum > 0 Then
            spAve02(tarNo, 0) = spTotal / spNum
            spAve02(tarNo, 1) = spNum
        End If
    End Sub

    ''' <summary>
    ''' Same trimming as calSpAve02 for the short window, measured against kinSpAve from
    ''' calKinSpAve.
    ''' </summary>
    Private Sub calKinSpAve02(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spTotal As Single, spNum As Integer

        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarSortKikan And U_sisuu(tarNo, i) <> 0 And U_date(tarNo, i) < R_date And U_sisuu(tarNo, i) > kinSpAve(tarNo, 0) - miniSisuu Then
                spNum = spNum + 1
                spTotal = spTotal + U_sisuu02(tarNo, i)
            End If
        Next

        If spNum > 0 Then
            kinSpAve02(tarNo, 0) = spTotal / spNum
            kinSpAve02(tarNo, 1) = spNum
        End If
    End Sub

    ''' <summary>
    ''' Finds the highest U_sisuu02 in the window; spNum counts how often the running maximum rose,
    ''' not how many runs qualified, e.g. 50, 45, 55 gives a count of 2.
    ''' </summary>
    Private Sub calSpMax(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spMaxVal As Single, spNum As Integer

        spMaxVal = 0
        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarKikan And U_sisuu(tarNo, i) <> 0 And U_date(tarNo, i) < R_date Then
                If U_sisuu02(tarNo, i) > spMaxVal Then
                    spNum = spNum + 1
                    spMaxVal = U_sisuu02(tarNo, i)
                End If
            End If
        Next

        If spNum > 0 Then
            spMax(tarNo, 0) = spMaxVal
            spMax(tarNo, 1) = spNum
        End If
    End Sub

    ''' <summary>
    ''' The local spMax hides the shared spMax array inside this sub; results go to spMax02. Only
    ''' runs at the same distance and surface as slot 0 qualify.
    ''' </summary>
    Private Sub calSpMax02(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spMax As Single, spNum As Integer

        spMax = 0
        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarKikan And U_sisuu(tarNo, i) <> 0 And U_kyori(tarNo, 0) = U_kyori(tarNo, i) And U_siba(tarNo, 0) = U_siba(tarNo, i) And U_date(tarNo, i) < R_date Then
                ' The test compares U_sisuu with the last stored U_sisuu02, so the kept value is
                ' the U_sisuu02 of the last run whose base index beat it.
                If U_sisuu(tarNo, i) > spMax Then
                    spNum = spNum + 1
                    spMax = U_sisuu02(tarNo, i)
                End If
            End If
        Next

        If spNum > 0 Then
            spMax02(tarNo, 0) = spMax
            spMax02(tarNo, 1) = spNum
        End If
    End Sub

    '2012/04/15　追加
    '2012/04/13　同一コースの最高値計算を発展せしめ、同条件（同じコース＆同じ方向＆同距離＆同芝・ダート）の最高値を求け、各距離の差異を修正して使用する。
    Private Sub calSpMax03(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spMaxVal As Single, spNum As Integer
        ' These local arrays start at zero, so a tier with no qualifying run offers 0 and cannot
        ' win unless every tier is empty.
        Dim dblAns(1) As Single, dblAns2(1) As Single, dblAns3(1) As Single

        '同じコースの同条件内の過去指数の最高値を求める
        spNum = 0
        spMaxVal = 0
        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarMidleKikan And U_sisuu(tarNo, i) <> 0 And U_zyo(tarNo, 0) = U_zyo(tarNo, i) And U_kyori(tarNo, 0) = U_kyori(tarNo, i) And U_siba(tarNo, 0) = U_siba(tarNo, i) And U_date(tarNo, i) < R_date Then
                If U_sisuu(tarNo, i) > spMaxVal Then
                    spNum = spNum + 1
                    spMaxVal = U_sisuu02(tarNo, i)
                End If
            End If
        Next

        If spNum > 0 Then
            dblAns(0) = spMaxVal
            dblAns(1) = spNum
        End If
        '同じ場所（方向）の同条件内の過去指数の最高値を求める（芝、ダート、距離も含めて）場所に差異がありすぎて同じ方向は本線とする
        spNum = 0
        spMaxVal = 0
        For i = 1 To lngMaxRireki
            ' The ±200 test includes the exact distance, so this tier also covers every run in the
            ' first tier that matches on distance and surface.
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarMidleKikan And U_sisuu(tarNo, i) <> 0 And U_kyori(tarNo, 0) >= U_kyori(tarNo, i) - 200 And U_kyori(tarNo, 0) <= U_kyori(tarNo, i) + 200 And U_siba(tarNo, 0) = U_siba(tarNo, i) And U_date(tarNo, i) < R_date Then
                If U_sisuu(tarNo, i) > spMaxVal Then
                    spNum = spNum + 1
                    spMaxVal = U_sisuu02(tarNo, i)
                End If
            End If
        Next

        If spNum > 0 Then
            dblAns2(0) = spMaxVal * 0.93 '  0.95（12/12/09変更前）から0.93（12/12/13変更後）に修正
            dblAns2(1) = spNum
        End If


        '同じ競馬場の同条件内の過去指数の最高値を求める
        spNum = 0
        spMaxVal = 0
        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarMidleKikan And U_sisuu(tarNo, i) <> 0 And U_siba(tarNo, 0) = U_siba(tarNo, i) And U_date(tarNo, i) < R_date Then
                If U_sisuu(tarNo, i) > spMaxVal Then
                    spNum = spNum + 1
                    spMaxVal = U_sisuu02(tarNo, i)
                End If
            End If
        Next


        If spNum > 0 Then
            dblAns3(0) = spMaxVal * 0.85 '  0.88（12/12/09変更前）から0.85（12/12/13変更後）に修正（重要）
            dblAns3(1) = spNum
        End If

        spMax03(tarNo, 0) = 0

        ' A tie between the first two tiers goes to the second. For example, tier values 60, 66 ×
        ' 0.93 = 61.38 and 70 × 0.85 = 59.5 give 61.38 with the second tier's count. If every tier
        ' is empty, both columns end up 0.
        If dblAns(0) > dblAns2(0) Then
            spMax03(tarNo, 0) = dblAns(0)
            spMax03(tarNo, 1) = dblAns(1)
        Else
            spMax03(tarNo, 0) = dblAns2(0)
            spMax03(tarNo, 1) = dblAns2(1)
        End If

        If dblAns3(0) > spMax03(tarNo, 0) Then
            spMax03(tarNo, 0) = dblAns3(0)
            spMax03(tarNo, 1) = dblAns3(1)
        End If


        '************  計算式の修正方法　　************
        '　 "*　" のところにそれぞれ係数を掛ければ良い
        '　　　　0.93、0.85はデフォルト
    End Sub


    ''' <summary>
    ''' Distance aptitude: mean U_sisuu02 of trimmed runs at the same distance and surface, divided
    ''' by spAve02, so above 1 means better than usual at this trip.
    ''' </summary>
    Private Sub TekiseiKyori(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spTotal As Single, spNum As Integer

        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarKikan _
            And U_sisuu(tarNo, i) <> 0 _
            And U_sisuu(tarNo, i) > spAve(tarNo, 0) - miniSisuu _
            And U_kyori(tarNo, 0) = U_kyori(tarNo, i) _
            And U_siba(tarNo, 0) = U_siba(tarNo, i) _
            And U_date(tarNo, i) < R_date Then

                spNum = spNum + 1
                spTotal = spTotal + U_sisuu02(tarNo, i)
            End If
        Next

        If spNum > 0 Then
            Tekisei(tarNo, 1) = spTotal / spNum / spAve02(tarNo, 0)
            ' With fewer than 5 runs the ratio is pulled toward 1 in proportion to the count, e.g.
            ' 1.10 from 2 runs becomes 0.10 × 2/5 + 1 = 1.04.
            If spNum < 5 Then '1.3.2から追加
                Tekisei(tarNo, 1) = (Tekisei(tarNo, 1) - 1) * spNum / 5 + 1
            End If
        Else
            Tekisei(tarNo, 1) = 1
        End If
    End Sub

    ''' <summary>
    ''' Same ratio as TekiseiKyori but grouped by venue U_zyo and surface, stored in Tekisei column
    ''' 2.
    ''' </summary>
    Private Sub TekiseiZyo(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spTotal As Single, spNum As Integer

        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarKikan And U_sisuu(tarNo, i) <> 0 And U_sisuu(tarNo, i) > spAve(tarNo, 0) - miniSisuu And U_zyo(tarNo, 0) = U_zyo(tarNo, i) And U_siba(tarNo, 0) = U_siba(tarNo, i) And U_date(tarNo, i) < R_date Then
                spNum = spNum + 1
                spTotal = spTotal + U_sisuu02(tarNo, i)
            End If
        Next

        If spNum > 0 Then
            Tekisei(tarNo, 2) = spTotal / spNum / spAve02(tarNo, 0)
            If spNum < 5 Then '1.3.2から追加
                Tekisei(tarNo, 2) = (Tekisei(tarNo, 2) - 1) * spNum / 5 + 1
            End If
        Else
            Tekisei(tarNo, 2) = 1
        End If
    End Sub

    ''' <summary>
    ''' Sets Tekisei column 3 from the cached draw-group factor: draws 1 to 3 use group 0, 4 to 6
    ''' group 1, 7 and 8 group 2; any other draw leaves i at its default 0.
    ''' </summary>
    Private Sub TekiseiWaku(ByVal tarNo As Integer)
        Dim i As Integer
        Dim lngWakuBan As Integer

        Select Case U_waku(tarNo, 0)
            Case 1, 2, 3
                i = 0
            Case 4, 5, 6
                i = 1
            Case 7, 8
                i = 2
        End Select
        Tekisei(tarNo, 3) = wakuRitu(i)
    End Sub

    ''' <summary>
    ''' Computes a column-3 ratio from past runs with the exact same draw and surface, using the
    ''' same trimming and small-sample shrink as the other aptitude subs.
    ''' </summary>
    Private Sub kyuuTekiseiWaku(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spTotal As Single, spNum As Integer

        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarKikan And U_sisuu(tarNo, i) <> 0 And U_sisuu(tarNo, i) > spAve(tarNo, 0) - miniSisuu And U_waku(tarNo, 0) = U_waku(tarNo, i) And U_siba(tarNo, 0) = U_siba(tarNo, i) And U_date(tarNo, i) < R_date Then
                spNum = spNum + 1
                spTotal = spTotal + U_sisuu02(tarNo, i)
            End If
        Next

        If spNum > 0 Then
            Tekisei(tarNo, 3) = spTotal / spNum / spAve02(tarNo, 0)
            If spNum < 5 Then '1.3.2から追加
                Tekisei(tarNo, 3) = (Tekisei(tarNo, 3) - 1) * spNum / 5 + 1
            End If
        Else
            Tekisei(tarNo, 3) = 1
        End If
    End Sub

    ''' <summary>
    ''' Same ratio for runs on the same U_baba and surface, stored in Tekisei column 4.
    ''' </summary>
    Private Sub TekiseiBaba(ByVal tarNo As Integer)
        Dim i As Integer
        Dim spTotal As Single, spNum As Integer

        For i = 1 To lngMaxRireki
            If DateDiff(DateInterval.Day, U_date(tarNo, i), R_date) < tarKikan And U_sisuu(tarNo, i) <> 0 And U_sisuu(tarNo, i) > spAve(tarNo, 0) - miniSisuu And U_baba(tarNo, 0) = U_baba(tarNo, i) And U_siba(tarNo, 0) = U_siba(tarNo, i) And U_date(tarNo, i) < R_date Then
                spNum = spNum + 1
                spTotal = spTotal + U_sisuu02(tarNo, i)
            End If
        Next

        If spNum > 0 Then
            Tekisei(tarNo, 4) = spTotal / spNum / spAve02(tarNo, 0)

            If spNum < 5 Then '1.3.2から追加
                Tekisei(tarNo, 4) = (Tekisei(tarNo, 4) - 1) * spNum / 5 + 1
            End If
        Else
            Tekisei(tarNo, 4) = 1
        End If
    End Sub

    ''' <summary>
    ''' Recent-form aptitude: trimmed short-window mean over trimmed long-window mean, shrunk toward
    ''' 1 with fewer than 5 runs; 1 when no recent run qualified.
    ''' </summary>
    Private Sub TekiseiKinsou(ByVal tarNo As Integer)


        If kinSpAve02(tarNo, 1) > 0 Then
            Tekisei(tarNo, 5) = kinSpAve02(tarNo, 0) / spAve02(tarNo, 0)
            If kinSpAve02(tarNo, 1) < 5 Then '1.3.2から追加
                Tekisei(tarNo, 5) = (Tekisei(tarNo, 5) - 1) * kinSpAve02(tarNo, 1) / 5 + 1
            End If
        Else
            Tekisei(tarNo, 5) = 1
        End If

    End Sub

    Private Sub TekiseiWaku2(ByVal tarNo As Integer)
    End Sub

    Private Sub calAnaSisuu(ByVal tarNo As Integer)
        Dim i As Integer
        Dim minisiba As Single = 0
        Dim hiritu As Single

        '分析指数を求める
        tekiseiOmomi(1) = 1
        tekiseiOmomi(2) = 0.4
        tekiseiOmomi(3) = 1
        tekiseiOmomi(4) = 0.4
        tekiseiOmomi(5) = 0.9

        ' Each aptitude moves the score only by its weighted distance from 1, e.g. Tekisei 1.1
        ' with weight 0.4 multiplies by 1.04; a ratio of exactly 1 has no effect.
        anaSisuu(tarNo) = spAve02(tarNo, 0)
        For i = 1 To 5
            anaSisuu(tarNo) = anaSisuu(tarNo) * ((Tekisei(tarNo, i) - 1) * tekiseiOmomi(i) + 1)
        Next

        ' Caps the result at the entry's best single index in the window, so good aptitudes cannot
        ' lift the score above a value it has already run.
        If anaSisuu(tarNo) > spMax(tarNo, 0) Then
            anaSisuu(tarNo) = spMax(tarNo, 0)
        End If

        '長期休み明け減点
        Dim tyoukyuu As Long = DateDiff(DateInterval.Day, U_date(tarNo, 1), R_date)
        Dim ritu As Single
        If tyoukyuu > 180 Then
            ritu = 0.75
        ElseIf tyoukyuu > 90 Then
            ritu = 0.8
        ElseIf tyoukyuu > 50 Then
            ritu = 0.9
        ElseIf tyoukyuu < 9 Then
            ritu = 0.9
        Else
            ritu = 1
        End If
        anaSisuu(tarNo) = anaSisuu(tarNo) * ritu


        ' Blends in the tiered maximum from calSpMax03 when it is nonzero, e.g. 60 and 70 outside
        ' 南関 give 36 + 28 = 64; 南関 gives it less weight.
        If spMax03(tarNo, 0) <> 0 Then
            If R_zyo02 = "南関" Then
                anaSisuu(tarNo) = anaSisuu(tarNo) * 0.8 + spMax03(tarNo, 0) * 0.2

            Else
                anaSisuu(tarNo) = anaSisuu(tarNo) * 0.6 + spMax03(tarNo, 0) * 0.4
            End If
        End If

    End Sub

    'ビューNO02の馬の指数順位を上から８馬求める
    Public Sub calSirusi()

        Dim i As Long
        Dim uma7() As Integer
        Dim h As Integer, j As Integer, k As Integer
        Dim hiritu As Single

        If Not booKanri Then
            On Error GoTo err_Renamed   '   113追加
        End If

        ' Clears rows 0 to 7 with score -100 so any real positive score displaces an empty row.
        j = 0
        For i = 0 To 7
            Zyuni(j, 0) = 0
            Zyuni(j, 1) = -100
            j = j + 1
        Next i
        ' U_no is not declared here, so this loop overwrites that shared variable; entries with no
        ' name or a zero score are skipped.
        For U_no = 1 To 16
            If U_name(U_no) <> "" And anaSisuu(U_no) <> 0 Then
                Select Case anaSisuu(U_no)
                    ' Strict greater-than tests mean a tied score stays below the earlier entry;
                    ' each case shifts the lower rows down one and drops row 7.
                    Case Is > Zyuni(1, 1)
                        For i = 6 To 1 Step -1
                            Zyuni(i + 1, 0) = Zyuni(i, 0)
                            Zyuni(i + 1, 1) = Zyuni(i, 1)
                        Next i
                        Zyuni(1, 0) = U_no
                        Zyuni(1, 1) = anaSisuu(U_no)
                    Case Is > Zyuni(2, 1)
                        For i = 6 To 2 Step -1
                            Zyuni(i + 1, 0) = Zyuni(i, 0)
                            Zyuni(i + 1, 1) = Zyuni(i, 1)
                        Next i
                        Zyuni(2, 0) = U_no
                        Zyuni(2, 1) = anaSisuu(U_no)
                    Case Is > Zyuni(3, 1)
                        For i = 6 To 3 Step -1
                            Zyuni(i + 1, 0) = Zyuni(i, 0)
                            Zyuni(i + 1, 1) = Zyuni(i, 1)
                        Next i
                        Zyuni(3, 0) = U_no
                        Zyuni(3, 1) = anaSisuu(U_no)

                    Case Is > Zyuni(4, 1)
                        For i = 6 To 4 Step -1
                            Zyuni(i + 1, 0) = Zyuni(i, 0)
                            Zyuni(i + 1, 1) = Zyuni(i, 1)
                        Next i
                        Zyuni(4, 0) = U_no
                        Zyuni(4, 1) = anaSisuu(U_no)

                    Case Is > Zyuni(5, 1)
                        For i = 6 To 5 Step -1
                            Zyuni(i + 1, 0) = Zyuni(i, 0)
                            Zyuni(i + 1, 1) = Zyuni(i, 1)
                        Next i
                        Zyuni(5, 0) = U_no
                        Zyuni(5, 1) = anaSisuu(U_no)

                    Case Is > Zyuni(6, 1)
                        For i = 6 To 6 Step -1
                            Zyuni(i + 1, 0) = Zyuni(i, 0)
                            Zyuni(i + 1, 1) = Zyuni(i, 1)
                        Next i
                        Zyuni(6, 0) = U_no
                        Zyuni(6, 1) = anaSisuu(U_no)
                    Case Is > Zyuni(7, 1)
                        Zyuni(7, 0) = U_no
                        Zyuni(7, 1) = anaSisuu(U_no)
                End Select
            End If
        Next U_no

        ' uma7 mirrors the current row order; the extra slots stay 0 and are not read by the shown
        ' loop.
        ReDim uma7(7 + 1 + 10)

        For i = 1 To 7
            uma7(i) = Zyuni(i, 0)
        Next i

        k = 0
        For i = 1 To 5
            ' anaTaisen(a, b, 1) counts races where a finished behind b and index 0 where a
            ' finished ahead, so h is b's head-to-head lead over a.
            h = anaTaisen(uma7(i), uma7(i + 1), 1) - anaTaisen(uma7(i), uma7(i + 1), 0)

            '騎手の戦績による指数差
            Select Case h
                ' A lead of 1, 2 or more lets the lower entry pass when the upper score is below
                ' the lower score times 1.05, 1.09 or 1.13. For example, a lead of 2 with scores
                ' 60 and 56 gives 56 × 1.09 = 61.04, so they swap.
                Case Is < 1
                    hiritu = 0
                Case 1
                    hiritu = 1.05
                Case 2
                    hiritu = 1.09
                Case Is > 2
                    hiritu = 1.13
            End Select
            j = 0
            If hiritu > 0 Then
                If anaSisuu(uma7(i)) < anaSisuu(uma7(i + 1)) * hiritu Then
                    j = 1
                End If
            End If

            ' The entry two rows down is tested with smaller factors, and a hit overrides a hit on
            ' the next row.
            h = anaTaisen(uma7(i), uma7(i + 2), 1) - anaTaisen(uma7(i), uma7(i + 2), 0)

            '騎手の戦績による指数差
            Select Case h
                Case Is < 1
                    hiritu = 0
                Case 1
                    hiritu = 1.03
                Case 2
                    hiritu = 1.05
                Case Is > 2
                    hiritu = 1.09
            End Select
            If hiritu > 0 Then
                If anaSisuu(uma7(i)) < anaSisuu(uma7(i + 2)) * hiritu Then
                    j = 2
                End If
            End If


            ' Only the entry numbers are swapped; column 1 keeps the old scores, and uma7 is
            ' rebuilt from the new order.
            If j > 0 Then
                Zyuni(i, 0) = uma7(i + j)
                Zyuni(i + j, 0) = uma7(i)
                For h = 1 To 7
                    uma7(h) = Zyuni(h, 0)
                Next h
                ' Stepping i back by one makes the For loop recheck the same row after a swap. k
                ' stops the loop after 51 passes so repeated swaps cannot loop forever.
                If i > 1 Then i = i - 1
            End If

            k = k + 1
            If k > 50 Then Exit For
        Next i


        ' Marks go to rows 1 to 5 in order; the fifth mark is given only when U_name slot 11 holds
        ' a name.
        For i = 1 To 5
            If Zyuni(i, 0) > 0 Then
                Select Case i
                    Case 1
                        sirusi(Zyuni(i, 0)) = "◎"
                    Case 2
                        sirusi(Zyuni(i, 0)) = "○"
                    Case 3
                        sirusi(Zyuni(i, 0)) = "▲"
                    Case 4
                        sirusi(Zyuni(i, 0)) = "△"
                    Case 5
                        If U_name(11) <> "" Then
                            sirusi(Zyuni(i, 0)) = "×"
                        End If
                End Select
            End If
        Next i

        On Error GoTo 0
        Exit Sub
err_Renamed:
        On Error GoTo 0
        MsgBox("指数の判定エラー(err-CB09)")

    End Sub

    ''' <summary>
    ''' Counts nonzero indexes in every entry's history newer than tarKikan days and sets lngOrigin
    ''' to 30 when more than 4 exceed 100, or to -30 when more than 4 are negative. The negative
    ''' test runs second, so it wins when both hold.
    ''' </summary>
    Public Sub cal_lngOrigin()  '　ver1.5.0
        Dim lngSan As Long, lngPlus As Long, lngMainas As Long
        Dim i As Integer
        '一旦0とする
        If Not booKanri Then
            On Error GoTo err_Renamed   '   AC-6
        End If

        lngOrigin = 0
        For U_no = 1 To R_tousuu
            For i = 1 To lngMaxRireki
                If U_sisuu(U_no, i) <> 0 And U_date(U_no, i) > R_date.AddDays(tarKikan * -1) Then
                    lngSan = lngSan + 1
                    Select Case U_sisuu(U_no, i)
                        Case Is > 100
                            lngPlus = lngPlus + 1
                        Case Is < 0
                            lngMainas = lngMainas + 1
                    End Select
                End If
            Next i
        Next U_no

        If lngSan > 0 Then
            If lngPlus > 4 Then lngOrigin = 30 'ver1.5.0　データ数次第 調整要　（12/02/02　20→30に修正）（120208　30）
            If lngMainas > 4 Then lngOrigin = -30 'ver1.5.0　データ数次第 調整要　（12/02/02　20→30に修正）（120208　30）
        Else
            lngOrigin = 0 'ver1.5.0
        End If

        On Error GoTo 0
        Exit Sub
err_Renamed:
        On Error GoTo 0
        MsgBox("Error-modAC-2")
    End Sub

    '平均指数の算出
    Public Sub calBaseSisuu()

        Dim lngSan As Long, lngSanMainas As Long
        Dim i As Long, j As Long, lngMax As Single
        Dim tmpKikan As Date = R_date.AddDays(-180)
        Dim SortTemp() As Single

        On Error GoTo err_Renamed 'ver1.3.2から追加

        ' The first pass only counts so the array can be sized; the second pass fills it with the
        ' same filter.
        lngSan = 0
        For U_no = 1 To R_tousuu
            For i = 0 To lngMaxRireki
                If U_sisuu(U_no, i) <> 0 And U_date(U_no, i) > tmpKikan Then
                    lngSan = lngSan + 1
                End If
            Next i
        Next U_no
        ' The array gets lngSan + 1 slots; the last one stays 0, and the sort below covers that
        ' slot too.
        ReDim SortTemp(lngSan)
        lngSan = 0
        For U_no = 1 To R_tousuu
            For i = 0 To lngMaxRireki
                If U_sisuu(U_no, i) <> 0 And U_date(U_no, i) > tmpKikan Then
                    SortTemp(lngSan) = U_sisuu(U_no, i)
                    lngSan = lngSan + 1
                End If
            Next i
        Next U_no

        'SortTemp()を降順へ並び替え
        For i = 0 To lngSan
            lngMax = -200
            For j = i To lngSan
                If SortTemp(j) > lngMax Then
                    lngSanMainas = j
                    lngMax = SortTemp(j)
                End If
            Next j

            SortTemp(lngSanMainas) = SortTemp(i)
            SortTemp(i) = lngMax

        Next i

        ' The index is converted to a whole number, e.g. 50 values give 50 × 0.18 = 9, the 10th
        ' highest value.
        baseSisuu = SortTemp((lngSan * 0.18))

        On Error GoTo 0
        Exit Sub
err_Renamed:
        On Error GoTo 0
        MsgBox("平均指数の分析エラー(err-AC16)")
    End Sub

    ''' <summary>
    ''' Needs calSirusi to have filled Zyuni. Each named entry other than the top one gets 0.5 minus
    ''' half its score gap to the top divided by 18, floored at 0. For example, a gap of 9 gives
    ''' 0.25, and a gap of 18 or more gives 0.
    ''' </summary>
    Public Sub cal_winRitu()
        Dim i As Long, k As Integer, j As Integer
        Dim max As Long, minu As Long
        Dim maxi As Integer, minui As Integer
        Dim wSisu0 As Single, wSisu1 As Single, wSisu2 As Single, wSisu3 As Single

        If Not booKanri Then
            On Error GoTo err_Renamed   '   148の後
        End If
        '勝率を求める

        For U_no = 1 To 16

            If U_name(U_no) <> "" And U_no <> Zyuni(1, 0) Then
                winRitu(U_no) = (0.5 - (anaSisuu(Zyuni(1, 0)) - anaSisuu(U_no)) / 18 * 0.5)
                If winRitu(U_no) < 0 Then winRitu(U_no) = 0
            End If
        Next U_no

        ' The top entry gets one minus the second entry's value, e.g. a gap of 4 gives the second
        ' 0.389 and the top 0.611.
        winRitu(Zyuni(1, 0)) = 1 - winRitu(Zyuni(2, 0))

        On Error GoTo 0
        Exit Sub
err_Renamed:
        On Error GoTo 0
        MsgBox("指数の判定エラー(err-CB10)")

    End Sub

    ''' <summary>
    ''' Same rule as cal_winRitu, measured from the second entry and skipping the top two.
    ''' </summary>
    Public Sub cal_renRitu()
        Dim i As Long, k As Integer, j As Integer
        Dim max As Long, minu As Long
        Dim maxi As Integer, minui As Integer
        Dim wSisu0 As Single, wSisu1 As Single, wSisu2 As Single, wSisu3 As Single

        If Not booKanri Then
            On Error GoTo err_Renamed    '   147の後
        End If
        '連対率を求める

        For U_no = 1 To 16

            If U_name(U_no) <> "" And U_no <> Zyuni(1, 0) And U_no <> Zyuni(2, 0) Then
                renRitu(U_no) = (0.5 - (anaSisuu(Zyuni(2, 0)) - anaSisuu(U_no)) / 18 * 0.5)
                If renRitu(U_no) < 0 Then renRitu(U_no) = 0
            End If
        Next U_no

        ' The second entry takes one minus the third's value from this sub, while the top entry
        ' uses the third's winRitu, so cal_winRitu must have run first.
        renRitu(Zyuni(2, 0)) = 1 - renRitu(Zyuni(3, 0))
        renRitu(Zyuni(1, 0)) = 1 - winRitu(Zyuni(3, 0))

        On Error GoTo 0
        Exit Sub    '　ver1.3.1
err_Renamed:
        On Error GoTo 0
        MsgBox("指数の判定エラー(err-CB11)")

    End Sub

    ''' <summary>
    ''' For each recent past run of tarNo, looks for another entry with a run at the same venue,
    ''' date and U_rno. Both positions must be above 0, and the sub adds a win or loss to
    ''' anaTaisen(tarNo, j, 0 or 1).
    ''' </summary>
    Public Sub cal_anaTaisen(ByVal tarNo As Integer)
        Dim i As Integer, j As Integer, k As Integer, tmpKikan As Date


        If Not booKanri Then
            On Error GoTo err_Renamed
        End If

        tmpKikan = R_date.AddDays(tarKikan * -1)

        For i = 1 To lngMaxRireki
            If U_sisuu(tarNo, i) <> 0 And U_date(tarNo, i) > tmpKikan Then
                For j = 1 To R_tousuu
                    If tarNo <> j Then
                        For k = 1 To lngMaxRireki
                            ' The first matching slot per opponent ends the inner search, so one
                            ' shared race is counted once per opponent.
                            If U_zyo(tarNo, i) = U_zyo(j, k) And U_date(tarNo, i) = U_date(j, k) And U_rno(tarNo, i) = U_rno(j, k) And U_cyaku(tarNo, i) > 0 And U_cyaku(j, k) > 0 Then

                                Select Case U_cyaku(tarNo, i)
                                    Case Is < U_cyaku(j, k)
                                        anaTaisen(tarNo, j, 0) = anaTaisen(tarNo, j, 0) + 1
                                    Case Is = U_cyaku(j, k)
                                        '二頭とも同着なので何もしない
                                        '無視
                                    Case Is > U_cyaku(j, k)
                                        anaTaisen(tarNo, j, 1) = anaTaisen(tarNo, j, 1) + 1
                                End Select
                                Exit For
                            End If
                        Next k
                    End If
                Next j
            End If
        Next i

        '全体成績
        For k = 1 To R_tousuu
            anaTaisen(tarNo, 0, 0) = anaTaisen(tarNo, k, 0) + anaTaisen(tarNo, 0, 0)
            anaTaisen(tarNo, 0, 1) = anaTaisen(tarNo, k, 1) + anaTaisen(tarNo, 0, 1)
        Next k

        On Error GoTo 0
        Exit Sub
err_Renamed:
        On Error GoTo 0
        MsgBox("指数の分析エラー(err-AC13)")

    End Sub

End Module
End Namespace
