' Generates a race day's prediction outputs for local racing venues. For each venue in the day's
' schedule it reads up to twelve races; for each race read it writes an HTML page and an analysis
' row, and renders two images. It then builds a venue PDF and copies it to the auth folder, and at
' the end builds recommended bets and the day's index page. Module-level fields carry state
' between calls: the entry routines set tarDate and the folder paths, WebOut appends rows to
' strIndex/strIndex02 through inCount, and WebOutIndex reads those rows. yosouKikanZyunkai repeats
' the day run over a date range, and yosouZyoZyunkai handles one venue; Option Compare Text makes
' the = and Select Case name tests text comparisons.
Option Compare Text
Imports System.IO
Imports System.Data.OleDb
Imports ADODB

Namespace WindowsApplication1

Module Module18
    ''' <summary>
    ''' Entry point in Unlha32.dll, called only by LhaPress with a command-line string and an output
    ''' buffer plus its size; LhaPress treats a nonzero return as failure.
    ''' </summary>
    Private Declare Function Unlha Lib "Unlha32.dll" (ByVal hWnd As Integer, ByVal szCmdLine As String, ByVal szOutput As String, ByVal dwSize As Integer) As Integer
    Private booRT As Boolean
    Private strSQL As String
    Private motoFile As String
    ''' <summary>
    ''' WebOut increments this before storing, so the filled rows run from 1 to inCount and row 0 is
    ''' never written.
    ''' </summary>
    Private inCount As Long             '許用インデックスのカウント数
    ''' <summary>
    ''' Column 0 holds a link line to the race page under its venue-name file name; column 1 holds
    ''' the venue display name that WebOutIndex groups by. There are 201 rows, so one run can index
    ''' at most 200 races.
    ''' </summary>
    Private strIndex(200, 1) As String  '許用インデックスの格納（小サイズ複数）
    ''' <summary>
    ''' Only column 0 is filled: a link to the race page under its converted venue-code file name,
    ''' with a descriptive label.
    ''' </summary>
    Private strIndex02(200, 1) As String  '許用インデックスの格納（PDF）
    Private strKakiDate As String
    Private strYoubi As String
    ''' <summary>
    ''' Recommended-bet text rebuilt by suisyo and embedded by WebOutIndex.
    ''' </summary>
    Private strSuisyo As String
    ''' <summary>
    ''' Day being processed, read from frm02Kanri.TextBox1; every folder and file name for the day
    ''' is built from it.
    ''' </summary>
    Private tarDate As Date
    Private tempZyo As String      '競馬場名（漢字２文字）格納
    Private ratingHtml As String

    Private strDigital As String
    Private strDigital2ch As String

    Private tarDirectori As String      '格サーバーディレクトリ
    Private pdfDirectori As String      'Pdf作成ディレクトリ

    ''' <summary>
    ''' True while yosouKikanZyunkai runs. yosouZyunkai then skips its overwrite prompt and its
    ''' completion message, so a range runs without stopping.
    ''' </summary>
    Private booKikanZyunkai As Boolean

    ''' <summary>
    ''' Runs yosouZyunkai once per day from TextBox3 to TextBox4 and writes each day into TextBox1,
    ''' because yosouZyunkai reads its date from that box.
    ''' </summary>
    Public Sub yosouKikanZyunkai()
        booKikanZyunkai = True
        ' CDate throws if either box does not hold a date, before any day is processed.
        Dim startDate As Date = CDate(frm02Kanri.TextBox3.Text)
        Dim endDate As Date = CDate(frm02Kanri.TextBox4.Text)
        ' At most 32 days are tried, startDate plus 0 to 31; a longer range is cut there, and days
        ' after endDate are skipped.
        For i As Integer = 0 To 31
            tarDate = startDate.AddDays(i)
            ' CompareTo returns -1, 0 or 1, so < 1 admits every day up to and including endDate.
            If tarDate.Date.CompareTo(endDate.Date) < 1 Then
                frm02Kanri.TextBox1.Text = Format(tarDate, "yyyy/MM/dd")
                strSuisyo = ""
                ' Clears the previous day's index rows. WebOutIndex compares each row with the
                ' rows before and after it, so stale names would merge or split venue groups.
                For x As Integer = 0 To 200
                    strIndex(x, 0) = ""
                    strIndex(x, 1) = ""
                    strIndex02(x, 0) = ""
                    strIndex02(x, 1) = ""
                Next
                yosouZyunkai()
            End If
        Next
        booKikanZyunkai = False
    End Sub

    '予想PDF作成
    '日付地方１場のPDFを作成
    Public Sub yosouZyoZyunkai()
        ' Both roots are the same folder on the drive letter of F_myPath(). The date folders are
        ' created first so the later writes and copies have a target.
        tarDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD"
        pdfDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD"
        tarDate = CDate(frm02Kanri.TextBox1.Text)
        strYoubi = F_chengeYoubi(tarDate)
        IO.Directory.CreateDirectory(pdfDirectori & "\PDF\出力")
        IO.Directory.CreateDirectory(pdfDirectori & "\PDF\" & Format(tarDate, "yyMMdd"))
        IO.Directory.CreateDirectory(tarDirectori & "\認証\" & Format(tarDate, "yyMMdd"))

        '場名を漢字２文字に合わせる
        Dim inBa As String
        ' Venue names are cut to two characters to match R_zyo-style names; 名古屋 is the
        ' three-character case and is mapped to 名古 explicitly.
        inBa = frm02Kanri.TextBox6.Text
        If inBa = "名古屋" Then
            inBa = "名古"
        Else
            inBa = Mid(inBa.Trim, 1, 2)
        End If

        ' This local inCount hides the module field, so the reset inside the race loop must name
        ' Module18.inCount to reach the counter that WebOut uses.
        Dim inCount As Long     'インデックスカウント
        Dim ibaCount As Integer    'PDFページ数
        Dim ninCount As Long
        Dim inRaceNo As Long
        Dim bango As String
        Dim s As String
        ' The form is closed only after its date and venue boxes have been read.
        frm02Kanri.Close()

        ' Races 1 to 12 are tried. A race that funRaceRead rejects gets no page, row or images,
        ' and ibaCount ends as the highest race number read; for example, it is 10 if races 11 and
        ' 12 are missing.
        For inRaceNo = 1 To 12
            Module18.inCount = 0
            booZyunkai = True
            If funRaceRead(inBa, tarDate, inRaceNo) Then
                WebOut()                'Web格作成
                db書込み()
                ' Images are named by two-digit race number; race 3 gives bacyu03.jpg and
                ' graph03.jpg in the output folder.
                outJpegBacyu(pdfDirectori & "\PDF\出力\bacyu" & Format(inRaceNo, "00") & ".jpg")
                outJpegGraph(pdfDirectori & "\PDF\出力\graph" & Format(inRaceNo, "00") & ".jpg")
                ibaCount = inRaceNo
            End If
            booZyunkai = False
            tempZyo = R_zyo
        Next
        pdfZyoCreat(tarDate, R_zyo, ibaCount, ninCount)
        '会場名のファイル名への変換（4文字以降を省略）
        '７月>> 追記　地方競馬追加時の処理 ####################################
        Select Case R_zyo
            ' Maps the two-character venue to the ASCII stem used in PDF names; an unlisted venue
            ' gives an empty stem, so the auth copy would be named just .pdf.
            Case "金沢"
                s = "Kana"
            Case "名古"
                s = "Nago"
            Case "笠松"
                s = "Kasa"
            Case "大井"
                s = "Ooi"
            Case "川崎"
                s = "Kawa"
            Case "船橋"
                s = "Huna"
            Case "浦和"
                s = "Ura"
            Case "園田"
                s = "Sono"
            Case "姫路"
                s = "Hime"
            Case "高知"
                s = "Kochi"
            Case "盛岡"
                s = "Mori"
            Case "水沢"
                s = "Mizu"
            Case "旭川"
                s = "Asa"
            Case "札幌"
                s = "Saxtu"
            Case "門別"
                s = "Mon"
            Case "佐賀"
                s = "Saga"
            Case "荒尾"
                s = "Ara"
            Case "福山"
                s = "Huku"
            Case Else
                s = ""
        End Select
        bango = pdfDirectori & "\PDF\" & Format(tarDate, "yyMMdd") & "\" & Format(ninCount, "00") & "-" & Format(tarDate, "yyMMdd") & s & ".pdf"
        Dim bango2 As String = tarDirectori & "\認証\" & Format(tarDate, "yyMMdd") & "\" & s & ".pdf"

        ' UIOption.OnlyErrorDialogs shows shell dialogs only on errors, and
        ' UICancelOption.DoNothing makes a cancelled dialog end the copy quietly instead of
        ' throwing.
        My.Computer.FileSystem.CopyFile(bango, bango2, FileIO.UIOption.OnlyErrorDialogs, FileIO.UICancelOption.DoNothing)
        If R_zyo = "名古" Then
            ' tempZyo gets back the full display name for later text.
            tempZyo = "名古屋"
        Else
            tempZyo = R_zyo
        End If
        MsgBox("巡回を完了")

    End Sub

    ''' <summary>
    ''' Processes one whole day. It clears the output folder, reads the day's venues from the
    ''' schedule table, and then for each venue reads races, writes pages, rows and images, builds
    ''' and copies the PDF, and writes a comment text and a graph image. Finally it builds the
    ''' recommendations and the index page.
    ''' </summary>
    Public Sub yosouZyunkai()
        Dim ibaCount As Integer    'PDFページ数
        Dim ninCount As Long
        Dim ibaName() As String 'PDF作成競馬場
        Dim fnameTemp As String
        Dim inBa As String

        Dim rankCount As Long       'レースカウントを格納
        Dim rsRO As ADODB.Recordset '競馬場レコードセット作製
        Dim ibaFName As String
        Dim inRaceNo As Long
        Dim sciaFName As String

        ' Resetting the module counter here means strIndex collects every race of every venue of
        ' this day, in processing order.
        inCount = 0
        booZyunkai = True                               '処理が長いため出力メインフォームに呼ばれているか
        tarDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD" 'html認証用ディレクトリ
        pdfDirectori = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD" 'Pdf作成ディレクトリ

        'フォーム上の「日付」を格納
        tarDate = CDate(frm02Kanri.TextBox1.Text)
        '日付より曜日を格納
        strYoubi = F_chengeYoubi(tarDate)

        IO.Directory.CreateDirectory(pdfDirectori & "\PDF")
        IO.Directory.CreateDirectory(pdfDirectori & "\PDF\出力")

        Dim dirFile As String
        ' Dir$ returns the first matching name or an empty string, so Kill runs only when the
        ' folder holds a file; Kill with no match raises an error.
        dirFile = Dir$(pdfDirectori & "\PDF\出力\*.*", vbNormal)
        If Len(dirFile) > 1 Then Kill(pdfDirectori & "\PDF\出力\*.*")

        Dim gaibuDirectori As String = tarDirectori & "\認証\" & Format(tarDate, "yyMMdd")
        ' The prompt appears only outside a date-range run, and answering No leaves before any
        ' database work. In every other case CreateDirectory does nothing harmful if the folder
        ' already exists.
        If IO.Directory.Exists(gaibuDirectori) And Not booKikanZyunkai Then
            Dim result As DialogResult = MessageBox.Show("すでにディレクトリが存在します。継続しますか？", _
                                                                                    "読込", _
                                                                                    MessageBoxButtons.YesNo, _
                                                                                    MessageBoxIcon.Question)
            If result = DialogResult.No Then Exit Sub
        Else
            IO.Directory.CreateDirectory(tarDirectori & "\認証\" & Format(tarDate, "yyMMdd"))
        End If

        '日付毎フォルダの作成
        IO.Directory.CreateDirectory(pdfDirectori & "\PDF\" & Format(tarDate, "yyMMdd"))

        Dim pdf As String, pdf2 As String
        pdf = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\Sample.pdf"
        pdf2 = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\" & Format(tarDate, "yyMMdd") & "\Sample.pdf"
        My.Computer.FileSystem.CopyFile(pdf, pdf2, FileIO.UIOption.OnlyErrorDialogs, FileIO.UICancelOption.DoNothing)

        ' The schedule database holds T_KaisaiChi, and the day is sent as a Jet #yyyy/MM/dd#
        ' literal.
        ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\motofile.mdb", "DB_PASSWORD")
        rsRO = New ADODB.Recordset '現場テーブルpef用レコードセット
        strSQL = "SELECT * FROM T_KaisaiChi"
        strSQL = strSQL & " WHERE K_date = #" & Format(tarDate, "yyyy/MM/dd") & "#"
        ' A keyset cursor is used so that RecordCount is a real count; a forward-only cursor
        ' reports -1, which would pass the zero check.
        rsRO.Open(strSQL, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic, -1)

        ' With no venue for the day, both the recordset and the connection are closed before
        ' leaving, and only the folders and Sample.pdf have been written.
        If rsRO.RecordCount = 0 Then
            MsgBox("開催場がありません")
            rsRO.Close()           'レコードセットをクローズ
            dbCon01.Close()        'ＤＢをクローズ
            Exit Sub
        End If

        rankCount = 0
        ' ibaName grows by one slot per row and is filled from index 1, leaving index 0 unused;
        ' the venue loop below starts at 1 to match.
        Do Until rsRO.EOF
            rankCount = rankCount + 1
            ReDim Preserve ibaName(rankCount)
            ibaName(rankCount) = rsRO.Fields("K_zyo").Value
            rsRO.MoveNext()
        Loop
        rsRO.Close()
        dbCon01.Close()
        ' The checkbox must be read before the form is closed.
        Dim booKaku As Boolean = frm02Kanri.CheckBox1.Checked
        frm02Kanri.Close()
        Dim zero As Long = 1
        ' r is both the venue's position in the schedule result and the prefix of the files
        ' written for that venue.
        For r As Long = zero To UBound(ibaName) '開催場毎にループ
            '[出力]変更
            '会場名毎にPDFを作成
            'PDFのページ数どこかに控えておいて、すべての終わった時点でCloseする。
            '通常（プレビュー）Graph(プレビュー）の繰り返し
            If ibaName(r) = "名古屋" Then
                inBa = "名古"
            Else
                inBa = Mid(ibaName(r).Trim, 1, 2)
            End If
            '--------------------------この間５行　テンポラリ処理
            fnameTemp = Dir$(pdfDirectori & "\PDF\出力\*.*", vbNormal)
            If Len(fnameTemp) > 1 Then Kill(pdfDirectori & "\PDF\出力\*.*") '残存除去？
            '--------------------この上５行　テンポラリ処理

            For inRaceNo = 1 To 12
                ninCount = 0
                booZyunkai = True
                ' Passing the first two characters directly also yields 名古 for 名古屋. When the
                ' checkbox was set, WriteDBKaku runs after db書込み for each race read.
                If funRaceRead(Mid(ibaName(r).Trim, 1, 2), tarDate, inRaceNo) Then
                    WebOut()                'Web格作成
                    db書込み()
                    If booKaku Then WriteDBKaku()   '格をDBに書き込み
                    outJpegBacyu(pdfDirectori & "\PDF\出力\bacyu" & Format(inRaceNo, "00") & ".jpg")
                    outJpegGraph(pdfDirectori & "\PDF\出力\graph" & Format(inRaceNo, "00") & ".jpg")
                    ibaCount = inRaceNo
                End If
                booZyunkai = False
                tempZyo = R_zyo
            Next

            ' For example, the second venue 川崎 gives 02-<yyMMdd>Kawa.pdf in the date folder and
            ' Kawa.pdf in the auth folder.
            pdfZyoCreat(tarDate, R_zyo, ibaCount, r)
            '会場名のファイル名への変換（4文字以降を省略）
            Select Case R_zyo
                Case "金沢"
                    sciaFName = "Kana"
                Case "名古"
                    sciaFName = "Nago"
                Case "笠松"
                    sciaFName = "Kasa"
                Case "大井"
                    sciaFName = "Ooi"
                Case "川崎"
                    sciaFName = "Kawa"
                Case "船橋"
                    sciaFName = "Huna"
                Case "浦和"
                    sciaFName = "Ura"
                Case "園田"
                    sciaFName = "Sono"
                Case "姫路"
                    sciaFName = "Hime"
                Case "高知"
                    sciaFName = "Kochi"
                Case "盛岡"
                    sciaFName = "Mori"
                Case "水沢"
                    sciaFName = "Mizu"
                Case "旭川"
                    sciaFName = "Asa"
                Case "札幌"
                    sciaFName = "Saxtu"
                Case "門別"
                    sciaFName = "Mon"
                Case "佐賀"
                    sciaFName = "Saga"
                Case "荒尾"
                    sciaFName = "Ara"
                Case "福山"
                    sciaFName = "Huku"
                Case Else
                    sciaFName = ""
            End Select

            '--------------------------
            'PDFを日付フォルダに収納
            ibaFName = pdfDirectori & "\PDF\" & _
                                Format(tarDate, "yyMMdd") & "\" & _
                                Format(r, "00") & "-" & _
                                Format(tarDate, "yyMMdd") & _
                                sciaFName & ".pdf"
            '--------------------------
            '認証用ファイル名
            Dim nintei As String = tarDirectori & "\認証\" & _
                                Format(tarDate, "yyMMdd") & "\" & _
                                "" & sciaFName & ".pdf"
            '--------------------------
            'PDFをコピー
            My.Computer.FileSystem.CopyFile(ibaFName, nintei, FileIO.UIOption.OnlyErrorDialogs, FileIO.UICancelOption.DoNothing)

            '各テキストファイル前処理
            '---------------------------------------------------
            '他テキスト情報の作製(コメントtxt,Graphjpg,htmlなど)
            '○　会場名漢字対応時の補正
            If R_zyo = "名古" Then
                tempZyo = "名古屋"
            Else
                tempZyo = R_zyo
            End If
            'コメントtxt作製
            Dim strSend As String = Format(tarDate, "yyyy/MM/dd") & F_chengeYoubi(tarDate) & "の" & _
                                    tempZyo & "競馬の指数(出走表と分析グラフ)です。" & vbCrLf & vbCrLf
            ' The comment text opens with the date, the weekday and the venue display name,
            ' followed by fixed promotional lines.
            strSend = strSend & "地方・中央統一スピード指数予想は、8年以上 評価上位4頭の単純ボックス買いでも「回収率90％以上」を維持しています。" & vbCrLf
            strSend = strSend & "予想の印は指数をベースに、各種適性（場、コース、距離、馬体重変化、レース間隔、騎手等）から統計学に基づく分析を行い印を打っています。" & vbCrLf & vbCrLf
            strSend = strSend & "オリジナル分析グラフは時系列に競争成績（指数・馬体重、枠等）をプロットしており、画期的で大変強力な予想ツールです。" & vbCrLf & vbCrLf
            strSend = strSend & "PDFファイルにて1レース毎に通常の馬柱表示とグラフ分析をそれぞれ1ページずつ提供していますので、競馬新聞の代用として閲覧・印刷が可能です。" & vbCrLf & vbCrLf
            ' The four southern Kanto venues get an extra regional keyword in the tag line.
            If tempZyo = "大井" Or tempZyo = "川崎" Or tempZyo = "船橋" Or tempZyo = "浦和" Then
                strSend = strSend & tempZyo & "競馬,南関東競馬,競馬,地方競馬,スピード指数,予想,指数,的中,馬券,儲かる,儲ける,高回収率"
            Else
                strSend = strSend & tempZyo & "競馬,競馬,地方競馬,スピード指数,予想,指数,的中,馬券,儲かる,儲ける,高回収率"
            End If

            Dim bangoC As Integer = FreeFile()
            'コメントtxt用ファイル名
            Dim commentFName As String = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\" & _
                                        Format(tarDate, "yyMMdd") & "\" & _
                                        Format(r, "00") & "-" & R_zyo & ".txt"
            ' Named <r>-<venue>.txt in the date folder, for example 02-川崎.txt, and written as
            ' UTF-8; append is False, so an earlier file is replaced.
            Dim sw As New StreamWriter(commentFName, False, System.Text.Encoding.GetEncoding("UTF-8"))
            sw.WriteLine(strSend)
            sw.WriteLine()
            sw.Close()

            'graph.jpg用ファイル名
            Dim gGraphFname As String = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\graph.jpg"
            ' The shared graph.jpg in the PDF folder is copied once per venue as <r>-<yyMMdd>.jpg.
            Dim cGraphFname As String = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\PDF\" & Format(tarDate, "yyMMdd") & "\" & Format(r, "00") & "-" & Format(tarDate, "yyMMdd") & ".jpg"
            My.Computer.FileSystem.CopyFile(gGraphFname, cGraphFname, FileIO.UIOption.OnlyErrorDialogs, FileIO.UICancelOption.DoNothing)
        Next
        '推奨買い目作製
        suisyo()
        ' suisyo has to run first, because WebOutIndex embeds strSuisyo in index.html. Both run
        ' after all venues, so the index lists every race collected in strIndex.
        WebOutIndex()                 'Web販売に使用するindex.htmlを作製
        frm00Main.StatusLabel1.Text = "巡回を完了"
        booZyunkai = False
        ' Outside a date-range run the user gets the completion message; inside one, the loop
        ' continues without stopping.
        If Not booKikanZyunkai Then MsgBox("巡回を完了")
    End Sub


    ''' <summary>
    ''' For each horse slot 1–16 and past-run slot 1–50 that has a race name, builds the race key
    ''' and copies U_kaku into R_class02 of the matching T_Rdata row. Keys with no row are skipped.
    ''' </summary>
    Private Sub WriteDBKaku()
        Dim rs As New ADODB.Recordset
        ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD")
        Dim i As Integer, r As Integer, strSQL As String
        Dim cmd As ADODB.Command
        For r = 1 To 16
            frm00Main.StatusLabel1.Text = "格書込み-" & r
            For i = 1 To 50
                If Not U_rname(r, i) = "" Then
                    ' The key is the venue, the yyMMdd date and the two-digit race number, for
                    ' example 大井 + date + 05, ten characters in all. It assigns the shared R_code,
                    ' so after the loops R_code holds the last key built.
                    R_code = U_zyo(r, i) & Format(U_date(r, i), "yyMMdd") & Format(U_rno(r, i), "00")
                    strSQL = "SELECT * FROM T_Rdata WHERE R_code = ?"
                    ' A new command is made for each row so the single R_code parameter is never
                    ' appended twice. rs is closed on both branches so it can be opened again.
                    cmd = New ADODB.Command
                    cmd.ActiveConnection = dbCon01
                    cmd.CommandText = strSQL
                    cmd.Parameters.Append(cmd.CreateParameter("R_code", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, R_code))
                    rs.Open(cmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
                    If Not rs.EOF Then
                        rs.Fields("R_class02").Value = U_kaku(r, i)
                        rs.Update()
                        rs.Close()
                    Else
                        rs.Close()
                    End If
                End If
            Next
        Next
        dbCon01.Close()
    End Sub

    ''' <summary>
    ''' Upserts the T_Rana row for the current race, keyed by R_code. It inserts the key if absent,
    ''' then stores the exclusion flag, the top five horse numbers from Zyuni with their win and
    ''' place rates, the date and the venue.
    ''' </summary>
    Private Sub db書込み()

        Dim cn As New OleDbConnection    'コネクションオブジェクトの変数宣言&インスタンス生成
        Dim cm As New OleDbCommand       'コマンドオブジェクトの変数宣言&インスタンス生成

        Dim strSQL As String   'SQL文

        Dim icou As Integer
        Dim tai As String
        ' tai becomes out if any named runner has anaSisuu 0; otherwise it stays Nothing and is
        ' written as an empty string. suisyo skips races marked out.
        For icou = 1 To 16
            If Not U_name(icou) = "" Then
                If anaSisuu(icou) = 0 Then
                    tai = "out"
                    Exit For
                End If
            End If
        Next

        'Jetの場合
        'Data Source = データベースのファイル(フルパスで書く)
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & _
                              Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\Rana.mdb;Persist Security Info=True;Jet OLEDB:Database Password="
        cm.Connection = cn      'コマンドオブジェクトにコネクションオブジェクトをセット
        cn.Open()            'DBへコネクション接続
        ' OleDb parameters are positional, so each ? is bound in the order the parameters were
        ' added, not by name.
        strSQL = "SELECT COUNT(*) FROM T_Rana WHERE R_code = ?"
        cm.CommandText = strSQL
        cm.Parameters.AddWithValue("@R_code", If(R_code, ""))
        ' ExecuteScalar returns the count as an object; a count of 0 means the key is new.
        Dim sCount As Integer = CInt(cm.ExecuteScalar)
        ' The INSERT reuses the @R_code parameter added for the count, which is why Parameters is
        ' cleared only afterwards.
        If sCount = 0 Then
            strSQL = "INSERT INTO T_Rana"
            strSQL = strSQL & "(R_code) VALUES(?)"
            cm.CommandText = strSQL     'コマンドオブジェクトにSQL文をセット
            cm.ExecuteNonQuery()               '１レコード追加実行
        End If

        '更新
        strSQL = "UPDATE T_Rana SET "
        strSQL = strSQL & "taisyo = ?"
        strSQL = strSQL & " WHERE R_code = ?;"
        cm.CommandText = strSQL
        ' Cleared before re-adding so that taisyo and then R_code match the two ? in order.
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("@taisyo", If(tai, ""))
        cm.Parameters.AddWithValue("@R_code", If(R_code, ""))
        cm.ExecuteNonQuery()
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("@R_code", If(R_code, ""))
        Dim i As Integer
        ' Horse numbers are concatenated into the SQL text; only R_code stays a parameter, shared
        ' by all five statements.
        For i = 1 To 5
            strSQL = "UPDATE T_Rana SET "
            strSQL = strSQL & "R_ana" & i & " = " & Zyuni(i, 0) & _
                                " WHERE R_code = ?;"
            cm.CommandText = strSQL
            cm.ExecuteNonQuery()
        Next

        strSQL = "UPDATE T_Rana SET "
        For i = 1 To 5
            strSQL = strSQL & "R_ana" & i & " = " & Zyuni(i, 0) & ","
            ' winRitu and renRitu are indexed by the horse number taken from Zyuni, so each rate
            ' belongs to the horse at that rank.
            strSQL = strSQL & "winRitu" & i & " = " & winRitu(Zyuni(i, 0)) & ","
            strSQL = strSQL & "renRitu" & i & " = " & renRitu(Zyuni(i, 0)) & ","
        Next
        ' R_date is embedded as a Jet # literal rather than a parameter.
        strSQL = strSQL & "R_date = #" & R_date & "#,"
        strSQL = strSQL & "R_zyo = ?,"
        ' Every clause ends with a comma, and Mid drops the last one, after R_zyo = ?, before
        ' WHERE. The parameters then run R_zyo and R_code, matching the two remaining ? in order.
        strSQL = Mid(strSQL, 1, Len(strSQL) - 1) & _
                            " WHERE R_code = ?;"
        cm.CommandText = strSQL
        cm.Parameters.Clear()
        cm.Parameters.AddWithValue("@R_zyo", If(R_zyo, ""))
        cm.Parameters.AddWithValue("@R_code", If(R_code, ""))
        cm.ExecuteNonQuery()

        cn.Close()
        cn.Dispose()    'コネクションオブジェクトの開放
    End Sub

    '推奨馬券の作成
    Private Sub suisyo()
        ' Starts strSuisyo afresh for the day being processed.
        strSuisyo = "地方競馬「本日の鉄板レース・推奨馬券」" & vbCrLf
        strSuisyo = strSuisyo & vbCrLf
        ' Runs one query twice. The first pass adds a win bet for each race whose winRitu1 exceeds
        ' 0.97; the second adds a quinella of R_ana1 and R_ana2 for each race whose renRitu3 is
        ' below 0.35.
        Dim cn As New OleDbConnection    'コネクションオブジェクトの変数宣言&インスタンス生成
        Dim cm As New OleDbCommand       'コマンドオブジェクトの変数宣言&インスタンス生成
        Dim rs As OleDb.OleDbDataReader
        Dim strSQL As String
        Dim Count As Integer
        Dim renGet As Integer
        cn.ConnectionString = _
            "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & _
                              Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\Rana.mdb;Persist Security Info=True;Jet OLEDB:Database Password="        'Jetの場合
        cm.Connection = cn      'コマンドオブジェクトにコネクションオブジェクトをセット
        cn.Open()            'DBへコネクション接続
        strSQL = "SELECT * FROM Q_date"
        ' R_date, as left by the last race read, is formatted as yyMMdd and compared as text;
        ' races flagged out by db書込み are excluded.
        strSQL = strSQL & " Where R_date= '" & Format(R_date, "yyMMdd") & "' AND taisyo <> 'out'"
        strSQL = strSQL & "ORDER BY R_code ;"
        Dim rname As String
        Dim zyomei As String
        Dim ana01 As String, ana02 As String
        cm.CommandText = strSQL      'コマンドオブジェクトにSQL文をセット
        rs = cm.ExecuteReader               '実行しレコードセットを作製
        While (rs.Read = True)                     'rsより１行読み込み実行
            Count = Count + 1
            If rs("winRitu1") > 0.97 Then
                renGet = renGet + 1
                ' R_code splits by position: characters 1–2 are the venue, 3–8 the date and 9–10
                ' the race number, so race 05 is shown as 05R.
                zyomei = Mid(rs("R_code"), 1, 2)
                rname = Mid(rs("R_code"), 9, 2) & "R"
                ana01 = rs("R_ana1")
                ana02 = rs("R_ana2")
                If zyomei = "名古" Then
                    strSuisyo = strSuisyo & "名古屋" & rname
                Else
                    strSuisyo = strSuisyo & zyomei & rname
                End If
                strSuisyo = strSuisyo & " 単勝 ◎" & ana01 & "号馬" & vbCrLf

            End If
        End While
        rs.Close()
        ' WebOutIndex prefixes this header with <BR> when it builds the HTML page.
        strSuisyo = strSuisyo & vbCrLf & "■推奨馬券" & vbCrLf
        ' The first reader is closed, so the same command can run again from the first row.
        rs = cm.ExecuteReader               '実行しレコードセットを作製
        While (rs.Read = True)                     'rsより１行読み込み実行
            Count = Count + 1
            If rs("renRitu3") < 0.35 Then
                renGet = renGet + 1
                zyomei = Mid(rs("R_code"), 1, 2)
                rname = Mid(rs("R_code"), 9, 2) & "R"
                ana01 = rs("R_ana1")
                ana02 = rs("R_ana2")
                If zyomei = "名古" Then
                    strSuisyo = strSuisyo & "名古屋競馬" & rname
                Else
                    strSuisyo = strSuisyo & zyomei & "競馬" & rname
                End If
                strSuisyo = strSuisyo & " 馬複 " & ana01 & "-" & ana02 & vbCrLf
            End If
        End While
        rs.Close()
        cn.Close()

    End Sub


    'FOMA用　▢html格書き込み
    Private Sub WebOut()
        Dim i As Long, z As Long
        Dim bangoA As Long
        Dim bango1 As String, bango2 As String
        Dim html(16), html02(16) As String
        Dim bango0 As String             '出力ファイル名

        Dim zyuuHtml As String           '出力柱部
        Dim baseHtml As String           '柱部雛形

        ' Builds one page for the current race: a header with title and next-race link, one table
        ' row per runner filled from this template, and a note if any runner lacks a prediction
        ' index. Lower-case words in the template are placeholders; those numbered 1–5 belong to
        ' the five past runs.
        baseHtml = "<TR><TD>umaban</TD>"
        baseHtml = baseHtml & "<TD>chichi<BR><B><FONT color='#000099' size='+1'>name</FONT></B></TD>"
        baseHtml = baseHtml & "<TD>kisyu(hutan)<BR>seibetu<BR>kyakusitu</TD>"
        baseHtml = baseHtml & "<TD bgcolor='#ffffb9'><B><FONT size='+1' color='#0000a0'>sirusi</FONT></B></TD>"
        baseHtml = baseHtml & "<TD>yosou<BR>kihon</TD>"
        baseHtml = baseHtml & "<TD >zyo1 kyori1<BR>date1 rno1R<BR><B><FONT size='+1' color='#7d0000'>sisuu1</FONT></B><FONT color='#7d0000'>3f1</FONT><BR>cyaku1/tousuu1</TD>"
        baseHtml = baseHtml & "<TD>zyo2 kyori2<BR>date2 rno2R<BR><B><FONT size='+1' color='#000099'><FONT color='#7d0000'>sisuu2</FONT></FONT></B><FONT color='#7d0000'>3f2</FONT><BR>cyaku2/tousuu2</TD>"
        baseHtml = baseHtml & "<TD>zyo3 kyori3<BR>date3 rno3R<BR><B><FONT size='+1' color='#000099'><FONT color='#7d0000'>sisuu3</FONT></FONT></B><FONT color='#7d0000'>3f3</FONT><BR>cyaku3/tousuu3</TD>"
        baseHtml = baseHtml & "<TD>zyo4 kyori4<BR>date4 rno4R<BR><B><FONT size='+1' color='#000099'><FONT color='#7d0000'>sisuu4</FONT></FONT></B><FONT color='#7d0000'>3f4</FONT><BR>cyaku4/tousuu4</TD>"
        baseHtml = baseHtml & "<TD >zyo5 kyori5<BR>date5 rno5R<BR><B><FONT size='+1' color='#000099'><FONT color='#7d0000'>sisuu5</FONT></FONT></B><FONT color='#7d0000'>3f5</FONT><BR>cyaku5/tousuu5</TD>"
        baseHtml = baseHtml & "</TR>"

        'html(0)はMobile用HTML頭（柱部前）部
        If R_zyo = "名古" Then    '---------------------------
            html(0) = ""
            html(0) = html(0) & "<HTML><HEAD>"
            html(0) = html(0) & "<META http-equiv='Content-Type' content='text/html; charset=UTF-8'>"
            html(0) = html(0) & "<META http-equiv='Content-Style-Type' content='text/css'>"
            html(0) = html(0) & "<TITLE>地方競馬予想屋君 | 地方競馬のスピード指数による無料予想　名古屋競馬場" & Format(tarDate, "yyyy/M/d") & "</TITLE>"
            html(0) = html(0) & "</HEAD>"
        Else
            html(0) = ""
            html(0) = html(0) & "<HTML><HEAD>"
            html(0) = html(0) & "<META http-equiv='Content-Type' content='text/html; charset=UTF-8'>"
            html(0) = html(0) & "<META http-equiv='Content-Style-Type' content='text/css'>"
            html(0) = html(0) & "<TITLE>地方競馬予想屋君 | 地方競馬のスピード指数による無料予想　" & R_zyo & "競馬場" & Format(tarDate, "yyyy/M/d") & "</TITLE>"
            html(0) = html(0) & "</HEAD>"
        End If

        ' 名古 is shown as 名古屋 in titles and headings.
        If R_zyo = "名古" Then
            html(0) = html(0) & "<BODY><h1><small>地方競馬スピード指数予想Web販売:名古屋競馬場" & Format(tarDate, "yyyy/M/d") & "第" & R_no & "レース</small></h1>"
        Else
            html(0) = html(0) & "<BODY><h1><small>地方競馬スピード指数予想Web販売:" & R_zyo & "競馬場" & Format(tarDate, "yyyy/M/d") & "第" & R_no & "レース</small></h1>"
        End If
        '※日付をファイル名に含んでいる
        html(0) = html(0) & "<P><A href='***.html'>次のレースへ</A></P>"
        ' R_info becomes the table caption. The next-race placeholder is then filled from R_zyo,
        ' R_date and R_no+1, so for R_no 5 it ends in -06R.html.
        html(0) = html(0) & "<DIV align='left'><TABLE border='1' cellspacing='1' width='1000'><CAPTION align='left'><B>" & R_info & "</B></CAPTION><TBODY>"
        '次のレース用リンクの作製
        html(0) = Replace(html(0), "***.html", R_zyo & Format(R_date, "MMdd") & "-" & Format(R_no + 1, "00") & "R.html", , , CompareMethod.Text)
        For i = 1 To 16        '馬ループ
            html(i) = ""
            ' Empty horse slots stay as empty strings and add nothing to the table.
            If U_name(i) <> "" Then
                html(i) = baseHtml
                html(i) = Replace(html(i), "kyakusitu", U_kyakusitu(i, 0), , , CompareMethod.Text)       '脚質代入
                html(i) = Replace(html(i), "umaban", i, , , CompareMethod.Text)                          '馬番代入
                html(i) = Replace(html(i), "chichi", U_chichi(i), , , CompareMethod.Text)                '父代入
                html(i) = Replace(html(i), "name", U_name(i), , , CompareMethod.Text)                    '馬名代入
                html(i) = Replace(html(i), "kisyu", U_kisyu(i, 0), , , CompareMethod.Text)              '騎手代入
                html(i) = Replace(html(i), "hutan", U_hutan(i, 0), , , CompareMethod.Text)              '負担代入
                html(i) = Replace(html(i), "seibetu", U_seirei(i), , , CompareMethod.Text)               '性齢代入
                html(i) = Replace(html(i), "sirusi", sirusi(i), , , CompareMethod.Text)                   '印代入
                ' The ### format turns a zero value into an empty string, so a missing index shows
                ' as a blank cell.
                html(i) = Replace(html(i), "yosou", Format(anaSisuu(i), "###"), , , CompareMethod.Text)  '予想能力代入
                html(i) = Replace(html(i), "kihon", Format(spAve02(i, 0), "###"), , , CompareMethod.Text)  '基本能力代入
                For z = 1 To 5      '身体指数５個
                    ' A past run with no venue is treated as absent, and all of its placeholders
                    ' are blanked.
                    If U_zyo(i, z) <> "" Then
                        html(i) = Replace(html(i), "zyo" & z, U_zyo(i, z), , , CompareMethod.Text)      '場代入
                        ' U_siba 0 is shown as dirt (ダ); any other value is shown as turf (芝).
                        If U_siba(i, z) = 0 Then
                            html(i) = Replace(html(i), "kyori" & z, "ダ" & U_kyori(i, z), , , CompareMethod.Text)      '距離代入ダート
                        Else
                            html(i) = Replace(html(i), "kyori" & z, "芝" & U_kyori(i, z), , , CompareMethod.Text)      '距離代入芝
                        End If

                        html(i) = Replace(html(i), "date" & z, Format(U_date(i, z), "yy/M/d"), , , CompareMethod.Text)
                        html(i) = Replace(html(i), "rno" & z, U_rno(i, z), , , CompareMethod.Text)
                        html(i) = Replace(html(i), "sisuu" & z, Format(U_sisuu(i, z), "###"), , , CompareMethod.Text)
                        html(i) = Replace(html(i), "3f" & z, " <small>上がり</small>" & Format(U_sisuu3f(i, z), "###"), , , CompareMethod.Text)
                        html(i) = Replace(html(i), "sisuu" & z, U_cyaku(i, z), , , CompareMethod.Text)
                        html(i) = Replace(html(i), "cyaku" & z, "<B>" & U_cyaku(i, z) & "</B>", , , CompareMethod.Text)
                        html(i) = Replace(html(i), "tousuu" & z, U_tousuu(i, z), , , CompareMethod.Text)
                    Else
                        html(i) = Replace(html(i), "zyo" & z, "", , , CompareMethod.Text)
                        html(i) = Replace(html(i), "kyori" & z, "", , , CompareMethod.Text)
                        html(i) = Replace(html(i), "date" & z, "", , , CompareMethod.Text)
                        ' The R after the race number and the slash after the finish position are
                        ' removed together with their placeholders, so the cell is left empty.
                        html(i) = Replace(html(i), "rno" & z & "R", "", , , CompareMethod.Text)
                        html(i) = Replace(html(i), "sisuu" & z, "", , , CompareMethod.Text)
                        html(i) = Replace(html(i), "3f" & z, "", , , CompareMethod.Text)
                        html(i) = Replace(html(i), "sisuu" & z, "", , , CompareMethod.Text)
                        html(i) = Replace(html(i), "cyaku" & z & "/", "", , , CompareMethod.Text)
                        html(i) = Replace(html(i), "tousuu" & z, "", , , CompareMethod.Text)
                    End If
                Next
            End If
        Next
        ' html(0) is the header and 1–16 are the runner rows, joined in horse-number order.
        For z = 0 To 16                   '馬ループ
            zyuuHtml = zyuuHtml & html(z)
        Next
        zyuuHtml = zyuuHtml & "</TBODY></TABLE></DIV>"
        '馬の出力が終わった処理     '------------------
        For i = 1 To 16
            '８月７日追加
            If U_name(i) <> "" Then
                ' The note is added once, at the first named runner with anaSisuu 0; this is the
                ' same test that sets the out flag in db書込み.
                If anaSisuu(i) = 0 Then
                    zyuuHtml = zyuuHtml & "<P>（注意）未出走（15ヶ月以内）の馬がいます、予想印は参考です</P>"
                    Exit For
                End If
            End If
        Next
        '馬の出力後処理     '------------------

        zyuuHtml = zyuuHtml & "<P><A href='http://www.local-racing.example'>http://www.local-racing.example</A></P>"
        zyuuHtml = zyuuHtml & "</BODY>"             '本文フッター
        zyuuHtml = zyuuHtml & "</HTML>"             'ベースの下
        bangoA = FreeFile()
        bango0 = R_zyo & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html"  '出力ファイル名
        ' Rewrites the next-race link from the venue-name form to the F_Convert_zyocode form,
        ' which is the name pages are saved under on the next line.
        zyuuHtml = Replace(zyuuHtml, R_zyo & Format(R_date, "MMdd") & "-" & Format(R_no + 1, "00") & "R.html", F_Convert_zyocode(R_zyo) & "_" & Format(R_date, "MMdd") & "-" & Format(R_no + 1, "00") & "R.html", , , CompareMethod.Text)
        ' Saved as <code>_MMdd-NNR.html in UTF-8 in the auth date folder, replacing an earlier
        ' file.
        Dim file As New System.IO.StreamWriter(tarDirectori & "\認証\" & Format(tarDate, "yyMMdd") & "\" & F_Convert_zyocode(R_zyo) & "_" & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html", False, System.Text.Encoding.GetEncoding("UTF-8"))
        file.WriteLine(zyuuHtml)
        file.WriteLine()
        file.Close()

        bango1 = F_Convert_zyocode(R_zyo) & "_" & Format(R_date, "MMdd") & "-" & Format(R_no, "00") & "R.html"
        If R_zyo <> "名古" Then
            bango2 = R_zyo & "競馬場" & Format(R_date, "yyyy/M/d") & "第" & Format(R_no, "##") & "レース"
        Else
            bango2 = "名古屋競馬場" & Format(R_date, "yyyy/M/d") & "第" & Format(R_no, "##") & "レース"
        End If
        inCount += 1
        If R_zyo <> "名古" Then
            strIndex(inCount, 1) = R_zyo
        Else
            strIndex(inCount, 1) = "名古屋"
        End If
        ' The strIndex row links to the venue-name file name. The strIndex02 row links to the
        ' converted-code name used in the write above, labelled with venue, date and race.
        strIndex(inCount, 0) = "<A href='" & bango0 & "' target='_blank'>" & bango0 & "</A><BR>" & vbCrLf
        strIndex02(inCount, 0) = "<A href='" & bango1 & "' target='_blank'>" & bango2 & "</A><BR>" & vbCrLf

    End Sub

    Private Sub WebOutIndex()
        ' Builds the day's index from strIndex/strIndex02 as three HTML strings with the same
        ' table heading and per-venue link groups. Only ratingHtml, followed by the
        ' recommendations, is written, to index.html in the auth date folder.
        Dim ca As Long
        Dim tempComment As String
        ' Declaring ratingHtml here hides the module field of the same name, so that field is left
        ' unchanged.
        Dim myHtml As String, jraHtml As String, ratingHtml As String
        Dim matomeComm As String
        Dim myComment As String

        Dim ibaFName As String

        '----------------------
        '同一競馬場名でのHTMLファイル格リンク作製
        'MODS携帯用HTMPL
        myHtml = "<HTML><HEAD>"
        myHtml = myHtml & "<META http-equiv='Content-Type' content='text/html; charset=UTF-8'>"
        myHtml = myHtml & "<META http-equiv='Content-Style-Type' content='text/css'>"
        myHtml = myHtml & "<TITLE></TITLE>"
        myHtml = myHtml & "</HEAD>"
        myHtml = myHtml & "<BODY>"
        myHtml = myHtml & "<DIV>"
        myHtml = myHtml & "<TABLE border='1'>"
        myHtml = myHtml & "<TBODY>"
        myHtml = myHtml & "<TR><TD>馬番</TD><TD>父<BR><FONT size='+1'color='#0000ff'><B>馬名</B></FONT></TD><TD>騎手（負担）<BR>性齢</TD><TD><B>印</B></TD><TD><B>予想能力</B><BR>基本能力</TD><TD>場　距離<BR>年月日　レースNo<BR><FONT color='#990000'><B>指数</B></FONT>　上がり指数　着順/頭数</TD></TR>"
        myHtml = myHtml & "</TBODY>"
        myHtml = myHtml & "</TABLE>"
        myHtml = myHtml & "</DIV>" & vbCrLf

        'WEB閲覧用HTML
        ratingHtml = "<HTML><HEAD>"
        ratingHtml = ratingHtml & "<META http-equiv='Content-Type' content='text/html; charset=UTF-8'>"
        ratingHtml = ratingHtml & "<META http-equiv='Content-Style-Type' content='text/css'>"
        ratingHtml = ratingHtml & "<TITLE>地方競馬予想屋君 | 地方競馬のスピード指数による指数予想。</TITLE>"
        ratingHtml = ratingHtml & "</HEAD>"
        ratingHtml = ratingHtml & "<BODY><h1>地方競馬スピード指数予想Web販売:" & Format(tarDate, "yyyy/M/d") & "</h1><DIV>"
        ratingHtml = ratingHtml & "<TABLE border='1'>"
        ratingHtml = ratingHtml & "<TBODY>"
        ratingHtml = ratingHtml & "<TR><TD>馬番</TD><TD>父<BR><FONT size='+1'color='#0000ff'><B>馬名</B></FONT></TD><TD>騎手（負担）<BR>性齢</TD><TD><B>印</B></TD><TD><B>予想能力</B><BR>基本能力</TD><TD>場　距離<BR>年月日　レースNo<BR><FONT color='#990000'><B>指数</B></FONT>　上がり指数　着順/頭数</TD></TR>"
        ratingHtml = ratingHtml & "</TBODY>"
        ratingHtml = ratingHtml & "</TABLE>"
        ratingHtml = ratingHtml & "</DIV>" & vbCrLf

        '統一レーティング用HTPML
        jraHtml = "<HTML><HEAD>"
        jraHtml = jraHtml & "<META http-equiv='Content-Type' content='text/html; charset=UTF-8'>"
        jraHtml = jraHtml & "<META http-equiv='Content-Style-Type' content='text/css'>"
        jraHtml = jraHtml & "<TITLE></TITLE>"
        jraHtml = jraHtml & "</HEAD>"
        jraHtml = jraHtml & "<BODY><DIV>"
        jraHtml = jraHtml & "<TABLE border='1'>"
        jraHtml = jraHtml & "<TBODY>"
        jraHtml = jraHtml & "<TR><TD>馬番</TD><TD>父<BR><FONT size='+1'color='#0000ff'><B>馬名</B></FONT></TD><TD>騎手（負担）<BR>性齢</TD><TD><B>印</B></TD><TD><B>統一<BR>レーティング</B></TD><TD>場　距離<BR>年月日　レースNo<BR><FONT color='#990000'><B>指数</B></FONT>　上がり指数　着順/頭数</TD></TR>"
        jraHtml = jraHtml & "</TBODY>"
        jraHtml = jraHtml & "</TABLE>"
        jraHtml = jraHtml & "</DIV>" & vbCrLf

        ' On days whose weekday text from F_chengeYoubi is Saturday or Sunday, jraHtml also gets a
        ' link to jraindex.html.
        If strYoubi = "（土）" Or strYoubi = "（日）" Then    '-----------------------
            jraHtml = jraHtml & "<P><A href='jraindex.html'>JRAはこちらです</A></P>" & vbCrLf
        End If

        For ca = 1 To inCount           'indexと同じ数の処理を繰り返す
            ' Row 0 is empty, so the first entry opens a group. A group opens when the venue
            ' differs from the previous row and closes when the next row differs; with rows 1–12
            ' 大井 and 13–24 川崎, groups open at 1 and 13 and close at 12 and 24.
            If Not strIndex(ca - 1, 1) = strIndex(ca, 1) Then
                '競馬場名判定時前競馬場＞＞＞html出力
                Select Case Mid(strIndex(ca, 1), 1, 2)
                    ' Uses the same stems as the PDF copies in the auth folder, so for 名古屋 the
                    ' link reaches Nago.pdf.
                    Case "金沢"
                        ibaFName = "Kana"
                    Case "名古"
                        ibaFName = "Nago"
                    Case "笠松"
                        ibaFName = "Kasa"
                    Case "大井"
                        ibaFName = "Ooi"
                    Case "川崎"
                        ibaFName = "Kawa"
                    Case "船橋"
                        ibaFName = "Huna"
                    Case "浦和"
                        ibaFName = "Ura"
                    Case "園田"
                        ibaFName = "Sono"
                    Case "姫路"
                        ibaFName = "Hime"
                    Case "高知"
                        ibaFName = "Kochi"
                    Case "盛岡"
                        ibaFName = "Mori"
                    Case "水沢"
                        ibaFName = "Mizu"
                    Case "旭川"
                        ibaFName = "Asa"
                    Case "札幌"
                        ibaFName = "Saxtu"
                    Case "門別"
                        ibaFName = "Mon"
                    Case "佐賀"
                        ibaFName = "Saga"
                    Case "荒尾"
                        ibaFName = "Ara"
                    Case "福山"
                        ibaFName = "Huku"
                    Case Else
                        ibaFName = ""
                End Select
                tempComment = ibaFName & ".pdf"       'tempCommentにPdfファイル名を格納
                myHtml = myHtml & "<P><B>" & strIndex(ca, 1) & "競馬場<BR></B>" & vbCrLf
                myHtml = myHtml & "<A href='" & tempComment & "' target='_blank'><img src='../pdfdown.jpg' border='0' alt='出走表・グラフ出力のPDF' width='30' height='30'>グラフ付出走表PDFはこちらです</A><BR>" & vbCrLf
                ratingHtml = ratingHtml & "<P><B>" & strIndex(ca, 1) & "競馬場<BR></B>" & vbCrLf
                ratingHtml = ratingHtml & "<A href='" & tempComment & "' target='_blank'><img src='../pdfdown.jpg' border='0' alt='出走表・グラフ出力のPDF' width='30' height='30'>グラフ付出走表PDFはこちらです</A><BR>" & vbCrLf
                jraHtml = jraHtml & "<P><B>" & strIndex(ca, 1) & "競馬場<BR></B>" & vbCrLf
                ' myComment collects the venue list, for example 大井競馬・川崎競馬・, and its last
                ' separator is trimmed after the loop.
                myComment = myComment & strIndex(ca, 1) & "競馬・"
            End If
            myHtml = myHtml & strIndex(ca, 0) & vbCrLf
            ratingHtml = ratingHtml & strIndex02(ca, 0) & vbCrLf
            jraHtml = jraHtml & strIndex02(ca, 0) & vbCrLf
            If Not strIndex(ca + 1, 1) = strIndex(ca, 1) Then
                myHtml = myHtml & "</P>" & vbCrLf
                ratingHtml = ratingHtml & "</P>" & vbCrLf
                jraHtml = jraHtml & "</P>" & vbCrLf
            End If
        Next

        '---------------------------------------
        myHtml = myHtml & "<P><A href='http://www.local-racing.example'>http://www.local-racing.example</A></P>"
        ratingHtml = ratingHtml & "<P><A href='http://www.local-racing.example/yosou.html'>Web閲覧http://www.local-racing.example/yosou.html</A></P>"
        jraHtml = jraHtml & "<P><A href='http://unified-rating.example/'>統一レーティングhttp://unified-rating.example/</A></P>"
        myHtml = myHtml & "</BODY>"
        myHtml = myHtml & "</HTML>"
        ratingHtml = ratingHtml & "</BODY>"
        ratingHtml = ratingHtml & "</HTML>"
        jraHtml = jraHtml & "</BODY>"
        jraHtml = jraHtml & "</HTML>"
        '---------------------------------------

        If Len(myComment) > 0 Then myComment = Left(myComment, Len(myComment) - 1)
        Dim tempSuisyo As String
        ' The <BR> moves the section headers in strSuisyo onto a new line in HTML.
        tempSuisyo = Replace(strSuisyo, "■鉄", "<BR>■鉄", , , CompareMethod.Text)
        tempSuisyo = Replace(tempSuisyo, "■推", "<BR>■推", , , CompareMethod.Text)
        Dim file_index As New System.IO.StreamWriter(tarDirectori & "\認証\" & _
                                                         Format(tarDate, "yyMMdd") & "\" & _
                                                         "index.html", _
                                                         False, _
                                                         System.Text.Encoding.GetEncoding("UTF-8"))
        ' index.html holds the rating page followed by the recommendations and replaces any
        ' earlier file for the day.
        file_index.WriteLine(ratingHtml & "<BR>" & tempSuisyo)
        file_index.WriteLine()
        file_index.Close()

        ' matomeComm gathers a summary: fixed lines, the date with its weekday, the venue list and
        ' strSuisyo.
        matomeComm = "8年以上の実績を持つ中央競馬・地方競馬の「統一スピード指数」をベースに" & vbCrLf
        matomeComm = matomeComm & "各種適性（場・コース・距離・馬場・レース間隔・馬体重・騎手・枠順）を加味した" & vbCrLf
        matomeComm = matomeComm & "予想指数により印を打っています" & vbCrLf & vbCrLf
        matomeComm = matomeComm & "地方競馬全場 -" & Format(tarDate, "MM/dd") & strYoubi & "スピード指数予想" & vbCrLf
        matomeComm = matomeComm & Format(tarDate, "MM/dd") & " " & myComment & vbCrLf & vbCrLf
        matomeComm = matomeComm & strSuisyo & vbCrLf
        matomeComm = matomeComm & "競馬,指数,予想,地方競馬,スピード指数"

    End Sub

    'Lhapress
    '引数（取込むファイル、出力先ファイル）
    Public Sub LhaPress(ByVal SourceFileName As String, ByVal TargetFileName As String, ByVal hWnd As Integer)
        ' Adds SourceFileName to the archive TargetFileName through Unlha. Both paths are quoted
        ' so that spaces survive, and opt is passed as given. A nonzero return and a runtime error
        ' both end in the same 圧縮エラー message.
        Dim szCmdLine As String
        Dim szAns As String
        Dim opt As String
        On Error GoTo L0
        '追加(/f)を全体（奇数レース、偶数レース、推奨馬券）圧縮に変更
        opt = "-x1 -r2"
        szCmdLine = "a " & opt & " """ & TargetFileName & """ """ & SourceFileName & """"
        ' The output buffer is empty and its size is passed as 0, so the call has no room to
        ' return text.
        szAns = ""
        If Unlha(hWnd, szCmdLine, szAns, Len(szAns)) <> 0 Then MsgBox("圧縮エラー")
        On Error GoTo 0
        Exit Sub
L0:
        MsgBox("圧縮エラー")
        On Error GoTo 0
    End Sub

End Module
End Namespace
