' Builds an HTML report of recovery rates and hit rates for two box bets, per venue and for all
' venues, over the selected month and over the year to date, and writes it as UTF-8 to 00回収率.html.
' calKaisyuritu opens both databases, appends a table header containing placeholder tokens, then
' calls calTangetuKaisyuuritu for that period, which appends one row per venue and fills the
' header's zen* tokens. The module fields WebOut, WebGyoMoto and WebManba carry the growing HTML
' between the two methods, so a period's header must be appended before its calculation call.
Option Compare Text

Namespace NarTipsterGOLD
Module Module34

    ''' <summary>
    ''' Holds the whole page as it grows; tokens such as zenUmaKai stay in it as literal text until
    ''' calTangetuKaisyuuritu replaces them.
    ''' </summary>
    Dim WebOut As String
    Dim WebGyoMoto As String
    Dim WebManba As String
    Dim dbRs As New ADODB.Recordset
    Dim dbRs02 As New ADODB.Recordset
    Dim strSQL As String
    Dim tarDirectori As String

    Public Sub calKaisyuritu()
        Dim sDate As Date
        Dim eDate As Date
        ' Only the drive letter of F_myPath is kept; the output folder is a fixed path on that
        ' drive.
        tarDirectori = Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD"
        Try
        ' Connection 2 is used through dbCon02 for the pick table T_Rana, and connection 1 through
        ' dbCon01 for the race results T_Rdata; the Finally block closes both.
        Call ADO_dbOpen(2, Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB\Rana.mdb", "")
        Call ADO_dbOpen(1, Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD")

        WebOut = "地方競馬スピード指数予想－月間回収率（Date）<BR><BR><A href='http://www.shop.example'>シェアウェア「地方競馬予想屋君」</A>"
        WebOut = WebOut & "と<A href='http://www.shop.example/yosou'>「指数・予想付出馬表販売」</A>の回収率実績です<BR><BR>"
        WebOut = WebOut & "■単月実績（Date）<BR> "
        WebOut = WebOut & "<TABLE border='1'> "
        WebOut = WebOut & "<TBODY><TR><TD align='center'></TD><TD colspan='2' align='center'><B>馬複（3頭BOX）</B></TD><TD align='center'></TD><TD align='center' colspan='2'><B>三連複（4頭BOX）</B></TD></TR><TR><TD align='center'></TD><TD align='center'><B>回収率</B></TD><TD align='center'><B>的中率</B></TD><TD align='center'></TD><TD align='center'><B>回収率</B></TD><TD align='center'><B>的中率</B></TD><TD><B>レース数</B></TD></TR>"
        WebOut = WebOut & "<TR><TD><B>全場</B></TD><TD><B>zenUmaKai</B></TD><TD><B>zenUmaTeki</B></TD><TD></TD><TD><B>zentanKai</B></TD><TD><B>zentanTeki</B></TD><TD><B>zenCount</B></TD></TR>"
        ' Per-venue row template; each venue works on a copy, so the tokens remain in the template
        ' for the next venue.
        WebGyoMoto = "<TR><TD>zyo</TD><TD>umaKai</TD><TD>umaTeki</TD><TD></TD><TD>tanKai</TD><TD>tanTeki</TD><TD>count</TD></TR>"
        ' Gathers a line for every payout above 9,999 yen found by either calculation call; it is
        ' written to the page once, after the monthly table.
        WebManba = "・万馬券<BR>"

        ' The text box is read as year and month, so appending /01 gives the first day of that
        ' month; eDate is one day before the first of the next month, which is the month's last
        ' day whatever its length.
        sDate = CDate(frm02Kanri.TextBox_kaisyurituMonth.Text & "/01")
        eDate = sDate.AddMonths(1).AddDays(-1)
        ' Replaces both （Date） markers; tusanDate is appended later, so it is untouched here.
        WebOut = Replace(WebOut, "Date", Format(sDate, "yyyy年MM月"))
        ' Must follow the header: the venue rows belong under these headings, and the zen* tokens
        ' being filled are the ones in this header.
        Call calTangetuKaisyuuritu(sDate, eDate, "単月")
        WebOut = WebOut & "</TBODY></TABLE>" & WebManba & "<BR> "

        WebOut = WebOut & "■通算実績（tusanDate）<BR> "
        WebOut = WebOut & "<TABLE border='1'> "
        WebOut = WebOut & "<TBODY><TR><TD align='center'></TD><TD colspan='2' align='center'><B>馬複（3頭BOX）</B></TD><TD align='center'></TD><TD align='center' colspan='2'><B>三連複（4頭BOX）</B></TD></TR><TR><TD align='center'></TD><TD align='center'><B>回収率</B></TD><TD align='center'><B>的中率</B></TD><TD align='center'></TD><TD align='center'><B>回収率</B></TD><TD align='center'><B>的中率</B></TD><TD><B>レース数</B></TD></TR>"
        WebOut = WebOut & "<TR><TD><B>全場</B></TD><TD><B>zenUmaKai</B></TD><TD><B>zenUmaTeki</B></TD><TD></TD><TD><B>zentanKai</B></TD><TD><B>zentanTeki</B></TD><TD><B>zenCount</B></TD></TR>"
        ' The start moves to January 1 of the selected year while eDate stays the selected month's
        ' end, giving a year-to-date range.
        sDate = CDate(Mid(frm02Kanri.TextBox_kaisyurituMonth.Text, 1, 4) & "/01/01")
        WebOut = Replace(WebOut, "tusanDate", Format(sDate, "yyyy年MM月") & "～" & Format(eDate, "MM月"))
        ' The monthly call has already replaced its zen* tokens, so the Replace calls inside only
        ' find those in the second header.
        Call calTangetuKaisyuuritu(sDate, eDate, "累計")
        WebOut = WebOut & "</TBODY></TABLE><BR>"

        ' Passing False overwrites any earlier report instead of appending to it.
        Dim fs As New System.IO.StreamWriter(tarDirectori & "\00回収率.html", False, System.Text.Encoding.GetEncoding("UTF-8"))
        fs.WriteLine(WebOut)
        fs.WriteLine() '改行を入れたい場合
        fs.Close()   '閉じる
        frm02Kanri.StatusLabel1.Text = "出力完了！"
        frm02Kanri.Refresh()

        Finally
        ' Runs even when a query or the write fails; recordsets are closed before their
        ' connections, and the state checks skip objects that are already closed.
        If dbRs02.State <> ADODB.ObjectStateEnum.adStateClosed Then dbRs02.Close()
        If dbRs.State <> ADODB.ObjectStateEnum.adStateClosed Then dbRs.Close()
        If dbCon01 IsNot Nothing AndAlso dbCon01.State <> ADODB.ObjectStateEnum.adStateClosed Then dbCon01.Close()
        If dbCon02 IsNot Nothing AndAlso dbCon02.State <> ADODB.ObjectStateEnum.adStateClosed Then dbCon02.Close()
        End Try
    End Sub

    ''' <summary>
    ''' For each venue in strZyoName, scans results dated sDate to eDate inclusive, compares
    ''' finishers with that race's picks in T_Rana, appends a formatted row to WebOut, and adds the
    ''' venue's counts into the totals used for the 全場 row. taisyo only labels the status bar text.
    ''' </summary>
    Private Sub calTangetuKaisyuuritu(ByVal sDate As Date, ByVal eDate As Date, ByVal taisyo As String)
        Dim zenUmatanso As Integer = 0
        Dim zenUmaTekiCount As Integer = 0
        Dim zenCount As Integer = 0
        Dim zentanSo As Integer = 0
        Dim zentanSoKai As Integer = 0
        Dim zentanTekiCount As Integer = 0

        For ii As Integer = 0 To UBound(strZyoName)
            Dim zyoUmaSoKai As Integer = 0
            Dim zyoUmatanso As Integer = 0
            Dim zyoCount As Integer = 0
            Dim zyotanSo As Integer = 0
            Dim M_zyotanSo As Integer = 0
            Dim zyoUrasu As Integer = 0

            strSQL = "SELECT * FROM T_Rdata WHERE "
            strSQL &= "R_date >= #" & Format(sDate, "yyyy/MM/dd") & "# AND "
            strSQL &= "R_date <= #" & Format(eDate, "yyyy/MM/dd") & "# AND "
            strSQL &= "R_zyo = '" & Replace(strZyoName(ii), "'", "''") & "'"
            ' Cursor type 1 (keyset) with lock type 3 (optimistic); a keyset cursor supplies the
            ' RecordCount used in the progress text.
            dbRs.Open(strSQL, dbCon01, 1, 3)
            Dim ll As Integer = dbRs.RecordCount
            Dim pp As Integer = 0
            Do Until dbRs.EOF
                pp += 1
                frm02Kanri.StatusLabel1.Text = taisyo & " " & strZyoName(ii) & Format(pp, "#,##0") & "/" & Format(ll, "#,##0")
                ' The label changes on every record, but the form is redrawn only every 100
                ' records to limit UI cost.
                If pp Mod 100 = 0 Then
                    frm02Kanri.Refresh()
                End If


                '馬連集計
                If dbRs.Fields("R_umahuku").Value > 0 Then
                    '馬連集計
                    zyoCount += 1
                End If

                ' A race counts as bet only when its payout field is positive; races with no
                ' T_Rana row are still counted, so they act as misses in both rates.
                If dbRs.Fields("R_3huku").Value > 0 Then
                    '三連複集計
                    M_zyotanSo += 1
                End If

                '穴馬取得
                strSQL = "SELECT * FROM T_Rana WHERE "
                ' Appending "" turns a Null R_code into an empty string before Replace runs.
                strSQL &= "R_code = '" & Replace(dbRs.Fields("R_code").Value & "", "'", "''") & "'"
                dbRs02.Open(strSQL, dbCon02, 1, 3)
                ' Without a pick row, neither bet can hit, and both sums stay unchanged for this
                ' race.
                If dbRs02.RecordCount > 0 Then
                    '馬券取得（3頭BOX）
                    If (dbRs.Fields("R_cyaku1").Value = dbRs02.Fields("R_ana1").Value Or dbRs.Fields("R_cyaku1").Value = dbRs02.Fields("R_ana2").Value Or dbRs.Fields("R_cyaku1").Value = dbRs02.Fields("R_ana3").Value) AndAlso _
                       (dbRs.Fields("R_cyaku2").Value = dbRs02.Fields("R_ana1").Value Or dbRs.Fields("R_cyaku2").Value = dbRs02.Fields("R_ana2").Value Or dbRs.Fields("R_cyaku2").Value = dbRs02.Fields("R_ana3").Value) AndAlso _
                       dbRs.Fields("R_umahuku").Value > 0 Then
                        ' A hit means the first and second finishers are both among ana1 to ana3,
                        ' in either order.
                        zyoUmaSoKai += 1
                        zyoUmatanso += dbRs.Fields("R_umahuku").Value
                        ' Greater than 9999 means payouts of 10,000 yen or more.
                        If dbRs.Fields("R_umahuku").Value > 9999 Then
                            '万馬券取得
                            WebManba = WebManba & Format(dbRs.Fields("R_date").Value, "MM月dd日") & dbRs.Fields("R_zyo").Value & Format(dbRs.Fields("R_no").Value, "00") & "R" & " 馬連複" & Format(dbRs.Fields("R_umahuku").Value, "#,###") & "円<BR>"
                        End If
                    End If

                    '馬券取得（4頭BOX）
                    If (dbRs.Fields("R_cyaku1").Value = dbRs02.Fields("R_ana1").Value Or dbRs.Fields("R_cyaku1").Value = dbRs02.Fields("R_ana2").Value Or dbRs.Fields("R_cyaku1").Value = dbRs02.Fields("R_ana3").Value Or dbRs.Fields("R_cyaku1").Value = dbRs02.Fields("R_ana4").Value) AndAlso _
                       (dbRs.Fields("R_cyaku2").Value = dbRs02.Fields("R_ana1").Value Or dbRs.Fields("R_cyaku2").Value = dbRs02.Fields("R_ana2").Value Or dbRs.Fields("R_cyaku2").Value = dbRs02.Fields("R_ana3").Value Or dbRs.Fields("R_cyaku2").Value = dbRs02.Fields("R_ana4").Value) AndAlso _
                       (dbRs.Fields("R_cyaku3").Value = dbRs02.Fields("R_ana1").Value Or dbRs.Fields("R_cyaku3").Value = dbRs02.Fields("R_ana2").Value Or dbRs.Fields("R_cyaku3").Value = dbRs02.Fields("R_ana3").Value Or dbRs.Fields("R_cyaku3").Value = dbRs02.Fields("R_ana4").Value) AndAlso _
                       dbRs.Fields("R_3huku").Value > 0 Then

                        ' A hit means the first three finishers are all among ana1 to ana4, in any
                        ' order.
                        zyoUrasu += 1
                        zyotanSo += dbRs.Fields("R_3huku").Value
                        If dbRs.Fields("R_3huku").Value > 9999 Then
                            '万馬券取得
                            WebManba = WebManba & Format(dbRs.Fields("R_date").Value, "MM月dd日") & dbRs.Fields("R_zyo").Value & Format(dbRs.Fields("R_no").Value, "00") & "R" & " 三連複" & Format(dbRs.Fields("R_3huku").Value, "#,###") & "円<BR>"
                        End If
                    End If
                End If
                ' Closed on every iteration so that dbRs02 can be reopened for the next race.
                dbRs02.Close()


                dbRs.MoveNext()
            Loop
            dbRs.Close()

            ' Recovery is returned money divided by counted races × 300; for example, payouts
            ' totalling 4,500 over 10 races give 4500 / 3000 = 1.5, shown as 150.0%. With a count
            ' of 0, the division yields NaN or infinity, and the branches below show - in its
            ' place.
            Dim zyoUmaKai As Single = zyoUmatanso / (zyoCount * 300)
            ' Hit rate is hits over counted races; for example, 3 hits in 10 races gives 0.3,
            ' shown as 30.0%.
            Dim zyoUmaTeki As Single = zyoUmaSoKai / zyoCount
            ' Same scheme as the 馬複 columns, but divided by 600 per counted race.
            Dim zyotanKai As Single = zyotanSo / (M_zyotanSo * 600)
            Dim zyotanTeki As Single = zyoUrasu / M_zyotanSo

            Dim OnegyoUma As String
            ' The 三連複 cells have their own guard, because a venue can have counted 馬複 races but no
            ' positive R_3huku.
            If zyoCount > 0 Then
                OnegyoUma = Replace(WebGyoMoto, "umaKai", Format(zyoUmaKai, "###.0%"))
                OnegyoUma = Replace(OnegyoUma, "umaTeki", Format(zyoUmaTeki, "###.0%"))
                OnegyoUma = Replace(OnegyoUma, "count", Format(zyoCount, "#,###"))
                OnegyoUma = Replace(OnegyoUma, "zyo", strZyoName(ii))
                OnegyoUma = Replace(OnegyoUma, "tanKai", If(M_zyotanSo > 0, Format(zyotanKai, "###.0%"), "-"))
                OnegyoUma = Replace(OnegyoUma, "tanTeki", If(M_zyotanSo > 0, Format(zyotanTeki, "###.0%"), "-"))
            Else
                OnegyoUma = Replace(WebGyoMoto, "umaKai", "-")
                OnegyoUma = Replace(OnegyoUma, "umaTeki", "-")
                ' zyoCount is 0 here, and the #,### format renders 0 as an empty string, so the
                ' race-count cell stays blank.
                OnegyoUma = Replace(OnegyoUma, "count", Format(zyoCount, "#,###"))
                OnegyoUma = Replace(OnegyoUma, "zyo", strZyoName(ii))
                OnegyoUma = Replace(OnegyoUma, "tanKai", "-")
                OnegyoUma = Replace(OnegyoUma, "tanTeki", "-")
            End If

            WebOut &= OnegyoUma

            ' Raw sums are carried rather than rates, so the 全場 rates weight each venue by its
            ' number of races.
            zenUmatanso += zyoUmatanso
            zenCount += zyoCount
            zenUmaTekiCount += zyoUmaSoKai
            zentanSo += zyotanSo
            zentanSoKai += M_zyotanSo
            zentanTekiCount += zyoUrasu
        Next

        Dim zenUmaKai As Single = zenUmatanso / (zenCount * 300)
        Dim zenUmaTeki As Single = zenUmaTekiCount / zenCount
        Dim zentanKai As Single = zentanSo / (zentanSoKai * 600)
        Dim zentanTeeki As Single = zentanTekiCount / zentanSoKai

        ' Replace scans all of WebOut, which at this point holds zen* tokens only in the current
        ' period's header.
        If zenCount > 0 Then
            WebOut = Replace(WebOut, "zenUmaKai", Format(zenUmaKai, "###.0%"))
            WebOut = Replace(WebOut, "zenUmaTeki", Format(zenUmaTeki, "###.0%"))
            WebOut = Replace(WebOut, "zenCount", Format(zenCount, "#,###"))
            WebOut = Replace(WebOut, "zentanKai", If(zentanSoKai > 0, Format(zentanKai, "###.0%"), "-"))
            WebOut = Replace(WebOut, "zentanTeki", If(zentanSoKai > 0, Format(zentanTeeki, "###.0%"), "-"))
        Else
            WebOut = Replace(WebOut, "zenUmaKai", "-")
            WebOut = Replace(WebOut, "zenUmaTeki", "-")
            WebOut = Replace(WebOut, "zenCount", Format(zenCount, "#,###"))
            WebOut = Replace(WebOut, "zentanKai", "-")
            WebOut = Replace(WebOut, "zentanTeki", "-")
        End If
    End Sub

End Module
End Namespace
