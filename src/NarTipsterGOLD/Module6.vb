Option Explicit On
Option Strict On
Option Compare Text
Namespace NarTipsterGOLD
''' <summary>
''' Prepares startup state and the main form: fixed name lists and flags, combo-box contents, saved
''' window settings, and flags read from local database files. subSetKigen decides booKigen from the
''' date stored in narbase.dat. setCmb reads booKigen to offer either 12 races or only the first, so
''' subSetKigen must run before it to get the full list. checkVersion compares a number published
''' online with the running assembly version and can hand over to autoVersionUp, which downloads and
''' launches an updater. Most database reads here use the shared dbCon01 opened by ADO_dbOpen and
''' close it again before returning.
''' </summary>
Module Module6
    Public Sub subSetConst()
        ' Splitting on single spaces gives 15 entries, indexed from 0, and setCmb lists them in
        ' this order.
        Dim Tar As String = "門別 札幌 盛岡 水沢 浦和 船橋 大井 川崎 金沢 笠松 名古 園田 姫路 高知 佐賀"
        strZyoName = Tar.Split(CChar(" "))
        booZyunkai = False
        booGraph = True  'True 1行に収める　false2行にセカンドを加える
    End Sub
    Public Sub setCmb()
        Dim i As Integer
        Dim MaxR As Integer
        With frm00Main
            .cmbTarZyo.Items.Clear()
            For i = 0 To UBound(strZyoName)
                ' The short entry 名古 is shown in its full form 名古屋; all other entries appear as
                ' stored.
                If strZyoName(i) = "名古" Then
                    .cmbTarZyo.Items.Add("名古屋")
                Else
                    .cmbTarZyo.Items.Add(strZyoName(i))
                End If
            Next
            ' Appends ten more entries for the codes "01" to "10". Each name comes from
            ' F_convertJraCodeToName and is prefixed with a full-width Ｊ.
            For i = 1 To 10
                .cmbTarZyo.Items.Add("Ｊ" & F_convertJraCodeToName(Format(i, "00")))
            Next
            .cmbTarZyo.Text = "大井"
            .ComboBox3.Text = Format(Now, "yyyy/MM/dd") & F_chengeYoubi(Now)
            .cmbTarRaceNo.Items.Clear()
            ' booKigen must already be set; when it is False, only 1R is offered.
            If booKigen = True Then
                MaxR = 12
            Else
                MaxR = 1
            End If
            For i = 1 To MaxR
                .cmbTarRaceNo.Items.Add(CStr(i) & "R")
            Next
            .cmbTarRaceNo.DropDownStyle = ComboBoxStyle.DropDownList
            .cmbTarRaceNo.Text = "1R"
            .cmbTarRaceNo.BackColor = Color.White
            ' This list is not cleared first, so each further call of setCmb adds the four choices
            ' again.
            .cmbOddsSel.Items.Add("単勝")
            .cmbOddsSel.Items.Add("単勝＋馬連")
            .cmbOddsSel.Items.Add("単勝＋馬単")
            .cmbOddsSel.Items.Add("ワイド")
            .cmbOddsSel.Text = "単勝＋馬連"
        End With
    End Sub
    Public Sub subSetKigen()
        Dim dbKigen As ADODB.Connection
        Dim rsKigen As ADODB.Recordset
        Dim strAdoSql As String
        Dim sa As Integer
        Dim objStrm As IO.StreamWriter
        Dim strWrite As String
        Dim Mydb As OleDb.OleDbConnection
        Dim da As OleDb.OleDbDataAdapter
        Dim ds As DataSet
        Dim dv As DataView
        ' Without narbase.dat, booKigen is False and the version check below is skipped.
        If IO.File.Exists(F_appPath() & "\narbase.dat") = True Then
        Else
            MessageBox.Show("馬場情報ファイルを読み込んでください。読込完了まで動作しません。")
            booKigen = False
            Exit Sub
        End If
        Mydb = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & F_appPath() & "\narbase.dat;Persist Security Info=True;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

        strAdoSql = "SELECT * FROM version"
        da = New OleDb.OleDbDataAdapter(strAdoSql, Mydb)
        ds = New DataSet("dsVersion")
        da.Fill(ds, "dsVersion")
        ' Only the first row of the version table is read.
        datVersion = CDate(ds.Tables(0).Rows(0).Item("newDate"))

        ' DateDiff counts the day boundaries crossed. A newDate 7 days back gives 7 and passes,
        ' while 8 days back gives 8 and fails. A newDate later than now gives a negative number
        ' and passes.
        sa = CInt(DateDiff(DateInterval.Day, datVersion, Now))
        If sa <= 7 Then
            booKigen = True
        Else
            booKigen = False
        End If
        Mydb.Close()
        Mydb.Dispose()
    End Sub
    Public Sub subKanri()
        Dim strExist As String

        ' If 00kanri.id exists under F_myPath(), booKanri is set and butKanri is shown.
        ' checkVersion and the Kaisai grid writers change behaviour based on booKanri.
        strExist = F_myPath() & "\00kanri.id"
        If IO.File.Exists(strExist) = True Then
            booKanri = True
            frm00Main.butKanri.Visible = True
        Else
            booKanri = False
            frm00Main.butKanri.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Reads back the window size and first tab that the size and tab menus write under
    ''' strIniRegName; nothing saved gives the cleared values, 1000 x 700 and tab 0.
    ''' </summary>
    Public Sub setIni()
        ' GetValue returns the given default when the key exists but lacks this value, and returns
        ' Nothing when the key itself is missing. The If(...) covers the second case with the same
        ' default.
        iniFrmWidth = CInt(If(My.Computer.Registry.GetValue(strIniRegName, "iniFrmWidth", 1000), 1000))
        iniFrmHeight = CInt(If(My.Computer.Registry.GetValue(strIniRegName, "iniFrmHeight", 700), 700))
        iniTabNo = CInt(If(My.Computer.Registry.GetValue(strIniRegName, "iniTabNo", 0), 0))
    End Sub
    ''' <summary>
    ''' Reads the figure added to JRA races (sngJraSisuuHosei) from the Gold info file's version
    ''' table; without the file it stays 0.
    ''' </summary>
    Public Sub subIniJraHosei()
        Dim rs As New ADODB.Recordset
        If IO.File.Exists(strNarBaseFileName) = False Then Exit Sub
        ADO_dbOpen(1, strNarBaseFileName, "YOUR_DB_PASSWORD")
        ' Reads jraHosei from the first record only, then closes the shared dbCon01.
        rs.Open("SELECT * FROM version", dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        sngJraSisuuHosei = CSng(rs.Fields("jraHosei").Value)
        rs.Close()
        dbCon01.Close()
    End Sub
    Public Sub subKakoFile()
        Dim strExist As String
        Dim rs As New ADODB.Recordset
        Dim strSql As String

        strExist = F_appPath() & "\RaceResult.dat"
        If IO.File.Exists(strExist) = True Then
            ' booKako is set before opening and reset to False if dbCon01 did not end up open.
            booKako = True
            ADO_dbOpen(1, strExist, "YOUR_DB_PASSWORD")
            If dbCon01 Is Nothing OrElse dbCon01.State <> ADODB.ObjectStateEnum.adStateOpen Then
                booKako = False
                Exit Sub
            End If
            ' The Finally block closes the recordset and dbCon01 even when the read fails. Because
            ' there is no Catch, the error still reaches the caller.
            Try
                strSql = "SELECT * FROM Version"
                rs.Open(strSql, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                datKakoVersion = CDate(rs.Fields("date").Value)
            Finally
                If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
                If dbCon01.State <> ADODB.ObjectStateEnum.adStateClosed Then dbCon01.Close()
            End Try
        Else
            booKako = False
        End If
    End Sub
    Public Sub checkVersion()
        Dim Genin As Integer
        Dim wkL As Integer
        Dim wkR As Integer
        Dim TarVer As String
        Dim vbAns As DialogResult
        If booKanri = True Then
            Exit Sub
        End If
        ' Allows up to four tries (retry count 3). On success, strHtml holds the page with its
        ' line breaks already removed by subHtmlChange.
        If FunWebReadHtml("http://www.version-site.example/version.html", 3) = True Then
            TarVer = strHtml
            TarVer = Replace(TarVer, ".", "")
            Genin = CInt(Replace(TarVer, ".", ""))
            wkL = CInt(Replace(Mid(My.Application.Info.Version.ToString, 1, 5), ".", ""))
            If Genin > wkL Then
                frm00Main.ToolStripStatusLabel2.Text = "  " & ":新しいバージョンがあります。バージョンアップをお願いします。"
                vbAns = MessageBox.Show("新しいバージョンがあります。バージョンアップしますか？", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
                ' Yes hands over to autoVersionUp. No leaves the update warning showing in the
                ' status bar.
                If vbAns = DialogResult.Yes Then
                    autoVersionUp()
                ElseIf vbAns = DialogResult.No Then
                    Exit Sub
                End If
            Else
                frm00Main.ToolStripStatusLabel2.Text = ""
            End If
        Else
            frm00Main.ToolStripStatusLabel2.Text = "  " & ":インターネットに接続できません。"
        End If
    End Sub
    Public Sub autoVersionUp()
        Dim wc As System.Net.WebClient
        Dim vbAns As DialogResult
        wc = New System.Net.WebClient()
        Try
            'ダウンロード
            wc.DownloadFile(F_siteUrl("https://files.update-site.example/nar/GoldVersionUp.exe"), F_appPath() & "\GoldVersionUp.exe")
            'ダウンロードしたファイルを保存する
            wc.Dispose()
        Catch ex As Exception
            ' Any failure to download only shows this message, and nothing is started.
            MsgBox("ダウンロードに失敗しました。")
            Exit Sub
        End Try
        vbAns = MessageBox.Show("差分ファイルのダウンロードに成功しました。バージョンアップしますか？", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
        If vbAns = DialogResult.Yes Then
            ' The downloaded updater runs as its own process while the main form closes.
            Process.Start(F_appPath() & "\GoldVersionUp.exe")
            frm00Main.ToolStripStatusLabel2.Text = ""
            frm00Main.Close()
        ElseIf vbAns = DialogResult.No Then
            Exit Sub
        End If
    End Sub
    Public Sub appFolderCheck()
        ' Setup happens only when the application folder is missing. The folder is created and
        ' narbase.dat is copied in from F_myPath(), overwriting any existing copy. An existing
        ' folder is left untouched, even if it has no narbase.dat, in which case subSetKigen later
        ' reports the missing file.
        If IO.Directory.Exists(F_appPath()) = False Then   '検索するパスを指定する

            'パスが存在しない時の処理
            Try
                'フォルダを作成する
                IO.Directory.CreateDirectory(F_appPath())
                Threading.Thread.Sleep(1000)
                My.Computer.FileSystem.CopyFile(F_myPath() & "\narbase.dat", F_appPath() & "\narbase.dat", True)
                Threading.Thread.Sleep(1000)
            Catch ex As Exception
                MsgBox("ファイルコピーエラー")
            End Try
        Else
            'パスが存在した時の処理

        End If
    End Sub
End Module
End Namespace
