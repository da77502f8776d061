' Manages a per-date list of races ranked Bank01 on frm12BankMenu, shown as 19 rows that each pair
' a race button with an A–D memo combo box. subBankAddItem must run first because it creates both
' control arrays. subBankListUp then clears the rows and fills them in start-time order from
' T_RanaNew. subBankMemo writes each combo's text back to the bankMemo column of the race named on
' the button at the same index. Both database routines share the module's strSQL and dbRs01, and
' each opens and closes the connection itself.
Namespace NarTipsterGOLD
Module Mod_33_01_BankMenu
    '文字列を格納
    Dim strSQL As String

    'ADO 再宣言
    Dim dbRs01 As New ADODB.Recordset
    Dim dbRs02 As New ADODB.Recordset

    ''' <summary>
    ''' Slots whose button text is empty are skipped, so blank rows left by subBankListUp are never
    ''' written. The loop index pairs each button with its combo, so the two arrays must stay the
    ''' same length and order.
    ''' </summary>
    Public Sub subBankMemo()

        '楽天競馬データベースへ接続
        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")

        '競馬場ボタンをクリック
        For intIdx = 0 To frm12BankMenu.comboBankMemo.Length - 1

            R_code = frm12BankMenu.buttBankRace(intIdx).Text
            If R_code = "" Then

            Else
                'SQL文
                strSQL = "SELECT * FROM T_RanaNew"
                ' Single quotes in the code are doubled so the value stays inside the SQL string
                ' literal.
                strSQL = strSQL & " WHERE  R_code = '" & Replace(R_code, "'", "''") & "'"

                'レコードセットオープン
                dbRs01.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ' The keyset cursor with optimistic locking lets the current record be edited in
                ' place and saved by Update.
                dbRs01.Fields("bankMemo").Value = frm12BankMenu.comboBankMemo(intIdx).Text
                dbRs01.Update()
                dbRs01.Close()

            End If

        Next intIdx

        ' The connection stays open for the whole loop and is closed only after every row has been
        ' saved.
        dbCon01.Close()

    End Sub

    ''' <summary>
    ''' All buttons and combos are cleared first, so entries from a previous date disappear even
    ''' when the new date has fewer races.
    ''' </summary>
    Public Sub subBankListUp()

        Dim R_date As Date
        Dim R_no As Integer

        ' The text is converted to Date implicitly, so text that is not a date raises an error
        ' here, before any connection is opened.
        R_date = frm12BankMenu.TextBox1.Text

        For intIdx = 0 To frm12BankMenu.buttBankRace.Length - 1

            frm12BankMenu.buttBankRace(intIdx).Text = ""

        Next intIdx

        For intIdx = 0 To frm12BankMenu.comboBankMemo.Length - 1

            frm12BankMenu.comboBankMemo(intIdx).Text = ""

        Next intIdx

        '楽天競馬データベースへ接続
        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\Rana.mdb", "")

        '該当レース抽出
        strSQL = "SELECT * FROM T_RanaNew"
        ' This is an Access date literal in # marks. The fixed yyyy/MM/dd format keeps the query
        ' independent of the regional date setting.
        strSQL = strSQL & " WHERE  R_date = #" & Format(R_date, "yyyy/MM/dd") & "#"
        strSQL = strSQL & " AND bankRank = 'Bank01'"
        strSQL = strSQL & " ORDER BY R_stime ASC"

        dbRs01.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Try
        ' R_no starts at 0 by default. The loop stops at the end of the records or when either
        ' control array is full, so at most 19 races are shown and any later ones are left out.
        Do Until dbRs01.EOF Or R_no >= frm12BankMenu.buttBankRace.Length Or R_no >= frm12BankMenu.comboBankMemo.Length

            frm12BankMenu.buttBankRace(R_no).Text = dbRs01.Fields("R_code").Value
            frm12BankMenu.comboBankMemo(R_no).Text = F_KillBlank02(dbRs01.Fields("bankMemo").Value)

            R_no = R_no + 1
            dbRs01.MoveNext()
        Loop
        Finally
        ' This runs even when filling the controls fails, so the recordset and the connection are
        ' closed in every case.
        dbRs01.Close()

        dbCon01.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Creates 19 button/combo pairs below Button3; an array declared with 18 holds indices 0 to
    ''' 18. A button sits at x 5, y = bottom of Button3 + 10 + 30 × index. A combo sits at x 5 + 100
    ''' + 10 = 115 and 5 pixels lower, so for index 2 the button is at bottom + 70 and its combo at
    ''' bottom + 75.
    ''' </summary>
    Public Sub subBankAddItem()

        Dim ButtX As Single

        'コントロール追加

        frm12BankMenu.buttBankRace = New Button(18) {}  '初期化が必要

        'フォームを一時的に隠してのコントロ−ル追加は 描画が一瞬止まりチラツキが軽減 
        frm12BankMenu.SuspendLayout()

        For idx = 0 To frm12BankMenu.buttBankRace.Length - 1

            frm12BankMenu.buttBankRace(idx) = New Button()   'N続いて　実体の作成
            ' ボタンの設定を
            frm12BankMenu.buttBankRace(idx).Text = "aaa"
            frm12BankMenu.buttBankRace(idx).Size = New System.Drawing.Size(100, 30)
            ButtX = frm12BankMenu.Button3.Location.Y + frm12BankMenu.Button3.Height + 10
            frm12BankMenu.buttBankRace(idx).Location = New System.Drawing.Point(5, ButtX + (30 * idx))

            ' ボタンのイベントを追加
            AddHandler frm12BankMenu.buttBankRace(idx).Click, AddressOf frm12BankMenu.buttBankRace_Click

        Next idx

        ' FormにButtonを追加
        frm12BankMenu.Controls.AddRange(frm12BankMenu.buttBankRace)
        ' Each batch of new controls is bracketed by SuspendLayout and ResumeLayout, so layout is
        ' done once per batch rather than once per control.
        frm12BankMenu.ResumeLayout(False)  'LAYOUTを元に戻す

        frm12BankMenu.comboBankMemo = New ComboBox(18) {}  '初期化が必要

        'フォームを一時的に隠してのコントロ−ル追加は 描画が一瞬止まりチラツキが軽減 
        frm12BankMenu.SuspendLayout()

        For idx = 0 To frm12BankMenu.comboBankMemo.Length - 1

            frm12BankMenu.comboBankMemo(idx) = New ComboBox()   'N続いて　実体の作成
            ' ボタンの設定を
            frm12BankMenu.comboBankMemo(idx).Text = ""
            frm12BankMenu.comboBankMemo(idx).Size = New System.Drawing.Size(40, 30)
            Dim X As Single
            Dim Y As Single
            X = frm12BankMenu.buttBankRace(0).Location.X + frm12BankMenu.buttBankRace(0).Width + 10
            Y = frm12BankMenu.Button3.Location.Y + frm12BankMenu.Button3.Height + 15
            frm12BankMenu.comboBankMemo(idx).Location = New System.Drawing.Point(X, Y + (30 * idx))


            ' These are the preset memo choices. subBankMemo saves whatever text the combo holds,
            ' whether typed or picked.
            frm12BankMenu.comboBankMemo(idx).Items.Add("A")
            frm12BankMenu.comboBankMemo(idx).Items.Add("B")
            frm12BankMenu.comboBankMemo(idx).Items.Add("C")
            frm12BankMenu.comboBankMemo(idx).Items.Add("D")

            ' ボタンのイベントを追加
            AddHandler frm12BankMenu.comboBankMemo(idx).SelectedIndexChanged, AddressOf frm12BankMenu.comboBankMemo_SelectedIndexChanged
        Next idx

        ' FormにButtonを追加
        frm12BankMenu.Controls.AddRange(frm12BankMenu.comboBankMemo)
        frm12BankMenu.ResumeLayout(False)  'LAYOUTを元に戻す

    End Sub
End Module
End Namespace
