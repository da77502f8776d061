' Loads race-meeting information from a web page and shows it on frm01Kaisai as two clickable
' grids, one for the first dated heading and one for the next. subKaisaiRead fetches the page,
' then finds three heading rows in the shared strMotoTxt table. The venue loaders store each row's
' venues into the shared Kaisai array: row 0 holds a "yyyy/MM/dd" date and row 1 a venue name, in
' slots 0–9, 10–19 and from 20. The two Write routines then turn slots 0–9 and 10–19 into grid
' rows.
Imports System.Windows.Forms
Imports System
Imports System.Drawing
Imports iTextSharp.text.pdf
Imports iTextSharp.text

Namespace NarTipsterGOLD
Module Module4

#Region "Module定義"
#End Region

''' <summary>
''' Scratch holder for the second-row venue name in both loaders; it keeps no value that is read
''' between calls.
''' </summary>
Private tempZyo As String

    '開催情報読込
    Public Sub subKaisaiRead()

        ' Error trapping is on only when booKanri is False; otherwise runtime errors propagate to
        ' the caller.
        If booKanri = False Then On Error GoTo E_catch
        frm00Main.StatusLabel1.Text = "開催情報の読込中・・・"
        frm00Main.Refresh()

        frm01Kaisai.Show()
        frm01Kaisai.TopMost = True
        ' The form's controls stay hidden while loading and are shown again only on success; every
        ' failure path closes the form instead.
        For Each myctrl As Control In frm01Kaisai.Controls
            myctrl.Visible = False
        Next

        Dim stdGyo As Integer
        Dim webUri As String
        webUri = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/TodayRaceInfoTop"
        If FunWebReadHtml(webUri, 3) = False Then
            MessageBox.Show("開催情報を読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm01Kaisai.Close()
            Exit Sub
        End If

        '本日のレース情報場名取込
        For stdGyo = 1 To 30
            ' A heading row also needs a date cell starting with "20", so a year-prefixed date
            ' must follow the title.
            If strMotoTxt(stdGyo, 1) = "本日のレース情報" And Mid(strMotoTxt(stdGyo, 2), 1, 2) = "20" Then Exit For
        Next
        ' An unbroken loop leaves stdGyo at 31, so this check accepts a heading only on rows 1 to
        ' 29.
        If stdGyo >= 30 Then
            MessageBox.Show("開催情報を読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm01Kaisai.Close()
            Exit Sub
        End If
        ReadKaisaiZyo(stdGyo, 0)

        '翌日以降のレース情報場名取込
        For stdGyo = 1 To 30
            ' Matches by suffix, so any text before this title in the cell is allowed.
            If Right(strMotoTxt(stdGyo, 1), Len("翌日以降のレース情報")) = "翌日以降のレース情報" And Mid(strMotoTxt(stdGyo, 2), 1, 2) = "20" Then Exit For
        Next
        If stdGyo >= 30 Then
            MessageBox.Show("開催情報を読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm01Kaisai.Close()
            Exit Sub
        End If
        ReadKaisaiZyo(stdGyo, 10)

        '翌日のキーセット
        Dim tempDate As Date
        Dim tempYokujituLine As String
        ' The third heading's key is built from the date stored for slot 10 by the previous step,
        ' so this step must run after it. The key is that date plus one day in "yyyy年M月d日" form,
        ' with month and day unpadded.
        tempDate = CDate(Kaisai(0, 10))
        tempDate = tempDate.AddDays(1)
        tempYokujituLine = Format(tempDate, "yyyy年M月d日")
        For stdGyo = 1 To 30
            If Mid(strMotoTxt(stdGyo, 1), 1, Len(tempYokujituLine)) = tempYokujituLine Then Exit For
        Next
        If stdGyo >= 30 Then
            MessageBox.Show("開催情報を読込めません。ネットを確認してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm01Kaisai.Close()
            Exit Sub
        End If
        ' The third heading puts its date in column 1, not column 2, so the variant loader is
        ' used.
        ReadKaisaiZyo03(stdGyo, 20)

        '本日の表示
        WriteFormKaisaiHonzitu()

        '翌日の表示
        WriteFormKaisaiYokuzitu()

        For Each myctrl As Control In frm01Kaisai.Controls
            myctrl.Visible = True
        Next

        frm00Main.StatusLabel1.Text = "開催情報の読込完了、対象レースをクリックしてください"
        On Error GoTo 0
        Exit Sub

E_catch:
        On Error GoTo 0
        MsgBox("Error-convertKaisai")
    End Sub

    ''' <summary>
    ''' Reads the date from column 2 of the heading row, then venue names from columns 3–8 of that
    ''' row and columns 1–6 of the row below. Each non-blank cell loses its "｜ " marks and blanks,
    ''' and is stored with that date. count is passed by value, so it only advances locally, filling
    ''' up to twelve slots from its start.
    ''' </summary>
    Private Sub ReadKaisaiZyo(stdGyo As Integer, count As Integer)
        If booKanri = False Then On Error GoTo E_catch

        Dim stdDate As Date
        Dim i As Integer
        Dim tempZyoName As String

        ' CDate throws if the cell is not a date; this goes to E_catch only when trapping is on.
        stdDate = CDate(strMotoTxt(stdGyo, 2))

        'JRA場名抜取り
        For i = 0 To 5
            If strMotoTxt(stdGyo, 3 + i) <> "" Then
                tempZyoName = Replace(strMotoTxt(stdGyo, 3 + i), "｜ ", "", 1, -1, CompareMethod.Binary)
                Kaisai(0, count) = Format(stdDate, "yyyy/MM/dd")
                Kaisai(1, count) = Module5.F_KillBlank(tempZyoName)
                count += 1
            End If
        Next

        'NAR場名抜取り
        For i = 0 To 5
            If strMotoTxt(stdGyo + 1, 1 + i) <> "" Then
                tempZyo = Replace(strMotoTxt(stdGyo + 1, 1 + i), "｜ ", "", 1, -1, CompareMethod.Binary)
                Kaisai(0, count) = Format(stdDate, "yyyy/MM/dd")
                Kaisai(1, count) = Module5.F_KillBlank(tempZyo)
                count += 1
            End If
        Next

        On Error GoTo 0
        Exit Sub

E_catch:
        On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")
    End Sub

    ''' <summary>
    ''' Same as ReadKaisaiZyo, except the date sits in column 1 and first-row names in columns 2–7.
    ''' </summary>
    Private Sub ReadKaisaiZyo03(stdGyo As Integer, count As Integer)
        If booKanri = False Then On Error GoTo E_catch

        Dim stdDate As Date
        Dim i As Integer
        Dim tempZyoName As String

        stdDate = CDate(strMotoTxt(stdGyo, 1))

        'JRA場名抜取り
        For i = 0 To 5
            If strMotoTxt(stdGyo, 2 + i) <> "" Then
                tempZyoName = Replace(strMotoTxt(stdGyo, 2 + i), "｜ ", "", 1, -1, CompareMethod.Binary)
                Kaisai(0, count) = Format(stdDate, "yyyy/MM/dd")
                Kaisai(1, count) = Module5.F_KillBlank(tempZyoName)
                count += 1
            End If
        Next

        'NAR場名抜取り
        For i = 0 To 5
            If strMotoTxt(stdGyo + 1, 1 + i) <> "" Then
                tempZyo = Replace(strMotoTxt(stdGyo + 1, 1 + i), "｜ ", "", 1, -1, CompareMethod.Binary)
                Kaisai(0, count) = Format(stdDate, "yyyy/MM/dd")
                Kaisai(1, count) = Module5.F_KillBlank(tempZyo)
                count += 1
            End If
        Next

        On Error GoTo 0
        Exit Sub

E_catch:
        On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")
    End Sub

    ''' <summary>
    ''' Builds the grid for slots 0–9. It counts the qualifying venues first to size the grid, then
    ''' fills one row per venue.
    ''' </summary>
    Private Sub WriteFormKaisaiHonzitu()
        If booKanri = False Then On Error GoTo E_catch
        Dim i As Integer
        Dim j As Integer
        Dim MaxCount As Integer

        ' An empty slot 0 means no first-day venues were stored, so the label is cleared and the
        ' grid is left as it was.
        If IsNothing(Kaisai(0, 0)) = True Then
            frm01Kaisai.Label1.Text = ""
            Exit Sub
        End If

        With frm01Kaisai
            With .gridHonzitu
                .ReadOnly = True
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .RowCount = 1
                ' Column 0 holds the venue name, 55 wide. Columns 1–12 hold race links, 40 wide.
                .ColumnCount = 13
                For i = 0 To .ColumnCount - 1
                    .Columns(i).Width = 40
                Next
                .Columns(0).Width = 55
            End With

            .Label1.Text = Kaisai(0, 0) & F_chengeYoubi(CDate(Kaisai(0, 0)))
            For i = 0 To 9
                ' VB string comparison treats Nothing as "", so unfilled slots are skipped along
                ' with venues named 帯広ば. Example: slots holding A, 帯広ば and B give two rows.
                If Kaisai(1, i) <> "" And Kaisai(1, i) <> "帯広ば" Then
                    MaxCount += 1
                End If
            Next
            If MaxCount > 0 Then
                .gridHonzitu.RowCount = MaxCount
                ' MaxCount is reused as the row cursor, so it must be reset after sizing the grid.
                MaxCount = 0
                Dim stdHimoku As Integer
                ' When booKigen is True, twelve race cells (1R–12R) are filled per venue;
                ' otherwise only 1R, leaving columns 2–12 blank.
                If booKigen = True Then
                    stdHimoku = 12
                Else
                    stdHimoku = 1
                End If
                For i = 0 To 9
                    If Kaisai(1, i) <> "" And Kaisai(1, i) <> "帯広ば" Then
                        MaxCount += 1
                        .gridHonzitu.Item(0, MaxCount - 1).Value = Kaisai(1, i)
                        .gridHonzitu.Item(0, MaxCount - 1).Style.BackColor = Color.LightBlue
                        .gridHonzitu.Item(0, MaxCount - 1).Style.Font = New System.Drawing.Font(frm01Kaisai.gridHonzitu.Font, FontStyle.Bold)
                        For j = 1 To stdHimoku
                            .gridHonzitu.Item(j, MaxCount - 1).Value = j & "R"
                            .gridHonzitu.Item(j, MaxCount - 1).Style.Font = New System.Drawing.Font(frm01Kaisai.gridHonzitu.Font, FontStyle.Underline)
                            .gridHonzitu.Item(j, MaxCount - 1).Style.ForeColor = Color.Blue
                        Next j
                    End If
                Next i
            End If
        End With

        On Error GoTo 0
        Exit Sub

E_catch:
        On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")
    End Sub

    ''' <summary>
    ''' Mirror of WriteFormKaisaiHonzitu for slots 10–19, filling gridYokuzitu and Label2. Nothing
    ''' in this module displays the slots from 20 written by ReadKaisaiZyo03.
    ''' </summary>
    Private Sub WriteFormKaisaiYokuzitu()
        If booKanri = False Then On Error GoTo E_catch
        Dim i As Integer
        Dim j As Integer
        Dim MaxCount As Integer

        ' Slot 10 is checked because the second heading's venues start there.
        If IsNothing(Kaisai(0, 10)) = True Then
            frm01Kaisai.Label2.Text = ""
            Exit Sub
        End If

        With frm01Kaisai
            With .gridYokuzitu
                .ReadOnly = True
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .RowCount = 1
                .ColumnCount = 13
                For i = 0 To .ColumnCount - 1
                    .Columns(i).Width = 40
                Next
                .Columns(0).Width = 55
            End With

            ' The label shows the stored date followed by F_chengeYoubi's result for it.
            .Label2.Text = Kaisai(0, 10) & F_chengeYoubi(CDate(Kaisai(0, 10)))
            For i = 10 To 19
                If Kaisai(1, i) <> "" And Kaisai(1, i) <> "帯広ば" Then
                    MaxCount += 1
                End If
            Next i
            If MaxCount > 0 Then
                .gridYokuzitu.RowCount = MaxCount
                ' The row count is fixed before filling; resetting the counter makes it track the
                ' next row to write, starting at 0.
                MaxCount = 0
                Dim stdHimoku As Integer
                If booKigen = True Then
                    stdHimoku = 12
                Else
                    stdHimoku = 1
                End If
                For i = 10 To 19
                    If Kaisai(1, i) <> "" And Kaisai(1, i) <> "帯広ば" Then
                        MaxCount += 1
                        .gridYokuzitu.Item(0, MaxCount - 1).Value = Kaisai(1, i)
                        .gridYokuzitu.Item(0, MaxCount - 1).Style.BackColor = Color.LightBlue
                        .gridYokuzitu.Item(0, MaxCount - 1).Style.Font = New System.Drawing.Font(frm01Kaisai.gridYokuzitu.Font, FontStyle.Bold)
                        For j = 1 To stdHimoku
                            .gridYokuzitu.Item(j, MaxCount - 1).Value = j & "R"
                            .gridYokuzitu.Item(j, MaxCount - 1).Style.Font = New System.Drawing.Font(frm01Kaisai.gridYokuzitu.Font, FontStyle.Underline)
                            .gridYokuzitu.Item(j, MaxCount - 1).Style.ForeColor = Color.Blue
                        Next j
                    End If
                Next i
            End If
        End With '（frm01Kaisai）

        On Error GoTo 0
        Exit Sub

E_catch:
        On Error GoTo 0
        MsgBox("Error-ReadKaisaiZyo")
    End Sub

End Module
End Namespace
