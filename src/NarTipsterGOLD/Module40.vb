' Builds a cross-table of one horse's past race records for the main form. iniUmaBunseki fills the
' selection combos and the fixed condition label lists. anaUmaBunseki reads the chosen horse and
' the row and column conditions, then passes each history record of that horse to hanteiZyouen
' once for each axis label. It collects the average index, highest index, match count and top-two
' rate for each cell in umaBunseki, and WriteGridUmaBunseki02 writes the chosen statistic and the
' count into gridUmaBunseki. iniUmaBunseki has to run before any analysis, because anaUmaBunseki
' looks up motoKoumoku and copies the zyouken arrays that it builds.
Namespace NarTipsterGOLD
Module Module40
    ''' <summary>
    ''' Indexed as (row label, column label, slot): slot 0 is the average index, 1 the highest
    ''' index, 2 the matching record count and 3 the top-two rate; slot 4 is zeroed but never
    ''' filled, and anaUmaBunseki resizes the array to 31 by 31 by 5.
    ''' </summary>
    Dim umaBunseki(,,) As Single
    ''' <summary>
    ''' Each title's position here is the condition index that anaUmaBunseki's Select Case and
    ''' hanteiZyouen's dispatch both rely on, so reordering these titles changes which label list
    ''' and which sel function each title uses.
    ''' </summary>
    Private motoKoumoku() As String
    Private zyouken0() As String
    Private zyouken1() As String
    Private zyouken2() As String
    Private zyouken3() As String
    Private zyouken4() As String
    Private zyouken5() As String
    Private zyouken6() As String
    Private zyouken7() As String
    ''' <summary>
    ''' Row labels go in axis 1 and column labels in axis 2; slots past the end of the chosen list
    ''' stay Nothing, and the aggregation loop skips them.
    ''' </summary>
    Private zyoukenKoumoku(,) As String

    Sub iniUmaBunseki()

        motoKoumoku = Split("開催場 距離 馬場状態 馬体重 馬体重増減 レース間隔 枠順 展開", " ")

        frm00Main.cmbUma.Items.Clear()
        Dim count As Integer
        ' Each item starts with the horse number in "00" form, because anaUmaBunseki reads the
        ' first two characters back as the horse index.
        For count = 1 To R_tousuu
            frm00Main.cmbUma.Items.Add(Format(count, "00") & "番" & sirusi(count) & U_name(count))
        Next count
        frm00Main.cmbUma.Text = "01番" & sirusi(1) & U_name(1)
        frm00Main.cmbTateZyouken.Items.Clear()
        frm00Main.cmbYokoZyouken.Items.Clear()
        For count = 0 To UBound(motoKoumoku)
            frm00Main.cmbTateZyouken.Items.Add(motoKoumoku(count))
            frm00Main.cmbYokoZyouken.Items.Add(motoKoumoku(count))
        Next count
        frm00Main.cmbTateZyouken.Text = "開催場"
        frm00Main.cmbYokoZyouken.Text = "距離"
        frm00Main.cmbKoumoku.Items.Clear()
        Dim items() As String
        items = Split("平均指数 最高指数 連対率", " ")
        Dim count2 As Integer
        For count2 = 0 To UBound(items)
            frm00Main.cmbKoumoku.Items.Add(items(count2))
        Next count2
        frm00Main.cmbKoumoku.Text = "平均指数"
        frm00Main.cmbKikanUma.Items.Clear()
        Dim sType() As String
        ' Split with no delimiter splits on spaces, the same as the other lists.
        sType = Split("全期間 3ヶ月以内 6ヶ月以内 1年以内 1.5年以内 2年以内")
        Dim count3 As Integer
        For count3 = 0 To UBound(sType)
            frm00Main.cmbKikanUma.Items.Add(sType(count3))
        Next count3
        frm00Main.cmbKikanUma.Text = "1.5年以内"

        ' The current race's venue R_zyo is put right after the catch-all label, so it is offered
        ' as its own row or column.
        zyouken0 = Split("全場 " & R_zyo & " 地方D 地方D右 地方D左 中央D 中央芝 門別 札幌 旭川 盛岡 水沢 浦和 船橋 大井 川崎 金沢 笠松 名古 園田 姫路 福山 高知 佐賀 荒尾", " ")
        ' For an R_kyori of 1400, the labels after 全距離 come out as 1400m, ～13, 13～15 and 15～,
        ' followed by the fixed 100 m steps.
        zyouken1 = Split("全距離 " & Format(R_kyori, "#m") & " ～" & Format((R_kyori - 100) / 100, "# ") & Format((R_kyori - 100) / 100, "#") & "～" & Format((R_kyori + 100) / 100, "#") & " " & Format((R_kyori + 100) / 100, "#") & "～ ～1100m 1200m 1300m 1400m 1500m 1600m 1700m 1800m 1900m 2000m 2100m 2200m 2300m 2400m 2500m 2600m 2700m 2800m 2900m 3000m～", " ")

        ' In every list, index 0 is the catch-all label that the matching sel function accepts for
        ' any in-range value.
        zyouken2 = Split("全馬場 良 稍重 重 不良 良+稍重 重+不良", " ")
        zyouken4 = Split("全増減 -20kg -15kg -10kg -5kg ±0kg +5kg +10kg +15kg +20kg", " ")
        zyouken5 = Split("全間隔 9日以内 16日以内 35日以内 95日以内 180日以内 181日以上", " ")
        zyouken6 = Split("全枠 内枠 中枠 外枠", " ")
        zyouken7 = Split("全展開 逃 先 差 追", " ")
    End Sub

    ''' <summary>
    ''' Rebuilds the whole table for the current selections, and shows frm06Notice until the grid
    ''' has been written.
    ''' </summary>
    Sub anaUmaBunseki()
        frm00Main.StatusLabel1.Text = "分析表を更新中です・・・"
        frm00Main.Refresh()
        frm06Notice.Show()

        Dim RirekiNo As Integer
        Dim RirekiTaiou As Integer
        ' Only the first two characters are taken, so for "03番…" this gives horse 3 through
        ' implicit conversion to Integer.
        RirekiTaiou = Mid(frm00Main.cmbUma.Text, 1, 2)
        Dim cmbTate(7) As Integer
        ' A title that is not in motoKoumoku gives -1, which matches no case, so that axis gets no
        ' labels and no cells.
        cmbTate(1) = Array.IndexOf(motoKoumoku, frm00Main.cmbTateZyouken.Text)
        cmbTate(2) = Array.IndexOf(motoKoumoku, frm00Main.cmbYokoZyouken.Text)

        Dim Bunsekix() As Integer
        Dim taizyu As Integer
        ' The base weight for the bins comes from the first history entry if it is positive, then
        ' the second, and is otherwise 0.
        If U_taizyu(RirekiTaiou, 1) > 0 Then
            taizyu = U_taizyu(RirekiTaiou, 1)
        ElseIf U_taizyu(RirekiTaiou, 2) > 0 Then
            taizyu = U_taizyu(RirekiTaiou, 2)
        Else
            taizyu = 0
        End If
        ReDim zyouken3(18)
        Dim count As Integer
        ' For a base of 480 kg, the labels run from ～440kg up to ～520kg in 5 kg steps, and index
        ' 18 becomes the open-ended 520kg～.
        For count = 1 To 17
            zyouken3(count) = "～" & taizyu - 45 + 5 * count & "kg"
        Next count
        zyouken3(18) = taizyu - 45 + 85 & "kg～"
        zyouken3(0) = "全体重"

        ' Both bounds are 30, so each axis can hold at most 31 labels, the catch-all included.
        ReDim zyoukenKoumoku(3, 30)
        ReDim Bunsekix(7)

        For count = 1 To 3
            Select Case cmbTate(count)
                Case 0
                    Bunsekix(count) = UBound(zyouken0)
                    For countX = 0 To UBound(zyouken0)
                        zyoukenKoumoku(count, countX) = zyouken0(countX)
                    Next countX
                Case 1
                    Bunsekix(count) = UBound(zyouken1)
                    For countX = 0 To UBound(zyouken1)
                        zyoukenKoumoku(count, countX) = zyouken1(countX)
                    Next countX
                Case 2
                    Bunsekix(count) = UBound(zyouken2)
                    For countX = 0 To UBound(zyouken2)
                        zyoukenKoumoku(count, countX) = zyouken2(countX)
                    Next countX
                Case 3
                    Bunsekix(count) = UBound(zyouken3)
                    For countX = 0 To UBound(zyouken3)
                        zyoukenKoumoku(count, countX) = zyouken3(countX)
                    Next countX
                Case 4
                    Bunsekix(count) = UBound(zyouken4)
                    For countX = 0 To UBound(zyouken4)
                        zyoukenKoumoku(count, countX) = zyouken4(countX)
                    Next countX
                Case 5
                    Bunsekix(count) = UBound(zyouken5)
                    For countX = 0 To UBound(zyouken5)
                        zyoukenKoumoku(count, countX) = zyouken5(countX)
                    Next countX
                Case 6
                    Bunsekix(count) = UBound(zyouken6)
                    For countX = 0 To UBound(zyouken6)
                        zyoukenKoumoku(count, countX) = zyouken6(countX)
                    Next countX
                Case 7
                    Bunsekix(count) = UBound(zyouken7)
                    For countX = 0 To UBound(zyouken7)
                        zyoukenKoumoku(count, countX) = zyouken7(countX)
                    Next countX
            End Select
        Next count
        ' Resizing clears the previous run's values, so a cell that is skipped reads as all zeros.
        ReDim umaBunseki(30, 30, 4)
        Dim count1 As Integer
        Dim count2 As Integer
        For count1 = 0 To 30
            For count2 = 0 To 30
                ' In VB string comparison Nothing equals String.Empty, so slots that were never
                ' filled are skipped.
                If zyoukenKoumoku(1, count1) <> String.Empty And zyoukenKoumoku(2, count2) <> String.Empty Then
                    umaBunseki(count1, count2, 0) = 0
                    ' The maximum starts at -100 so that the first matching index replaces it.
                    umaBunseki(count1, count2, 1) = -100
                    umaBunseki(count1, count2, 2) = 0
                    umaBunseki(count1, count2, 3) = 0
                    umaBunseki(count1, count2, 4) = 0
                    For RirekiNo = 1 To lngMaxRireki
                        ' A record counts for a cell only if it matches both the row label and the
                        ' column label.
                        If hanteiZyouen(RirekiTaiou, RirekiNo, cmbTate(1), zyoukenKoumoku(1, count1)) = True And hanteiZyouen(RirekiTaiou, RirekiNo, cmbTate(2), zyoukenKoumoku(2, count2)) = True Then
                            umaBunseki(count1, count2, 2) = umaBunseki(count1, count2, 2) + 1
                            umaBunseki(count1, count2, 0) = umaBunseki(count1, count2, 0) + U_sisuu(RirekiTaiou, RirekiNo)
                            If umaBunseki(count1, count2, 1) < U_sisuu(RirekiTaiou, RirekiNo) Then umaBunseki(count1, count2, 1) = U_sisuu(RirekiTaiou, RirekiNo)
                            ' Finishes below 3 are counted as top-two results.
                            If U_cyaku(RirekiTaiou, RirekiNo) < 3 Then umaBunseki(count1, count2, 3) = umaBunseki(count1, count2, 3) + 1
                        End If
                    Next RirekiNo
                    If umaBunseki(count1, count2, 2) > 0 Then
                        ' Math.Round uses banker's rounding, so indexes 50 and 55 give 105/2 =
                        ' 52.5, which rounds to 52.
                        umaBunseki(count1, count2, 0) = Math.Round(umaBunseki(count1, count2, 0) / umaBunseki(count1, count2, 2))
                        umaBunseki(count1, count2, 1) = Math.Round(umaBunseki(count1, count2, 1))
                        ' The rate is stored as a fraction, so 2 top-two finishes out of 3 give
                        ' about 0.667.
                        umaBunseki(count1, count2, 3) = umaBunseki(count1, count2, 3) / umaBunseki(count1, count2, 2)
                    End If
                End If
            Next count2
        Next count1

        WriteGridUmaBunseki02(Bunsekix(1), Bunsekix(2))
        frm00Main.StatusLabel1.Text = "分析完了！"
        frm00Main.Refresh()
        frm06Notice.Close()

    End Sub
    ''' <summary>
    ''' Rejects a record whose index is 0 or that falls outside the period chosen in cmbKikanUma,
    ''' then hands the label to the sel function for that condition index.
    ''' </summary>
    Private Function hanteiZyouen(ByVal tarNo As Long, ByVal RirekiNo As Long, ByVal taiKoumoku As Integer, ByVal tarWord As String) As Boolean
        If U_sisuu(tarNo, RirekiNo) = 0 Then
            hanteiZyouen = False
        ElseIf selKikan(tarNo, RirekiNo, frm00Main.cmbKikanUma.Text) = False Then
            hanteiZyouen = False
        Else
            Select Case taiKoumoku
                Case 0
                    hanteiZyouen = selZyo(tarNo, RirekiNo, tarWord)
                Case 1
                    hanteiZyouen = selKyori(tarNo, RirekiNo, tarWord)
                Case 2
                    hanteiZyouen = selBaba(tarNo, RirekiNo, tarWord)
                Case 3
                    hanteiZyouen = selTaizyu(tarNo, RirekiNo, tarWord)
                Case 4
                    hanteiZyouen = selTaizyuZougen(tarNo, RirekiNo, tarWord)
                Case 5
                    hanteiZyouen = selKankaku(tarNo, RirekiNo, tarWord)
                Case 6
                    hanteiZyouen = selWaku(tarNo, RirekiNo, tarWord)
                Case 7
                    hanteiZyouen = selKyaku(tarNo, RirekiNo, tarWord)
                Case Else
                    hanteiZyouen = False
            End Select
        End If
    End Function

    Private Sub WriteGridUmaBunseki02(tateCount As Integer, yokoCount As Integer)
        frm00Main.gridUmaBunseki.SuspendLayout()
        frm00Main.gridUmaBunseki.Visible = False
        Dim [type] As Integer
        ' Text that matches no case leaves [type] at its default of 0, so the average index is
        ' shown.
        Select Case frm00Main.cmbKoumoku.Text
            Case "平均指数"
                [type] = 0
            Case "最高指数"
                [type] = 1
            Case "回数"
                [type] = 2
            Case "連対率"
                [type] = 3
        End Select
        With frm00Main.gridUmaBunseki
            ' Auto sizing stays off while the cells are filled and is switched on again
            ' afterwards, so the grid is measured only once.
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ' Each column label takes two grid columns, a value at x*2 and a count at x*2+1; with
            ' labels 0 to 3 that makes 8 columns.
            .ColumnCount = yokoCount * 2 + 2
            .RowCount = tateCount + 2
            For count As Integer = 0 To yokoCount
                .Columns(count * 2).HeaderText = zyoukenKoumoku(2, count)
            Next count
            For count As Integer = 0 To tateCount
                .Rows(count).HeaderCell.Value = zyoukenKoumoku(1, count)
            Next count
        End With
        For y1 As Integer = 0 To tateCount
            For x1 As Integer = 0 To yokoCount
                ' The count in slot 2 decides whether a cell is blank, so cells with no matches
                ' show nothing rather than 0 or -100.
                If umaBunseki(y1, x1, 2) <> 0 Then
                    If [type] = 3 Then
                        ' The rate is rounded to four places before Ceiling, so float noise cannot
                        ' push an exact percentage up by one; 1/3 becomes 33.3333 and is shown as
                        ' 34%.
                        frm00Main.gridUmaBunseki(x1 * 2, y1).Value = Math.Ceiling(Math.Round(umaBunseki(y1, x1, [type]) * 100, 4)) & "%"
                        frm00Main.gridUmaBunseki(x1 * 2 + 1, y1).Value = umaBunseki(y1, x1, 2)
                    Else
                        frm00Main.gridUmaBunseki(x1 * 2, y1).Value = umaBunseki(y1, x1, [type])
                        frm00Main.gridUmaBunseki(x1 * 2 + 1, y1).Value = umaBunseki(y1, x1, 2)
                    End If
                Else
                    frm00Main.gridUmaBunseki(x1 * 2, y1).Value = ""
                    frm00Main.gridUmaBunseki(x1 * 2 + 1, y1).Value = ""
                End If
            Next x1
        Next y1

        With frm00Main.gridUmaBunseki
            .ColumnHeadersDefaultCellStyle.Alignment =
                  DataGridViewContentAlignment.BottomRight

            .DefaultCellStyle.Font =
                New Font("MSゴシック", 9)

            .AutoResizeRowHeadersWidth(
                DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
            ' This fixed width replaces the width that the auto-resize call just before it worked
            ' out.
            .RowHeadersWidth = 120
            .AutoSizeColumnsMode =
                DataGridViewAutoSizeColumnsMode.AllCells
            .AutoSizeRowsMode =
                DataGridViewAutoSizeRowsMode.AllCells
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        End With

        For x1 As Integer = 0 To yokoCount
            frm00Main.gridUmaBunseki.Columns(x1 * 2).DefaultCellStyle.Font = New Font("メイリオ", 9, FontStyle.Bold)
            frm00Main.gridUmaBunseki.Columns(x1 * 2 + 1).DefaultCellStyle.Font = New Font("メイリオ", 8)
            frm00Main.gridUmaBunseki.Columns(x1 * 2).DefaultCellStyle.ForeColor = Color.Blue
        Next x1
        frm00Main.cmbKikanUma.BackColor = Color.White
        frm00Main.cmbUma.BackColor = Color.White
        frm00Main.cmbTateZyouken.BackColor = Color.White
        frm00Main.cmbYokoZyouken.BackColor = Color.White
        frm00Main.cmbKoumoku.BackColor = Color.White

        frm00Main.gridUmaBunseki.ResumeLayout()
        frm00Main.gridUmaBunseki.Visible = True

    End Sub
    ''' <summary>
    ''' Reads the three characters before "kg" as the bin's upper bound; a label of ～440kg matches
    ''' weights above 435 and up to 440.
    ''' </summary>
    Public Function selTaizyu(tarNo As Long, RirekiNo As Long, tarWord As String) As Boolean
        If Not booKanri Then
            On Error GoTo L0
        End If
        If tarWord = "全体重" Then
            ' The catch-all accepts any weight below 1000.
            selTaizyu = U_taizyu(tarNo, RirekiNo) < 1000
            Exit Function
        End If

        ' If those three characters are not numeric, the label cannot be read, so the record is
        ' treated as not matching.
        If Not IsNumeric(Mid(tarWord, InStr(tarWord, "kg") - 3, 3)) Then
            selTaizyu = False
            Exit Function
        End If

        Dim tarNum As Integer
        tarNum = Mid(tarWord, InStr(tarWord, "kg") - 3, 3)

        ' The open-ended top label of N kg covers weights above N.
        If tarWord.EndsWith("kg～") Then
            ' For 520kg～ this accepts weights from 521 up to 999.
            selTaizyu = U_taizyu(tarNo, RirekiNo) > tarNum And U_taizyu(tarNo, RirekiNo) < 1000
            Exit Function
        End If

        If U_taizyu(tarNo, RirekiNo) > tarNum - 5 And U_taizyu(tarNo, RirekiNo) <= tarNum Then
            selTaizyu = True
            Exit Function
        End If
        selTaizyu = False
        Exit Function

' This is reached only when booKanri is False; the function shows the message and returns its
' default, False.
L0:     On Error GoTo 0
        Dim temtext As String
        temtext = "Error-anaFunction-04"
        MsgBox(temtext)
    End Function
    ''' <summary>
    ''' Strips "kg" and "±" and reads the rest as a 5 kg bin's upper bound, so +5kg matches changes
    ''' of 1 to 5, and ±0kg matches -4 to 0.
    ''' </summary>
    Public Function selTaizyuZougen(tarNo As Long, RirekiNo As Long, tarWord As String) As Boolean
        If Not booKanri Then
            On Error GoTo L0
        End If
        ' A catch-all label with a change of 100 or more falls through, is not numeric after
        ' stripping, and so returns False.
        If tarWord = "全増減" And U_zougen(tarNo, RirekiNo) < 100 Then
            selTaizyuZougen = True
            Exit Function
        End If

        Dim tarwho As String
        tarwho = Replace(tarWord, "kg", "")
        tarwho = Replace(tarwho, "±", "")
        If Not IsNumeric(tarwho) Then
            selTaizyuZougen = False
            Exit Function
        End If

        Dim tarNum As Integer
        tarNum = tarwho

        If U_zougen(tarNo, RirekiNo) > tarNum - 5 And U_zougen(tarNo, RirekiNo) <= tarNum Then
            selTaizyuZougen = True
            Exit Function
        End If
        selTaizyuZougen = False
        Exit Function

L0:     On Error GoTo 0
        Dim temtext As String
        temtext = "Error-anaFunction-04"
        MsgBox(temtext)
    End Function
    ''' <summary>
    ''' Each label covers the range above the previous label's limit up to its own, so a 12-day gap
    ''' matches only 16日以内.
    ''' </summary>
    Public Function selKankaku(tarNo As Long, RirekiNo As Long, tarWord As String) As Boolean
        If Not booKanri Then
            On Error GoTo L0
        End If
        Select Case tarWord
            Case "全間隔"
                If U_kankaku(tarNo, RirekiNo) < 1000 Then
                    selKankaku = True
                Else
                    selKankaku = False
                End If
            Case "9日以内"
                If U_kankaku(tarNo, RirekiNo) <= 9 Then
                    selKankaku = True
                Else
                    selKankaku = False
                End If
            Case "16日以内"
                If U_kankaku(tarNo, RirekiNo) <= 16 And U_kankaku(tarNo, RirekiNo) > 9 Then
                    selKankaku = True
                Else
                    selKankaku = False
                End If
            Case "35日以内"
                If U_kankaku(tarNo, RirekiNo) <= 35 And U_kankaku(tarNo, RirekiNo) > 16 Then
                    selKankaku = True
                Else
                    selKankaku = False
                End If
            Case "95日以内"
                If U_kankaku(tarNo, RirekiNo) <= 95 And U_kankaku(tarNo, RirekiNo) > 35 Then
                    selKankaku = True
                Else
                    selKankaku = False
                End If
            Case "180日以内"
                If U_kankaku(tarNo, RirekiNo) <= 180 And U_kankaku(tarNo, RirekiNo) > 95 Then
                    selKankaku = True
                Else
                    selKankaku = False
                End If
            ' Both spellings of the last bin are matched, and it accepts gaps from 181 to 999.
            Case "180日以上", "181日以上"
                If U_kankaku(tarNo, RirekiNo) < 1000 And U_kankaku(tarNo, RirekiNo) > 180 Then
                    selKankaku = True
                Else
                    selKankaku = False
                End If
            Case Else
                selKankaku = False
        End Select
        Exit Function

L0:     On Error GoTo 0
        Dim temtext As String
        temtext = "Error-anaFunction-04"
        MsgBox(temtext)
    End Function
    ''' <summary>
    ''' A record matches when its stored running style equals the label exactly, or when the label
    ''' is the catch-all 全展開.
    ''' </summary>
    Public Function selKyaku(tarNo As Long, RirekiNo As Long, tarWord As String) As Boolean
        If Not booKanri Then
            On Error GoTo L0
        End If
        If tarWord = U_kyakusitu(tarNo, RirekiNo) Then
            selKyaku = True
            Exit Function
        End If
        If tarWord = "全展開" Then
            selKyaku = True
            Exit Function
        End If
        selKyaku = False
        Exit Function

L0:     On Error GoTo 0
        Dim temtext As String
        temtext = "Error-anaFunction-04"
        MsgBox(temtext)
    End Function

End Module
End Namespace
