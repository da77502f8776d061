' Shared helper routines for the rest of the program: text clean-up for narration and scraped
' HTML, folder file deletion and copying, number-to-symbol conversions, and lookups between venue
' names, codes, regions, track conditions and weekdays. The module relies on shared state that it
' does not declare: ADO_dbOpen configures and opens one of the connections dbCon01 to dbCon04, and
' F_ADODB_ExistTable depends on it having opened dbCon01. subHtmlChange reads the shared string
' strHtml, which must be set first, and rebuilds the shared grid strMotoTxt, which callers read
' afterwards. The remaining functions are pure conversions with no shared state.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.error_messages


Namespace NarTipsterGOLD
Module Module5

    ''' <summary>
    ''' Applies the replacements one after another on the running result, so "10レース" becomes
    ''' "じゅうレース"; only these exact substrings change and every other number stays as digits.
    ''' </summary>
    Public Function F_YouTubeNarrationHenkan(strWeb As String) As String
        strWeb = Replace(strWeb, "10位", "じゅうい")
        strWeb = Replace(strWeb, "10レース", "じゅうレース")
        strWeb = Replace(strWeb, "10番", "じゅうばん")
        strWeb = Replace(strWeb, "4番", "よんばん")
        strWeb = Replace(strWeb, "8頭", "はちとう")
        Return strWeb
    End Function

    ''' <summary>
    ''' Splits at the first "※". True returns the text before it and False returns the text after
    ''' it, so "AB※CD" gives "AB" or "CD"; a string without "※" comes back whole either way, and a
    ''' leading "※" with True gives "".
    ''' </summary>
    Public Function F_YouTubeNarration(booSyu As Boolean, strWeb As String) As String

        Dim ll As Integer
        If booSyu = True Then
            ll = InStr(strWeb, "※")
            If ll > 0 Then
                Return Mid(strWeb, 1, ll - 1)
            Else
                Return strWeb
            End If
        Else
            ll = InStr(strWeb, "※")
            If ll > 0 Then
                Return Mid(strWeb, ll + 1)
            Else
                Return strWeb
            End If
        End If


    End Function

    ''' <summary>
    ''' Each loop removes at most one CRLF pair per pass, so up to five pairs are stripped from each
    ''' end; "\r\n\r\nX\r\n" becomes "X", while a sixth leading pair would survive.
    ''' </summary>
    Public Function F_killVbCrLf(strWeb As String) As String
        For i = 1 To 5
            If Mid(strWeb, 1, 2) = vbCrLf Then
                strWeb = Mid(strWeb, 3)
            End If
        Next

        For i = 1 To 5
            ' The length check keeps the Mid start position at 1 or more, because a one-character
            ' string would otherwise call Mid with start 0, which throws.
            If Len(strWeb) >= 2 AndAlso Mid(strWeb, Len(strWeb) - 1, 2) = vbCrLf Then
                strWeb = Mid(strWeb, 1, Len(strWeb) - 2)
            End If
        Next

        Return strWeb
    End Function

    ''' <summary>
    ''' Deletes only the files directly inside the folder, leaving subfolders and the folder itself.
    ''' Any exception, such as a missing folder or a locked file, is swallowed and the result is
    ''' False, with files deleted before the failure staying deleted.
    ''' </summary>
    Public Function F_DeleteFolder(ByVal astrDesFolderName As String) As Boolean
        F_DeleteFolder = False
        Try
            Dim strDelFiles() As String
            Dim flName As String
            'ディレクトリー内の全てのファイルの情報を返す
            strDelFiles = System.IO.Directory.GetFiles(astrDesFolderName)

            'ファイルを順番に削除
            For Each flName In strDelFiles
                System.IO.File.Delete(flName)
            Next
            F_DeleteFolder = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Copies only top-level files, overwriting any with the same name; subfolders are not copied.
    ''' The destination's attributes are taken from the source only when this call creates the
    ''' destination.
    ''' </summary>
    Public Function F_CopyDirectory(ByVal sourceDirName As String, ByVal destDirName As String)


        ' コピー先のディレクトリが無い場合は作成する
        If Not System.IO.Directory.Exists(destDirName) Then
            System.IO.Directory.CreateDirectory(destDirName)
            '属性もコピー
            System.IO.File.SetAttributes(destDirName, System.IO.File.GetAttributes(sourceDirName))
        End If

        ' コピー先のディレクトリ名の末尾に"\"が無い場合は付加
        If destDirName(destDirName.Length - 1) <> System.IO.Path.DirectorySeparatorChar Then
            ' Appending the separator lets each target path be built by plain concatenation with
            ' the file name.
            destDirName = destDirName & System.IO.Path.DirectorySeparatorChar
        End If

        Dim fl As Object

        ' コピー元のディレクトリにあるファイルをコピー
        Dim fileName As String
        Dim fs As String() = System.IO.Directory.GetFiles(sourceDirName)
        For Each fileName In fs
            System.IO.File.Copy(fileName, destDirName + System.IO.Path.GetFileName(fileName), True)
        Next
    End Function

    ''' <summary>
    ''' Circled numbers sit in three separate character runs, so each range adds an offset to its
    ''' own first symbol; n = 23 gives ㉑ plus 2, which is ㉓. The 1 to 20 range goes through Chr/Asc
    ''' (code page), while the higher ranges use Unicode code points through ChrW/AscW. Zero gives
    ''' ⓪, and negative values or values above 50 come back in brackets, for example 51 gives
    ''' "(51)".
    ''' </summary>
    Function F_MaruNum(n As Long) As String
        Select Case n
            Case 1 To 20
                F_MaruNum = Chr(Asc("①") + n - 1)
            Case 21 To 35
                F_MaruNum = ChrW(AscW("㉑") + n - 21)
            Case 36 To 50
                F_MaruNum = ChrW(AscW("㊱") + n - 36)
            Case 0
                F_MaruNum = "⓪"
            Case Else
                F_MaruNum = "(" & n & ")"
        End Select
    End Function

    ''' <summary>
    ''' Accepts exactly one digit character; any other input, including multi-digit strings, falls
    ''' through to "".
    ''' </summary>
    Public Function F_toKanjiSub(ByVal nStr As String) As String
        Select Case nStr
            Case "1" : Return "一"
            Case "2" : Return "二"
            Case "3" : Return "三"
            Case "4" : Return "四"
            Case "5" : Return "五"
            Case "6" : Return "六"
            Case "7" : Return "七"
            Case "8" : Return "八"
            Case "9" : Return "九"
            Case "0" : Return "〇"   'ゼロ
            Case Else
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Values other than 0, 1 or 2 leave sibaStr unassigned, so the Object result is Nothing.
    ''' </summary>
    Public Function F_siba(ByVal tarSiba As Integer)
        Dim sibaStr As Object

        Select Case tarSiba
            Case 0 : sibaStr = "ダ"
            Case 1 : sibaStr = "芝"
            Case 2 : sibaStr = "障"
        End Select

        Return sibaStr
    End Function

    ''' <summary>
    ''' Reports existence by trying to open SELECT * FROM the table on dbCon01. Any error, such as a
    ''' missing table or a failed open, jumps to the handler and gives False. When booKanri is
    ''' False, ADO_dbOpen has no handler of its own, so open errors land here. When it is True,
    ''' ADO_dbOpen shows its message and returns False, and the following rs.Open on the closed
    ''' connection then fails here. The table name is inserted unquoted.
    ''' </summary>
    Public Function F_ADODB_ExistTable(ByVal fileName As String, ByVal Password As String, ByVal tableName As String) As Boolean
        F_ADODB_ExistTable = True
        On Error GoTo ErrHandler

        Dim rs As New ADODB.Recordset         'レコードセットオブジェクト
        Dim rsCount As New ADODB.Recordset    '件数確認用のレコードセットオブジェクト 

        Call ADO_dbOpen(1, fileName, Password) 'データベース指定

        Dim SQL As String                    'SQL文 
        SQL = "SELECT * FROM " & tableName
        'レコードセットオブジェクトを開く(書き込み可能での取得)
        rs.Open(SQL, dbCon01, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

        rs.Close()
        dbCon01.Close()

        Exit Function

ErrHandler:
        F_ADODB_ExistTable = False
        ' The connection is closed only if it is still open, because Close on a closed ADO
        ' connection raises another error.
        If dbCon01.State <> ADODB.ObjectStateEnum.adStateClosed Then dbCon01.Close()
        Exit Function

    End Function

    ''' <summary>
    ''' Works in four passes over strMotoTxt: rows split on &lt;/tr&gt;, cells split on &lt;/td&gt;,
    ''' tags stripped from cells, and cells trimmed. Row index 0 is never filled, and column 0 of
    ''' each row keeps that row's raw HTML because the later passes touch only columns 1 to 60. At
    ''' most 600 rows and 60 cells are kept, and any text after the last &lt;/tr&gt; is dropped.
    ''' </summary>
    Public Sub subHtmlChange()
        '-----------------------------------------------
        '　汎用
        '-----------------------------------------------
        Const lenMax As Integer = 600
        Dim n1 As Integer
        Dim n2 As Integer
        Dim n3 As Integer
        Dim ua01 As Integer
        Dim ub02 As Integer
        Dim na As Integer
        Dim nb As Integer
        Dim mojType As String
        Dim strWk As String
        Dim str As String

        ' Clears every slot first so no text from an earlier call survives in rows or cells that
        ' this HTML does not reach.
        For i = 0 To lenMax
            For ii = 0 To 60
                strMotoTxt(i, ii) = ""
            Next
        Next


        'htmlタグエース
        strHtml = Replace(strHtml, vbCrLf, "")

        '--------------------------------
        '　</tr>で分割し配列strMotoTxt(,0)に保存
        '--------------------------------
        Dim lenHtml = Len(strHtml)
        na = 1
        nb = 1
        ' na marks the start of the current segment and moves past each five-character closing
        ' tag, so row i holds the text between the previous </tr> and the next one. The tag is
        ' matched only in all-upper or all-lower case.
        For i = 1 To lenMax
            For n1 = na To lenHtml
                mojType = Mid(strHtml, n1, 5)
                If mojType = "</TR>" Or mojType = "</tr>" Then
                    nb = n1
                    If nb > na Then
                        strMotoTxt(i, 0) = Mid(strHtml, na, nb - na)
                        na = n1 + 5
                    End If
                    Exit For
                End If
            Next
        Next

        '--------------------------------
        '　</td>で分割し配列strMotoTxt(,?)に保存
        '--------------------------------
        For i = 1 To lenMax
            If strMotoTxt(i, 0) <> "" Then
                lenHtml = Len(strMotoTxt(i, 0))
                na = 1
                nb = 1
                ' The same scan is repeated inside each row: cell n2 receives the text up to the
                ' n2-th </td>, with na advancing past each tag.
                For n2 = 1 To 60
                    For n1 = na To lenHtml
                        mojType = Mid(strMotoTxt(i, 0), n1, 5)
                        If mojType = "</TD>" Or mojType = "</td>" Then
                            nb = n1
                            If nb > na Then
                                strMotoTxt(i, n2) = Mid(strMotoTxt(i, 0), na, nb - na)
                                na = n1 + 5
                                Exit For
                            End If
                        End If
                    Next
                Next
            End If
        Next

        '------------------------------------------
        '＜＞間の文字を抽出し配列strMotoTxt()に戻す
        '------------------------------------------
        For i = 1 To lenMax
            ' Keeps only the text that follows each ">" up to the next "<", joining all such runs.
            ' "<td class=a>12<br>3" becomes "12" plus "3", giving "123"; text before the first ">"
            ' is dropped, and a cell with no ">" ends up "".
            For n2 = 1 To 60
                If strMotoTxt(i, n2) <> "" Then
                    strWk = strMotoTxt(i, n2)
                    strMotoTxt(i, n2) = ""
                    lenHtml = Len(strWk)
                    For n1 = 1 To lenHtml
                        mojType = Mid(strWk, n1, 1)
                        If mojType = ">" Then
                            ' Mid beyond the end of the string returns "", so running n3 up to the
                            ' full length only appends empty text once the string is exhausted.
                            For n3 = 1 To lenHtml
                                mojType = Mid(strWk, n1 + n3, 1)
                                If mojType = "<" Then
                                    Exit For
                                End If
                                strMotoTxt(i, n2) = strMotoTxt(i, n2) & mojType
                            Next
                        End If
                    Next
                End If
            Next
        Next

        '------------------------------------------
        'スペースカット
        '------------------------------------------
        For i = 1 To lenMax
            For n2 = 1 To 60
                ' The Nothing check guards the Trim call. Trim removes leading and trailing white
                ' space, which in .NET includes the full-width space.
                If IsNothing(strMotoTxt(i, n2)) <> True Then
                    str = strMotoTxt(i, n2).Trim()
                    strMotoTxt(i, n2) = str
                End If
            Next
        Next

    End Sub


    ''' <summary>
    ''' Any value outside 1 to 8 leaves nWaku at its default of 0, which is the same result as 1 or
    ''' 2.
    ''' </summary>
    Public Function F_wakuHenkan(ByVal tarWaku As Integer) As Integer
        Dim nWaku As Integer
        Select Case tarWaku
            Case 1, 2 : nWaku = 0
            Case 3, 4, 5, 6 : nWaku = 1
            Case 7, 8 : nWaku = 2
        End Select
        Return nWaku
    End Function

    ''' <summary>
    ''' Only the exact two-character form is expanded; every other string, including "名古屋" itself,
    ''' is returned unchanged.
    ''' </summary>
    Public Function F_nagoyaName(ByVal tarZyo As String) As String
        If tarZyo = "名古" Then
            Return "名古屋"
        Else
            Return tarZyo
        End If
    End Function

    ''' <summary>
    ''' Expects a two-digit code, "01" to "10"; any other code falls out of the Select with no
    ''' Return, so the result is Nothing. F_convertZyoJRA produces codes in this same form.
    ''' </summary>
    Public Function F_convertJraCodeToName(zyoCode As String) As String
        Select Case zyoCode
            Case ("01") : Return "札幌"
            Case ("02") : Return "函館"
            Case ("03") : Return "福島"
            Case ("04") : Return "新潟"
            Case ("05") : Return "東京"
            Case ("06") : Return "中山"
            Case ("07") : Return "中京"
            Case ("08") : Return "京都"
            Case ("09") : Return "阪神"
            Case ("10") : Return "小倉"
        End Select
    End Function

    ''' <summary>
    ''' lngNo picks which of the four shared connections to configure and open with the Jet 4.0
    ''' provider and the given password. The error handler is installed only when booKanri is True;
    ''' otherwise a failed open raises to the caller. A number outside 1 to 4 reaches Exit Function
    ''' and returns False.
    ''' </summary>
    Public Function ADO_dbOpen(lngNo As Long, filedbName As String, strPass As String) As Boolean
        If booKanri = True Then
            On Error GoTo ErrHandler01
        End If

        If booKanri = True Then
            On Error GoTo ErrHandler01
        End If

        If booKanri = True Then
            On Error GoTo ErrHandler01
        End If

        Select Case lngNo
            Case 1
                With dbCon01
                    .ConnectionString =
                    "Provider=Microsoft.Jet.OLEDB.4.0;" _
                  & "Data Source=" & filedbName & ";" _
                  & "Persist Security Info=False;" _
                  & "Jet OLEDB:Database Password=" & strPass & ";"

                    ' CommandTimeout governs commands run on the connection, not the Open call
                    ' itself.
                    .CommandTimeout = 10           'タイムアウトは10秒
                    .Open()                    'データベース開く
                End With

                Return True

            Case 2
                With dbCon02
                    .ConnectionString =
                    "Provider=Microsoft.Jet.OLEDB.4.0;" _
                  & "Data Source=" & filedbName & ";" _
                  & "Persist Security Info=False;" _
                  & "Jet OLEDB:Database Password=" & strPass & ";"

                    .CommandTimeout = 10           'タイムアウトは10秒
                    .Open()                    'データベース開く
                End With

                Return True

            Case 3
                With dbCon03
                    .ConnectionString =
                    "Provider=Microsoft.Jet.OLEDB.4.0;" _
                  & "Data Source=" & filedbName & ";" _
                  & "Persist Security Info=False;" _
                  & "Jet OLEDB:Database Password=" & strPass & ";"

                    .CommandTimeout = 10           'タイムアウトは10秒
                    .Open()                    'データベース開く
                End With

                Return True

            Case 4
                With dbCon04
                    .ConnectionString =
                    "Provider=Microsoft.Jet.OLEDB.4.0;" _
                  & "Data Source=" & filedbName & ";" _
                  & "Persist Security Info=False;" _
                  & "Jet OLEDB:Database Password=" & strPass & ";"

                    .CommandTimeout = 10           'タイムアウトは10秒
                    .Open()                    'データベース開く
                End With

                Return True


        End Select

        Exit Function

ErrHandler01:
        ADO_dbOpen = False
        ' The message is shown only on the booKanri path, since that is the only case in which
        ' this handler is active.
        MsgBox("dataファイルが開けません")
        Exit Function
    End Function

    Public Function F_myPath() As String
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        '    Path=C:\Test\WindowsFormsApplication1\WindowsFormsApplication1\bin\Debug\WindowsFormsApplication1.exe
        '    Dir=C:\Test\WindowsFormsApplication1\WindowsFormsApplication1\bin\Debug
    End Function

    Public Function F_appPath() As String
        ' The returned path has no trailing separator, so callers must add one before appending a
        ' file name.
        Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\tipsterGOLD"

    End Function

    ''' <summary>
    ''' Converts only names that start with the full-width "Ｊ": the two characters after it are
    ''' looked up and their index is returned zero-padded, so "Ｊ阪神" gives "09". Other input comes
    ''' back unchanged, and a "Ｊ" name that is not listed gives "". arrZyo(0) is never set.
    ''' </summary>
    Public Function F_convertZyoJRA(zyoName As String) As String

        Dim arrZyo(10) As String
        Dim i As Long

        If Left(zyoName, 1) <> "Ｊ" Then
            Return zyoName
        End If

        zyoName = Mid(zyoName, 2, 2)

        arrZyo(1) = "札幌"
        arrZyo(2) = "函館"
        arrZyo(3) = "福島"
        arrZyo(4) = "新潟"
        arrZyo(5) = "東京"
        arrZyo(6) = "中山"
        arrZyo(7) = "中京"
        arrZyo(8) = "京都"
        arrZyo(9) = "阪神"
        arrZyo(10) = "小倉"

        For i = 1 To 10  'hronoの保存指定から表示用に配列
            If arrZyo(i) = zyoName Then
                Return Format(i, "00")
            End If
        Next

        Return ""

    End Function

    ''' <summary>
    ''' Turns seconds into "m:ss:t", or "ss:t" when under a minute, where t is tenths. For example,
    ''' 95.3 gives mm 1, ss 35 and sm about 3, so the result is "1:35:3". Assigning the tenths to a
    ''' Long rounds rather than truncates. Zero or negative input gives "", and minutes are
    ''' formatted without a leading zero.
    ''' </summary>
    Public Function F_time(ByVal motoTime As Single) As String
        Dim mm As Long
        Dim ss As Long
        Dim sm As Long
        If motoTime > 0 Then
            If motoTime >= 60 Then
                mm = Int(motoTime / 60)
                ss = Int(motoTime - mm * 60)
                sm = (motoTime - (mm * 60) - ss) * 10
            Else
                ss = Int(motoTime)
                sm = (motoTime - ss) * 10
            End If
            If mm = 0 Then
                Return Format(ss, "00") & ":" & Format(sm, "0")
            Else
                Return Format(mm, "##") & ":" & Format(ss, "00") & ":" & Format(sm, "0")
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Drops half-width and full-width spaces character by character, then removes CR and LF; tabs
    ''' are kept.
    ''' </summary>
    Public Function F_KillBlank(strTar As String) As String
        Dim st As String = ""
        Dim n1, lenKill As Integer

        lenKill = Len(strTar)

        If lenKill > 0 Then
            For n1 = 1 To lenKill
                If Mid(strTar, n1, 1) = " " Or Mid(strTar, n1, 1) = "　" Then
                Else
                    st = st & Mid(strTar, n1, 1)
                End If
            Next
        Else
            st = ""
        End If
        st = st.Replace(Chr(&HD), "")
        st = st.Replace(Chr(&HA), "")

        Return st

    End Function

    ''' <summary>
    ''' Same as F_KillBlank except that tabs are also removed.
    ''' </summary>
    Public Function F_KillBlank02(strTar As String) As String
        Dim st As String = ""
        Dim n1, lenKill As Integer

        lenKill = Len(strTar)

        If lenKill > 0 Then
            For n1 = 1 To lenKill
                If Mid(strTar, n1, 1) = " " Or Mid(strTar, n1, 1) = "　" Then
                Else
                    st = st & Mid(strTar, n1, 1)
                End If
            Next
        Else
            st = ""
        End If
        st = st.Replace(Chr(&HD), "")
        st = st.Replace(Chr(&HA), "")
        st = Replace(st, vbTab, "")
        st = Replace(st, vbLf, "")
        st = Replace(st, vbCr, "")
        st = Replace(st, vbCrLf, "")
        Return st

    End Function

    Public Function F_chengeYoubi(tarDay As Date) As String
        ' Passing vbMonday makes Monday 1 and Sunday 7, which is what the Case values below
        ' assume.
        Select Case Weekday(tarDay, vbMonday)
            'weekdayは1が日曜始まりが多い
            Case 1 : Return "(月)"
            Case 2 : Return "(火)"
            Case 3 : Return "(水)"
            Case 4 : Return "(木)"
            Case 5 : Return "(金)"
            Case 6 : Return "(土)"
            Case 7 : Return "(日)"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Matches the short two-character names, so "名古屋" as expanded by F_nagoyaName gives "". The
    ''' "7" and "8" codes are not zero-padded, and any unlisted name gives "".
    ''' </summary>
    Public Function F_Convert_zyocode(strTar As String) As String

        Select Case strTar
            Case "金沢" : Return "22"
            Case "名古" : Return "24"
            Case "笠松" : Return "23"
            Case "大井" : Return "20"
            Case "川崎" : Return "21"
            Case "船橋" : Return "19"
            Case "浦和" : Return "18"
            Case "園田" : Return "27"
            Case "姫路" : Return "28"
            Case "高知" : Return "31"
            Case "盛岡" : Return "10"
            Case "水沢" : Return "11"
            Case "旭川" : Return "7"
            Case "札幌" : Return "8"
            Case "門別" : Return "36"
            Case "佐賀" : Return "32"
            Case "荒尾" : Return "33"
            Case "福山" : Return "30"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Groups the same short venue names used by F_Convert_zyocode into regions; an unlisted name
    ''' gives "".
    ''' </summary>
    Public Function F_Convert_chiiki(strTar As String) As String

        Select Case strTar
            Case "金沢" : Return "金沢"
            Case "名古" : Return "東海"
            Case "笠松" : Return "東海"
            Case "大井" : Return "南関"
            Case "川崎" : Return "南関"
            Case "船橋" : Return "南関"
            Case "浦和" : Return "南関"
            Case "園田" : Return "兵庫"
            Case "姫路" : Return "兵庫"
            Case "高知" : Return "高知"
            Case "旭川" : Return "北海"
            Case "札幌" : Return "北海"
            Case "門別" : Return "北海"
            Case "佐賀" : Return "九州"
            Case "荒尾" : Return "九州"
            Case "盛岡" : Return "岩手"
            Case "水沢" : Return "岩手"
            Case "福山" : Return "福山"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' The reverse of F_Convert_baba02; any other text maps to 0, which F_Convert_baba02 turns back
    ''' into "".
    ''' </summary>
    Function F_Convert_baba(strTar As String) As Integer

        Select Case strTar
            Case "良" : Return 1
            Case "稍" : Return 2
            Case "重" : Return 3
            Case "不" : Return 4
            Case Else : Return 0
        End Select

    End Function

    Function F_Convert_baba02(lngTar As Integer) As String

        Select Case lngTar
            Case 1 : Return "良"
            Case 2 : Return "稍"
            Case 3 : Return "重"
            Case 4 : Return "不"
            Case Else : Return ""
        End Select

    End Function

    ''' <summary>
    ''' Only the listed names return "L"; every other name, including unknown ones, returns "R".
    ''' These names carry the full-width "Ｊ" prefix, the same form that F_convertZyoJRA accepts.
    ''' </summary>
    Function F_MawariZyo(tarZyo As String) As String
        Select Case tarZyo
            Case "盛岡", "浦和", "川崎", "船橋", "Ｊ東京", "Ｊ新潟", "Ｊ中京" : Return "L"
            Case Else : Return "R"
        End Select
    End Function

End Module
End Namespace
