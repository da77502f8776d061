' Collects race results for each day between the two dates typed on frm02Kanri and stores them in
' two databases. SeisekiZyunkai lists the R_code values stored for a day, works out each R_zyo
' prefix and its highest race number, builds a request for every race and passes it to
' readWebSeiseki. readWebSeiseki fills the shared strMotoTxt grid through FunWebReadHtml and calls
' 成績data変換, which parses the grid into the shared R_ and U_ variables, calling U毎の読込み for each
' entry row and F_kyakusitu for each entry. WriteDB02 then upserts those values through dbCon01
' and WriteDB04 through dbCon02, so the parse must finish before either write. The counters gyo,
' retu and count are module fields shared by all these routines, so a callee that changes them
' also moves its caller's position.
Option Compare Text

Imports System.Data.OleDb
Imports ADODB

Namespace NarTipsterGOLD
Module Module37

    ' //2018.11.03//
    Dim con As OleDbConnection = New OleDbConnection()
    Dim cmd As OleDbCommand = New OleDbCommand()

    ' //2018.12.23//
    Dim gyo As Integer
    Dim retu As Integer
    Dim count As Integer
    Dim strSQL As String
    ''' <summary>
    ''' Index 0 of both arrays stays empty as the first comparison value; slots 1 to 15 each hold
    ''' one R_zyo prefix with its highest race number, and a slot whose race number is 0 makes the
    ''' download loop skip it.
    ''' </summary>
    Dim tarZyoName(15) As String
    Dim tarRaceNo(15) As Integer


    '//成績取得
    Sub SeisekiZyunkai()


        Dim tarFolder As String
        Dim strYMD As DateTime
        Dim strURL As String

        Dim sDate As DateTime
        Dim eDate As DateTime

        tarFolder = Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterMax"

        ' Both text boxes are converted implicitly to DateTime, so text that does not parse as a
        ' date throws here before any database is opened.
        sDate = frm02Kanri.TextBox_sDate.Text
        eDate = frm02Kanri.TextBox_Edate.Text

        Dim RecNo As Long
        Dim R_recSetJVD1 As ADODB.Recordset
        Dim R_recSet01 As ADODB.Recordset

        Dim zyo As Integer
        Dim rno As Integer
        Dim d As Long

        ' DateDiff counts whole days and the loop runs from 0 to that count, so both end dates are
        ' included; an end date before the start date gives a negative count and no pass runs.
        For RecNo = 0 To DateDiff(DateInterval.Day, sDate, eDate) Step 1
            strYMD = sDate.AddDays(RecNo)
            frm02Kanri.StatusLabel1.Text = Format(strYMD, "yyyy/MM/dd")


            Call ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\Rana.mdb", "")

            strSQL = "SELECT T_Rana.R_code From T_Rana "
            ' Each R_code is two prefix characters, six date digits and two race digits; each
            ' underscore matches exactly one character, so only codes for this day are returned.
            strSQL = strSQL & "WHERE (((T_Rana.R_code) Like '__" & Format(strYMD, "yyMMdd") & "__'));"

            R_recSetJVD1 = New ADODB.Recordset
            R_recSetJVD1.Open(strSQL, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

            ' Cleared for every day, because the grouping below only overwrites the slots it
            ' reaches.
            For zyo = 0 To UBound(tarZyoName)
                tarZyoName(zyo) = ""
                tarRaceNo(zyo) = 0
            Next

            d = 1
            ' Rows must arrive grouped by prefix: a new slot opens whenever the prefix differs
            ' from the last slot used, otherwise that slot's race number is raised to the larger
            ' value. Example: prefixes AA race 01, AA race 12, BB race 05 give slot 1 = AA with 12
            ' and slot 2 = BB with 5.
            Do Until R_recSetJVD1.EOF
                If tarZyoName(d - 1) <> Mid(R_recSetJVD1.Fields("R_code").Value, 1, 2) Then
                    tarZyoName(d) = Mid(R_recSetJVD1.Fields("R_code").Value, 1, 2)
                    If tarRaceNo(d) < CLng(Microsoft.VisualBasic.Right(R_recSetJVD1.Fields("R_code").Value, 2)) Then
                        tarRaceNo(d) = CLng(Microsoft.VisualBasic.Right(R_recSetJVD1.Fields("R_code").Value, 2))
                    End If
                    d = d + 1
                Else
                    If tarRaceNo(d - 1) < CLng(Microsoft.VisualBasic.Right(R_recSetJVD1.Fields("R_code").Value, 2)) Then
                        tarRaceNo(d - 1) = CLng(Microsoft.VisualBasic.Right(R_recSetJVD1.Fields("R_code").Value, 2))
                    End If
                End If
                R_recSetJVD1.MoveNext()
            Loop
            R_recSetJVD1.Close()

            dbCon01.Close()


            ' Connection 1 is reopened on another file for the tables WriteDB02 writes, while
            ' connection 2 holds the store written by WriteDB04 and the Version row updated below.
            Call ADO_dbOpen(1, Mid(F_myPath(), 1, 1) & ":\VB\NarTipsterGOLD\DB\NAR_data.dat", "YOUR_DB_PASSWORD")
            Call ADO_dbOpen(2, F_appPath() & "\RaceResult.dat", "YOUR_DB_PASSWORD")

            For zyo = 1 To UBound(tarZyoName)
                ' Races are requested from 1 up to the highest number seen, so a race number
                ' absent from the list is still requested.
                For rno = 1 To tarRaceNo(zyo)
                    strURL = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/"
                    ' The date is sent as year, month and day joined by %2f, the URL-encoded
                    ' slash, and the prefix is turned into the request's code by
                    ' F_Convert_zyocode.
                    strURL = strURL & "RaceMarkTable?k_raceDate=" & Format(strYMD, "yyyy")
                    strURL = strURL & "%2f" & Format(strYMD, "MM")
                    strURL = strURL & "%2f" & Format(strYMD, "dd")
                    strURL = strURL & "&k_raceNo=" & rno
                    strURL = strURL & "&k_babaCode=" & F_Convert_zyocode(tarZyoName(zyo))

                    frm02Kanri.StatusLabel1.Text = Format(strYMD, "yyyy/MM/dd") & tarZyoName(zyo) & rno & "R読込み中"
                    ' Refresh repaints the form so the status text appears while the blocking
                    ' download runs.
                    Call frm02Kanri.Refresh()
                    ' A page that fails to load, lacks the expected marker or fails to parse is
                    ' skipped without writing; both writes read the values the parse just left in
                    ' the shared variables.
                    If readWebSeiseki(strURL) Then
                        Call WriteDB02()
                        Call WriteDB04()
                    End If
                Next
            Next

            dbCon01.Close()


            ' The first row of Version on connection 2 gets yesterday's date after every day
            ' processed, whatever day was fetched.
            R_recSet01 = New ADODB.Recordset
            strSQL = "SELECT * FROM Version"

            R_recSet01.Open(strSQL, dbCon02, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            R_recSet01.Fields("date").Value = Today.AddDays(-1)
            R_recSet01.Update()
            dbCon02.Close()
        Next
        frm02Kanri.StatusLabel1.Text = "成績読込完了"

    End Sub

    '//成績取得 00.01.15
    Sub SeisekiZyunkaiNew()
        ' Runs the download and parse for one fixed request and writes nothing to either database.
        Dim strURL As String
        strURL = "http://www2.keiba.go.jp/KeibaWeb/TodayRaceInfo/RaceMarkTable?k_raceDate=2018%2f05%2f31&k_raceNo=2&k_babaCode=18"

        Call readWebSeiseki(strURL)
        frm02Kanri.StatusLabel1.Text = "成績読込完了"

    End Sub

    '//速報結果読込み
    Public Function readWebSeiseki(ByVal tarURL As String) As Boolean

        '//Ｇyoの初期化
        For gyo = 0 To 300
            ' All 301 by 61 cells are blanked so text from the previous page cannot satisfy the
            ' marker checks below.
            For retu = 0 To 60
                strMotoTxt(gyo, retu) = ""
            Next
        Next

        '//url読込
        If FunWebReadHtml(tarURL, 2) = False Then
            ' A failed download returns False without touching the previous parse results.
            readWebSeiseki = False
            Exit Function
        End If

        ' Cell (3, 2) must start with the two characters 当日; any other page returns False without
        ' a message.
        If Mid(strMotoTxt(3, 2), 1, 2) <> "当日" Then
            readWebSeiseki = False
        Else

            '//変数の初期化
            Call setRedim(16, 0)
            ' Totals and placing arrays are zeroed first because the parse only assigns a payout
            ' when its label and amount are found.
            R_tansyo = 0
            R_umahuku = 0
            R_umatan = 0
            R_3huku = 0
            R_3tan = 0
            R_class = ""
            R_class02 = ""
            For gyo = 0 To 3
                R_cyaku(gyo) = 0
                R_hukusyo(gyo) = 0
                R_wide(gyo) = 0
            Next

            ' On a parse failure a message box is shown, which halts a batch run until it is
            ' dismissed.
            If 成績data変換() = False Then
                MsgBox("err")
                readWebSeiseki = False
                Exit Function
            End If

            readWebSeiseki = True
        End If

    End Function

    '2012.7.13
    Private Sub WriteDB02()

        ' Writes one row per race into T_Rdata and one row per named entry into T_Useiseki through
        ' dbCon01, inserting when no row matches and overwriting otherwise, so processing the same
        ' race twice updates rather than duplicates.
        Dim recSet02_JVRA As New ADODB.Recordset
        Dim tarNinki As Long
        ' Single quotes in the key are doubled so the value stays inside its SQL string literal.
        strSQL = "SELECT * FROM T_Rdata WHERE R_code = '" & Replace(R_code, "'", "''") & "'"
        recSet02_JVRA.Open(strSQL, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
        ' A new row is saved with only R_code first; the assignments below then edit that current
        ' row and are saved by the later Update calls.
        If recSet02_JVRA.RecordCount = 0 Then
            recSet02_JVRA.AddNew("R_code", R_code)
            recSet02_JVRA.Update()
        End If

        recSet02_JVRA.Fields("R_code").Value = R_code
        recSet02_JVRA.Fields("R_zyo").Value = R_zyo
        recSet02_JVRA.Fields("R_date").Value = R_date
        recSet02_JVRA.Fields("R_no").Value = R_no
        recSet02_JVRA.Fields("R_baba").Value = R_baba
        recSet02_JVRA.Fields("R_kyori").Value = R_kyori
        ' The name is cut to 100 characters before writing, and the shared R_name itself is
        ' shortened too.
        If Len(R_name) > 100 Then
            R_name = Left(R_name, 100)
        End If
        recSet02_JVRA.Fields("R_name").Value = R_name
        recSet02_JVRA.Fields("R_class").Value = R_class
        recSet02_JVRA.Fields("R_tousuu").Value = R_tousuu
        recSet02_JVRA.Fields("R_time").Value = R_time
        recSet02_JVRA.Fields("R_syurui").Value = R_syurui
        recSet02_JVRA.Fields("R_zyo02").Value = R_zyo02
        recSet02_JVRA.Fields("R_siba").Value = R_siba
        recSet02_JVRA.Fields("R_tansyo").Value = R_tansyo
        recSet02_JVRA.Fields("R_umahuku").Value = R_umahuku
        recSet02_JVRA.Fields("R_umatan").Value = R_umatan
        recSet02_JVRA.Fields("R_3huku").Value = R_3huku
        recSet02_JVRA.Fields("R_3tan").Value = R_3tan
        For gyo = 1 To 3
            recSet02_JVRA.Fields("R_cyaku" & CStr(gyo)).Value = R_cyaku(gyo)
            recSet02_JVRA.Fields("R_hukusyo" & CStr(gyo)).Value = R_hukusyo(gyo)
            recSet02_JVRA.Fields("R_wide" & CStr(gyo)).Value = R_wide(gyo)
        Next

        ' For each rank from 1 to R_tousuu, field R_ninki<rank> receives the number of the entry
        ' whose U_ninki equals that rank; e.g. entry 7 with U_ninki 1 sets R_ninki1 to 7. Entries
        ' with U_ninki 0 are never written.
        For tarNinki = 1 To R_tousuu
            For gyo = 1 To 16
                If U_ninki(gyo, 0) = tarNinki And U_ninki(gyo, 0) > 0 Then
                    recSet02_JVRA.Fields("R_ninki" & CStr(tarNinki)).Value = gyo
                    recSet02_JVRA.Update()
                End If
            Next
        Next

        ' R_flag is set last, so the row is marked only after all race and ranking fields were
        ' assigned.
        recSet02_JVRA.Fields("R_flag").Value = "Seiseki"
        recSet02_JVRA.Update()
        recSet02_JVRA.Close()


        ' The same Recordset object is reused for every entry; it is closed after each Update so
        ' it can be opened again with the next query.
        For gyo = 1 To 16
            If U_name(gyo) <> "" Then

                ' Entries are matched by race and name rather than by number, so an entry whose
                ' name text changes gets a new row.
                strSQL = "SELECT * FROM T_Useiseki WHERE R_code = '" & Replace(R_code, "'", "''") & "' AND U_name = '" & Replace(U_name(gyo), "'", "''") & "'"
                recSet02_JVRA.Open(strSQL, dbCon01, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                If recSet02_JVRA.RecordCount = 0 Then
                    recSet02_JVRA.AddNew()
                End If

                recSet02_JVRA.Fields("R_code").Value = R_code
                recSet02_JVRA.Fields("R_zyo").Value = R_zyo
                recSet02_JVRA.Fields("R_date").Value = R_date
                ' U_no is stored from the loop index, so the slot in the U_ arrays is the entry
                ' number.
                recSet02_JVRA.Fields("U_no").Value = gyo
                recSet02_JVRA.Fields("U_waku").Value = U_waku(gyo, 0)
                recSet02_JVRA.Fields("U_name").Value = U_name(gyo)
                recSet02_JVRA.Fields("U_cyaku").Value = U_cyaku(gyo, 0)
                recSet02_JVRA.Fields("U_time").Value = U_time(gyo, 0)
                recSet02_JVRA.Fields("U_taizyu").Value = U_taizyu(gyo, 0)
                recSet02_JVRA.Fields("U_cyakusa").Value = U_cyakusa(gyo, 0)
                recSet02_JVRA.Fields("U_kisyu").Value = U_kisyu(gyo, 0)
                recSet02_JVRA.Fields("U_hutan").Value = U_hutan(gyo, 0)
                recSet02_JVRA.Fields("U_tuka01").Value = U_tuka(gyo, 1, 0)
                recSet02_JVRA.Fields("U_tuka02").Value = U_tuka(gyo, 2, 0)
                recSet02_JVRA.Fields("U_tuka03").Value = U_tuka(gyo, 3, 0)
                recSet02_JVRA.Fields("U_tuka04").Value = U_tuka(gyo, 4, 0)
                recSet02_JVRA.Fields("U_cyoukyou").Value = U_cyoukyou(gyo, 0)
                recSet02_JVRA.Fields("U_syozoku").Value = U_syozoku(gyo, 0)
                recSet02_JVRA.Fields("U_ninki").Value = U_ninki(gyo, 0)
                recSet02_JVRA.Fields("U_3f").Value = U_3f(gyo, 0)
                recSet02_JVRA.Fields("U_kyakusitu").Value = U_kyakusitu(gyo, 0)
                recSet02_JVRA.Fields("U_sisuu").Value = U_sisuu(gyo, 0)
                recSet02_JVRA.Fields("U_sisuu3f").Value = U_sisuu3f(gyo, 0)
                recSet02_JVRA.Update()

                recSet02_JVRA.Close()
            End If
        Next

        On Error GoTo 0
    End Sub

    '2012.7.13
    Private Sub WriteDB04()

        ' Repeats the per-entry upsert of WriteDB02 against dbCon02, with the same key of R_code
        ' and U_name and the same field values, but writes no race-level row.
        Dim recSet02_JVRA As New ADODB.Recordset

        For gyo = 1 To 16
            If U_name(gyo) <> "" Then

                strSQL = "SELECT * FROM T_Useiseki WHERE R_code = '" & Replace(R_code, "'", "''") & "' AND U_name = '" & Replace(U_name(gyo), "'", "''") & "'"
                recSet02_JVRA.Open(strSQL, dbCon02, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                If recSet02_JVRA.RecordCount = 0 Then
                    recSet02_JVRA.AddNew()
                End If

                recSet02_JVRA.Fields("R_code").Value = R_code
                recSet02_JVRA.Fields("R_date").Value = R_date
                recSet02_JVRA.Fields("R_zyo").Value = R_zyo
                recSet02_JVRA.Fields("U_no").Value = gyo
                recSet02_JVRA.Fields("U_waku").Value = U_waku(gyo, 0)
                recSet02_JVRA.Fields("U_name").Value = U_name(gyo)
                recSet02_JVRA.Fields("U_cyaku").Value = U_cyaku(gyo, 0)
                recSet02_JVRA.Fields("U_time").Value = U_time(gyo, 0)
                recSet02_JVRA.Fields("U_taizyu").Value = U_taizyu(gyo, 0)
                recSet02_JVRA.Fields("U_cyakusa").Value = U_cyakusa(gyo, 0)
                recSet02_JVRA.Fields("U_kisyu").Value = U_kisyu(gyo, 0)
                recSet02_JVRA.Fields("U_hutan").Value = U_hutan(gyo, 0)
                recSet02_JVRA.Fields("U_tuka01").Value = U_tuka(gyo, 1, 0)
                recSet02_JVRA.Fields("U_tuka02").Value = U_tuka(gyo, 2, 0)
                recSet02_JVRA.Fields("U_tuka03").Value = U_tuka(gyo, 3, 0)
                recSet02_JVRA.Fields("U_tuka04").Value = U_tuka(gyo, 4, 0)
                recSet02_JVRA.Fields("U_cyoukyou").Value = U_cyoukyou(gyo, 0)
                recSet02_JVRA.Fields("U_syozoku").Value = U_syozoku(gyo, 0)
                recSet02_JVRA.Fields("U_ninki").Value = U_ninki(gyo, 0)
                recSet02_JVRA.Fields("U_3f").Value = U_3f(gyo, 0)
                recSet02_JVRA.Fields("U_kyakusitu").Value = U_kyakusitu(gyo, 0)
                recSet02_JVRA.Fields("U_sisuu").Value = U_sisuu(gyo, 0)
                recSet02_JVRA.Fields("U_sisuu3f").Value = U_sisuu3f(gyo, 0)
                recSet02_JVRA.Update()

                recSet02_JVRA.Close()
            End If
        Next

        On Error GoTo 0
    End Sub

    ' 1.2012.7.16
    Private Function 成績data変換() As Boolean

        ' Turns the strMotoTxt grid into the shared R_ and U_ values, using fixed row windows and
        ' marker text to find each section. It returns True only after the payout row is found;
        ' without it the function ends with no assignment and returns False, though race and entry
        ' values have already been set.
        Dim strWork01, strWork02, strWork03 As String
        Dim I, J As Integer
        Dim P1 As Integer

        Dim tarData(16) As Long

        '// 00.03.12
        ' *** Ｒ情報の取得 ***
        For gyo = 0 To 10
            ' Only rows 0 to 10 of column 1 are searched for the line starting with レース映像; if none
            ' matches, gyo ends at 11 and the function returns False.
            If Mid(strMotoTxt(gyo, 1), 1, 5) = "レース映像" Then
                strWork01 = strMotoTxt(gyo, 1)
                strWork01 = F_KillBlank(strWork01)
                Exit For
            End If
        Next

        '//ない場合
        If gyo > 10 Then
            成績data変換 = False
            Exit Function
        End If

        ' The date is rebuilt as year/month/day text: four characters before 年, then the text
        ' between 年 and 月 and between 月 and 日, so month and day keep whatever digit count the page
        ' uses.
        I = InStr(1, strWork01, "年", 1)
        strWork02 = Mid(strWork01, I - 4, 4)
        I = InStr(1, strWork01, "年", 1)
        J = InStr(1, strWork01, "月", 1)

        strWork02 = strWork02 & "/" & Mid(strWork01, I + 1, J - I - 1)
        I = InStr(1, strWork01, "月", 1)
        J = InStr(1, strWork01, "日", 1)
        strWork02 = strWork02 & "/" & Mid(strWork01, I + 1, J - I - 1)
        strWork02 = F_KillBlank(strWork02)
        R_date = strWork02

        ' R_zyo is the first two characters between the full-width closing bracket and 第, after
        ' blanks are removed.
        I = InStr(1, strWork01, "）", 1)
        J = InStr(1, strWork01, "第", 1)
        strWork02 = Mid(strWork01, I + 1, J - I - 1)

        strWork02 = F_KillBlank(strWork02)
        R_zyo = Mid(strWork02, 1, 2)

        ' The race number lies between 第 and 競 and is converted with CInt, so non-numeric text
        ' there throws.
        I = InStr(1, strWork01, "第", 1)
        J = InStr(1, strWork01, "競", 1)
        strWork02 = Mid(strWork01, I + 1, J - I - 1)

        strWork02 = F_KillBlank(strWork02)
        R_no = CInt(strWork02)

        ' Only the single character after 走 is checked: ダ gives R_siba 0 and any other character
        ' gives 1.
        I = InStr(1, strWork01, "走", 1)
        J = InStr(1, strWork01, "競", 1)
        strWork02 = Mid(strWork01, I + 1, 1)


        strWork02 = F_KillBlank(strWork02)

        If strWork02 = "ダ" Then
            R_siba = 0
        Else
            R_siba = 1
        End If

        ' The four characters before the full-width ｍ hold the distance; when the first is not a
        ' digit the distance has three digits, e.g. ダ900 yields 900 while 1400 yields 1400.
        I = InStr(1, strWork01, "ｍ", 1)

        strWork02 = Mid(strWork01, I - 4, 4)


        strWork02 = F_KillBlank(strWork02)

        If IsNumeric(Mid(strWork02, 1, 1)) Then
            R_kyori = CInt(strWork02)
        Else
            R_kyori = CInt(Mid(strWork02, 2, 3))
        End If

        ' 馬場： is three characters long, so I + 3 is the single condition character passed to
        ' F_Convert_baba.
        I = InStr(1, strWork01, "馬場：", 1)
        strWork02 = Mid(strWork01, I + 3, 1)


        strWork02 = F_KillBlank(strWork02)

        R_baba = F_Convert_baba(strWork02)

        ' R_code joins the two-character R_zyo, the date as yyMMdd and the race number padded to
        ' two digits, the same layout the Like pattern in SeisekiZyunkai matches; race 7 becomes
        ' 07.
        R_code = R_zyo & Format(R_date, "yyMMdd") & _
                      Format(R_no, "00")


        '// R名を求める
        strWork01 = strMotoTxt(gyo + 1, 1)
        strWork01 = F_KillBlank(strWork01)

        I = InStr(1, strWork01, "（サラ", 1)
        If I > 0 Then
            R_syurui = 1
        Else
            I = InStr(1, strWork01, "（アラ", 1)
            If I > 0 Then
                R_syurui = 2
            Else

                I = InStr(1, strWork01, "（混合", 1)
                If I > 0 Then
                    R_syurui = 1
                Else
                    I = 10
                End If
            End If
        End If
        R_name = Mid(strWork01, 1, I - 1)


        ' The full-width letters Ａ to Ｆ are tried in that order, and the first one found in R_name
        ' starts the class text, whose length depends on R_zyo; in the default branch a name
        ' containing Ｃ2 gives R_class Ｃ2.
        For count = 0 To 5
            Select Case count
                Case 0
                    strWork03 = "Ａ"
                Case 1
                    strWork03 = "Ｂ"
                Case 2
                    strWork03 = "Ｃ"
                Case 3
                    strWork03 = "Ｄ"
                Case 4
                    strWork03 = "Ｅ"
                Case 5
                    strWork03 = "Ｆ"
            End Select
            I = InStr(1, R_name, strWork03, 1)
            If I > 0 Then
                Select Case R_zyo
                    ' Here the class takes four characters when the fourth from the letter is 抜 or
                    ' 混, otherwise two.
                    Case "高知"
                        If Mid(R_name, I + 3, 1) = "抜" Or Mid(R_name, I + 3, 1) = "混" Then
                            R_class = Mid(R_name, I, 4)
                        Else
                            R_class = Mid(R_name, I, 2)
                        End If
                        Exit For

                    ' A digit two places after the letter extends the class to three characters.
                    Case "名古", "笠松"
                        If IsNumeric(Mid(R_name, I + 2, 1)) = True Then
                            R_class = Mid(R_name, I, 3)
                        Else
                            R_class = Mid(R_name, I, 2)
                        End If
                        Exit For

                    ' Checks for a digit three places after the letter first, then two, giving
                    ' four, three or two characters; when R_syurui is not 1 the text gets the アラ
                    ' prefix.
                    Case "福山"
                        If IsNumeric(Mid(R_name, I + 3, 1)) = True Then
                            If R_syurui = 1 Then
                                R_class = Mid(R_name, I, 4)
                            Else
                                R_class = "アラ" & Mid(R_name, I, 4)
                            End If
                        ElseIf IsNumeric(Mid(R_name, I + 2, 1)) = True Then
                            If R_syurui = 1 Then
                                R_class = Mid(R_name, I, 3)
                            Else
                                R_class = "アラ" & Mid(R_name, I, 3)
                            End If
                        Else
                            If R_syurui = 1 Then
                                R_class = Mid(R_name, I, 2)
                            Else
                                R_class = "アラ" & Mid(R_name, I, 2)
                            End If
                        End If
                        Exit For
                    ' Adds ３歳 or ２歳 in front when R_name contains them. This branch has no Exit
                    ' For, so the search continues through the later letters and a later match
                    ' replaces R_class.
                    Case "盛岡", "水沢"
                        R_class = Mid(R_name, I, 2)
                        If InStr(1, R_name, "３歳", 1) > 0 Then
                            R_class = "３歳" & R_class
                        End If
                        If InStr(1, R_name, "２歳", 1) > 0 Then
                            R_class = "２歳" & R_class
                        End If
                    ' When a dash － follows the letter, the dash is dropped and one or two
                    ' characters after it are kept; e.g. Ａ－12 gives Ａ12.
                    Case "荒尾"
                        If Mid(R_name, I + 1, 1) = "－" Then
                            If IsNumeric(Mid(R_name, I + 3, 1)) = True Then
                                R_class = Mid(R_name, I, 1) & Mid(R_name, I + 2, 2)
                            Else
                                R_class = Mid(R_name, I, 1) & Mid(R_name, I + 2, 1)
                            End If
                        Else
                            R_class = Mid(R_name, I, 2)
                        End If
                        Exit For
                    Case Else
                        R_class = Mid(R_name, I, 2)
                        Exit For

                End Select
            End If
        Next

        ' *** U名を求める
        For gyo = 5 To 20
            ' The header row is the first of rows 5 to 20 whose column 1 starts with 着; gyo is
            ' left on it and the entry rows are read below it.
            strWork01 = strMotoTxt(gyo, 1)

            If Mid(strWork01, 1, 1) = "着" Then
                Exit For
            End If
        Next

        ' Up to 16 entry rows follow, stopping at the first blank column 3; U毎の読込み reads row gyo +
        ' count from the shared counters.
        For count = 1 To 16
            If strMotoTxt(gyo + count, 3) = "" Then
                Exit For
            End If

            Call U毎の読込み()

        Next

        ' *** 成績を読み込む
        For gyo = 10 To 60
            ' The corner-order text is the first of rows 10 to 59 in column 1 starting with コーナー通;
            ' all four corners are read from it in turn.
            If Mid(strMotoTxt(gyo, 1), 1, 5) = "コーナー通" Then
                strWork01 = strMotoTxt(gyo, 1)
                Exit For
            End If
        Next

        If gyo < 60 Then
            ' //コーナー通過順位を調査
            Dim cntSp, cntSp02 As Integer
            Dim tmpData01(2) As String
            cntSp = 1
            cntSp02 = 1

            ' cntSp02 carries the end of the previous corner's segment, so each pass searches
            ' after the text already consumed.
            For count = 1 To 4

                For gyo = 0 To 16
                    tarData(gyo) = 0
                Next

                ' A segment starts at the first digit followed by a digit or one of ( ) , = - . ;
                ' a lone digit followed by other text is passed over.
                For cntSp = cntSp02 To Len(strWork01)

                    If IsNumeric(Mid(strWork01, cntSp, 1)) Then

                        tmpData01(0) = Mid(strWork01, cntSp + 1, 1)
                        If tmpData01(0) = "(" Then
                            Exit For
                        ElseIf tmpData01(0) = ")" Then
                            Exit For
                        ElseIf tmpData01(0) = "," Then
                            Exit For
                        ElseIf tmpData01(0) = "=" Then
                            Exit For
                        ElseIf tmpData01(0) = "-" Then
                            Exit For
                        ElseIf tmpData01(0) = "." Then
                            Exit For
                        ElseIf tmpData01(0) = "1" Then
                            Exit For
                        ElseIf tmpData01(0) = "2" Then
                            Exit For
                        ElseIf tmpData01(0) = "3" Then
                            Exit For
                        ElseIf tmpData01(0) = "4" Then
                            Exit For
                        ElseIf tmpData01(0) = "5" Then
                            Exit For
                        ElseIf tmpData01(0) = "6" Then
                            Exit For
                        ElseIf tmpData01(0) = "7" Then
                            Exit For
                        ElseIf tmpData01(0) = "8" Then
                            Exit For
                        ElseIf tmpData01(0) = "9" Then
                            Exit For
                        ElseIf tmpData01(0) = "0" Then
                            Exit For
                        End If

                    End If

                Next

                ' If no start was found cntSp has passed the end of the text and this corner is
                ' left empty.
                If cntSp < Len(strWork01) Then

                    ' Extends the segment while the next character is a digit or one of the same
                    ' separators; a space or any other text ends it.
                    For cntSp02 = cntSp To Len(strWork01)

                        tmpData01(1) = Mid(strWork01, cntSp02 + 1, 1)

                        If tmpData01(1) = "(" Then
                        ElseIf tmpData01(1) = ")" Then
                        ElseIf tmpData01(1) = "," Then
                        ElseIf tmpData01(1) = "=" Then
                        ElseIf tmpData01(1) = "-" Then
                        ElseIf tmpData01(1) = "." Then
                        ElseIf tmpData01(1) = "1" Then
                        ElseIf tmpData01(1) = "2" Then
                        ElseIf tmpData01(1) = "3" Then
                        ElseIf tmpData01(1) = "4" Then
                        ElseIf tmpData01(1) = "5" Then
                        ElseIf tmpData01(1) = "6" Then
                        ElseIf tmpData01(1) = "7" Then
                        ElseIf tmpData01(1) = "8" Then
                        ElseIf tmpData01(1) = "9" Then
                        ElseIf tmpData01(1) = "0" Then
                        Else
                            Exit For
                        End If

                    Next
                    If cntSp02 > Len(strWork01) Then
                        cntSp02 = Len(strWork01)
                    End If
                    strWork02 = Mid(strWork01, cntSp, cntSp02 - cntSp + 1)
                    Dim strTmp, strTmp02 As String
                    Dim c02 As Integer
                    c02 = 0
                    strTmp = ""

                    ' Splits the segment into numbers: digits collect in strTmp, and each
                    ' separator, now including a space, stores the pending number in tarData(c02).
                    ' c02 rises when a new number starts, so positions begin at 1; e.g. 3,5-(1,7)
                    ' gives tarData 1 to 4 as 3, 5, 1, 7.
                    For retu = 0 To 50

                        strTmp02 = Mid(strWork02, retu + 1, 1)

                        If strTmp02 = "(" Then

                        ElseIf strTmp02 = ")" Then

                        ElseIf strTmp02 = "," Then

                        ElseIf strTmp02 = "=" Then

                        ElseIf strTmp02 = " " Then

                        ElseIf strTmp02 = "-" Then

                        ElseIf strTmp02 = "." Then

                        Else
                            ' An empty character means the segment has ended, so any pending
                            ' number is stored before leaving.
                            If strTmp02 = "" Then
                                If strTmp = "" Then

                                Else
                                    tarData(c02) = CInt(strTmp)

                                End If
                                Exit For
                            End If

                            If strTmp = "" Then
                                c02 = c02 + 1
                            End If
                            strTmp = strTmp & Mid(strWork02, retu + 1, 1)
                            Continue For
                        End If

                        If strTmp <> "" Then
                            tarData(c02) = CInt(strTmp)
                        End If

                        strTmp = ""

                    Next

                    ' Inverts the list: U_tuka(entry, corner, 0) becomes the position where that
                    ' entry number appears, so in the example entry 1 gets 3. Entries in brackets
                    ' or joined by = still get consecutive positions, and unlisted entries keep
                    ' their previous value.
                    For U_no = 1 To 16
                        For retu = 1 To 16
                            If tarData(retu) = U_no Then
                                U_tuka(U_no, count, 0) = retu
                                Exit For
                            End If
                        Next
                    Next
                End If

            Next

        End If

        ' R_tousuu counts slots 1 to 16 holding a name, and the loops below stop at R_tousuu, so
        ' they reach every entry only when numbers run from 1 without gaps.
        R_tousuu = 0

        For U_no = 1 To 16
            If U_name(U_no) <> "" Then
                R_tousuu = R_tousuu + 1
            End If
        Next

        count = 0
        Dim tmpSa As Single
        Dim tmpCnt As Long
        tmpSa = 1.5
        R_time = 0
        ' CLng rounds halves to even, so 7 entries give 4 and 9 also give 4; tmpCnt is then
        ' replaced by the number of the entry finishing in that place, and stays the place value
        ' if none does.
        tmpCnt = CLng(R_tousuu / 2)
        For U_no = 1 To R_tousuu
            If U_cyaku(U_no, 0) = tmpCnt Then
                tmpCnt = U_no
                Exit For
            End If
        Next

        ' R_time is the mean of the non-zero U_time values within 1.5 of that middle entry's time;
        ' e.g. with middle time 90.0, the times 89.0, 90.0 and 91.2 average to about 90.07 and
        ' 95.0 is left out. If none qualifies R_time stays 0.
        For U_no = 1 To R_tousuu
            If U_time(U_no, 0) < U_time(CInt(tmpCnt), 0) - tmpSa Or U_time(U_no, 0) > U_time(CInt(tmpCnt), 0) + tmpSa Or U_time(U_no, 0) = 0 Then

            Else
                R_time = R_time + U_time(U_no, 0)
                count = count + 1
            End If
        Next
        If count > 0 Then
            R_time = R_time / count
        End If

        ' R_cyaku(1) to R_cyaku(3) receive the entry numbers of the first three places; when two
        ' entries share a place the higher-numbered one is kept.
        For count = 1 To 16

            Select Case U_cyaku(count, 0)
                Case 1

                    R_cyaku(1) = count
                Case 2

                    R_cyaku(2) = count
                Case 3

                    R_cyaku(3) = count
            End Select
        Next

        ' *** 払戻を求める
        For gyo = 5 To 80
            ' The payout block starts at the first of rows 5 to 79 in column 1 beginning with 払戻;
            ' labels are in the next row and amounts two rows below.
            strWork01 = strMotoTxt(gyo, 1)

            If Mid(strWork01, 1, 2) = "払戻" Then
                Exit For
            End If
        Next

        ' *** 単勝
        If gyo <= 79 Then

            Dim hubet As Long = 0

            ' Each label is sought in columns 1 to 29 of the label row, and its amount sits in
            ' column label × 3 − 3 of the amount row; a label in column 2 reads column 3. A label
            ' not found there leaves the value at 0.
            For retu = 1 To 30
                strWork02 = strMotoTxt(gyo + 1, retu)
                If Mid(strWork02, 1, 2) = "単勝" Then
                    Exit For
                End If
            Next
            If retu < 30 Then
                strWork02 = strMotoTxt(gyo + 3, retu * 3 - 3)

                ' The amount is the text before the first 円, converted with CLng.
                I = InStr(1, strWork02, "円", 1)
                If I > 0 Then
                    R_tansyo = CLng(Mid(strWork02, 1, I - 1))
                End If
                hubet += 1
            End If


            For retu = 1 To 30
                strWork02 = strMotoTxt(gyo + 1, retu)
                If Mid(strWork02, 1, 2) = "複勝" Then
                    Exit For
                End If
            Next
            If retu < 30 Then
                strWork02 = strMotoTxt(gyo + 3, retu * 3 - 3)

                ' Reads up to three amounts, each ending at the next 円 and starting just after the
                ' previous one; e.g. 120円 340円 210円 gives 120, 340 and 210. Any 無 in the cell
                ' leaves all three at 0.
                J = 0
                For count = 1 To 3

                    If InStr(1, strWork02, "無", 1) > 0 Then
                        Exit For
                    End If
                    P1 = J + 1
                    J = InStr(P1, strWork02, "円", 1)
                    If J > 0 Then
                        R_hukusyo(count) = CLng(F_KillBlank(Mid(strWork02, P1, J - P1)))
                    Else
                        Exit For
                    End If

                Next
                hubet += 1
            End If


            ' *** 馬連
            For retu = 1 To 30
                strWork02 = strMotoTxt(gyo + 1, retu)
                If Mid(strWork02, 1, 3) = "馬連複" Then
                    Exit For
                End If
            Next
            If retu < 30 Then
                strWork02 = strMotoTxt(gyo + 3, retu * 3 - 3)

                I = InStr(1, strWork02, "円", 1)
                If I > 0 Then

                    R_umahuku = CLng(Mid(strWork02, 1, I - 1))
                End If
                hubet += 1

            End If

            For retu = 1 To 30
                strWork02 = strMotoTxt(gyo + 1, retu)
                If Mid(strWork02, 1, 3) = "馬連単" Then
                    Exit For
                End If
            Next
            If retu < 30 Then
                strWork02 = strMotoTxt(gyo + 3, retu * 3 - 3)

                I = InStr(1, strWork02, "円", 1)
                If I > 0 Then

                    R_umatan = CLng(Mid(strWork02, 1, I - 1))
                End If
                hubet += 1
            End If

            For retu = 1 To 30
                strWork02 = strMotoTxt(gyo + 1, retu)
                If Mid(strWork02, 1, 3) = "ワイド" Then
                    Exit For
                End If
            Next
            If retu < 30 Then
                strWork02 = strMotoTxt(gyo + 3, retu * 3 - 3)
                ' Same walk as for 複勝, but it stops at the first piece that is not numeric once
                ' blanks are removed, keeping only the amounts read before it.
                J = 0
                For count = 1 To 3
                    P1 = J + 1
                    J = InStr(P1, strWork02, "円", 1)
                    If J > 0 Then
                        If IsNumeric(F_KillBlank(Mid(strWork02, P1, J - P1))) = True Then
                            R_wide(count) = CLng(F_KillBlank(Mid(strWork02, P1, J - P1)))
                        Else
                            Exit For
                        End If
                    Else
                        Exit For
                    End If

                Next
                hubet += 1
            End If
            For retu = 1 To 30
                strWork02 = strMotoTxt(gyo + 1, retu)
                If Mid(strWork02, 1, 3) = "三連複" Then
                    Exit For
                End If
            Next
            If retu < 30 Then
                strWork02 = strMotoTxt(gyo + 3, retu * 3 - 3)
                I = InStr(1, strWork02, "円", 1)
                If I > 0 Then

                    R_3huku = CLng(Mid(strWork02, 1, I - 1))
                End If
                hubet += 1
            End If

            For retu = 1 To 30
                strWork02 = strMotoTxt(gyo + 1, retu)
                If Mid(strWork02, 1, 3) = "三連単" Then
                    Exit For
                End If
            Next
            If retu < 30 Then
                strWork02 = strMotoTxt(gyo + 3, retu * 3 - 3)
                I = InStr(1, strWork02, "円", 1)
                If I > 0 Then

                    R_3tan = CLng(Mid(strWork02, 1, I - 1))
                End If
                hubet += 1
            End If


            Dim c1 As Single
            Dim c2 As Single

            ' c1 and c2 become the times of the entries placed 1 and 2.
            For gyo = 1 To 16
                If U_cyaku(gyo, 0) = 1 Then
                    c1 = U_time(gyo, 0)
                End If
                If U_cyaku(gyo, 0) = 2 Then
                    c2 = U_time(gyo, 0)
                End If
            Next

            ' The winner's U_cyakusa is c1 − c2, zero or negative, and every other placed entry
            ' gets its own time minus c1; e.g. c1 90.0 and c2 90.3 give −0.3 to the winner and 0.3
            ' to the runner-up. Entries with place 0 are left unchanged.
            For gyo = 1 To 16
                Select Case U_cyaku(gyo, 0)
                    Case 1
                        U_cyakusa(gyo, 0) = c1 - c2
                    Case Is >= 2
                        U_cyakusa(gyo, 0) = U_time(gyo, 0) - c1
                End Select
            Next

            ' F_kyakusitu needs the U_tuka positions and R_tousuu computed above, so it runs after
            ' both.
            For U_no = 1 To R_tousuu
                Call F_kyakusitu(U_no, 0)
            Next
            For U_no = 1 To R_tousuu
                U_zyo(U_no, 0) = R_zyo
                U_date(U_no, 0) = R_date
                U_kyori(U_no, 0) = R_kyori
            Next

            成績data変換 = True

        End If


    End Function

    '// 00.03.15
    Private Sub U毎の読込み()

        ' The error handler is installed only while booKanri is False; otherwise an error goes to
        ' the caller.
        If booKanri = False AndAlso booKanri = False Then
            On Error GoTo U毎の読込みER
        End If

        ' Column 3 gives the entry number and is converted implicitly, so it must be 1 to 16 to
        ' index the U_ arrays; columns 1, 7, 10, 14 and 15 are copied only when numeric, otherwise
        ' the earlier value stays.
        U_no = strMotoTxt(gyo + count, 3)
        U_waku(U_no, 0) = strMotoTxt(gyo + count, 2)
        U_name(U_no) = strMotoTxt(gyo + count, 4)
        U_name(U_no) = F_KillBlank(U_name(U_no))
        If IsNumeric(strMotoTxt(gyo + count, 1)) Then
            U_cyaku(U_no, 0) = strMotoTxt(gyo + count, 1)
        End If
        If IsNumeric(strMotoTxt(gyo + count, 10)) Then
            U_taizyu(U_no, 0) = strMotoTxt(gyo + count, 10)
        End If
        U_kisyu(U_no, 0) = strMotoTxt(gyo + count, 8)

        ' U_kisyu keeps the text before the first (, and if that is four characters long its first
        ' character is dropped.
        If InStr(1, U_kisyu(U_no, 0), "(", 1) > 0 Then

            U_kisyu(U_no, 0) = Mid(U_kisyu(U_no, 0), 1, InStr(1, U_kisyu(U_no, 0), "(", 1) - 1)

            If Len(U_kisyu(U_no, 0)) = 4 Then
                U_kisyu(U_no, 0) = Mid(U_kisyu(U_no, 0), 2, 3)
            End If
        End If


        If IsNumeric(strMotoTxt(gyo + count, 7)) Then
            U_hutan(U_no, 0) = strMotoTxt(gyo + count, 7)
        End If
        U_cyoukyou(U_no, 0) = strMotoTxt(gyo + count, 9)
        U_syozoku(U_no, 0) = strMotoTxt(gyo + count, 5)
        If IsNumeric(strMotoTxt(gyo + count, 15)) Then
            U_ninki(U_no, 0) = strMotoTxt(gyo + count, 15)
        End If
        If IsNumeric(strMotoTxt(gyo + count, 14)) Then
            U_3f(U_no, 0) = strMotoTxt(gyo + count, 14)
        End If

        Dim strWork01 As String
        Dim I, J As Integer
        strWork01 = strMotoTxt(gyo + count, 12)

        ' Time with two colons is minutes:seconds:tenths, e.g. 1:32:5 gives 60 + 32 + 0.5 = 92.5;
        ' with one colon it is seconds:tenths, e.g. 58:3 gives 58.3. Only one tenths digit is
        ' read, and with no colon U_time is not set.
        I = InStr(1, strWork01, ":", 1)

        If I > 0 Then
            J = InStr(I + 1, strWork01, ":", 1)
            If J > 0 Then
                U_time(U_no, 0) = CInt(Mid(strWork01, 1, I - 1)) * 60 + _
                                  CInt(Mid(strWork01, I + 1, J - I - 1)) + _
                                  CInt(Mid(strWork01, J + 1, 1)) / 10
            Else
                U_time(U_no, 0) = CInt(Mid(strWork01, 1, I - 1)) + _
                  CInt(Mid(strWork01, I + 1, 1)) / 10

            End If
        End If
        On Error GoTo 0

        Exit Sub


' Reached only when the handler was installed; it shows a message and returns with the row partly
' read, and the caller goes on with the next row.
U毎の読込みER:
        On Error GoTo 0
        MsgBox("U毎の読込みエラー")

    End Sub

    '//U毎の成績
    Private Sub F_kyakusitu(ByVal tarNo As Long, ByVal tarCount As Long)

        ' Sets U_kyakusitu for one entry from its corner positions in U_tuka and from R_tousuu;
        ' with fewer than two recorded corners it is cleared.
        Dim a, aa, aaa As Long

        If booKanri = False Then
            On Error GoTo F_kyakusitu_ER
        End If

        '//最後の位置
        For aa = 1 To 4
            ' a becomes the number of corners before the first 0, or 4 when all four are set; e.g.
            ' positions 3, 5, 6, 0 give a = 3.
            If U_tuka(tarNo, aa, tarCount) = 0 Then
                a = aa - 1
                Exit For
            ElseIf aa = 4 Then
                a = 4
            End If
        Next

        '2009.1.13
        If a > 1 Then
            ' Position 1 at any corner before the last gives 逃 at once.
            For aaa = 1 To a - 1
                If U_tuka(tarNo, aaa, tarCount) = 1 Then
                    U_kyakusitu(tarNo, tarCount) = "逃"
                    Exit Sub
                End If
            Next
            ' Otherwise the last corner decides: 4 or better gives 先, up to two thirds of R_tousuu
            ' gives 差, else 追 when there are at least six entries; with 12 entries, last position
            ' 6 gives 差 and 10 gives 追. These tests need U_kyakusitu empty on entry, since a value
            ' left from before falls through to the final 差.
            If U_kyakusitu(tarNo, tarCount) = "" And U_tuka(tarNo, a, tarCount) <= 4 Then
                U_kyakusitu(tarNo, tarCount) = "先"
            ElseIf U_kyakusitu(tarNo, tarCount) = "" And U_tuka(tarNo, a, tarCount) <= R_tousuu * 2 / 3 Then
                U_kyakusitu(tarNo, tarCount) = "差"
            ElseIf U_kyakusitu(tarNo, tarCount) = "" And R_tousuu >= 6 Then
                U_kyakusitu(tarNo, tarCount) = "追"
            Else
                U_kyakusitu(tarNo, tarCount) = "差"
            End If
        Else
            U_kyakusitu(tarNo, tarCount) = ""
        End If

        On Error GoTo 0
        Exit Sub


F_kyakusitu_ER:
        On Error GoTo 0
        MsgBox("Error-ReadWeb-7")
    End Sub

End Module
End Namespace
