' Builds a per-day track-condition index for each venue and surface and packages the result as a
' dated file. calBabaFile runs four steps in a fixed order, and each step reads what the step
' before it wrote. WriteDate makes sure a T_sisuu row exists for each venue, date and surface.
' calRtime stores a reference time R_time for each race. calRsisuu turns R_time into a per-race
' index R_sisuu by comparing it with an average time. calTsisuu then folds those race indices into
' S_sisuu. Every method shares the module-level SQL string, the target year and the two
' recordsets, so each one closes what it opened before the next step reuses them.
Option Compare Text
Option Strict Off
Option Explicit On
Imports ADODB

Namespace WindowsApplication1
Module Module30
    Dim booRT As Boolean

    '==========
    '共通変数
    Dim strSQL As String
    ''' <summary>
    ''' Holds the target year as digits taken from the form, for example " 20ab" becomes "20" and
    ''' empty text becomes "0". It is spliced into "#year/1/1#" date literals, so every query only
    ''' reaches records dated on or after January 1 of that year.
    ''' </summary>
    Dim tarNen As String
    ''' <summary>
    ''' Set only in calBabaFile and read only by ComCreateFile02, so that method relies on
    ''' calBabaFile having run first.
    ''' </summary>
    Dim tarDirectori As String

    ''' <summary>
    ''' Shared by all methods: dbRs usually walks the outer row set and dbRs02 runs the per-row
    ''' lookup. A recordset left open by one method would make the next Open on it fail, which is
    ''' why each method closes both.
    ''' </summary>
    Dim dbRs As New ADODB.Recordset
    Dim dbRs02 As New ADODB.Recordset

    '======================================================================================
    'SQL文字列用のエスケープ
    '======================================================================================
    Private Function SqlStr(ByVal value As Object) As String
        ' Null and DBNull become an empty string, so the surrounding quotes produce an empty
        ' literal instead of failing on conversion.
        If value Is Nothing OrElse value Is System.DBNull.Value Then
            Return ""
        End If
        ' Doubles each single quote so the value stays inside its quoted SQL literal, for example
        ' a'b becomes a''b.
        Return Replace(CStr(value), "'", "''")
    End Function
    '======================================================================================
    '馬場指数計算
    '======================================================================================
    Public Sub calBabaFile()
        '=======初期設定====================================================================
        '------起動時処理
        Call Class_koushinn()

        'ターゲットディレクトリ
        tarDirectori = Mid(F_myPath(), 1, 1) + ":\VB\NarTipsterGOLD\DB"

        'ADO DB connect
        booRT = ADO_dbOpen(1, Mid(F_myPath(), 1, 1) + ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "DB_PASSWORD_PLACEHOLDER")
        ' The drive letter is the first character of F_myPath, so the same folder layout is
        ' expected on whichever drive the program runs from. Later steps read T_Rdata and
        ' T_Useiseki through dbCon01, and T_sisuu, T_avetime and version through dbCon03.
        booRT = ADO_dbOpen(3, Mid(F_myPath(), 1, 1) + ":\VB\NarTipsterGOLD\DB\motofile.mdb", "DB_PASSWORD_PLACEHOLDER")

        '作業年を抽出
        tarNen = CStr(CInt(Val(frm02Kanri.TextBox_babafile_nen.Text)))

        frm02Kanri.StatusLabel1.Text = "馬場情報ファイル作成"
        ' The whole job runs on the form's thread without yielding, so the status label only
        ' repaints when Refresh is called explicitly.
        frm02Kanri.Refresh()

        ' Must run first so that calTsisuu finds a T_sisuu row for each venue, date and surface.
        WriteDate()

        ' R_time has to be filled before calRsisuu, because the race index is R_time minus the
        ' average time.
        calRtime()
        calRsisuu()

        ' Reads the R_sisuu values written just above. An exception in any step propagates out of
        ' this Sub, and the closes and file copy below are skipped.
        calTsisuu()

        'データベース接続を解除
        dbCon01.Close()

        Dim strF01 As String

        strF01 = Mid(F_myPath(), 1, 1) + ":\VB\NarTipsterGOLD\DB\motofile.mdb"

        ' Writes today's date into both date columns of the first row of the version table.
        strSQL = "SELECT * FROM version "
        dbRs02.Open(strSQL, dbCon03, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        dbRs02.Fields("date").Value = Today
        dbRs02.Fields("newDate").Value = Today
        dbRs02.Update()
        dbRs02.Close()


        ' Closed before the copy so the copied database already contains the version update.
        dbCon03.Close()

        ' The target name carries Now as yyMMdd, and overwrite is True, so a second run on the
        ' same day replaces that day's file.
        System.IO.File.Copy(strF01, Mid(F_myPath(), 1, 1) + ":\VB\NarTipsterGOLD\情報ファイル\GOLD情報ファイル" + Format(Now, "yyMMdd") + ".nar", True)



        frm02Kanri.StatusLabel1.Text = "馬場情報ファイルを作成しました"
        '======================================================================================
    End Sub
    '======================================================================================
    '各レース毎での計算（T_Rdata)
    '======================================================================================
    Private Sub WriteDate()

        ' Restricting the query to races 1 and 2 of finished meetings keeps this scan short. A
        ' venue, date and surface combination gets a T_sisuu row only if one of those two races
        ' ran on it.
        strSQL = "SELECT * FROM T_Rdata"
        strSQL = strSQL & " WHERE R_date >= #" & tarNen & "/1/1#"
        strSQL = strSQL & " AND R_no <= 2"
        strSQL = strSQL & " AND R_flag = 'Seiseki'"
        dbRs.Open(strSQL, dbCon01, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Dim nAllCnt = dbRs.RecordCount
        Dim nNowCnt As Integer = 0

        Do While dbRs.EOF = False
            nNowCnt += 1

            '------実行状態の表示
            frm02Kanri.StatusLabel1.Text = "馬場指数作成　1/4 " & nNowCnt & "/" & nAllCnt
            ' Repaints every 25 rows to limit redraw cost.
            If nNowCnt Mod 25 = 0 Then
                frm02Kanri.Refresh()
            End If

            ' Venues whose name starts with the full-width "Ｊ" get no T_sisuu row.
            If (Mid(dbRs.Fields("R_zyo").Value, 1, 1) <> "Ｊ") Then
                strSQL = "SELECT * FROM T_sisuu"
                ' Formatting the date as yyyy/MM/dd gives the # literal a fixed layout independent
                ' of the regional date format.
                strSQL = strSQL & " WHERE S_date = #" & Format(dbRs.Fields("R_date").Value, "yyyy/MM/dd") & "#"
                strSQL = strSQL & " AND S_zyo = '" & SqlStr(dbRs.Fields("R_zyo").Value) & "'"
                strSQL = strSQL & " AND S_siba = " & dbRs.Fields("R_siba").Value & ""
                dbRs02.Open(strSQL, dbCon03, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' Inserts only when no row exists, so reruns neither duplicate rows nor overwrite
                ' an existing S_baba.
                If (dbRs02.RecordCount = 0) Then
                    dbRs02.AddNew()
                    dbRs02.Fields("S_zyo").Value = dbRs.Fields("R_zyo").Value
                    dbRs02.Fields("S_date").Value = dbRs.Fields("R_date").Value
                    dbRs02.Fields("S_siba").Value = dbRs.Fields("R_siba").Value

                    ' S_baba comes from whichever qualifying race of that day is read first.
                    dbRs02.Fields("S_baba").Value = dbRs.Fields("R_baba").Value

                    dbRs02.Update()

                End If
                dbRs02.Close()

            End If
            dbRs.MoveNext()

        Loop
        dbRs.Close()


    End Sub
    '======================================================================================
    '各レース毎での計算（T_Rdata)
    '======================================================================================
    Private Sub calRtime()

        ' Takes every race from the target year, with no flag filter, newest first.
        strSQL = "SELECT * FROM T_Rdata"
        strSQL = strSQL & " WHERE R_date >= #" & tarNen & "/1/1#"

        strSQL = strSQL & " ORDER BY R_date DESC;"
        dbRs.Open(strSQL, dbCon01, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Dim nAllCnt = dbRs.RecordCount
        Dim nNowCnt As Integer = 0

        ' Updates are batched in transactions on dbCon01. If an error occurs, only the current
        ' uncommitted batch is rolled back, and batches committed earlier stay.
        dbCon01.BeginTrans()
        Dim tmpCnt As Integer

        Try

        Do While dbRs.EOF = False
            nNowCnt += 1

            '------実行状態の表示
            frm02Kanri.StatusLabel1.Text = "馬場指数作成　2/4 " & nNowCnt & "/" & nAllCnt
            If nNowCnt Mod 100 = 0 Then
                frm02Kanri.Refresh()
            End If
            tmpCnt += 1
            ' The counter passes 2000 on the 2001st row, so each committed batch holds 2000 row
            ' updates, and that row starts the next batch.
            If tmpCnt > 2000 Then
                dbCon01.CommitTrans()
                tmpCnt = 0
                dbCon01.BeginTrans()
            End If


            strSQL = "SELECT * FROM T_Useiseki"
            strSQL = strSQL & " WHERE R_code = '" & SqlStr(dbRs.Fields("R_code").Value) & "'"

            strSQL = strSQL & " ORDER BY U_cyaku"
            dbRs02.Open(strSQL, dbCon01, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Dim tarTime As Single = 0
            Dim tarNo As Integer = 0
            Dim myTime As Single = 1

            Do While dbRs02.EOF = False

                ' Averages the times of places 2 to 4 inclusive, leaving out the winner. For
                ' example, 71.2, 71.5 and 71.9 give 214.6 / 3 ≈ 71.53.
                If (dbRs02.Fields("U_cyaku").Value <= 4) And (dbRs02.Fields("U_cyaku").Value >= 2) Then
                    tarTime = tarTime + dbRs02.Fields("U_time").Value
                    tarNo = tarNo + 1
                End If
                dbRs02.MoveNext()
            Loop

            dbRs02.Close()

            ' When no finisher placed 2nd to 4th, R_time becomes 0, which calRsisuu later maps to
            ' an index of 0.
            If (tarNo > 0) Then
                dbRs.Fields("R_time").Value = tarTime / tarNo
                dbRs.Update()
            Else
                dbRs.Fields("R_time").Value = 0
                dbRs.Update()
            End If


            dbRs.MoveNext()
        Loop
        ' Commits the final partial batch.
        dbCon01.CommitTrans()
        Catch
            ' Rolls back the open batch and closes whichever recordsets are still open so a later
            ' run can reopen them. The rethrow then stops calBabaFile before the remaining steps.
            dbCon01.RollbackTrans()
            If dbRs02.State <> ObjectStateEnum.adStateClosed Then dbRs02.Close()
            If dbRs.State <> ObjectStateEnum.adStateClosed Then dbRs.Close()
            Throw
        End Try
        dbRs.Close()
    End Sub
    '======================================================================================
    '各レース毎での計算（T_Rdata)
    '======================================================================================
    Private Sub calRsisuu()

        strSQL = "SELECT * FROM T_Rdata"
        strSQL = strSQL & " WHERE R_date >= #" & tarNen & "/1/1#"

        ' With the recalculation box unchecked, only races whose R_sisuu is still 0 are processed.
        ' With it checked, every target-year race is recomputed.
        If (frm02Kanri.chkReCal.Checked = False) Then
            strSQL = strSQL & " AND R_sisuu = 0"
        End If

        strSQL = strSQL & " ORDER BY R_date DESC;"
        dbRs.Open(strSQL, dbCon01, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Dim nAllCnt = dbRs.RecordCount
        Dim nNowCnt As Integer = 0
        Dim sinkyu As Long


        Do While dbRs.EOF = False
            nNowCnt += 1

            ' Picks the A_sin_kyu value to match in T_avetime. For 園田 and 姫路, races on or before a
            ' fixed cutoff date use 0 and later races use 1. Every other venue always uses 1.
            Select Case dbRs.Fields("R_zyo").Value
                Case "園田", "姫路"
                    If dbRs.Fields("R_date").Value > CDate("2009/3/31") Then
                        sinkyu = 1
                    Else
                        sinkyu = 0
                    End If
                Case Else
                    sinkyu = 1
            End Select

            '------実行状態の表示
            frm02Kanri.StatusLabel1.Text = "馬場指数作成　3/4 " & nNowCnt & "/" & nAllCnt
            If nNowCnt Mod 100 = 0 Then
                frm02Kanri.Refresh()
            End If

            ' A race with no class cannot be matched to an average, so its index is set to 0.
            If (dbRs.Fields("R_class").Value Is System.DBNull.Value) Then
                dbRs.Fields("R_sisuu").Value = 0
                dbRs.Update()
            Else
                strSQL = "SELECT * FROM T_avetime"
                ' Line feeds are stripped from the venue name only in this lookup. The class is
                ' matched through R_class03, not through R_class.
                strSQL = strSQL & " WHERE A_zyo = '" & Replace(SqlStr(dbRs.Fields("R_zyo").Value), vbLf, "") & "'"
                strSQL = strSQL & " AND A_kyori = " & dbRs.Fields("R_kyori").Value & ""
                strSQL = strSQL & " AND A_class = '" & SqlStr(dbRs.Fields("R_class03").Value) & "'"
                strSQL = strSQL & " AND A_siba = " & dbRs.Fields("R_siba").Value & ""
                strSQL = strSQL & " AND A_sin_kyu = " & sinkyu & ""

                dbRs02.Open(strSQL, dbCon03, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' No matching average row, or a Null A_time, gives an index of 0.
                If dbRs02.EOF OrElse (dbRs02.Fields("A_time").Value Is System.DBNull.Value) Then
                    dbRs.Fields("R_sisuu").Value = 0
                    dbRs.Update()

                Else

                    ' The index is the race time minus the average time. For example, 72.4 - 71.9
                    ' = 0.5, so a slower race gives a positive value. It is written only when both
                    ' times are positive.
                    If ((dbRs02.RecordCount > 0) And (dbRs02.Fields("A_time").Value > 0)) And dbRs.Fields("R_time").Value > 0 Then
                        dbRs.Fields("R_sisuu").Value = dbRs.Fields("R_time").Value - dbRs02.Fields("A_time").Value
                        dbRs.Update()
                    End If
                    ' R_time of 0 forces 0. If A_time is 0 while R_time is positive, neither
                    ' branch writes, and R_sisuu keeps its previous value.
                    If dbRs.Fields("R_time").Value = 0 Then
                        dbRs.Fields("R_sisuu").Value = 0
                        dbRs.Update()
                    End If
                End If
                dbRs02.Close()

            End If
            dbRs.MoveNext()
        Loop
        dbRs.Close()


    End Sub
    '======================================================================================
    '各調教師別指数計算（T_sisuu) 眞ん中２以下（手がき用）
    '======================================================================================
    Private Sub calTsisuu()
        Dim baba_date As Date
        Dim tmpSisuu As Single
        Dim TaiKei As Long
        Dim tmpAry() As Single

        frm02Kanri.StatusLabel1.Text = "馬場指数作成　3/4 "
        frm02Kanri.Refresh()

        '各レース毎での指数を調教師ごとに平均化
        strSQL = "SELECT * FROM T_sisuu"
        ' Selects target-year T_sisuu rows, limited to rows still at 0 unless recalculation is
        ' checked.
        strSQL = strSQL & " WHERE S_date >= #" & tarNen & "/1/1#"
        If (frm02Kanri.chkReCal.Checked = False) Then
            strSQL = strSQL & " AND S_sisuu = 0"
        End If
        dbRs.Open(strSQL, dbCon03, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Dim nAllCnt = dbRs.RecordCount
        Dim nNowCnt As Integer = 0

        Do While dbRs.EOF = False
            nNowCnt += 1
            '------実行状態の表示
            frm02Kanri.StatusLabel1.Text = "馬場指数作成 4/4 " & nNowCnt & "/" & nAllCnt
            If nNowCnt Mod 100 = 0 Then
                frm02Kanri.Refresh()
            End If

            baba_date = dbRs.Fields("S_date").Value

            strSQL = "SELECT * FROM T_Rdata"
            strSQL = strSQL & " WHERE R_zyo = '" & SqlStr(dbRs.Fields("S_zyo").Value) & "'"
            strSQL = strSQL & " AND R_date = #" & dbRs.Fields("S_date").Value & "#"
            strSQL = strSQL & " AND R_sisuu <> 0"
            strSQL = strSQL & " AND R_siba = " & dbRs.Fields("S_siba").Value & ""

            Dim cyokyosisisuu_SUM As Single, cyokyosisisuu As Single
            cyokyosisisuu_SUM = 0

            TaiKei = 0
            dbRs02.Open(strSQL, dbCon01, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While dbRs02.EOF = False
                If dbRs02.Fields("R_sisuu").Value <> 0 Then
                    cyokyosisisuu_SUM = cyokyosisisuu_SUM + dbRs02.Fields("R_sisuu").Value
                    TaiKei = TaiKei + 1
                End If
                dbRs02.MoveNext()
            Loop
            cyokyosisisuu = cyokyosisisuu_SUM / TaiKei

            dbRs02.Close()

            ' Reopens the races of the same venue, date and surface that have a nonzero index, to
            ' collect their values for a trimmed mean.
            strSQL = "SELECT * FROM T_Rdata"
            strSQL = strSQL & " WHERE R_zyo = '" & SqlStr(dbRs.Fields("S_zyo").Value) & "'"
            strSQL = strSQL & " AND R_date = #" & dbRs.Fields("S_date").Value & "#"
            strSQL = strSQL & " AND R_sisuu <> 0"
            strSQL = strSQL & " AND R_siba = " & dbRs.Fields("S_siba").Value & ""

            dbRs02.Open(strSQL, dbCon01, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            tmpSisuu = 0
            TaiKei = 0

            ' The array is sized to the row count so each race index gets one slot.
            ReDim tmpAry(dbRs02.RecordCount - 1)
            Do While dbRs02.EOF = False
                tmpAry(TaiKei) = dbRs02.Fields("R_sisuu").Value
                tmpSisuu = tmpSisuu + dbRs02.Fields("R_sisuu").Value
                TaiKei = TaiKei + 1
                dbRs02.MoveNext()
            Loop

            ' With more than two races, the single highest and lowest values are dropped. For
            ' example, 1.2, 0.4, -0.3 and 0.8 sum to 2.1, and 2.1 - 1.2 - (-0.3) = 1.2, which
            ' divided by 2 gives 0.6. One or two races use a plain mean.
            If (TaiKei > 2) Then
                Dim maxSisuu = tmpAry.Max
                Dim minSisuu = tmpAry.Min
                tmpSisuu = tmpSisuu - maxSisuu - minSisuu
                cyokyosisisuu = tmpSisuu / (TaiKei - 2)
            Else
                cyokyosisisuu = tmpSisuu / TaiKei
            End If

            ' Rows with no matching race keep their old values. The edits have no explicit Update
            ' call; ADO saves pending edits when MoveNext leaves the row.
            If (TaiKei > 0) Then
                dbRs.Fields("S_taisyo").Value = TaiKei
                dbRs.Fields("S_sisuu").Value = cyokyosisisuu
            End If

            dbRs02.Close()
            dbRs.MoveNext()
        Loop
        dbRs.Close()

    End Sub
    '======================================================================================
    '各調教師別指数計算（motofile.mdb)
    '======================================================================================
    Private Sub calTsisuu02()
        ' Works like calTsisuu but reads T_sisuu through dbCon02 and uses a band around the mean
        ' instead of a trimmed mean.
        Dim baba_date As Date
        Dim tmpSisuu As Single
        Dim TaiKei As Long

        frm02Kanri.StatusLabel1.Text = "馬場指数作成　3/3 "
        frm02Kanri.Refresh()

        '各レース毎での指数を調教師ごとに平均化
        strSQL = "SELECT * FROM T_sisuu"
        strSQL = strSQL & " WHERE S_date >= #" & tarNen & "/1/1#"
        If (frm02Kanri.chkReCal.Checked = False) Then
            strSQL = strSQL & " AND S_sisuu = 0"
        End If
        dbRs.Open(strSQL, dbCon02, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Dim nAllCnt = dbRs.RecordCount
        Dim nNowCnt As Integer = 0

        Do While dbRs.EOF = False
            nNowCnt += 1
            '------実行状態の表示
            frm02Kanri.StatusLabel1.Text = "馬場指数作成　4/4 " & nNowCnt & "/" & nAllCnt
            If nNowCnt Mod 100 = 0 Then
                frm02Kanri.Refresh()
            End If
            baba_date = dbRs.Fields("S_date").Value

            strSQL = "SELECT AVG(R_sisuu) FROM T_Rdata"
            strSQL = strSQL & " WHERE R_zyo = '" & SqlStr(dbRs.Fields("S_zyo").Value) & "'"
            strSQL = strSQL & " AND R_date = #" & dbRs.Fields("S_date").Value & "#"
            strSQL = strSQL & " AND R_sisuu <> 0"
            strSQL = strSQL & " AND R_siba = " & dbRs.Fields("S_siba").Value & ""
            dbRs02.Open(strSQL, dbCon01, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Dim cyokyosisisuu As Single

            ' AVG over no rows still returns one row holding Null, which is treated as 0 here.
            If dbRs02.RecordCount >= 1 And (dbRs02.Fields(0).Value Is System.DBNull.Value) = False Then
                cyokyosisisuu = dbRs02.Fields(0).Value
            Else
                cyokyosisisuu = 0
            End If
            dbRs02.Close()

            strSQL = "SELECT * FROM T_Rdata"
            strSQL = strSQL & " WHERE R_zyo = '" & SqlStr(dbRs.Fields("S_zyo").Value) & "'"
            strSQL = strSQL & " AND R_date = #" & dbRs.Fields("S_date").Value & "#"
            strSQL = strSQL & " AND R_sisuu <> 0"
            strSQL = strSQL & " AND R_siba = " & dbRs.Fields("S_siba").Value & ""

            dbRs02.Open(strSQL, dbCon01, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            tmpSisuu = 0
            TaiKei = 0
            Do While dbRs02.EOF = False
                ' Keeps only race indices strictly within 3 of the average. For example, 0.5, 1.0
                ' and 9.0 average 3.5, which gives the band (0.5, 6.5). Only 1.0 falls inside, so
                ' S_sisuu becomes 1.0.
                If (dbRs02.Fields("R_sisuu").Value > (cyokyosisisuu - 3)) And (dbRs02.Fields("R_sisuu").Value < (cyokyosisisuu + 3)) Then
                    tmpSisuu = tmpSisuu + dbRs02.Fields("R_sisuu").Value
                    TaiKei = TaiKei + 1
                End If
                dbRs02.MoveNext()
            Loop

            If (TaiKei > 0) Then
                dbRs.Fields("S_taisyo").Value = TaiKei
                dbRs.Fields("S_sisuu").Value = tmpSisuu / TaiKei
            End If

            dbRs02.Close()
            dbRs.MoveNext()
        Loop
        dbRs.Close()

    End Sub
    '======================================================================================
    Private Sub ComCreateFile()
        ' Repeats the version stamp and dated copy from the end of calBabaFile but leaves dbCon03
        ' open.
        Dim strF01 As String

        strF01 = Mid(F_myPath(), 1, 1) + ":\VB\NarTipsterGOLD\DB\motofile.mdb"

        strSQL = "SELECT * FROM version "
        dbRs02.Open(strSQL, dbCon03, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        dbRs02.Fields("date").Value = Today
        dbRs02.Fields("newDate").Value = Today
        dbRs02.Update()
        dbRs02.Close()

        System.IO.File.Copy(strF01, Mid(F_myPath(), 1, 1) + ":\VB\NarTipsterGOLD\情報ファイル\GOLD情報ファイル" + Format(Now, "yyMMdd") + ".nar", True)

    End Sub
    '======================================================================================
    '配布用ファイル
    'TIPSTERのフォルダーにコピー
    Private Sub ComCreateFile02()
        Dim sysDate As DateTime

        Dim strF01 As String
        Dim strF03 As String

        Dim rCnt As Integer
        Dim nCnt As Integer

        ' Depends on tarDirectori having been set by calBabaFile.
        strF01 = tarDirectori + "\motofile.mdb"

        strF03 = tarDirectori + "\CalSisuu.mdb"

        strSQL = "SELECT * FROM T_sisuu"
        strSQL = strSQL & " WHERE S_date >= #" & tarNen & "/1/1#"

        ' Copies each target-year T_sisuu row read through dbCon02 into the T_sisuu table on
        ' dbCon03, keyed by date, venue and surface.
        dbRs02.Open(strSQL, dbCon02, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        rCnt = dbRs02.RecordCount
        nCnt = 0
        Do While dbRs02.EOF = False
            nCnt = nCnt + 1
            '------実行状態の表示
            frm02Kanri.StatusLabel1.Text = "ファイル作成" & " " & nCnt & "/" & rCnt
            If nCnt Mod 25 = 0 Then
                frm02Kanri.Refresh()
            End If

            strSQL = "SELECT * FROM T_sisuu "
            strSQL = strSQL & " WHERE S_date = #" & Format(dbRs02.Fields("S_date").Value, "yyyy/MM/dd") & "#"
            strSQL = strSQL & " AND S_zyo = '" & SqlStr(dbRs02.Fields("S_zyo").Value) & "'"

            strSQL = strSQL & " AND S_siba = " & dbRs02.Fields("S_siba").Value & ""
            dbRs.Open(strSQL, dbCon03, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            ' When a match exists, its first row is overwritten. When none exists, a new row is
            ' added, so reruns do not duplicate rows.
            If dbRs.RecordCount = 0 Then
                dbRs.AddNew()
            End If
            dbRs.Fields("S_zyo").Value = dbRs02.Fields("S_zyo").Value
            dbRs.Fields("S_date").Value = dbRs02.Fields("S_date").Value

            dbRs.Fields("S_taisyo").Value = dbRs02.Fields("S_taisyo").Value
            dbRs.Fields("S_sisuu").Value = dbRs02.Fields("S_sisuu").Value
            dbRs.Fields("S_baba").Value = dbRs02.Fields("S_baba").Value
            dbRs.Fields("S_siba").Value = dbRs02.Fields("S_siba").Value

            dbRs.Update()

            ' The source moves on first, and the per-row destination recordset is closed each pass
            ' so it can be reopened for the next key.
            dbRs02.MoveNext()
            dbRs.Close()
        Loop
        dbRs02.Close()
        ' Descending order makes the current row the newest S_date, which becomes the version
        ' date.
        strSQL = "SELECT * FROM T_sisuu ORDER BY S_date DESC;"
        dbRs.Open(strSQL, dbCon03, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        strSQL = "SELECT * FROM version "
        dbRs02.Open(strSQL, dbCon03, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        sysDate = dbRs.Fields("S_date").Value
        dbRs02.Fields("date").Value = sysDate

        dbRs02.Update()
        dbRs02.Close()
        dbRs.Close()


        '----- Tipsterフォルダーにコピーする
        FileCopy(strF01, "C:\VB\NarTipsterMax\Tipster_data.dat")

    End Sub
    '======================================================================================
End Module
End Namespace
