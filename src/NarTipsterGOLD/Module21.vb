' Finds races that two or more runners in the current field have both run, by matching venue, date
' and race number in their past-race histories, and shows them in the head-to-head grid on the
' main form. drawTaisen builds a text key for each such race, removes repeats, orders the keys
' newest first into TaisenRaceZyun, then hands their count to WriteGridTaisen. WriteGridTaisen
' lays out one row per runner with frame colour, number, mark, name and win/loss record, then adds
' one column per shared race showing each runner's finish and index in it.
Option Strict Off
Option Explicit On

Imports System.Drawing.Color

Namespace NarTipsterGOLD
Module Module21
    Private booRt As Boolean
    ''' <summary>
    ''' Loop counters kept at module level; drawTaisen reuses tarNo for three separate loops.
    ''' </summary>
    Private tarNo As Long
    Private RirekiNo As Long
    ''' <summary>
    ''' TaisenRace gathers keys, possibly repeated; TaisenRaceZyun holds the unique, sorted keys
    ''' that WriteGridTaisen reads, so drawTaisen must fill it first. Both are used from index 1.
    ''' </summary>
    Private TaisenRace(), TaisenRaceZyun() As String
    Public Sub drawTaisen()
        ' Errors are trapped and shown as a message box only when booKanri is False; otherwise
        ' they reach the caller.
        If booKanri = False Then On Error GoTo L0

        ' Each match writes at sRace and then grows the array by one, so the last slot always
        ' stays empty and is dropped during compaction.
        ReDim TaisenRace(1)
        Dim sRace As Long = 1
        Dim rc, Rec, sc, sRec As Long
        Dim sJra As Integer
        For tarNo = 1 To R_tousuu - 1
            For RirekiNo = 1 To lngMaxRireki
                For rc = tarNo + 1 To R_tousuu
                    For Rec = 1 To lngMaxRireki
                        ' Two history entries are the same race when venue, date and race number
                        ' all agree and the venue is not blank.
                        If U_zyo(tarNo, RirekiNo) = U_zyo(rc, Rec) And U_date(tarNo, RirekiNo) = U_date(rc, Rec) And U_rno(tarNo, RirekiNo) = U_rno(rc, Rec) And U_zyo(tarNo, RirekiNo) <> "" And U_zyo(rc, Rec) <> "" Then
                            ' Key layout is venue text, six digits yyMMdd, then a two-digit race
                            ' number, so race 7 ends in "07".
                            TaisenRace(sRace) = U_zyo(tarNo, RirekiNo) & Format(U_date(tarNo, RirekiNo), "yyMMdd") & Format(U_rno(tarNo, RirekiNo), "00")
                            sRace = sRace + 1
                            ReDim Preserve TaisenRace(sRace)
                            Exit For
                        End If
                    Next Rec
                    ' After Exit For, Rec keeps the matching index; after a full pass it is
                    ' lngMaxRireki + 1, so this leaves the rc loop when a match was found below
                    ' lngMaxRireki.
                    If Rec < lngMaxRireki Then Exit For
                Next rc
            Next RirekiNo
        Next tarNo
        '同じレース消去
        For sRc = 1 To UBound(TaisenRace)
            For sRec = sRc + 1 To UBound(TaisenRace)
                ' Later duplicates are blanked, keeping the first occurrence.
                If TaisenRace(sRc) = TaisenRace(sRec) Then TaisenRace(sRec) = ""
            Next sRec
        Next sRc
        '配列の詰め直し
        sRace = 0
        ' Copies the non-blank keys; afterwards sRace equals both the count and
        ' UBound(TaisenRaceZyun).
        For tarNo = 1 To UBound(TaisenRace)
            If TaisenRace(tarNo) <> "" Then
                sRace = sRace + 1
                ReDim Preserve TaisenRaceZyun(sRace)
                TaisenRaceZyun(sRace) = TaisenRace(tarNo)
            End If
        Next tarNo
        '配列の入れ替え
        If sRace > 0 Then
            ' Insertion sort, newest first: each key moves in front of the first earlier-dated key
            ' above it, shifting the keys between down by one.
            For tarNo = 2 To UBound(TaisenRaceZyun)
                ' A venue starting with full-width "Ｊ" is three characters long, so every date
                ' field starts one position later.
                If Mid(TaisenRaceZyun(tarNo), 1, 1) = "Ｊ" Then sJra = 1 Else sJra = 0
                ' The "yy/MM/dd" text becomes a Date through implicit conversion, allowed by
                ' Option Strict Off.
                Dim d1 As Date = Mid(TaisenRaceZyun(tarNo), 3 + sJra, 2) & "/" & Mid(TaisenRaceZyun(tarNo), 5 + sJra, 2) & "/" & Mid(TaisenRaceZyun(tarNo), 7 + sJra, 2)
                For rc = 1 To tarNo - 1
                    If Mid(TaisenRaceZyun(rc), 1, 1) = "Ｊ" Then sJra = 1 Else sJra = 0
                    Dim d2 As Date = Mid(TaisenRaceZyun(rc), 3 + sJra, 2) & "/" & Mid(TaisenRaceZyun(rc), 5 + sJra, 2) & "/" & Mid(TaisenRaceZyun(rc), 7 + sJra, 2)
                    If d2 < d1 Then
                        Dim sWork As String = TaisenRaceZyun(tarNo)
                        For sRc = tarNo To rc Step -1
                            TaisenRaceZyun(sRc) = TaisenRaceZyun(sRc - 1)
                        Next sRc
                        TaisenRaceZyun(rc) = sWork
                        Exit For
                    End If
                Next rc
            Next tarNo
        End If
        ' A count of 0 makes WriteGridTaisen draw only the fixed columns.
        WriteGridTaisen(sRace)
        Exit Sub
L0:
        On Error GoTo 0
        MsgBox("Error-Taisen-01")
    End Sub
    Private Sub WriteGridTaisen(ByVal taiCount As Integer)
        With frm00Main.gridTaisen
            ' Seven fixed columns plus one per shared race.
            If taiCount > 0 Then .ColumnCount = 7 + UBound(TaisenRaceZyun) Else .ColumnCount = 7
            .RowCount = R_tousuu + 1
            For rc = 0 To .ColumnCount - 1
                .Columns(rc).DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
            Next rc
            .RowHeadersVisible = False '行ヘッダーの非表示
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DefaultCellStyle.SelectionBackColor = LightBlue
            .DefaultCellStyle.SelectionForeColor = Blue
            .DefaultCellStyle.Font = New Font("MSゴシック", 9)
            .DefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            .ReadOnly = True
            .Columns(4).HeaderText = "勝"
            .Columns(5).HeaderText = "負"
            .Columns(6).HeaderText = "率"
        End With
        For rc = 1 To R_tousuu
            With frm00Main.gridTaisen
                .Item(0, rc - 1).Value = U_waku(rc, 0)
                .Item(0, rc - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' Reset first because grid cells keep their style between redraws; frame 1 keeps
                ' the default colours.
                .Item(0, rc - 1).Style.BackColor = System.Drawing.Color.Empty
                .Item(0, rc - 1).Style.ForeColor = System.Drawing.Color.Empty
                Select Case U_waku(rc, 0)
                    Case 1
                        '白
                    Case 2
                        .Item(0, rc - 1).Style.BackColor = Black
                        .Item(0, rc - 1).Style.ForeColor = White
                    Case 3
                        .Item(0, rc - 1).Style.BackColor = Red
                    Case 4
                        .Item(0, rc - 1).Style.BackColor = LightBlue
                    Case 5
                        .Item(0, rc - 1).Style.BackColor = LightYellow
                    Case 6
                        .Item(0, rc - 1).Style.BackColor = LightGreen
                    Case 7
                        .Item(0, rc - 1).Style.BackColor = Orange
                    Case 8
                        .Item(0, rc - 1).Style.BackColor = Pink
                End Select

                .Item(1, rc - 1).Value = rc
                .Item(1, rc - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Item(2, rc - 1).Value = sirusi(rc)
                .Item(2, rc - 1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Item(3, rc - 1).Value = U_name(rc)
                .Item(3, rc - 1).Style.Font = New Font("MSゴシック", 10, FontStyle.Bold)
                .Item(3, rc - 1).Style.WrapMode = DataGridViewTriState.[False]
                ' Wins and losses come from anaTaisen(rc, 0, 0) and (rc, 0, 1); 3 wins and 1 loss
                ' give 0.75, shown as "75%". A zero total shows "0%" instead of dividing by zero.
                .Item(4, rc - 1).Value = anaTaisen(rc, 0, 0)
                .Item(5, rc - 1).Value = anaTaisen(rc, 0, 1)
                If anaTaisen(rc, 0, 0) + anaTaisen(rc, 0, 1) > 0 Then
                    Dim Ritu As Single = anaTaisen(rc, 0, 0) / (anaTaisen(rc, 0, 0) + anaTaisen(rc, 0, 1))
                    .Item(6, rc - 1).Value = Format(Ritu, "#0%")
                Else
                    .Item(6, rc - 1).Value = Format(0, "#0%")
                End If
            End With
        Next rc
        If taiCount > 0 Then
            Dim sOK, siWaku As Integer
            Dim siDate As Date
            Dim siZyo As String
            Dim kyori As Integer
            Dim siba As String
            ' Race cells are cleared first so values from an earlier draw do not remain.
            For rc = 1 To UBound(TaisenRaceZyun)
                For rec = 1 To R_tousuu
                    frm00Main.gridTaisen(rc + 6, rec - 1).Value = ""
                Next rec
            Next rc
            For rc = 1 To UBound(TaisenRaceZyun)
                If Mid(TaisenRaceZyun(rc), 1, 1) = "Ｊ" Then sOK = 1 Else sOK = 0
                kyori = 0
                ' Splits the key back into venue, date and the two-digit race number.
                siZyo = Mid(TaisenRaceZyun(rc), 1, 2 + sOK)
                siDate = Mid(TaisenRaceZyun(rc), 3 + sOK, 2) & "/" & Mid(TaisenRaceZyun(rc), 5 + sOK, 2) & "/" & Mid(TaisenRaceZyun(rc), 7 + sOK, 2)
                siWaku = Mid(TaisenRaceZyun(rc), 9 + sOK, 2)
                ' Distance and surface come from the first runner whose history contains the race;
                ' a nonzero kyori ends the search. U_siba of 0 shows "D", anything else "芝".
                For rec = 1 To R_tousuu
                    If kyori > 0 Then Exit For
                    For Rireki = 0 To lngMaxRireki
                        If U_zyo(rec, Rireki) = siZyo And U_date(rec, Rireki) = siDate And U_rno(rec, Rireki) = siWaku Then
                            kyori = U_kyori(rec, Rireki)
                            If U_siba(rec, Rireki) = 0 Then
                                siba = "D"
                            Else
                                siba = "芝"
                            End If
                            Exit For
                        End If
                    Next Rireki
                Next rec
                ' Header has three lines: venue, month/day, then surface and distance.
                frm00Main.gridTaisen.Columns(rc + 6).HeaderText = siZyo & vbCrLf & Format(siDate, "MM/dd") & vbCrLf & siba & kyori
                For rec = 1 To R_tousuu
                    For Rireki = 0 To lngMaxRireki
                        If U_zyo(rec, Rireki) = siZyo And U_date(rec, Rireki) = siDate And U_rno(rec, Rireki) = siWaku Then
                            ' A finish of 2 with index 57.6 shows "2着 58", since "#0" rounds.
                            frm00Main.gridTaisen(rc + 6, rec - 1).Value = U_cyaku(rec, Rireki) & "着 " & Format(U_sisuu(rec, Rireki), "#0")
                            Exit For
                        End If
                    Next Rireki
                Next rec
            Next rc
        End If
        ' Sizing runs after every value and header is set, so widths fit the final content.
        frm00Main.gridTaisen.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        frm00Main.gridTaisen.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
    End Sub
End Module
End Namespace
