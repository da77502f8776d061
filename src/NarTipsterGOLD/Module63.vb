' Builds the text of a post from a template file and copies it to the clipboard.
' modAoutoTwitterJra picks the template routine from Frm08Twitter's text box and combo index. Each
' routine reads its file whole and swaps placeholder tokens for the current race globals (R_zyo,
' R_date, R_no) and frm02Kanri's title. The horse-specific routines also fill "uma" from sirusi
' and U_name.
Namespace NarTipsterGOLD
Module Module63

    Public Sub modAoutoTwitterJra()
        Select Case Frm08Twitter.TextBox1.Text

            Case "グラフ＋チャート"
                ' Indexes 0 to 5 are fixed templates. A value of -1, meaning nothing is selected,
                ' matches no case, so nothing is copied.
                Select Case Frm08Twitter.ComboBox1.SelectedIndex
                    Case 0
                        Free()
                    Case 1
                        SyuuyakuSisuu()
                    Case 2
                        GraphAndChart(1)
                    Case 3
                        GraphAndChart(2)
                    Case 4
                        GraphAndChart(3)
                    Case 5
                        GraphAndChart(4)
                    ' Higher indexes map straight to a horse number. For example, index 7 becomes
                    ' GraphAndChartZenba(2).
                    Case Is > 5
                        GraphAndChartZenba(Frm08Twitter.ComboBox1.SelectedIndex - 5)
                End Select


            Case "全頭"

        End Select

    End Sub

    Private Sub GraphAndChartZenba(ByVal tarNo As Integer)
        Dim strDumy As String = ""
        Using reader As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\JraGraph+chart.txt", System.Text.Encoding.Default)
            Dim line As String
            ' Every line, the first included, is prefixed with CR LF, so the result opens with an
            ' empty line.
            Do Until reader.EndOfStream
                line = reader.ReadLine()
                strDumy = strDumy & vbCr & vbLf & line
            Loop
        End Using

        strDumy = strDumy

        strDumy = strDumy

        ' R_date is formatted without leading zeros, so March 5 becomes "3/5". R_no gets an "R"
        ' suffix, so 11 becomes "11R".
        strDumy = Replace(strDumy, "keibazyo", F_nagoyaName(R_zyo))
        strDumy = Replace(strDumy, "raceName", frm02Kanri.txtInstHyoudai.Text)
        strDumy = Replace(strDumy, "R_date", Format(R_date, "M/d"))
        strDumy = Replace(strDumy, "R_no", R_no & "R")
        ' The horse is written as its sirusi mark, its number, "番 " and at most the first five
        ' characters of its name.
        strDumy = Replace(strDumy, "uma", sirusi(tarNo) & tarNo & "番 " & Mid(U_name(tarNo), 1, 5))

        ' When CheckBox2 is checked, the phrase "最終レース" is rewritten as "重賞" in the finished text.
        If frm02Kanri.CheckBox2.Checked = True Then
            strDumy = Replace(strDumy, "最終レース", "重賞")
        End If

        ' This replaces whatever the clipboard held before.
        My.Computer.Clipboard.SetText(strDumy)
    End Sub

    Private Sub GraphAndChart(ByVal tarZyuni As Integer)

        Dim strDumy As String = ""
        Using reader As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\JraGraph+chart.txt", System.Text.Encoding.Default)
            Dim line As String
            Do Until reader.EndOfStream
                line = reader.ReadLine()
                strDumy = strDumy & vbCr & vbLf & line
            Loop
        End Using

        strDumy = strDumy

        strDumy = strDumy

        strDumy = Replace(strDumy, "keibazyo", F_nagoyaName(R_zyo))
        strDumy = Replace(strDumy, "raceName", frm02Kanri.txtInstHyoudai.Text)
        strDumy = Replace(strDumy, "R_date", Format(R_date, "M/d"))
        strDumy = Replace(strDumy, "R_no", R_no & "R")

        ' Slot 0 is unused. Slots 1 to 6 hold the horse number carrying each mark, and a slot
        ' stays 0 when no horse has that mark.
        Dim intKoumoku(8) As Integer
        ' If several horses share a mark, the last one scanned wins. "★" and "☆" both fill slot 6.
        For ii = 1 To R_tousuu
            Select Case sirusi(ii)
                Case "◎"
                    intKoumoku(1) = ii
                Case "○"
                    intKoumoku(2) = ii
                Case "▲"
                    intKoumoku(3) = ii
                Case "△"
                    intKoumoku(4) = ii
                Case "×"
                    intKoumoku(5) = ii
                Case "★"
                    intKoumoku(6) = ii
                Case "☆"
                    intKoumoku(6) = ii
            End Select
        Next

        ' tarZyuni picks a mark slot, not a horse. For example, 2 picks the horse marked "○". When
        ' that slot is empty, horse 0 is used.
        strDumy = Replace(strDumy, "uma", sirusi(intKoumoku(tarZyuni)) & intKoumoku(tarZyuni) & "番 " & Mid(U_name(intKoumoku(tarZyuni)), 1, 5))

        If frm02Kanri.CheckBox2.Checked = True Then
            strDumy = Replace(strDumy, "最終レース", "重賞")
        End If

        My.Computer.Clipboard.SetText(strDumy)


    End Sub


    Private Sub SyuuyakuSisuu()

        Dim strDumy As String = ""
        Using reader As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\JraSyuuyaku01.txt", System.Text.Encoding.Default)
            Dim line As String
            Do Until reader.EndOfStream
                line = reader.ReadLine()
                strDumy = strDumy & vbCr & vbLf & line
            Loop
        End Using

        strDumy = strDumy

        ' Here the raw R_zyo value is inserted without going through F_nagoyaName.
        strDumy = Replace(strDumy, "keibazyo", R_zyo)
        strDumy = Replace(strDumy, "R_date", Format(R_date, "M/d"))
        strDumy = Replace(strDumy, "R_no", R_no & "R")

        strDumy = Replace(strDumy, "raceName", frm02Kanri.txtInstHyoudai.Text)
        ' Every full-width "Ｊ" in the filled text is deleted, including any that came from the
        ' inserted race title.
        strDumy = Replace(strDumy, "Ｊ", "")

        If frm02Kanri.CheckBox2.Checked = True Then
            strDumy = Replace(strDumy, "最終レース", "重賞")
        End If

        My.Computer.Clipboard.SetText(strDumy)

    End Sub

    Private Sub Free()

        Dim strDumy As String = ""
        Using reader As New System.IO.StreamReader("C:\VB\Shop\motoTxt\TwitterAuto\JraFree01.txt", System.Text.Encoding.Default)
            Dim line As String
            Do Until reader.EndOfStream
                line = reader.ReadLine()
                strDumy = strDumy & vbCr & vbLf & line
            Loop
        End Using

        strDumy = strDumy

        strDumy = Replace(strDumy, "keibazyo", F_nagoyaName(R_zyo))
        ' This template's token is spelled "Racename", and only that exact spelling is replaced.
        strDumy = Replace(strDumy, "Racename", frm02Kanri.txtInstHyoudai.Text)
        strDumy = Replace(strDumy, "R_date", Format(R_date, "M/d"))
        strDumy = Replace(strDumy, "R_no", R_no & "R")

        If frm02Kanri.CheckBox2.Checked = True Then
            strDumy = Replace(strDumy, "最終レース", "重賞")
        End If

        My.Computer.Clipboard.SetText(strDumy)

    End Sub

End Module
End Namespace
