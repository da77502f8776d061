' Loads race-meeting dates and venue names and shows them on frm01Kaisai. subKaisaiRead fetches a
' page through FunWebReadHtml, scans the first 30 rows of strMotoTxt for three header rows, and
' passes each row index to a reader. The reader writes date and venue pairs into Kaisai: from slot
' 0 for today, from slot 10 for the following listing, and from slot 20 for the day after that
' listing's date. The two Write routines then turn slots 0–9 and 10–19 into grids with one row per
' venue and a cell per race number. Errors go to the On Error handlers only when booKanri is
' False.
Option Compare Text
Option Explicit On
Option Strict On

Namespace WindowsApplication1

Module Module4
    ''' <summary>
    ''' Scratch value that both readers use for names taken from the second row; it keeps only the
    ''' last name written and nothing else in this module reads it.
    ''' </summary>
    Dim tempZyo As String

    '-----------------------------------------------------------
    '開催情報の取得、格納
    '-----------------------------------------------------------
    Public Sub subKaisaiRead()
        ' When booKanri is True no handler is installed, so any error, including the one rethrown
        ' by ReadKaisaiZyo, propagates to the caller instead of jumping to L0.
        If Not booKanri Then On Error GoTo L0

        frm00Main.StatusLabel1.Text = "開催情報の読込中・・・"
        frm00Main.Refresh()

        frm01Kaisai.Show()

        frm01Kaisai.TopMost = True

        Dim c As Control
        ' Controls stay hidden while data loads and are shown only after both grids are written,
        ' so half-filled grids never appear; every failure path closes the form instead.
        For Each c In frm01Kaisai.Controls
            c.Visible = False
        Next


        Dim i As Integer
        Dim baseYear As String

        Dim str1 As String = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/TodayRaceInfoTop"

        ' A False return ends the load before strMotoTxt is scanned.
        If Not FunWebReadHtml(str1, 3) Then
            MessageBox.Show("開催情報を読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm01Kaisai.Close()
            Exit Sub
        End If

        '本日の開催場をここで取得
        For i = 1 To 30
            ' The today header is the row whose first column is exactly 本日のレース情報 and whose second
            ' column, the one ReadKaisaiZyo parses with CDate, starts with 20; Option Compare Text
            ' makes these comparisons case-insensitive.
            If strMotoTxt(i, 1) = "本日のレース情報" And Mid(strMotoTxt(i, 2), 1, 2) = "20" Then
                Exit For
            End If
        Next
        ' If the loop runs off its end, i is left at 31, which is how a missing header is
        ' detected.
        If i > 30 Then
            MessageBox.Show("開催情報を読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm01Kaisai.Close()
            Exit Sub
        End If

        ReadKaisaiZyo(i, 0)

        '翌日以降の開催場を取得
        For i = 1 To 30
            ' Right matches the end of the cell, so text before 翌日以降のレース情報 in that cell is
            ' tolerated.
            If Right(strMotoTxt(i, 1), Len("翌日以降のレース情報")) = "翌日以降のレース情報" And Mid(strMotoTxt(i, 2), 1, 2) = "20" Then
                Exit For
            End If
        Next
        If i >= 30 Then
            MessageBox.Show("開催情報を読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm01Kaisai.Close()
            Exit Sub
        End If

        ReadKaisaiZyo(i, 10)

        '翌日の場所を取得
        Dim day As Date = CDate(Kaisai(0, 10))
        day = day.AddDays(1)

        ' The header is matched as a prefix in yyyy年M月d日 form without leading zeros, e.g. month 5,
        ' day 4 gives a prefix ending in 5月4日.
        baseYear = Format(CDate(day), "yyyy年M月d日")
        For i = 1 To 30
            If Mid(strMotoTxt(i, 1), 1, Len(baseYear)) = baseYear Then
                Exit For
            End If
        Next
        If i >= 30 Then
            MessageBox.Show("開催情報を読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm01Kaisai.Close()
            Exit Sub
        End If

        ' This row holds its date in column 1 rather than column 2, hence the separate reader.
        ReadKaisaiZyo03(i, 20)

        WriteFormKaisaiHonzitu()
        WriteFormKaisaiYokuzitu()

        For Each c In frm01Kaisai.Controls
            c.Visible = True
        Next

        frm00Main.StatusLabel1.Text = "開催情報の読込完了、対象レースをクリックしてください"

        On Error GoTo 0
        Exit Sub
' Errors here, and the one rethrown from ReadKaisaiZyo, end with a message and a closed form.
L0:     On Error GoTo 0
        MsgBox("Error-convertKaisai")
        frm01Kaisai.Close()
    End Sub


    ''' <summary>
    ''' Reads the date from column 2 of row stdGyo, then up to six names from columns 3–8 of that
    ''' row and six more from columns 1–6 of the next row, storing date and name pairs in Kaisai
    ''' from slot count onward. Empty cells are skipped without using a slot, so names stay packed,
    ''' and because count is ByVal the caller's base is unchanged.
    ''' </summary>
    Private Sub ReadKaisaiZyo(ByVal stdGyo As Integer, ByVal count As Integer)
        If Not booKanri Then On Error GoTo L0

        Dim day As Date
        day = CDate(strMotoTxt(stdGyo, 2))

        Dim n As Integer
        Dim name As String
        For n = 0 To 5
            If strMotoTxt(stdGyo, 3 + n) <> "" Then
                ' The ｜ marker and its trailing space are removed before F_KillBlank is applied.
                name = Replace(strMotoTxt(stdGyo, 3 + n), "｜ ", "")

                Kaisai(0, count) = Format(CDate(day), "yyyy/MM/dd")
                Kaisai(1, count) = F_KillBlank(name)
                count = count + 1
            End If
        Next

        For n = 0 To 6 - 1
            If (strMotoTxt(stdGyo + 1, 1 + n)) <> "" Then
                tempZyo = Replace((strMotoTxt(stdGyo + 1, 1 + n)), "｜ ", "")

                Kaisai(0, count) = Format(CDate(day), "yyyy/MM/dd")
                Kaisai(1, count) = F_KillBlank(tempZyo)
                count = count + 1
            End If
        Next
        On Error GoTo 0
        Exit Sub
' The message is shown and the error is then rethrown, so the caller's handler also runs and
' closes the form.
L0:     On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")
        Throw New InvalidOperationException("Error-ReadKaisaiZyo")
    End Sub


    ''' <summary>
    ''' Same layout as ReadKaisaiZyo, except the date is in column 1 and the first-row names are in
    ''' columns 2–7. On error it only shows a message and returns, so subKaisaiRead goes on to build
    ''' the grids.
    ''' </summary>
    Private Sub ReadKaisaiZyo03(ByVal stdGyo As Integer, ByVal count As Integer)
        If Not booKanri Then On Error GoTo L0

        Dim day As Date
        day = CDate(strMotoTxt(stdGyo, 1))

        Dim n As Integer
        Dim name As String
        For n = 0 To 5
            If strMotoTxt(stdGyo, 2 + n) <> "" Then
                name = Replace(strMotoTxt(stdGyo, 2 + n), "｜ ", "")

                Kaisai(0, count) = Format(CDate(day), "yyyy/MM/dd")
                Kaisai(1, count) = F_KillBlank(name)
                count = count + 1
            End If
        Next

        For n = 0 To 6 - 1
            If (strMotoTxt(stdGyo + 1, 1 + n)) <> "" Then
                tempZyo = Replace((strMotoTxt(stdGyo + 1, 1 + n)), "｜ ", "")

                Kaisai(0, count) = Format(CDate(day), "yyyy/MM/dd")
                Kaisai(1, count) = F_KillBlank(tempZyo)
                count = count + 1
            End If
        Next
        On Error GoTo 0
        Exit Sub
L0:     On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")
    End Sub

    ''' <summary>
    ''' Builds the today grid from Kaisai slots 0–9: one row per non-empty venue other than 帯広ば,
    ''' with column 0 holding the name and the following columns holding race labels.
    ''' </summary>
    Private Sub WriteFormKaisaiHonzitu()
        If Not booKanri Then On Error GoTo L0

        ' With no today date the label is cleared and the grid is left untouched.
        If IsNothing(Kaisai(0, 0)) Then
            frm01Kaisai.Label1.Text = ""
            Exit Sub
        End If

        With frm01Kaisai

            With .gridHonzitu
                .ReadOnly = True

                '列見出しを表示しない
                .ColumnHeadersVisible = False
                '行見出しを表示しない
                .RowHeadersVisible = False

                .RowCount = 1
                ' 13 columns give the name column plus room for 12 race cells.
                .ColumnCount = 13

                Dim c As Integer
                For c = 0 To .ColumnCount - 1
                    .Columns(c).Width = 40
                Next
                .Columns(0).Width = 55
            End With

            .Label1.Text = Kaisai(0, 0) & F_chengeYoubi(CDate(Kaisai(0, 0)))


            Dim basic As Integer
            Dim i As Integer
            ' The first pass only counts rows, so RowCount can be set before any cell is
            ' addressed. The second pass uses the same filter, so cou never exceeds that count;
            ' e.g. venues A, 帯広ば and B give basic = 2 and fill rows 0 and 1.
            For i = 0 To 10 - 1
                If Not Kaisai(1, i) = "" And Not Kaisai(1, i) = "帯広ば" Then
                    basic += 1
                End If
            Next


            If basic > 0 Then
                .gridHonzitu.RowCount = basic

                Dim cou As Integer
                cou = 0
                Dim basic2 As Integer

                ' booKigen chooses between labels 1R through 12R and a single 1R cell per row.
                If booKigen Then
                    basic2 = 12
                Else
                    basic2 = 1
                End If

                For i = 0 To 10 - 1
                    If Not Kaisai(1, i) = "" And Not Kaisai(1, i) = "帯広ば" Then
                        cou += 1
                        .gridHonzitu(0, cou - 1).Value = Kaisai(1, i)
                        .gridHonzitu(0, cou - 1).Style.BackColor = Color.LightBlue
                        .gridHonzitu(0, cou - 1).Style.Font = New Font(frm01Kaisai.gridHonzitu.Font, FontStyle.Bold)

                        For c As Integer = 1 To basic2
                            .gridHonzitu(c, cou - 1).Value = CStr(c) & "R"
                            .gridHonzitu(c, cou - 1).Style.Font = New Font(frm01Kaisai.gridHonzitu.Font, FontStyle.Underline)
                            .gridHonzitu(c, cou - 1).Style.ForeColor = Color.Blue
                        Next
                    End If
                Next
            End If
        End With

        On Error GoTo 0
        Exit Sub
L0:     On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")
    End Sub


    ''' <summary>
    ''' Mirrors WriteFormKaisaiHonzitu for slots 10–19, using gridYokuzitu and Label2; the slot
    ''' range must match the base of 10 passed to ReadKaisaiZyo for the following listing.
    ''' </summary>
    Private Sub WriteFormKaisaiYokuzitu()
        If Not booKanri Then On Error GoTo L0

        If IsNothing(Kaisai(0, 10)) Then
            frm01Kaisai.Label2.Text = ""
            Exit Sub
        End If

        With frm01Kaisai

            With .gridYokuzitu
                .ReadOnly = True

                '列見出しを表示しない
                .ColumnHeadersVisible = False
                '行見出しを表示しない
                .RowHeadersVisible = False

                .RowCount = 1
                .ColumnCount = 13

                Dim c As Integer
                For c = 0 To .ColumnCount - 1
                    .Columns(c).Width = 40
                Next
                .Columns(0).Width = 55
            End With

            .Label2.Text = Kaisai(0, 10) & F_chengeYoubi(CDate(Kaisai(0, 10)))

            Dim basic As Integer
            Dim i As Integer
            ' Same counting pass as the today grid, shifted to slots 10–19.
            For i = 10 To 20 - 1
                If Not Kaisai(1, i) = "" And Not Kaisai(1, i) = "帯広ば" Then
                    basic += 1
                End If
            Next

            If basic > 0 Then
                .gridYokuzitu.RowCount = basic

                Dim cou As Integer
                cou = 0
                Dim basic2 As Integer

                If booKigen Then
                    basic2 = 12
                Else
                    basic2 = 1
                End If

                For i = 10 To 20 - 1
                    If Not Kaisai(1, i) = "" And Not Kaisai(1, i) = "帯広ば" Then
                        cou += 1
                        .gridYokuzitu(0, cou - 1).Value = Kaisai(1, i)
                        .gridYokuzitu(0, cou - 1).Style.BackColor = Color.LightBlue
                        .gridYokuzitu(0, cou - 1).Style.Font = New Font(frm01Kaisai.gridYokuzitu.Font, FontStyle.Bold)

                        For c As Integer = 1 To basic2
                            .gridYokuzitu(c, cou - 1).Value = CStr(c) & "R"
                            .gridYokuzitu(c, cou - 1).Style.Font = New Font(frm01Kaisai.gridYokuzitu.Font, FontStyle.Underline)
                            .gridYokuzitu(c, cou - 1).Style.ForeColor = Color.Blue
                        Next
                    End If
                Next
            End If
        End With

        On Error GoTo 0
        Exit Sub

L0:     On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")
    End Sub


End Module

End Namespace
