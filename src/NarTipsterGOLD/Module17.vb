Option Compare Text
Imports System.IO
Imports System.Data.OleDb

Namespace NarTipsterGOLD
Module Module17

    ''' <summary>
    ''' Builds a GOLD information file in several steps. jraGraph.dat is copied into the 情報ファイル
    ''' folder under a name with a yyMMdd stamp, DBset marks it as GOLD, and chihouSisuuTuika adds
    ''' recent T_sisuu rows from Tipster_data.dat.
    ''' </summary>
    Public Sub subMakeFile()
        ' Mid$(…, 1, 1) takes the first character of F_myPath(), so every path here uses that same
        ' drive letter.
        Dim saveFolder As String = Mid$(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\情報ファイル\"
        ' The folder is created only when it is missing. An existing folder is used as is.
        If Directory.Exists(saveFolder) Then
        Else
            MessageBox.Show("ディレクトリを作成します。")
            Directory.CreateDirectory(saveFolder)
        End If
        Dim moto As String
        Dim saki As String
        frm02Kanri.StatusLabel1.Text = "作業中！！"
        moto = Mid$(F_myPath(), 1, 1) & ":\VB\jraSpGraphDataLab\jraGraph.dat"
        ' Two runs on the same day produce the same name. File.Copy with True then replaces the
        ' earlier file.
        saki = saveFolder & "GOLD情報ファイル" & Format(Now(), "yyMMdd") & ".nar"

        '１．ディレクトリに情報ファイルをコピーする
        File.Copy(moto, saki, True)
        '２．コピーしたファイルのマスターバージョンの日付等を書き換える
        DBset(saki)
        '地方のＳＩに不足データを追加する
        chihouSisuuTuika(saki)
        frm02Kanri.StatusLabel1.Text = "情報ファイルの作成完了"
    End Sub

    ''' <summary>
    ''' Adds the aa and newDate columns to the version table and fills them for every row. This is
    ''' what lets the file pass the column check in subBabaFile.
    ''' </summary>
    Public Sub DBset(ByVal fileName As String)
        Dim w_cn As New OleDbConnection
        Dim w_Com As New OleDbCommand

        '新ファイルはOPEN時にバージョンファイルのフィールドaaにGOLDが入っているかで識別する
        '２－１）フィールド　aa：Text型長さ１０を追加＆ＧＯＬＤ
        '２－２）フィールド　newDate：日付型　あたらしいマスターバージョン
        w_cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; " & "Data Source=" & fileName & _
                                ";Persist Security Info=True" & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
        w_Com.Connection = w_cn
        Try
        w_cn.Open()
        ' ALTER TABLE ADD fails if the column already exists, so running DBset twice on one file
        ' throws. Finally still closes the connection, and the exception reaches subMakeFile.
        w_Com.CommandText = "ALTER TABLE version ADD aa VARCHAR(10)"
        w_Com.ExecuteNonQuery()
        w_Com.CommandText = "UPDATE version SET aa = 'GOLD'"
        w_Com.ExecuteNonQuery()
        w_Com.CommandText = "ALTER TABLE version ADD newDate datetime"
        w_Com.ExecuteNonQuery()
        ' The date is written as a yyyy-MM-dd text literal, which Jet converts when storing it in
        ' the datetime column.
        w_Com.CommandText = "UPDATE version SET newDate = '" & Format(DateTime.Today, "yyyy-MM-dd") & "'"
        w_Com.ExecuteNonQuery()

        Finally
        w_cn.Close()
        w_cn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Copies recent T_sisuu rows from Tipster_data.dat into the gold file. A row is skipped when
    ''' the target already has a row with the same S_date and S_zyo.
    ''' </summary>
    Private Sub chihouSisuuTuika(ByVal goldFile As String)
        '地方のＳＩに不足データを追加する
        Dim tsCn As New OleDbConnection
        Dim tsCom As New OleDbCommand
        Dim goldCn As New OleDbConnection
        Dim goldCom As New OleDbCommand
        Dim w_DR_SisuuInfo As OleDbDataReader = Nothing
        Dim strSQL As String
        Dim tsFile As String = Mid$(F_myPath(), 1, 1) & ":\VB\NarTipsterMax\Tipster_data.dat"
        Dim iCount As Integer

        tsCn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; " & "Data Source=" & tsFile & _
                                ";Persist Security Info=True" & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
        goldCn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; " & "Data Source=" & goldFile & _
                                ";Persist Security Info=True" & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
        tsCom.Connection = tsCn
        goldCom.Connection = goldCn
        Try
        tsCn.Open()
        goldCn.Open()

        'T_sisuuデータ更新
        Dim week As DateTime = System.DateTime.Today.AddDays(-450)
        strSQL = "SELECT * FROM T_sisuu"
        strSQL = strSQL & " WHERE S_date > #" & Format(week, "yyyy/MM/dd") & "#"
        strSQL = strSQL & " ORDER BY S_date ;"
        tsCom.CommandText = strSQL
        w_DR_SisuuInfo = tsCom.ExecuteReader
        Do While w_DR_SisuuInfo.Read
            strSQL = "SELECT count(*) FROM T_sisuu"
            strSQL = strSQL & " WHERE S_date = ? AND "
            strSQL = strSQL & "S_zyo = ?"
            goldCom.CommandText = strSQL
            goldCom.Parameters.Clear()
            ' OLE DB binds ? placeholders by position, so the parameter order must match the SQL
            ' and the names are ignored. Taking .Date drops the time, so dates are matched by
            ' calendar day.
            goldCom.Parameters.Add("@S_date", OleDbType.Date).Value = CDate(w_DR_SisuuInfo("S_date")).Date
            goldCom.Parameters.AddWithValue("@S_zyo", w_DR_SisuuInfo("S_zyo"))
            ' ExecuteScalar returns an Object holding the count, which is converted implicitly to
            ' Integer.
            iCount = goldCom.ExecuteScalar()
            If iCount = 0 Then
                strSQL = "INSERT INTO T_sisuu"
                strSQL = strSQL & "(S_zyo,S_Date,S_taisyo,S_sisuu,S_baba,S_siba) "
                strSQL = strSQL & " VALUES(?,?,?,?,?,?)"
                goldCom.CommandText = strSQL
                goldCom.Parameters.Clear()
                goldCom.Parameters.AddWithValue("@S_zyo", w_DR_SisuuInfo("S_zyo"))
                ' Here the parameter order follows the column list (S_zyo first), which differs
                ' from the count query above.
                goldCom.Parameters.Add("@S_Date", OleDbType.Date).Value = CDate(w_DR_SisuuInfo("S_date")).Date
                goldCom.Parameters.AddWithValue("@S_taisyo", w_DR_SisuuInfo("S_taisyo"))
                goldCom.Parameters.AddWithValue("@S_sisuu", w_DR_SisuuInfo("S_sisuu"))
                goldCom.Parameters.AddWithValue("@S_baba", w_DR_SisuuInfo("S_baba"))
                goldCom.Parameters.AddWithValue("@S_siba", w_DR_SisuuInfo("S_siba"))
                goldCom.ExecuteNonQuery()
            End If
        Loop
        Finally
        ' The reader is still Nothing if ExecuteReader never ran. It is closed before both
        ' connections are closed.
        If w_DR_SisuuInfo IsNot Nothing Then w_DR_SisuuInfo.Close()

        tsCn.Close()
        goldCn.Close()
        End Try

    End Sub

End Module
End Namespace
