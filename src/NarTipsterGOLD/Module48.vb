' Rates how well each horse's running style suits the expected pace, as a multiplier in
' tekiseiTenkai. subTenkaiYosou first ranks the runners by senkoSisuu. It then counts the runners
' whose U_kyakusitu is "逃" to choose one of three pace labels in anaTenkai, and applies the
' multiplier table for that label to every horse. The ranking lives in the module fields
' SenkouZyuni and SenkouZyuniUmaNo, which the three table routines read, so calSenkouSisuuZyuin
' must run before them. A horse counts only when U_name is non-empty and senkoSisuu is non-zero.
' Results go to a status label and to two new columns of gridTekiseiMoto, starting at
' tekiseiGridColum, which advances past them.
Namespace NarTipsterGOLD
Module Module48
    '
    '*******************************************************************************
    ' 概要　：　競馬場の開催日ごとに変遷するコース特性のうち、脚質別傾向を反映する
    '
    ' 作成日：　2019.05.27
    '*******************************************************************************
    '

    Private senkouAve As Single
    ''' <summary>
    ''' Rows 1 to 7 hold the seven highest senkoSisuu values in descending order. Column 0 is the
    ''' horse number (0 for an empty slot) and column 1 is the value (-100 for an empty slot); row 0
    ''' is only reset.
    ''' </summary>
    Private SenkouZyuni(18, 1) As Single
    ''' <summary>
    ''' Indexed by horse number: the horse's slot 1 to 7 in SenkouZyuni, or 100 when it is outside
    ''' the top seven. Since 100 is above every threshold in the tables, an unranked horse never
    ''' matches a top-rank case.
    ''' </summary>
    Private SenkouZyuniUmaNo(18) As Integer

    '
    '*******************************************************************************
    ' 概要　：　コース特性が今後どのように変遷するかを予測する
    '
    ' 作成日：　2019.05.25
    '*******************************************************************************
    '
    Public Sub subTenkaiYosou()

        ' Must come first, because the three table routines read SenkouZyuniUmaNo, which this
        ' fills.
        Call calSenkouSisuuZyuin()      '馬ごとの先行指数の順位

        Call calSenkouAve()             '先行指数の平均値

        ' The label depends only on how many qualifying horses are 逃, not on the ranking or the
        ' average computed above.
        Call calAnaTenkai()             '穴馬の有利不利の予測

        frm00Main.Label6.Text = "【" & anaTenkai & "】 列ラベルクリックでソート出来ます。"

        ' Each branch overwrites tekiseiTenkai for horses 1 to 18. An anaTenkai value other than
        ' these three strings leaves the array as it was.
        Select Case anaTenkai
            Case "差し有利"
                Call calHseichiSasi()
            Case "先行有利"
                Call calHseichiSenkou()
            Case "有利不利無し"
                Call calHseichiNasi()
        End Select

        ' Runs after the table so that the percentage column shows the new multipliers.
        Call WriteTekiseiMotoGrid()

    End Sub
    '
    '*******************************************************************************
    ' 概要　：　適性基数の値をグリッドに書き込む
    '
    ' 作成日：　2019.05.28
    '*******************************************************************************
    '
    Private Sub WriteTekiseiMotoGrid()

        ' Row 0 is a header cell carrying the pace label; horse rows start at 1, so grid row i
        ' matches horse number i.
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Value = anaTenkai
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.Alignment = _
            DataGridViewContentAlignment.MiddleCenter

        ' The grid must already have at least R_tousuu + 1 rows and a column at tekiseiGridColum +
        ' 1, or Item throws an out-of-range exception.
        For i = 1 To R_tousuu
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, i).Value = U_kyakusitu(i, 0)

            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, i).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, i).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, i).Style.Alignment = _
                DataGridViewContentAlignment.MiddleCenter
            frm00Main.gridTekiseiMoto.Columns.Item(tekiseiGridColum).Width = 40
        Next

        ' Moves to the next column. By the end tekiseiGridColum points two columns further on, so
        ' a later writer appends rather than overwrites.
        tekiseiGridColum += 1

        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Value = ""
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.ForeColor = Color.Black
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.BackColor = Color.Aqua
        frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, 0).Style.Alignment = _
            DataGridViewContentAlignment.MiddleCenter

        For i = 1 To R_tousuu
            ' The "##0%" format scales by 100, so 1.05 shows as 105% and 0.9 as 90%.
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, i).Value = Format(tekiseiTenkai(i), "##0%")
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, i).Style.ForeColor = Color.Black
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, i).Style.BackColor = Color.White
            frm00Main.gridTekiseiMoto.Item(tekiseiGridColum, i).Style.Alignment = _
                DataGridViewContentAlignment.MiddleRight
            frm00Main.gridTekiseiMoto.Columns.Item(tekiseiGridColum).Width = 40
        Next

        tekiseiGridColum += 1

    End Sub
    '
    '*******************************************************************************
    ' 概要　：　有利不利が「差し有利」の場合の適性基数を計算する
    '
    ' 作成日：　2019.05.27
    '*******************************************************************************
    '
    Private Sub calHseichiSasi()

        ' Closers are favoured here: every 逃 multiplier is at most 1, while 差 and 追 horses in the
        ' top three get 1.1.
        For nen As Integer = 1 To 18
            If U_name(nen) <> "" And senkoSisuu(nen) <> 0 Then
                Select Case U_kyakusitu(nen, 0)
                    Case "逃"
                        ' Cases are tried in order: slot 1 takes the first branch, slot 2 the
                        ' second, and slots 3 to 7 or an unranked 100 the last.
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 1
                                tekiseiTenkai(nen) = 1
                            Case Is <= 2
                                tekiseiTenkai(nen) = 0.95
                            Case Else
                                tekiseiTenkai(nen) = 0.9
                        End Select
                    Case "先"
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 3
                                tekiseiTenkai(nen) = 1
                            ' Example: with R_tousuu = 16, CInt(8) = 8, so slots 4 to 7 fall to
                            ' Case Else and only an unranked horse (100) matches here. With
                            ' R_tousuu = 9, CInt(4.5) rounds to 4, so slots 5 to 7 match here as
                            ' well.
                            Case Is > CInt(R_tousuu / 2)
                                tekiseiTenkai(nen) = 0.95
                            Case Else
                                tekiseiTenkai(nen) = 0.95
                        End Select
                    Case "差"
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 3
                                tekiseiTenkai(nen) = 1.1
                            Case Is > CInt(R_tousuu / 2)
                                tekiseiTenkai(nen) = 0.95
                            Case Else
                                tekiseiTenkai(nen) = 1.05
                        End Select
                    Case "追"
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 3
                                tekiseiTenkai(nen) = 1.1
                            Case Is > CInt(R_tousuu / 2)
                                tekiseiTenkai(nen) = 0.95
                            Case Else
                                tekiseiTenkai(nen) = 1
                        End Select
                End Select
            Else
                ' A horse with no name or a zero senkoSisuu gets the neutral 1, shown as 100%.
                tekiseiTenkai(nen) = 1
            End If
        Next

    End Sub
    '
    '*******************************************************************************
    ' 概要　：　有利不利が「有利不利無し」の場合の適性基数を計算する
    '
    ' 作成日：　2019.05.27
    '*******************************************************************************
    '
    Private Sub calHseichiNasi()

        ' The loop covers horse numbers 1 to 18.
        For nen As Integer = 1 To 18
            If U_name(nen) <> "" And senkoSisuu(nen) <> 0 Then
                ' Neutral pace: the top-ranked 逃 horse and 先 horses in slots 1 and 2 get 1.1,
                ' while 差 horses beyond half the field and 追 horses outside the top three drop to
                ' 0.9.
                Select Case U_kyakusitu(nen, 0)
                    Case "逃"
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 1
                                tekiseiTenkai(nen) = 1.1
                            Case Is <= 2
                                tekiseiTenkai(nen) = 1.05
                            Case Else
                                tekiseiTenkai(nen) = 1
                        End Select
                    Case "先"
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 2
                                tekiseiTenkai(nen) = 1.1
                            Case Is > CInt(R_tousuu / 2)
                                tekiseiTenkai(nen) = 0.95
                            Case Else
                                tekiseiTenkai(nen) = 1
                        End Select
                    Case "差"
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 3
                                tekiseiTenkai(nen) = 1.05
                            Case Is > CInt(R_tousuu / 2)
                                tekiseiTenkai(nen) = 0.9
                            Case Else
                                tekiseiTenkai(nen) = 1
                        End Select
                    Case "追"
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 3
                                tekiseiTenkai(nen) = 1
                            Case Is > CInt(R_tousuu / 2)
                                tekiseiTenkai(nen) = 0.9
                            Case Else
                                tekiseiTenkai(nen) = 0.9
                        End Select
                End Select
            Else
                tekiseiTenkai(nen) = 1
            End If
        Next

    End Sub
    '
    '*******************************************************************************
    ' 概要　：　有利不利が「先行有利」の場合の適性基数を計算する
    '
    ' 作成日：　2019.05.25
    '*******************************************************************************
    '
    Private Sub calHseichiSenkou()

        For nen As Integer = 1 To 18
            If U_name(nen) <> "" And senkoSisuu(nen) <> 0 Then
                ' The largest boosts of the three tables: a slot-1 逃 horse gets 1.2 and a 先 horse
                ' in slots 1 or 2 gets 1.15. A 差 horse from slot 4 up to half the field drops to
                ' 0.9, below the 0.95 given to those further back.
                Select Case U_kyakusitu(nen, 0)
                    Case "逃"
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 1
                                tekiseiTenkai(nen) = 1.2
                            Case Is <= 2
                                tekiseiTenkai(nen) = 1.1
                            Case Else
                                tekiseiTenkai(nen) = 1
                        End Select
                    Case "先"
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 2
                                tekiseiTenkai(nen) = 1.15
                            Case Is > CInt(R_tousuu / 2)
                                tekiseiTenkai(nen) = 0.95
                            Case Else
                                tekiseiTenkai(nen) = 1.05
                        End Select
                    Case "差"
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 3
                                tekiseiTenkai(nen) = 1.05
                            Case Is > CInt(R_tousuu / 2)
                                tekiseiTenkai(nen) = 0.95
                            Case Else
                                tekiseiTenkai(nen) = 0.9
                        End Select
                    Case "追"
                        Select Case SenkouZyuniUmaNo(nen)
                            Case Is <= 3
                                tekiseiTenkai(nen) = 1
                            Case Is > CInt(R_tousuu / 2)
                                tekiseiTenkai(nen) = 0.9
                            Case Else
                                tekiseiTenkai(nen) = 0.9
                        End Select
                End Select
            Else
                tekiseiTenkai(nen) = 1
            End If
        Next

    End Sub
    '
    '*******************************************************************************
    ' 概要　：　穴馬の利根不利を予測する
    '
    ' 作成日：　2019.05.25
    '*******************************************************************************
    '
    Private Sub calAnaTenkai()

        ' nCntDefault counts the qualifying 逃 horses. Three or more give 差し有利, none gives 先行有利,
        ' and one or two give 有利不利無し. Example: 逃 horses at numbers 2, 7 and 11 make nCntDefault =
        ' 3, so closers are favoured.
        Dim nTousuu As Integer = 0
        Dim nCntDefault As Integer = 0
        For nen As Integer = 1 To 18
            If U_name(nen) <> "" And senkoSisuu(nen) <> 0 Then
                nTousuu += 1
                If U_kyakusitu(nen, 0) = "逃" Then
                    nCntDefault += 1
                End If
            End If
        Next
        ' With no qualifying horse, anaTenkai is not assigned and keeps its earlier value, which
        ' the label and the table choice then use.
        If nTousuu > 0 Then
            Select Case nCntDefault
                Case Is >= 3
                    anaTenkai = "差し有利"
                Case Is = 0
                    anaTenkai = "先行有利"
                Case Else
                    anaTenkai = "有利不利無し"
            End Select
        End If

    End Sub
    '
    '*******************************************************************************
    ' 概要　：　先行指数の平均値を計算する
    '
    ' 作成日：　2019.05.26
    '*******************************************************************************
    '
    Private Sub calSenkouAve()

        Dim nTousuu As Integer = 0
        ' Reset on each call so the sum does not carry over from a previous race.
        senkouAve = 0
        For nen As Integer = 1 To 18
            If U_name(nen) <> "" And senkoSisuu(nen) <> 0 Then
                nTousuu += 1
                senkouAve += senkoSisuu(nen)
            End If
        Next
        ' Divides only when at least one horse qualifies, otherwise senkouAve stays 0. Example:
        ' values 50, 40 and 30 give 120 / 3 = 40.
        If nTousuu > 0 Then senkouAve = senkouAve / nTousuu

    End Sub
    '
    '*******************************************************************************
    ' 概要　：　先行指数の逆順になるような順位を求める
    '
    ' 作成日：　2019.05.25
    '*******************************************************************************
    '
    Private Sub calSenkouSisuuZyuin()

        ' Empties all eight rows. The -100 acts as a floor, so a senkoSisuu of -100 or lower never
        ' enters the list.
        For i As Integer = 0 To 7
            SenkouZyuni(i, 0) = 0
            SenkouZyuni(i, 1) = -100
        Next

        For nen As Integer = 1 To 18
            If U_name(nen) <> "" And senkoSisuu(nen) <> 0 Then
                ' Insertion into a seven-slot descending list: the first slot whose value is
                ' smaller takes the horse, and the loop before it shifts the lower slots down one,
                ' dropping slot 7. Because the test is strict, a tie keeps the lower-numbered
                ' horse ahead. Example: values 60, 80 and 70 for horses 1 to 3 end as slot 1 =
                ' horse 2, slot 2 = horse 3, slot 3 = horse 1.
                Select Case senkoSisuu(nen)
                    Case Is > SenkouZyuni(1, 1)
                        For m As Integer = 6 To 1 Step -1
                            SenkouZyuni(m + 1, 0) = SenkouZyuni(m, 0)
                            SenkouZyuni(m + 1, 1) = SenkouZyuni(m, 1)
                        Next
                        SenkouZyuni(1, 0) = nen
                        SenkouZyuni(1, 1) = senkoSisuu(nen)
                    Case Is > SenkouZyuni(2, 1)
                        For m = 6 To 2 Step -1
                            SenkouZyuni(m + 1, 0) = SenkouZyuni(m, 0)
                            SenkouZyuni(m + 1, 1) = SenkouZyuni(m, 1)
                        Next
                        SenkouZyuni(2, 0) = nen
                        SenkouZyuni(2, 1) = senkoSisuu(nen)
                    Case Is > SenkouZyuni(3, 1)
                        For m = 6 To 3 Step -1
                            SenkouZyuni(m + 1, 0) = SenkouZyuni(m, 0)
                            SenkouZyuni(m + 1, 1) = SenkouZyuni(m, 1)
                        Next
                        SenkouZyuni(3, 0) = nen
                        SenkouZyuni(3, 1) = senkoSisuu(nen)
                    Case Is > SenkouZyuni(4, 1)
                        For m = 6 To 4 Step -1
                            SenkouZyuni(m + 1, 0) = SenkouZyuni(m, 0)
                            SenkouZyuni(m + 1, 1) = SenkouZyuni(m, 1)
                        Next
                        SenkouZyuni(4, 0) = nen
                        SenkouZyuni(4, 1) = senkoSisuu(nen)
                    Case Is > SenkouZyuni(5, 1)
                        For m = 6 To 5 Step -1
                            SenkouZyuni(m + 1, 0) = SenkouZyuni(m, 0)
                            SenkouZyuni(m + 1, 1) = SenkouZyuni(m, 1)
                        Next
                        SenkouZyuni(5, 0) = nen
                        SenkouZyuni(5, 1) = senkoSisuu(nen)
                    Case Is > SenkouZyuni(6, 1)
                        For m = 6 To 6 Step -1
                            SenkouZyuni(m + 1, 0) = SenkouZyuni(m, 0)
                            SenkouZyuni(m + 1, 1) = SenkouZyuni(m, 1)
                        Next
                        SenkouZyuni(6, 0) = nen
                        SenkouZyuni(6, 1) = senkoSisuu(nen)
                    ' The last slot is simply replaced, and its previous horse drops out of the
                    ' ranking.
                    Case Is > SenkouZyuni(7, 1)
                        SenkouZyuni(7, 0) = nen
                        SenkouZyuni(7, 1) = senkoSisuu(nen)
                End Select
            End If
        Next

        ' Marks every runner as unranked before the top seven are written back.
        For i As Integer = 1 To R_tousuu
            SenkouZyuniUmaNo(i) = 100
        Next

        ' Inverts the list so that SenkouZyuniUmaNo(horse) = slot. An empty slot has horse number
        ' 0, so the Else writes 100 to index 0, which no horse uses.
        For i As Integer = 1 To 7
            If SenkouZyuni(i, 0) > 0 Then
                SenkouZyuniUmaNo(CInt(SenkouZyuni(i, 0))) = i
            Else
                SenkouZyuniUmaNo(CInt(SenkouZyuni(i, 0))) = 100
            End If

        Next

    End Sub

End Module
End Namespace
