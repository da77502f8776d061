Option Strict On
Namespace NarTipsterGOLD
''' <summary>
''' Module-wide state shared by every form; setRedim must run before the per-runner arrays are read.
''' </summary>
Module Module2
    ''' <summary>
    ''' Module-level field, so one copy is shared by every form for the whole run; setRedim never
    ''' touches it.
    ''' </summary>
    Public strHtml As String

    ''' <summary>
    ''' These flags start False and keep their value across calls to setRedim, which never writes
    ''' them.
    ''' </summary>
    Public booKanri As Boolean
    Public booKigen As Boolean
    ''' <summary>
    ''' Holds the Date default, midnight on 1 January of year 1, until something assigns it.
    ''' </summary>
    Public datVersion As Date
    Public booZyunkai As Boolean '順回り&コース対応
    Public booGraph As Boolean
    Public booKako As Boolean '旧コース情報追加
    Public datKakoVersion As Date
    Public strTarSite As String
    ''' <summary>
    ''' Fixed 601 x 61 cells, since VB bounds are inclusive.
    ''' </summary>
    Public strMotoTxt(600, 60) As String

    ''' <summary>
    ''' Declared without bounds, so it is Nothing until some code sizes it; setRedim does not.
    ''' </summary>
    Public strZyoName() As String '場名称
    ''' <summary>
    ''' Constant; nothing in these files reads it.
    ''' </summary>
    Public Const tarkikan As Long = 420
    ''' <summary>
    ''' These race-level scalars describe the current race. setRedim resets only R_tousuu among
    ''' them, so the rest carry over from the previous race until they are overwritten.
    ''' </summary>
    Public R_date As Date
    Public R_zyo As String
    Public R_zyo02 As String
    Public R_no As Integer
    Public R_code As String
    Public R_baba As Integer
    Public R_kyori As Integer
    Public R_name As String
    Public R_class As String
    ''' <summary>
    ''' setRedim sets this back to 0 even though it sizes the arrays from its own Tousuu argument,
    ''' so any runner count must be stored after setRedim returns.
    ''' </summary>
    Public R_tousuu As Integer
    Public R_syurui As Integer
    Public R_info As String
    Public R_siba As Integer
    Public R_class01 As String
    Public R_class02 As String
    Public R_class03 As String
    Public R_tansyo As Integer
    Public R_umahuku As Integer
    Public R_umatan As Integer
    Public R_3huku As Integer
    Public R_3tan As Integer
    Public R_time As Single
    ''' <summary>
    ''' Not reset by setRedim, unlike nowUno.
    ''' </summary>
    Public U_no As Integer
    ''' <summary>
    ''' Two-dimensional U_ arrays are indexed (runner, history slot), both starting at 0.
    ''' </summary>
    Public U_date(,) As Date
    Public U_zyo(,) As String
    Public U_rno(,) As Integer
    Public U_rname(,) As String
    ''' <summary>
    ''' One cell per runner with no history slot; setRedim sizes it 0 to Tousuu.
    ''' </summary>
    Public U_name() As String
    Public U_KettoNum() As String
    Public U_seirei() As String
    Public U_chichi() As String
    Public U_haha() As String
    ''' <summary>
    ''' setRedim does not size U_hahachichi, U_banusi, U_bokuzyo or U_kyusya. They stay Nothing, or
    ''' keep an earlier size and content, unless other code ReDims them.
    ''' </summary>
    Public U_hahachichi(,) As String
    Public U_hada() As String
    Public U_banusi(,) As String
    Public U_bokuzyo(,) As String
    Public U_kyusya(,) As String
    Public U_url() As String
    Public U_kaku(,) As String
    Public U_kyori(,) As Integer
    Public U_tenki(,) As String
    Public U_baba(,) As Integer
    Public U_zyo02(,) As String
    Public U_waku(,) As Integer
    Public U_no02(,) As Integer
    Public U_ninki(,) As Integer
    Public U_cyaku(,) As Integer
    Public U_tousuu(,) As Integer
    Public U_time(,) As Single
    Public U_cyakusa(,) As Single
    Public U_3f(,) As Single
    Public U_taizyu(,) As Integer
    Public U_zougen(,) As Integer
    Public U_kisyu(,) As String
    Public U_hutan(,) As Single
    Public U_cyoukyou(,) As String
    Public U_sisuu(,) As Single
    Public U_sisuu3f(,) As Single
    Public U_sisuu02(,) As Single
    Public U_babasa(,) As Single
    Public U_babasaHan(,) As Boolean
    Public U_siba(,) As Integer
    ''' <summary>
    ''' U_chigai, U_sizyo, U_naiko, U_RaceCount and U_file are also outside setRedim, so their shape
    ''' does not follow the current field size.
    ''' </summary>
    Public U_chigai(,) As String
    Public U_sizyo(,) As String
    Public U_naiko(,) As String
    Public U_RaceCount(,) As Integer
    Public U_syozoku(,) As String
    Public U_kyakusitu(,) As String
    Public U_file(,) As Boolean
    ''' <summary>
    ''' Sized per race by setRedim and zeroed in its history loop.
    ''' </summary>
    Public U_kankaku(,) As Integer
    Public U_AveTime(,) As Single
    Public U_winba(,) As String
    ''' <summary>
    ''' Three dimensions: runner, 0 to 5, history slot.
    ''' </summary>
    Public U_tuka(,,) As Integer
    ''' <summary>
    ''' After setRedim these are (runner, 0 to 1). The reset loop writes slot 1 explicitly, and slot
    ''' 0 relies on ReDim's zero.
    ''' </summary>
    Public spAve(,) As Single
    Public spMax(,) As Single
    Public spAve02(,) As Single
    Public spMax02(,) As Single
    Public spMax03(,) As Single
    Public spRecent(,) As Single
    Public anaSenkou(,) As Single
    ''' <summary>
    ''' Indexed (runner, runner, 0 to 1), so it grows with the square of the field size.
    ''' </summary>
    Public anaTaisen(,,) As Integer
    Public kinSpAve(,) As Single
    Public kinSpAve02(,) As Single
    Public senkoSisuu() As Single
    Public anaSisuu() As Single
    Public anaSisuu02() As Single
    ''' <summary>
    ''' Scalar that setRedim does not touch, so its value survives from one race to the next.
    ''' </summary>
    Public baseSisuu As Single
    Public sirusi() As String
    Public winRitu() As Single
    Public renRitu() As Single
    ''' <summary>
    ''' setRedim gives it 8 columns, 0 to 7. The loop clears only column 7, and the rest start at
    ''' ReDim's zero.
    ''' </summary>
    Public Tekisei(,) As Single
    ''' <summary>
    ''' Declared Single despite its prefix, so it can hold fractional values.
    ''' </summary>
    Public lngOrigin As Single
    Public GraphShift As Integer
    ''' <summary>
    ''' One cell per history slot, not one per runner.
    ''' </summary>
    Public graphX() As Single
    Public OddsTan() As Single
    ''' <summary>
    ''' Holds strings rather than numbers, so each cell is set to "" by the reset loop.
    ''' </summary>
    Public OddsHuku() As String
    Public OddsUmaRen(,) As Single
    Public OddsUmaTan(,) As Single
    Public OddsWide(,) As String
    ''' <summary>
    ''' Only setRedim resets it here, to 1, each time a race is started afresh.
    ''' </summary>
    Public nowUno As Integer
    ''' <summary>
    ''' Field size that setRedim gives the race readers: enough for 16 runners and the search that
    ''' runs one past them.
    ''' </summary>
    Public Const LEVEL_01_MAX As Integer = 18
    Public booAppPath As Boolean
    Public booGraphTouzitu As Boolean
    Public booInsta As Boolean
    Public booKikanZyunkai As Boolean
    Public booTwitter As Boolean
    ''' <summary>
    ''' Created with New when the module initialises, separately from dbCon01 to dbCon03.
    ''' </summary>
    Public dbCon04 As New ADODB.Connection
    ''' <summary>
    ''' Built once by appending the file name to F_appPath() when the module's fields are first
    ''' initialised, so later changes to that path are not reflected here.
    ''' </summary>
    Public strNarBaseFileName As String = F_appPath() & "\narbase.dat"
    Public strRaceResultFileName As String = F_appPath() & "\RaceResult.dat"
    ''' <summary>
    ''' Registry path under HKEY_CURRENT_USER, so any settings kept there belong to the current
    ''' Windows user.
    ''' </summary>
    Public strIniRegName As String = "HKEY_CURRENT_USER\Software\NarTipsterGOLD"
    Public iniFrmWidth As Integer
    Public iniFrmHeight As Integer
    Public iniTabNo As Integer
    Public sngJraSisuuHosei As Single
    Public R_stime As Date
    Public R_syougai As String
    Public R_zyoCode As String
    Public R_zyoJRA As Boolean
    ''' <summary>
    ''' setRedim sizes U_code, U_ziko and U_zyoCode to (runner, history), but the loop does not fill
    ''' them, so their cells stay Nothing.
    ''' </summary>
    Public U_code(,) As String
    Public U_ziko(,) As String
    Public U_zyoCode(,) As String
    Public lngOriginKyori As Long
    Public anaTenkai As String
    Public tekiseiGridColum As Integer
    Public strAllComent As String
    ''' <summary>
    ''' Bound 2 gives three slots, 0 to 2.
    ''' </summary>
    Public strGraphClick(2) As String
    Public tukaSum As Integer
    Public tukaCount As Integer
    ''' <summary>
    ''' Four slots, 0 to 3. The size is fixed in the declaration and setRedim does not reset the
    ''' array.
    ''' </summary>
    Public yasumiHosei(3) As Single
    ''' <summary>
    ''' setRedim does not size this three-dimensional array.
    ''' </summary>
    Public Odds3renTan(,,) As Single
    Public OddsTanSuitei() As Single
    ''' <summary>
    ''' setRedim sizes it (runner, 0 to 1).
    ''' </summary>
    Public ZyuniNew(,) As Single
    Public sirusiNew() As String
    Public hensaChiRank() As String
    Public userSirusi() As String
    ''' <summary>
    ''' setRedim sizes it (runner, 0 to 9), ten columns per runner.
    ''' </summary>
    Public userTekisei(,) As Integer
    Public zyuniHensaChi() As Integer
    Public kin5ZyuniAve() As Integer
    Public kin5ZyuniMax() As Integer
    Public tenkaiAgariZyuni() As Integer
    Public tenkaiSenkouZyuni() As Integer
    ''' <summary>
    ''' After setRedim, every array in this list has one cell per runner. None is written in the
    ''' reset loop, so each starts at ReDim's zero.
    ''' </summary>
    Public allNouryoku(), ana3cyakuRitu(), anaAll(), anaAllKin5Sum(), anaAllKinryoCor(), anaAllYasmiCor(),
        anaHensaChi(), anaKin5Sum(), anaNenSum(), anaRentaiRitu(), anaSisuu01(), anaSisuu03(), anaSisuuLast(),
        anaWinRitu(), kinryoHoseiNouryoku(), tekiseiBaba(), tekiseiKankaku(), tekiseiKisyu(), tekiseiKyoriEnTan(),
        tekiseiNouryoku(), tekiseiSougou(), tekiseiTaizyu(), tekiseiTenkai(), tekiseiWaku(), tekiseiZyo(),
        tenkaiAgariAve(), tenkaiSenkouAve(), yasumiHoseiNouryoku() As Single
    ''' <summary>
    ''' Indexed (runner, 0 to 1): slot 0 the figure, slot 1 how many races it stands on.
    ''' </summary>
    Public anaAllKin5CorAve(,), anaAllKin5CorMax(,), anaAllKin5SimpleAve(,), anaAllKin5SimpleMax(,),
        anaKin5CorAve(,), anaKin5CorMax(,), anaKin5SimpleAve(,), anaKin5SimpleMax(,), anaNenCorAve(,),
        anaNenCorMax(,), anaNenSimpleAve(,), anaNenSimpleMax(,), corSisuu(,), spMaxKikan(,), kin5Ave(,),
        kin5Max(,), kin5Nouryoku(,), kin5SimpleAve(,), kin5SimpleMax(,), kin5Condi000Ave(,), kin5Condi000Max(,),
        kin5Condi100Ave(,), kin5Condi100Max(,), kin5Condi200Ave(,), kin5Condi200Max(,), nenNouryoku(,),
        nenSimpleAve(,), nenSimpleMax(,), nenCondi000Ave(,), nenCondi000Max(,), nenCondi100Ave(,),
        nenCondi100Max(,), nenCondi200Ave(,), nenCondi200Max(,) As Single
    ''' <summary>
    ''' anaTopAve and anaTopShare: (runner, 1 to 5); tekiseiBabaAll: (runner, track 1 to 4);
    ''' tekiseiTaizyuAll: (runner, 1 to 3); nenCondiAve and nenCondiMax: (runner, 0 to 1, class 0 to 2).
    ''' </summary>
    Public anaTopAve(,), anaTopShare(,), tekiseiBabaAll(,), tekiseiTaizyuAll(,) As Single
    Public nenCondiAve(,,), nenCondiMax(,,) As Single
    '＜############専用関数##########＞
    Public Sub setRedim(ByVal Tousuu As Integer, ByVal Rireki As Integer)
        ' Resets the runner counters as well as the arrays, so calling this starts a fresh race.
        R_tousuu = 0
        ' Set to 1 rather than 0, although every per-runner array below also has a row 0.
        nowUno = 1
        ' ReDim without Preserve drops all earlier data; numeric cells become 0, Boolean cells
        ' False, strings Nothing.
        ReDim U_date(Tousuu, Rireki)
        ' The loop below never writes U_date, so every cell keeps Date's default, midnight on 1
        ' January of year 1.
        ReDim U_date(Tousuu, Rireki)
        ReDim U_zyo(Tousuu, Rireki)
        ReDim U_rno(Tousuu, Rireki)
        ReDim U_rname(Tousuu, Rireki)

        ReDim U_kaku(Tousuu, Rireki)

        ReDim U_kyori(Tousuu, Rireki)
        ReDim U_tenki(Tousuu, Rireki)
        ReDim U_baba(Tousuu, Rireki)
        ReDim U_zyo02(Tousuu, Rireki)
        ReDim U_waku(Tousuu, Rireki)
        ReDim U_no02(Tousuu, Rireki)
        ReDim U_ninki(Tousuu, Rireki)
        ReDim U_cyaku(Tousuu, Rireki)
        ReDim U_tousuu(Tousuu, Rireki)
        ReDim U_time(Tousuu, Rireki)
        ReDim U_cyakusa(Tousuu, Rireki)
        ReDim U_3f(Tousuu, Rireki)
        ReDim U_taizyu(Tousuu, Rireki)
        ReDim U_zougen(Tousuu, Rireki)
        ReDim U_kisyu(Tousuu, Rireki)
        ReDim U_hutan(Tousuu, Rireki)
        ReDim U_cyoukyou(Tousuu, Rireki)
        ReDim U_sisuu(Tousuu, Rireki)
        ReDim U_sisuu3f(Tousuu, Rireki)
        ReDim U_sisuu02(Tousuu, Rireki)
        ReDim U_babasa(Tousuu, Rireki)
        ReDim U_babasaHan(Tousuu, Rireki)
        ReDim U_AveTime(Tousuu, Rireki)
        ReDim U_winba(Tousuu, Rireki)
        ReDim U_siba(Tousuu, Rireki)
        ReDim U_syozoku(Tousuu, Rireki)
        ReDim U_kyakusitu(Tousuu, Rireki)
        ReDim U_kankaku(Tousuu, Rireki)
        '馬情報
        ReDim U_url(Tousuu)
        ' Each of these holds one value per runner, 0 to Tousuu, with no history dimension.
        ReDim U_seirei(Tousuu)
        ReDim U_chichi(Tousuu)
        ReDim U_haha(Tousuu)
        ReDim U_hada(Tousuu)
        ReDim U_name(Tousuu)
        ' The middle dimension always has six slots, 0 to 5, whatever the field size.
        ReDim U_tuka(Tousuu, 5, Rireki)
        ' Second bound 1 gives two slots per runner. spMax03 is sized here but not written in the
        ' loop, so it relies on ReDim's zero.
        ReDim spAve(Tousuu, 1)
        ReDim spMax(Tousuu, 1)
        ReDim spAve02(Tousuu, 1)
        ReDim spMax02(Tousuu, 1)
        ReDim spMax03(Tousuu, 1)
        ReDim spRecent(Tousuu, 1)
        ReDim anaSenkou(Tousuu, 1)
        ' Holds (Tousuu+1)^2 x 2 cells; 18 runners give 19 x 19 x 2 = 722.
        ReDim anaTaisen(Tousuu, Tousuu, 1)
        ReDim kinSpAve(Tousuu, 1)
        ReDim kinSpAve02(Tousuu, 1)
        ReDim senkoSisuu(Tousuu)
        ReDim anaSisuu(Tousuu)
        ReDim anaSisuu02(Tousuu)
        ReDim sirusi(Tousuu)
        ReDim winRitu(Tousuu)
        ReDim renRitu(Tousuu)
        ' Columns 0 to 7 for each runner.
        ReDim Tekisei(Tousuu, 7)
        ' Sized by history depth, not by runner count.
        ReDim graphX(Rireki)
        ReDim OddsTan(Tousuu)
        ReDim OddsHuku(Tousuu)
        ' Square tables indexed by two runners: with Tousuu 18, each holds 19 x 19 = 361 cells.
        ' OddsWide holds strings, the other two Singles.
        ReDim OddsUmaRen(Tousuu, Tousuu)
        ReDim OddsUmaTan(Tousuu, Tousuu)
        ReDim OddsWide(Tousuu, Tousuu)
        ReDim U_KettoNum(Tousuu)
        ReDim U_code(Tousuu, Rireki)
        ReDim U_ziko(Tousuu, Rireki)
        ReDim U_zyoCode(Tousuu, Rireki)
        ReDim OddsTanSuitei(Tousuu)
        ReDim ZyuniNew(Tousuu, 1)
        ' userTekisei gets ten columns, 0 to 9, for each runner.
        ReDim sirusiNew(Tousuu), hensaChiRank(Tousuu), userSirusi(Tousuu), userTekisei(Tousuu, 9)
        ReDim zyuniHensaChi(Tousuu), kin5ZyuniAve(Tousuu), kin5ZyuniMax(Tousuu), tenkaiAgariZyuni(Tousuu), tenkaiSenkouZyuni(Tousuu)
        ReDim allNouryoku(Tousuu), ana3cyakuRitu(Tousuu), anaAll(Tousuu), anaAllKin5Sum(Tousuu), anaAllKinryoCor(Tousuu),
            anaAllYasmiCor(Tousuu), anaHensaChi(Tousuu), anaKin5Sum(Tousuu), anaNenSum(Tousuu), anaRentaiRitu(Tousuu),
            anaSisuu01(Tousuu), anaSisuu03(Tousuu), anaSisuuLast(Tousuu), anaWinRitu(Tousuu), kinryoHoseiNouryoku(Tousuu),
            tekiseiBaba(Tousuu), tekiseiKankaku(Tousuu), tekiseiKisyu(Tousuu), tekiseiKyoriEnTan(Tousuu), tekiseiNouryoku(Tousuu),
            tekiseiSougou(Tousuu), tekiseiTaizyu(Tousuu), tekiseiTenkai(Tousuu), tekiseiWaku(Tousuu), tekiseiZyo(Tousuu),
            tenkaiAgariAve(Tousuu), tenkaiSenkouAve(Tousuu), yasumiHoseiNouryoku(Tousuu)
        ReDim anaAllKin5CorAve(Tousuu, 1), anaAllKin5CorMax(Tousuu, 1), anaAllKin5SimpleAve(Tousuu, 1), anaAllKin5SimpleMax(Tousuu, 1),
            anaKin5CorAve(Tousuu, 1), anaKin5CorMax(Tousuu, 1), anaKin5SimpleAve(Tousuu, 1), anaKin5SimpleMax(Tousuu, 1),
            anaNenCorAve(Tousuu, 1), anaNenCorMax(Tousuu, 1), anaNenSimpleAve(Tousuu, 1), anaNenSimpleMax(Tousuu, 1),
            corSisuu(Tousuu, 1), spMaxKikan(Tousuu, 1), kin5Ave(Tousuu, 1), kin5Max(Tousuu, 1), kin5Nouryoku(Tousuu, 1),
            kin5SimpleAve(Tousuu, 1), kin5SimpleMax(Tousuu, 1), kin5Condi000Ave(Tousuu, 1), kin5Condi000Max(Tousuu, 1),
            kin5Condi100Ave(Tousuu, 1), kin5Condi100Max(Tousuu, 1), kin5Condi200Ave(Tousuu, 1), kin5Condi200Max(Tousuu, 1),
            nenNouryoku(Tousuu, 1), nenSimpleAve(Tousuu, 1), nenSimpleMax(Tousuu, 1), nenCondi000Ave(Tousuu, 1),
            nenCondi000Max(Tousuu, 1), nenCondi100Ave(Tousuu, 1), nenCondi100Max(Tousuu, 1), nenCondi200Ave(Tousuu, 1),
            nenCondi200Max(Tousuu, 1)
        ' Second bounds 5, 4 and 3 give six, five and four columns, with index 0 included.
        ReDim anaTopAve(Tousuu, 5), anaTopShare(Tousuu, 5), tekiseiBabaAll(Tousuu, 4), tekiseiTaizyuAll(Tousuu, 3)
        ReDim nenCondiAve(Tousuu, 1, 2), nenCondiMax(Tousuu, 1, 2)
        ' Both loops include index 0, so a field of 18 touches rows 0 to 18.
        Dim i, j As Integer
        For i = 0 To Tousuu
            For j = 0 To Rireki
                ' Set to "" rather than left as ReDim's Nothing, so string members can be called
                ' on the cell without a null check.
                U_zyo(i, j) = ""
                U_rno(i, j) = 0
                U_rname(i, j) = ""
                ' These text fields start as "0", not "", so they read as zero when converted
                ' back.
                U_kaku(i, j) = CStr(CInt(0))
                U_kyori(i, j) = 0
                U_tenki(i, j) = CStr(CInt(0))
                U_baba(i, j) = 0
                U_zyo02(i, j) = ""
                U_waku(i, j) = 0
                U_no02(i, j) = 0
                U_ninki(i, j) = 0
                U_cyaku(i, j) = 0
                U_tousuu(i, j) = 0
                U_time(i, j) = 0
                U_cyakusa(i, j) = 0
                U_3f(i, j) = 0
                U_taizyu(i, j) = 0
                U_zougen(i, j) = 0
                U_kisyu(i, j) = ""
                U_hutan(i, j) = 0
                U_cyoukyou(i, j) = ""
                U_sisuu(i, j) = 0
                U_sisuu3f(i, j) = 0
                U_sisuu02(i, j) = 0
                U_babasa(i, j) = 0
                ' Defaults to True, unlike the other Boolean arrays, which ReDim leaves False.
                U_babasaHan(i, j) = True
                U_AveTime(i, j) = 0
                U_winba(i, j) = CStr(CInt(0))
                U_siba(i, j) = 0
                U_syozoku(i, j) = ""
                U_kyakusitu(i, j) = CStr(CInt(0))
                U_kankaku(i, j) = 0
                '馬情報
                U_url(i) = ""
                U_seirei(i) = ""
                U_chichi(i) = ""
                U_haha(i) = ""
                U_hada(i) = ""
                U_name(i) = ""
                ' Only slot 5 of the middle dimension is written here; the other slots keep
                ' ReDim's 0.
                U_tuka(i, 5, j) = 0
                ' Only slot 1 is cleared here, and slot 0 is already 0 from ReDim.
                spAve(i, 1) = 0
                spMax(i, 1) = 0
                spAve02(i, 1) = 0
                spMax02(i, 1) = 0
                spRecent(i, 1) = 0
                anaSenkou(i, 1) = 0
                ' Only the diagonal cell, where a runner's index meets itself, is written. Every
                ' other pair keeps ReDim's 0.
                anaTaisen(i, i, 1) = 0
                kinSpAve(i, 1) = 0
                kinSpAve02(i, 1) = 0
                ' senkoSisuu is not cleared here, but it starts at 0 from ReDim.
                anaSisuu(i) = 0
                anaSisuu02(i) = 0
                sirusi(i) = ""
                winRitu(i) = 0
                renRitu(i) = 0
                Tekisei(i, 7) = 0
                ' Indexed by the history counter, so all of graphX is cleared, once for each
                ' runner.
                graphX(j) = 0
                OddsTan(i) = 0
                ' OddsWide is not written here, so its cells stay Nothing until odds are loaded.
                OddsHuku(i) = ""
            Next j
        Next i

    End Sub
    ''' <summary>
    ''' Created when the module loads; ADO_dbOpen opens them by number 1 to 3.
    ''' </summary>
    Public dbCon01 As New ADODB.Connection
    Public dbCon02 As New ADODB.Connection
    Public dbCon03 As New ADODB.Connection
    ''' <summary>
    ''' Fixed 3 x 31 string table that setRedim does not touch.
    ''' </summary>
    Public Kaisai(2, 30) As String
    ''' <summary>
    ''' Default history depth; it can be changed at run time, unlike tarkikan.
    ''' </summary>
    Public lngMaxRireki As Integer = 400
    ''' <summary>
    ''' Bound 3 gives four slots in each of these arrays, 0 to 3.
    ''' </summary>
    Public R_cyaku(3) As Integer
    Public R_hukusyo(3) As Integer
    Public R_wide(3) As Integer
    ''' <summary>
    ''' Fixed 8 x 2 table, indexed 0 to 7 by 0 to 1.
    ''' </summary>
    Public Zyuni(7, 1) As Integer
    ''' <summary>
    ''' Kept apart from iniFrmWidth and iniFrmHeight declared above.
    ''' </summary>
    Public intFrmWidth As Integer
    Public intFrmHeight As Integer
    Public intFrmState As Integer
End Module
End Namespace
