' Builds three text files for a night-race video from a template folder: a narration script, a
' speech-synthesis script and a posting comment. It also saves the per-race data those scripts
' need. subYouTubeNighterSetDB stores one T_YouTubeNighter row per R_code, tagged "Main" or "End".
' subYouTubeNighterTxt needs both rows for the current R_date and R_zyo. It reads them, copies the
' template folder, and fills each template's placeholder tokens with race names, per-horse text
' files and the stored EndYosou text. The module-level recordset dbRs01 is shared by both Subs,
' and each Sub opens and closes it around a single query.
Namespace NarTipsterGOLD
Module Mod_34_03_YouTubeNigter
    Dim tarDirectori As String              'テキストファイル（大分類）作業フォルダ
    Dim strSQL As String
    ''' <summary>
    ''' Shared by both Subs; each one must close it before the other opens it again.
    ''' </summary>
    Dim dbRs01 As New ADODB.Recordset

    '************************************************
    'YouTubeナイターテキスト追加
    '************************************************
    Sub subYouTubeNighterTxt()
        Dim MainTxt As String
        Dim vntLine As String
        Dim stw As System.IO.StreamWriter
        Dim p As System.Diagnostics.Process
        ' Index 0 is never used; index 1 holds the Main race and index 2 the End race, following
        ' the loop counter n.
        Dim BanGou(2) As Integer
        Dim RaceName(2) As String
        Dim UmaBan(2, 5) As Integer
        Dim Nazo As String
        Dim EndYosou(2) As String
        Dim MainEnd As String
        Dim n As Integer
        Dim m As Integer

        Dim twtDirectori As String              'テキストファイル（大分類）作業フォルダ

        '作業フォルダ設定
        tarDirectori = "C:\VB\Shop\VideoGraph\" & Format(R_date, "yyMMdd(ddd)") & R_zyo & "ナイター"
        ' The copy happens before the database check below, so the working folder still exists
        ' when a Main or End row is missing and the Sub exits early.
        F_CopyDirectory("C:\VB\Shop\VideoGraph\00OrignalNighter", tarDirectori)


        ADO_dbOpen(3, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")

        'DBから取得する
        For n = 1 To 2
            Select Case n
                Case 1
                    MainEnd = "Main"
                Case 2
                    MainEnd = "End"
            End Select

            strSQL = "SELECT * FROM T_YouTubeNighter"
            strSQL = strSQL & " WHERE R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
            strSQL = strSQL & " AND R_zyo = '" & Replace(R_zyo, "'", "''") & "'"
            strSQL = strSQL & " AND MainEnd = '" & MainEnd & "'"
            dbRs01.Open(strSQL, dbCon03, ADODB.CursorTypeEnum.adOpenKeyset,
                        ADODB.LockTypeEnum.adLockOptimistic)

            ' Both the Main and the End row are required; if either is absent, the connection is
            ' closed and no text file is written.
            If dbRs01.RecordCount = 0 Then
                MsgBox(MainEnd & "が準備されていません")
                dbRs01.Close()
                dbCon03.Close()
                Exit Sub
            End If

            BanGou(n) = dbRs01.Fields("R_no").Value

            RaceName(n) = dbRs01.Fields("R_name").Value

            EndYosou(n) = dbRs01.Fields("EndYosou").Value


            ' All five Uma columns are loaded, but the text loops below only read the first three.
            For m = 1 To 5
                UmaBan(n, m) = dbRs01.Fields("Uma" & Format(m, "00")).Value
            Next

            dbRs01.Close()

        Next

        dbCon03.Close()

        'メインとエンドのナレーションテキストを統合

        MainTxt = ""
        ' Each line is prefixed with vbCrLf, so the result starts with a line break before
        ' F_killVbCrLf processes it.
        Using bReader = New System.IO.StreamReader(tarDirectori & "\Motoナレーション.txt", System.Text.Encoding.UTF8)
            While bReader.EndOfStream = False
                vntLine = bReader.ReadLine()
                MainTxt = MainTxt & vbCrLf & vntLine
            End While
        End Using

        MainTxt = F_killVbCrLf(MainTxt)


        '競馬場名変換
        MainTxt = Replace(MainTxt, "名古屋", F_nagoyaName(R_zyo))

        For n = 1 To 2
            Select Case n
                Case 1
                    MainEnd = "Main"
                Case 2
                    MainEnd = "End"
            End Select

            ' Tokens are built from MainEnd, so the template must contain, for example,
            ' "MainRaceName" and "EndRaceName".
            MainTxt = Replace(MainTxt, MainEnd & "RaceName", RaceName(n))

            For m = 1 To 3
                ' The folder uses the race number without padding, while the file name pads it.
                ' For example, with BanGou(1)=7 and UmaBan(1,2)=4, the folder ends in "7R" plus
                ' the race name and the file is "Txt\07_04.txt". That file's text replaces
                ' "■暫定A2Main".
                twtDirectori = "C:\VB\Shop\VideoGraph\" & Format(R_date, "yyMMdd(ddd)") & R_zyo _
                    & BanGou(n) & "R" & RaceName(n)

                twtDirectori = twtDirectori & "\Txt\" & Format(BanGou(n), "00") & "_" _
                    & Format(UmaBan(n, m), "00") & ".txt"

                '適性分析テキストファイルの有無チェック
                If System.IO.File.Exists(twtDirectori) = True Then

                    Nazo = ""
                    Using bReader = New System.IO.StreamReader(twtDirectori, System.Text.Encoding.UTF8)
                        While bReader.EndOfStream = False
                            vntLine = bReader.ReadLine()
                            Nazo = Nazo & vbCrLf & vntLine
                        End While
                    End Using

                    'CRLFを消す
                    Nazo = F_killVbCrLf(Nazo)

                    MainTxt = Replace(MainTxt, "■暫定A" & m & MainEnd, Nazo)

                Else
                    ' A missing per-horse file still clears its token, so no placeholder is left
                    ' in the output.
                    MainTxt = Replace(MainTxt, "■暫定A" & m & MainEnd, "")
                End If

            Next

            ' Passes True here; the speech-synthesis pass below passes False and prepends a fixed
            ' sentence, so the two outputs differ in this section.
            MainTxt = Replace(MainTxt, MainEnd & "Coment", F_YouTubeNarration(True, EndYosou(n)))

        Next

        '新規フォルダに保存
        stw = New System.IO.StreamWriter(tarDirectori & "\ナレーション.txt", False, System.Text.Encoding.UTF8)
        stw.WriteLine(MainTxt)
        stw.Close()
        ' Opens the finished file with the program associated with .txt so it can be checked right
        ' away.
        p = System.Diagnostics.Process.Start(tarDirectori & "\ナレーション.txt")



        'メインとエンドのナレーションテキストを統合

        MainTxt = ""
        ' Same procedure as the first pass, but it reads a different template and uses the
        ' per-horse files ending in "Narration.txt".
        Using bReader = New System.IO.StreamReader(tarDirectori & "\Motoナレーション音声合成.txt", System.Text.Encoding.UTF8)
            While bReader.EndOfStream = False
                vntLine = bReader.ReadLine()
                MainTxt = MainTxt & vbCrLf & vntLine
            End While
        End Using

        MainTxt = F_killVbCrLf(MainTxt)

        '競馬場名変換
        MainTxt = Replace(MainTxt, "名古屋", F_nagoyaName(R_zyo))

        For n = 1 To 2
            Select Case n
                Case 1
                    MainEnd = "Main"
                Case 2
                    MainEnd = "End"
            End Select

            MainTxt = Replace(MainTxt, MainEnd & "RaceName", RaceName(n))

            For m = 1 To 3
                twtDirectori = "C:\VB\Shop\VideoGraph\" & Format(R_date, "yyMMdd(ddd)") & R_zyo _
                    & BanGou(n) & "R" & RaceName(n)
                twtDirectori = twtDirectori & "\Txt\" & Format(BanGou(n), "00") & "_" _
                      & Format(UmaBan(n, m), "00") & "Narration.txt"

                '適性分析テキストファイルの有無チェック
                If System.IO.File.Exists(twtDirectori) = True Then

                    Nazo = ""
                    Using bReader = New System.IO.StreamReader(twtDirectori, System.Text.Encoding.UTF8)
                        While bReader.EndOfStream = False
                            vntLine = bReader.ReadLine()
                            Nazo = Nazo & vbCrLf & vntLine
                        End While
                    End Using

                    'CRLFを消す
                    Nazo = F_killVbCrLf(Nazo)

                    MainTxt = Replace(MainTxt, "■暫定A" & m & MainEnd, Nazo)

                Else
                    MainTxt = Replace(MainTxt, "■暫定A" & m & MainEnd, "")
                End If

            Next
            MainTxt = Replace(MainTxt, MainEnd & "Coment", "以上の適性分析を考慮しました、最終の予想印です。" & F_YouTubeNarration(False, EndYosou(n)))
        Next

        '新規フォルダに保存
        stw = New System.IO.StreamWriter(tarDirectori & "\ナレーション音声合成.txt", False, System.Text.Encoding.UTF8)
        stw.WriteLine(MainTxt)
        stw.Close()
        p = System.Diagnostics.Process.Start(tarDirectori & "\ナレーション音声合成.txt")


        '投稿用コメント
        MainTxt = ""
        Using bReader = New System.IO.StreamReader(tarDirectori & "\Moto予想公開コメント.txt", System.Text.Encoding.UTF8)
            While bReader.EndOfStream = False
                vntLine = bReader.ReadLine()
                MainTxt = MainTxt & vbCrLf & vntLine
            End While
        End Using

        MainTxt = F_killVbCrLf(MainTxt)

        ' The venue, date and hashtags in this template are literal sample values, not tokens.
        ' They are replaced only if the template still contains exactly "高知", "2/2(火)",
        ' "#ファイナルレース" and "#2022".
        MainTxt = Replace(MainTxt, "高知", F_nagoyaName(R_zyo))

        MainTxt = Replace(MainTxt, "2/2(火)", Format(R_date, "M/d(ddd)"))

        ' Each hashtag is expanded into two lines, one for the Main race and one for the End race.
        MainTxt = Replace(MainTxt, "#ファイナルレース", "#" & RaceName(1) & vbCrLf & "#" & RaceName(2))

        ' For example, with race names A and B in 2024, "#2022" becomes "#A2024" and "#B2024" on
        ' separate lines.
        MainTxt = Replace(MainTxt, "#2022", "#" & RaceName(1) & Format(R_date, "yyyy") & vbCrLf & "#" & RaceName(2) & Format(R_date, "yyyy"))

        stw = New System.IO.StreamWriter(tarDirectori & "\投稿用テキスト.txt", False, System.Text.Encoding.UTF8)
        stw.WriteLine(MainTxt)
        stw.Close()
        p = System.Diagnostics.Process.Start(tarDirectori & "\投稿用テキスト.txt")

    End Sub

    '************************************************
    'DB登録
    '************************************************
    Sub subYouTubeNighterSetDB()
        ADO_dbOpen(3, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")

        strSQL = "SELECT * FROM T_YouTubeNighter"
        ' Matches on R_code alone. An existing row is overwritten in place, otherwise a new row is
        ' added, so each R_code has at most one stored row.
        strSQL = strSQL & " WHERE R_code = '" & Replace(R_code, "'", "''") & "'"

        dbRs01.Open(strSQL, dbCon03, ADODB.CursorTypeEnum.adOpenKeyset,
                        ADODB.LockTypeEnum.adLockOptimistic)

        If dbRs01.RecordCount = 0 Then
            dbRs01.AddNew()
        End If

        dbRs01.Fields("R_code").Value = R_code
        dbRs01.Fields("R_date").Value = R_date
        dbRs01.Fields("R_zyo").Value = R_zyo
        dbRs01.Fields("R_no").Value = R_no
        dbRs01.Fields("R_name").Value = frm08TwitterNew.TextBox4.Text
        ' The combo box text is stored as is; subYouTubeNighterTxt only finds rows whose value is
        ' exactly "Main" or "End".
        dbRs01.Fields("MainEnd").Value = frm08TwitterNew.ComboBox4.Text
        ' The first five entries of zyuniHensaChi fill Uma01 to Uma05. subYouTubeNighterTxt later
        ' reads these back as the horse numbers used in its per-horse file names.
        dbRs01.Fields("Uma01").Value = zyuniHensaChi(1)
        dbRs01.Fields("Uma02").Value = zyuniHensaChi(2)
        dbRs01.Fields("Uma03").Value = zyuniHensaChi(3)
        dbRs01.Fields("Uma04").Value = zyuniHensaChi(4)
        dbRs01.Fields("Uma05").Value = zyuniHensaChi(5)
        'Uma01～Uma05
        subUserAnalRecal()
        ' The clipboard is read after subUserAnalRecal returns, so whatever text it holds at that
        ' moment becomes EndYosou.
        dbRs01.Fields("EndYosou").Value = My.Computer.Clipboard.GetText
        dbRs01.Update()
        dbRs01.Close()

        dbCon03.Close()

    End Sub

End Module
End Namespace
