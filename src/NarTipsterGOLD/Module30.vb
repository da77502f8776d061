' Builds a track-condition data file covering races from January 1 of a chosen year onward.
' calBabaFile opens the race database as dbCon01 and the output database as dbCon03, then runs
' four passes in a fixed order. WriteDate adds any missing T_sisuu rows, one per venue, date and
' surface. calRtime stores each race's average time, calRsisuu turns it into a difference from a
' reference time, and calTsisuu combines those differences into the T_sisuu row. The module-wide
' recordsets dbRs and dbRs02 and the strSQL buffer are shared by every routine, so each routine
' closes them before the next one opens them.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Data.OleDb

Namespace NarTipsterGOLD
Module Module30
    ''' <summary>
    ''' Shared by all routines: dbRs usually walks the outer set and dbRs02 the per-row lookup, so a
    ''' routine must close both before returning or the next Open on them fails.
    ''' </summary>
    Dim dbRs As New ADODB.Recordset
    Dim dbRs02 As New ADODB.Recordset
    Dim booRT As Boolean
    Dim strSQL As String
    ''' <summary>
    ''' Start year as text; every date filter is built as #&lt;year&gt;/1/1#, so each pass only
    ''' touches records from the start of that year onward.
    ''' </summary>
    Dim tarNen As String
    ''' <summary>
    ''' Set by calBabaFile and read by ComCreateFile02 to locate motofile.mdb and CalSisuu.mdb.
    ''' </summary>
    Dim tarDirectori As String

    Sub calBabaFile()
        Module31.Class_koushinn()
        ' Mid(F_myPath, 1, 1) takes the drive letter of F_myPath, so every database path here sits
        ' under <drive>:\VB\NarTipsterGOLD.
        tarDirectori = Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB"

        ' The passes below read and write through dbCon01 and dbCon03, so both databases are
        ' opened before any pass runs.
        booRT = ADO_dbOpen(1, Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "<db-password>")
        booRT = ADO_dbOpen(3, Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB\motofile.mdb", "<db-password>")

        ' CInt then CStr normalises the typed year, e.g. " 07" becomes "7"; text that is not a
        ' number throws here, before any pass runs.
        tarNen = CStr(CInt(frm02Kanri.TextBox_babafile_nen.Text))

        frm02Kanri.StatusLabel1.Text = "馬場情報ファイル作成"
        frm02Kanri.Refresh()
        ' The order is required: calRsisuu reads the R_time written by calRtime, and calTsisuu
        ' reads the R_sisuu values from calRsisuu plus the T_sisuu rows that WriteDate added.
        Call WriteDate()
        Call calRtime()
        Call calRsisuu()
        Call calTsisuu()

        ' Only the race database is closed here; dbCon03 must stay open for the version stamp
        ' below.
        Call dbCon01.Close()

        Dim tarFile As String
        tarFile = Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB\motofile.mdb"

        ' The first row of version is edited in place without AddNew, so that table must already
        ' hold a row.
        strSQL = "SELECT * FROM version "
        Call dbRs02.Open(strSQL, dbCon03, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        dbRs02.Fields("date").Value = Today
        dbRs02.Fields("newDate").Value = Today
        dbRs02.Update()
        dbRs02.Close()

        ' The output connection is closed before File.Copy, so the copy is taken after the
        ' connection has released the file.
        dbCon03.Close()

        ' The name ends in a yyMMdd stamp and overwrite is True, so a second run on the same day
        ' replaces that day's file.
        System.IO.File.Copy(tarFile, Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\情報ファイル\GOLD情報ファイル" & Format(Now, "yyMMdd") & ".nar", True)

        ' This second copy always goes to drive C, whatever drive F_myPath is on.
        System.IO.File.Copy(tarFile, "C:\VB\Shop\情報ファイル\GOLD情報ファイル" & Format(Now, "yyMMdd") & ".nar", True)

        frm02Kanri.StatusLabel1.Text = "馬場情報ファイルを作成しました"
    End Sub

    ''' <summary>
    ''' Adds a T_sisuu row for each date, venue and surface seen among races numbered 1 or 2 with
    ''' R_flag 'Seiseki', copying R_baba into S_baba. If a matching row already exists it is left
    ''' untouched, so running again adds no duplicates. S_sisuu is not set here.
    ''' </summary>
    Private Sub WriteDate()
        Dim intDtl As Integer
        Dim intMax As Integer

        strSQL = "SELECT * FROM T_Rdata"
        strSQL = strSQL & " WHERE R_date >= #" & tarNen & "/1/1#"
        strSQL = strSQL & " AND R_no <= 2"
        strSQL = strSQL & " AND R_flag = 'Seiseki'"

        Call dbRs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        intMax = dbRs.RecordCount

        While dbRs.EOF = False
            intDtl = intDtl + 1
            frm02Kanri.StatusLabel1.Text = "馬場指数作成　1/4 " & intDtl & "/" & intMax
            ' The form is repainted only every 25 rows; the label text still changes on each row.
            If intDtl Mod 25 = 0 Then
                frm02Kanri.Refresh()
            End If

            ' Venues whose name starts with the full-width character "Ｊ" get no T_sisuu row.
            If Mid(dbRs.Fields("R_zyo").Value, 1, 1) <> "Ｊ" Then
                strSQL = "SELECT * FROM T_sisuu"
                ' The date is written as yyyy/MM/dd inside # delimiters, so it matches on the day
                ' whatever the machine's date format.
                strSQL = strSQL & " WHERE S_date = #" & Format(dbRs.Fields("R_date").Value, "yyyy/MM/dd") & "#"
                strSQL = strSQL & " AND S_zyo = '" & SqlText(dbRs.Fields("R_zyo").Value) & "'"
                strSQL = strSQL & " AND S_siba = " & dbRs.Fields("R_siba").Value & ""
                Call dbRs02.Open(strSQL, dbCon03, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ' A keyset cursor reports a true RecordCount, so 0 reliably means no row for this
                ' date, venue and surface exists yet.
                If dbRs02.RecordCount = 0 Then
                    dbRs02.AddNew()
                    dbRs02.Fields("S_zyo").Value = dbRs.Fields("R_zyo").Value
                    dbRs02.Fields("S_date").Value = dbRs.Fields("R_date").Value
                    dbRs02.Fields("S_siba").Value = dbRs.Fields("R_siba").Value
                    dbRs02.Fields("S_baba").Value = dbRs.Fields("R_baba").Value
                    dbRs02.Update()
                End If

                dbRs02.Close()
            End If
            dbRs.MoveNext()
        End While

        Call dbRs.Close()
    End Sub

    ''' <summary>
    ''' For every race since the start year, sets R_time to the mean U_time of the horses that
    ''' finished 2nd to 4th in T_Useiseki, matched by R_code. For example, times 80.1, 80.4 and 80.7
    ''' give 80.4. A race with none of those placings gets 0, which calRsisuu treats as no time.
    ''' </summary>
    Private Sub calRtime()
        Dim tarTime As Single
        Dim tarHon As Integer
        Dim tarCou As Integer

        strSQL = "SELECT * FROM T_Rdata"
        strSQL = strSQL & " WHERE R_date >= #" & tarNen & "/1/1#"
        strSQL = strSQL & " ORDER BY R_date DESC;"

        Call dbRs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Dim intMax As Integer
        Dim intDtl As Integer
        intMax = dbRs.RecordCount

        Dim intTrans As Integer

        ' Updates run inside a transaction that is committed and reopened every 2000 races, with
        ' one final commit after the loop.
        Call dbCon01.BeginTrans()

        While dbRs.EOF = False
            intDtl = intDtl + 1

            frm02Kanri.StatusLabel1.Text = "馬場指数作成　2/4 " & intDtl & "/" & intMax

            If intDtl Mod 100 = 0 Then
                frm02Kanri.Refresh()
            End If

            intTrans = intTrans + 1

            ' intTrans reaches 2001 just before the 2001st race of a batch, so each commit covers
            ' the previous 2000 races; it is then reset to 0.
            If intTrans > 2000 Then
                dbCon01.CommitTrans()
                intTrans = 0
                dbCon01.BeginTrans()
            End If

            strSQL = "SELECT * FROM T_Useiseki"
            strSQL = strSQL & " WHERE R_code = '" & SqlText(dbRs.Fields("R_code").Value) & "'"
            strSQL = strSQL & " ORDER BY U_cyaku"

            Call dbRs02.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            tarTime = 0
            tarHon = 0

            Dim tarTanka As Single = 1

            While dbRs02.EOF = False

                ' The range is 2 to 4 inclusive, so the winner's time is never part of the
                ' average.
                If dbRs02.Fields("U_cyaku").Value <= 4 And dbRs02.Fields("U_cyaku").Value >= 2 Then
                    tarTime = tarTime + dbRs02.Fields("U_time").Value
                    tarHon = tarHon + 1
                End If

                dbRs02.MoveNext()
            End While

            dbRs02.Close()

            If tarHon > 0 Then
                ' Integer division is avoided because tarTime is Single; e.g. 241.2 / 3 stores
                ' 80.4.
                dbRs.Fields("R_time").Value = tarTime / tarHon
                dbRs.Update()
            Else
                dbRs.Fields("R_time").Value = 0
                dbRs.Update()
            End If

            dbRs.MoveNext()
        End While

        Call dbCon01.CommitTrans()
        dbRs.Close()
    End Sub

    ''' <summary>
    ''' Sets R_sisuu = R_time - A_time, where A_time is the reference time in T_avetime for the same
    ''' venue (line feeds removed), distance, class R_class03 and surface. For example, 80.4 - 79.9
    ''' = 0.5, so a positive value means slower than the reference. Unless chkReCal is checked, only
    ''' races whose R_sisuu is still 0 are processed. A null R_class, a missing reference row or a
    ''' null A_time stores 0.
    ''' </summary>
    Private Sub calRsisuu()
        Dim tarTimeK As Single
        Dim tarTimeG As Single
        Dim tarTimeH As Single

        strSQL = "SELECT * FROM T_Rdata"
        strSQL = strSQL & " WHERE R_date >= #" & tarNen & "/1/1#"
        If frm02Kanri.chkReCal.Checked = False Then
            strSQL = strSQL & " AND R_sisuu = 0"
        End If
        strSQL = strSQL & " ORDER BY R_date DESC;"

        Call dbRs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Dim intMax As Integer
        Dim intDtl As Integer
        intMax = dbRs.RecordCount

        While dbRs.EOF = False
            ' Each race gets its own transaction, committed after MoveNext; the every-100 branch
            ' only commits and reopens it around the form refresh.
            dbCon01.BeginTrans()

            intDtl = intDtl + 1

            frm02Kanri.StatusLabel1.Text = "馬場指数作成　3/4 " & intDtl & "/" & intMax

            If intDtl Mod 100 = 0 Then
                frm02Kanri.Refresh()
                dbCon01.CommitTrans()
                dbCon01.BeginTrans()
            End If

            If dbRs.Fields("R_class").Value Is System.DBNull.Value Then
                dbRs.Fields("R_sisuu").Value = 0
                dbRs.Update()
            Else

                strSQL = "SELECT * FROM T_avetime"
                ' The venue text is stripped of line feeds and has quotes doubled before it goes
                ' into the literal.
                strSQL = strSQL & " WHERE A_zyo = '" & SqlText(Replace(dbRs.Fields("R_zyo").Value, vbLf, "")) & "'"
                strSQL = strSQL & " AND A_kyori = " & dbRs.Fields("R_kyori").Value & ""
                strSQL = strSQL & " AND A_class = '" & SqlText(dbRs.Fields("R_class03").Value) & "'"
                strSQL = strSQL & " AND A_siba = " & dbRs.Fields("R_siba").Value & ""

                Call dbRs02.Open(strSQL, dbCon03, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ' OrElse stops A_time from being read when the lookup returned no row.
                If dbRs02.EOF OrElse dbRs02.Fields("A_time").Value Is System.DBNull.Value Then
                    dbRs.Fields("R_sisuu").Value = 0
                    dbRs.Update()
                Else

                    ' Both times must be positive; if A_time is not positive while R_time is,
                    ' R_sisuu keeps its previous value.
                    If dbRs02.RecordCount > 0 And dbRs02.Fields("A_time").Value > 0 And dbRs.Fields("R_time").Value > 0 Then
                        dbRs.Fields("R_sisuu").Value = dbRs.Fields("R_time").Value - dbRs02.Fields("A_time").Value
                        dbRs.Update()
                    End If

                    ' A race with no calculated time, i.e. R_time 0 from calRtime, is forced back
                    ' to 0.
                    If dbRs.Fields("R_time").Value = 0 Then
                        dbRs.Fields("R_sisuu").Value = 0
                        dbRs.Update()
                    End If

                End If

                dbRs02.Close()

            End If
            dbRs.MoveNext()
            dbCon01.CommitTrans()
        End While

        dbRs.Close()
    End Sub

    ''' <summary>
    ''' For each T_sisuu row since the start year (only those with S_sisuu 0 unless chkReCal is
    ''' checked), collects the nonzero R_sisuu values of races with the same venue, date and
    ''' surface. It stores a trimmed mean in S_sisuu and the number of races in S_taisyo. With more
    ''' than two values, one highest and one lowest are dropped. For example, 0.5, 1.0, -0.2 and 2.0
    ''' sum to 3.3; removing 2.0 and -0.2 leaves 1.5, and 1.5 / 2 = 0.75.
    ''' </summary>
    Private Sub calTsisuu()
        frm02Kanri.StatusLabel1.Text = "馬場指数作成　3/4 "
        frm02Kanri.Refresh()

        strSQL = "SELECT * FROM T_sisuu"
        strSQL = strSQL & " WHERE S_date >= #" & tarNen & "/1/1#"
        If frm02Kanri.chkReCal.Checked = False Then
            strSQL = strSQL & " AND S_sisuu = 0"
        End If

        Call dbRs.Open(strSQL, dbCon03, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Dim intMax As Integer
        Dim intDtl As Integer
        intMax = dbRs.RecordCount

        While dbRs.EOF = False
            intDtl = intDtl + 1

            frm02Kanri.StatusLabel1.Text = "馬場指数作成 4/4 " & intDtl & "/" & intMax
            If intDtl Mod 100 = 0 Then
                frm02Kanri.Refresh()
            End If

            Dim tarDate As Date
            tarDate = dbRs.Fields("S_date").Value

            strSQL = "SELECT * FROM T_Rdata"
            strSQL = strSQL & " WHERE R_zyo = '" & SqlText(dbRs.Fields("S_zyo").Value) & "'"
            strSQL = strSQL & " AND R_date = #" & Format(dbRs.Fields("S_date").Value, "yyyy/MM/dd") & "#"
            strSQL = strSQL & " AND R_sisuu <> 0"
            strSQL = strSQL & " AND R_siba = " & dbRs.Fields("S_siba").Value & ""

            Dim tarSisuu As Single
            Dim tarGokei As Single
            Dim tarCou As Long
            tarGokei = 0
            tarCou = 0

            Call dbRs02.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            While dbRs02.EOF = False

                If dbRs02.Fields("R_sisuu").Value <> 0 Then
                    tarGokei = tarGokei + dbRs02.Fields("R_sisuu").Value
                    tarCou = tarCou + 1
                End If

                dbRs02.MoveNext()
            End While

            tarSisuu = tarGokei / tarCou

            dbRs02.Close()

            strSQL = "SELECT * FROM T_Rdata"
            strSQL = strSQL & " WHERE R_zyo = '" & SqlText(dbRs.Fields("S_zyo").Value) & "'"
            strSQL = strSQL & " AND R_date = #" & Format(dbRs.Fields("S_date").Value, "yyyy/MM/dd") & "#"
            strSQL = strSQL & " AND R_sisuu <> 0"
            strSQL = strSQL & " AND R_siba = " & dbRs.Fields("S_siba").Value & ""

            ' The same set is opened again so its values can be held in an array for the max and
            ' min.
            Call dbRs02.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            tarGokei = 0
            tarCou = 0

            Dim tarSisuuS() As Single
            ' The array is sized from the keyset RecordCount, which is the number of values the
            ' loop below stores.
            ReDim tarSisuuS(dbRs02.RecordCount - 1)

            While dbRs02.EOF = False
                tarSisuuS(tarCou) = dbRs02.Fields("R_sisuu").Value
                tarGokei = tarGokei + dbRs02.Fields("R_sisuu").Value
                tarCou = tarCou + 1
                dbRs02.MoveNext()
            End While

            If tarCou > 2 Then
                Dim Sisuu_Max As Single
                Dim Sisuu_Min As Single
                ' Max and Min are the LINQ extensions over the array; only one copy of each
                ' extreme is removed, even when values repeat.
                Sisuu_Max = tarSisuuS.Max
                Sisuu_Min = tarSisuuS.Min
                tarGokei = tarGokei - Sisuu_Max - Sisuu_Min
                tarSisuu = tarGokei / (tarCou - 2)
            Else
                ' With one or two values, the plain mean is used; e.g. 0.4 and 0.8 give 0.6.
                tarSisuu = tarGokei / tarCou
            End If

            If tarCou > 0 Then
                ' S_taisyo records every race found, including the two dropped in the trimmed
                ' case.
                dbRs.Fields("S_taisyo").Value = tarCou
                dbRs.Fields("S_sisuu").Value = tarSisuu
                dbRs.Update()
            End If

            dbRs02.Close()

            dbRs.MoveNext()
        End While

        dbRs.Close()
    End Sub

    ''' <summary>
    ''' Another way to combine race values over dbCon02. It first takes AVG(R_sisuu) for the venue,
    ''' date and surface, then averages only the values strictly within 3 of that mean. For example,
    ''' with a mean of 1.0, -2.5 is left out (below -2.0) and 3.9 is kept (below 4.0).
    ''' </summary>
    Private Sub calTsisuu02()

        frm02Kanri.StatusLabel1.Text = "馬場指数作成　3/3 "
        frm02Kanri.Refresh()

        strSQL = "SELECT * FROM T_sisuu"
        strSQL = strSQL & " WHERE S_date >= #" & tarNen & "/1/1#"
        If frm02Kanri.chkReCal.Checked = False Then
            strSQL = strSQL & " AND S_sisuu = 0"
        End If

        Call dbRs.Open(strSQL, dbCon02, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Dim intMax As Integer
        Dim intDtl As Integer
        intMax = dbRs.RecordCount

        While dbRs.EOF = False
            intDtl = intDtl + 1

            frm02Kanri.StatusLabel1.Text = "馬場指数作成　4/4 " & intDtl & "/" & intMax
            If intDtl Mod 100 = 0 Then
                frm02Kanri.Refresh()
            End If

            Dim tarDate As Date
            tarDate = dbRs.Fields("S_date").Value

            strSQL = "SELECT AVG(R_sisuu) FROM T_Rdata"
            strSQL = strSQL & " WHERE R_zyo = '" & SqlText(dbRs.Fields("S_zyo").Value) & "'"
            strSQL = strSQL & " AND R_date = #" & dbRs.Fields("S_date").Value & "#"
            strSQL = strSQL & " AND R_sisuu <> 0"
            strSQL = strSQL & " AND R_siba = " & dbRs.Fields("S_siba").Value & ""

            Call dbRs02.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            Dim tarSisuu As Single

            ' AVG returns one row holding Null when nothing matches, so the DBNull check is what
            ' sets tarSisuu to 0.
            If dbRs02.RecordCount >= 1 And (dbRs02.Fields(0).Value Is System.DBNull.Value) = False Then
                tarSisuu = dbRs02.Fields(0).Value
            Else
                tarSisuu = 0
            End If

            dbRs02.Close()

            strSQL = "SELECT * FROM T_Rdata"
            strSQL = strSQL & " WHERE R_zyo = '" & SqlText(dbRs.Fields("S_zyo").Value) & "'"
            strSQL = strSQL & " AND R_date = #" & dbRs.Fields("S_date").Value & "#"
            strSQL = strSQL & " AND R_sisuu <> 0"
            strSQL = strSQL & " AND R_siba = " & dbRs.Fields("S_siba").Value & ""

            Call dbRs02.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            Dim tarGokei As Single
            Dim tarCou As Long
            tarGokei = 0
            tarCou = 0

            While dbRs02.EOF = False

                If dbRs02.Fields("R_sisuu").Value > (tarSisuu - 3) And dbRs02.Fields("R_sisuu").Value < (tarSisuu + 3) Then
                    tarGokei = tarGokei + dbRs02.Fields("R_sisuu").Value
                    tarCou = tarCou + 1
                End If

                dbRs02.MoveNext()
            End While

            If tarCou > 0 Then
                dbRs.Fields("S_taisyo").Value = tarCou
                dbRs.Fields("S_sisuu").Value = tarGokei / tarCou
            End If

            dbRs02.Close()

            dbRs.MoveNext()
        End While

        dbRs.Close()
    End Sub

    ''' <summary>
    ''' Does the version stamp and first dated copy that calBabaFile also does, without the copy to
    ''' drive C.
    ''' </summary>
    Private Sub ComCreateFile()
        Dim tarFile As String
        tarFile = Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\DB\motofile.mdb"

        strSQL = "SELECT * FROM version "
        Call dbRs02.Open(strSQL, dbCon03, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        dbRs02.Fields("date").Value = Today
        dbRs02.Fields("newDate").Value = Today
        dbRs02.Update()
        dbRs02.Close()

        System.IO.File.Copy(tarFile, Mid(F_myPath, 1, 1) & ":\VB\NarTipsterGOLD\情報ファイル\GOLD情報ファイル" & Format(Now, "yyMMdd") & ".nar", True)
    End Sub

    ''' <summary>
    ''' Copies the T_sisuu rows since the start year from dbCon02 into the output database on
    ''' dbCon03. Each row is matched on date, venue and surface; a matching row is overwritten,
    ''' otherwise a new one is added. It then stamps version.date with the newest S_date in the
    ''' output and copies motofile.mdb to a fixed path.
    ''' </summary>
    Private Sub ComCreateFile02()
        Dim tarFileO As String
        Dim tarFileM As String

        tarFileO = tarDirectori & "\motofile.mdb"
        tarFileM = tarDirectori & "\CalSisuu.mdb"

        strSQL = "SELECT * FROM T_sisuu"
        strSQL = strSQL & " WHERE S_date >= #" & tarNen & "/1/1#"
        Call dbRs02.Open(strSQL, dbCon02, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        Dim intMax As Integer
        Dim intDtl As Integer
        intMax = dbRs02.RecordCount

        While dbRs02.EOF = False
            intDtl = intDtl + 1
            frm02Kanri.StatusLabel1.Text = "ファイル作成 " & intDtl & "/" & intMax
            If intDtl Mod 25 = 0 Then
                frm02Kanri.Refresh()
            End If

            strSQL = "SELECT * FROM T_sisuu "
            strSQL = strSQL & " WHERE S_date = #" & Format(dbRs02.Fields("S_date").Value, "yyyy/MM/dd") & "#"
            strSQL = strSQL & " AND S_zyo = '" & SqlText(dbRs02.Fields("S_zyo").Value) & "'"
            strSQL = strSQL & " AND S_siba = " & dbRs02.Fields("S_siba").Value & ""
            Call dbRs.Open(strSQL, dbCon03, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            ' Whether the row is new or existing, the same assignments below fill it, so this acts
            ' as an upsert.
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
            dbRs02.MoveNext()
            ' dbRs is closed on each pass because the next iteration reopens it with a different
            ' filter.
            dbRs.Close()
        End While
        dbRs02.Close()
        strSQL = "SELECT * FROM T_sisuu ORDER BY S_date DESC;"
        Call dbRs.Open(strSQL, dbCon03, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        strSQL = "SELECT * FROM version "
        Call dbRs02.Open(strSQL, dbCon03, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Dim tarDate As Date
        ' The table is sorted by S_date DESC, so the first row holds the newest date.
        tarDate = dbRs.Fields("S_date").Value
        dbRs02.Fields("date").Value = tarDate
        dbRs02.Update()
        dbRs02.Close()

        dbRs.Close()
        FileCopy(tarFileO, "C:\VB\NarTipsterMax\Tipster_data.dat")
    End Sub

    ''' <summary>
    ''' For each meeting day in T_KaisaiChi between the form's start and end dates, shows a message
    ''' naming the venue and date when it has no T_sisuu row for surface 0, or when that row's
    ''' S_sisuu is 0. Each message box blocks until it is closed.
    ''' </summary>
    Sub subCheckBabaSisuu()
        Dim tarSdate As Date
        ' With Option Strict Off, the text is converted to Date implicitly; text that is not a
        ' date throws here.
        tarSdate = frm02Kanri.TextBox_sDate.Text
        Dim tarEdate As Date
        tarEdate = frm02Kanri.TextBox_Edate.Text

        ' Slot 1 is reopened on motofile.mdb on drive C, so in this routine dbCon01 reads the
        ' output database rather than the race data.
        Call ADO_dbOpen(1, "C:\VB\NarTipsterGOLD\DB\motofile.mdb", "<db-password>")

        strSQL = "SELECT * FROM T_KaisaiChi"
        strSQL = strSQL & " WHERE K_date >= #" & Format(tarSdate, "yyyy/M/d") & "#"
        strSQL = strSQL & " AND K_date <= #" & Format(tarEdate, "yyyy/M/d") & "#"

        Call dbRs.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        While dbRs.EOF = False

            Dim tarDate As Date
            Dim tarZyo As String

            tarDate = dbRs.Fields("K_date").Value
            tarZyo = dbRs.Fields("K_zyo").Value

            frm02Kanri.StatusLabel1.Text = tarZyo & Format(tarDate, "yyyy/M/d")
            frm02Kanri.Refresh()

            strSQL = "SELECT * FROM T_sisuu"
            strSQL = strSQL & " WHERE S_date = #" & Format(tarDate, "yyyy/M/d") & "#"
            strSQL = strSQL & " AND S_zyo = '" & SqlText(tarZyo) & "'"
            ' Only the S_siba = 0 surface is checked.
            strSQL = strSQL & " AND S_siba = 0"

            Call dbRs02.Open(strSQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            If dbRs02.EOF Then
                MsgBox(tarZyo & Format(tarDate, "yyyy/M/d"))
            Else
                If dbRs02.Fields("S_sisuu").Value = 0 Then
                    MsgBox(tarZyo & Format(tarDate, "yyyy/M/d"))
                End If
            End If

            dbRs02.Close()

            dbRs.MoveNext()
        End While

        dbRs.Close()

        dbCon01.Close()

    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, e.g. a'b becomes
    ''' a''b; concatenating with "" turns Nothing into an empty string.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return Replace("" & value, "'", "''")
    End Function

End Module
End Namespace
